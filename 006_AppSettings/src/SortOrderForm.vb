' Shows units in a grid filtered by building and floor, lets the user reorder them by moving rows
' up and down or by re-sorting on a chosen field, and saves the resulting sequence numbers. The
' Load handler binds the building and floor combos and calls EnableSortBy, which picks the
' FillList filters. It then sets m_bData so the event handlers start reacting. Every reload (the
' Load button, reset, save, sort choice) goes through EnableSortBy and FillList, which read the
' shared lcSortCriteria to build the order-by clause. Row moves swap cell values but leave
' sequence numbers with grid positions, and SortOrder hands the existing sequence numbers out in
' ascending order down the grid, so a save records the displayed order.
Option Strict Off
Option Explicit On

Imports ELTETIX.Libraries
Imports zaldetiaMessageBox.Common
Imports App.Localization

Imports ComponentFactory.Krypton.Toolkit

Public Class SortOrderForm

    Public ResultSet As DataSet
    ''' <summary>
    ''' Set only at the end of btnSave_Click; ShowAndConfirm reports it to the caller.
    ''' </summary>
    Private ChangeMade As Boolean = False
    Private SortFName As String
    Private SortBName As String

    ''' <summary>
    ''' Created in the Load handler, used by btnSave_Click to save the grid, and released when the
    ''' form closes.
    ''' </summary>
    Dim flexclass As GridRowSaver
    ''' <summary>
    ''' False while the form loads and while btnReset clears the sort combo. Cell-click and combo
    ''' handlers exit early while it is False, and FillList then falls back to the default sort
    ''' parameter.
    ''' </summary>
    Dim m_bData As Boolean
    Private iPrevBuilding As Integer
    Private iPrevFloor As Integer
    ''' <summary>
    ''' Text appended after " for orderby " in FillList; an empty string means the query gets no
    ''' ordering clause.
    ''' </summary>
    Private lcSortCriteria As String
    ''' <summary>
    ''' Labels for cboSortOn; positions 0 and 1 match the two cases in
    ''' cboSortOn_SelectedIndexChanged.
    ''' </summary>
    Private laUpDn() As String


    ' List column formatting.
    Private Const UNIT_FLOOR_SEQ_COLNDX As Integer = 5


    Public Sub New()
        MyBase.New()

        ' Initialize class variables.
        SortFName = My.Resources.FFTViewFirstName__1
        SortBName = My.Resources.FFTViewBuildingName__2
        ' The cPR placeholder in each label is replaced with the configured unit wording before
        ' the labels reach the combo.
        laUpDn = {Replace(SortFName, cPR, GlobalState.PropertyUnitText), Replace(SortBName, cPR, GlobalState.PropertyUnitText)}

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' A value of -1 in either filter means no filter on that field; with both at -1 the query
    ''' stays the bare select.
    ''' </summary>
    Private Sub FillList(ByVal dgList As KryptonDataGridView,
                         Optional ByVal BuildingFilter As Integer = -1,
                         Optional ByVal FloorFilter As Integer = -1,
                         Optional ByVal sortChk As Boolean = False)

        Dim d As Dictionary(Of String, String)
        Dim cmd As String = ""

        Try
            d = New Dictionary(Of String, String)

            cmd = SelectKeyword
            ' Not applies to the comparison, so building 3 with floor -1 takes this branch and
            ' only the building value is spliced into the query.
            If Not BuildingFilter = -1 And FloorFilter = -1 Then
                cmd = cmd & ProcessMemoryHelper.ResolveName(64320) & BuildingFilter & ProcessMemoryHelper.ResolveName(64324) 'Building Only
            ElseIf BuildingFilter = -1 And Not FloorFilter = -1 Then
                cmd = cmd & ProcessMemoryHelper.ResolveName(64328) & FloorFilter & ProcessMemoryHelper.ResolveName(64332) 'Floor Only
            ElseIf Not BuildingFilter = -1 And Not FloorFilter = -1 Then
                cmd = cmd & ProcessMemoryHelper.ResolveName(64336) & BuildingFilter & " and fft_zaldetia_floor = " & FloorFilter & ExecKeyword 'Building and Floor
            End If
            ' During load the default sort parameter replaces any held criteria, so the first fill
            ' uses it.
            If m_bData = False Then lcSortCriteria = ELTETIX.Libraries.Common.SortParam
            If lcSortCriteria <> "" Then cmd &= " for orderby " & lcSortCriteria
            ' The start date goes in as a named parameter rather than being spliced into the query
            ' text.
            d.Add(ELTETIX.Libraries.Common.ColumnNamesKeyword, RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
            DataAccess.FillGridWithParams(cmd, dgList, d)

            ' Every call in this form leaves sortChk False, so the formatting runs after each
            ' fill.
            If sortChk = False Then
                ' Special formatting for grid.
                With dgList
                    ' Sort facility.
                    .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(6).SortMode = DataGridViewColumnSortMode.NotSortable

                    ' Columns 0, 1 and the sequence column stay in the grid so row moves and saves
                    ' carry them, but the user does not see them.
                    .Columns(0).Visible = False
                    .Columns(1).Visible = False
                    .Columns(UNIT_FLOOR_SEQ_COLNDX).Visible = False 'Sequence

                    .Columns(3).HeaderText = Replace(.Columns(3).HeaderText, cPR, GlobalState.PropertyUnitText)
                    .Columns(4).HeaderText = Replace(.Columns(4).HeaderText, cPR, GlobalState.PropertyUnitText)

                    .Columns(2).Width = 100
                    .Columns(3).Width = 100
                    .Columns(4).Width = 100

                    ' Column 6 is sized from the width the grid has left over.
                    .Columns(6).Width = UiHelpers.GetRemainingWidth(dgList, 6, 11, False)

                End With
            End If

        Catch ex As Exception
            ' On failure the error is logged and the grid keeps whatever it held, possibly
            ' unformatted.
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            d = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' The building combo must be bound before LoadFloors, which reads its selected value.
    ''' </summary>
    Private Sub LoadBuildings()

        Dim sSQL As String = ""

        Try

            sSQL = BuildingSelect

            DataAccess.BindDataGridView(sSQL, cboBuilding, False, False)

            LoadFloors()

            ' Called only from the Load handler, so the two sort labels are added once.
            cboSortOn.Items.AddRange(laUpDn)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' A combo showing its "all" entry contributes -1 (or an omitted argument) for that filter. For
    ''' example, all buildings with floor 2 calls FillList(dgList, -1, 2).
    ''' </summary>
    Private Sub EnableSortBy()

        Try

            If cboBuilding.Text <> BuildingAll Then
                If cboFloor.Text = FloorAll Then
                    FillList(dgList, cboBuilding.SelectedValue)
                Else
                    FillList(dgList, cboBuilding.SelectedValue, cboFloor.SelectedValue)
                End If
            Else
                If cboFloor.Text = FloorAll Then
                    FillList(dgList)
                Else
                    FillList(dgList, -1, cboFloor.SelectedValue)
                End If
            End If

            ' The secondary heading shows the loaded row count followed by a localized suffix.
            hgMain.ValuesSecondary.Heading = dgList.RowCount.ToString & ResourceHelper.GetLocalizedString(838, ProcessMemoryHelper.ResolveName(64400))

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Enables both arrows, then disables Up on the first row and Down on the last; with zero or
    ''' one row, both are disabled. With 5 rows and row 4 selected, only Up stays enabled.
    ''' </summary>
    Private Sub Buttonstate()

        Dim intSelectedIndex As Integer

        Try

            ' This still throws when no row is selected; the exception lands in the Catch.
            If dgList.RowCount > 1 Then
                intSelectedIndex = dgList.SelectedRows(0).Index
            End If

            btnUp.Enabled = ButtonEnabled.True
            btnDown.Enabled = ButtonEnabled.True

            If dgList.RowCount > 1 Then
                If intSelectedIndex = dgList.Rows.Count - 1 Then
                    btnDown.Enabled = ButtonEnabled.False
                ElseIf intSelectedIndex = 0 Then
                    btnUp.Enabled = ButtonEnabled.False
                End If
            Else
                btnUp.Enabled = ButtonEnabled.False
                btnDown.Enabled = ButtonEnabled.False
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Leaves the rows in place but redistributes their sequence values in ascending order from top
    ''' to bottom: rows showing 30, 10, 20 become 10, 20, 30. On values that are already ascending,
    ''' it changes nothing.
    ''' </summary>
    Private Sub SortOrder()
        Dim array((dgList.Rows.Count - 1)) As Integer
        Dim i, j, k, l, temp As Integer

        Try

            For i = 0 To dgList.Rows.Count - 1
                ' Converted implicitly under Option Strict Off. A value that cannot become an
                ' Integer throws here, before any cell is written, so the grid stays unchanged.
                array(i) = dgList.Rows(i).Cells(UNIT_FLOOR_SEQ_COLNDX).Value
            Next i

            ' Exchange sort, quadratic in the row count.
            For j = 0 To array.Length - 1
                For k = j + 1 To array.Length - 1
                    If array(j) > array(k) Then
                        temp = array(j)
                        array(j) = array(k)
                        array(k) = temp
                    End If
                Next k
            Next j

            For l = 0 To dgList.Rows.Count - 1
                dgList.Rows(l).Cells(UNIT_FLOOR_SEQ_COLNDX).Value = array(l)
            Next l

        Catch ex As Exception
            GlobalState.LogError("mChangeOrder", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Blocks until the dialog closes. Returns True only if a save completed; otherwise the
    ''' function's default False.
    ''' </summary>
    Public Function ShowAndConfirm() As Boolean

        Me.ShowDialog()
        If ChangeMade = True Then
            Return (True)
        End If

    End Function

    Private Sub frmChangeOrder_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        Me.BringToFront()

    End Sub

    ''' <summary>
    ''' An enabled Save button means unsaved grid changes, and the user may save them here.
    ''' flexclass is released only afterwards because btnSave_Click needs it.
    ''' </summary>
    Private Sub frmChangeOrder_FormClosed(ByVal sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        Try

            If btnSave.Enabled = True Then
                If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1039, ProcessMemoryHelper.ResolveName(64408)), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    btnSave_Click(sender, e)
                End If
            End If

            flexclass = Nothing

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub frmChangeOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Keeps the combo and cell handlers inert while the combos are bound, and makes
            ' FillList use the default sort.
            m_bData = False

            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized

            ' Above 96 DPI the header padding is tightened.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                Me.hgMain.StateCommon.HeaderPrimary.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                Me.hgMain.StateCommon.HeaderPrimary.ButtonPadding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If

            ' Must exist before any save, including one triggered from FormClosed.
            flexclass = New GridRowSaver

            'initialize the form
            SetForm()

            LoadBuildings()

            EnableSortBy()

            Buttonstate()

            btnReset.Enabled = ButtonEnabled.False
            btnSave.Enabled = False

            ' Choosing a sort field only becomes available through chkSort.
            cboSortOn.Enabled = False

            iPrevBuilding = cboBuilding.SelectedValue
            iPrevFloor = cboFloor.SelectedValue

            ' From here on, user changes to combos and cells are handled.
            m_bData = True

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Swaps every cell value of the selected row with the row above through a scratch row built
    ''' from the grid's columns, then writes the original sequence values back so each position
    ''' keeps its number. If row 3 holds sequence 40 and row 2 holds 30, the moved data ends in row
    ''' 2 with 30 and the displaced data in row 3 with 40.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click

        Dim dgRow As DataGridViewRow = New DataGridViewRow
        Dim dgRowOne As DataGridViewRow = New DataGridViewRow
        Dim iIndex As Integer
        Dim iCol As Integer
        Dim iNewIndex As Integer
        Dim sInt1 As Integer
        Dim sInt2 As Integer

        Try


            btnDown.Enabled = ButtonEnabled.True
            dgRowOne.CreateCells(dgList)

            iIndex = dgList.SelectedRows(0).Index
            ' Buttonstate disables Up on the first row, so this index is normally at least 0; -1
            ' would throw and be logged.
            iNewIndex = dgList.SelectedRows(0).Index - 1

            dgRow = dgList.Rows(iIndex)

            sInt1 = dgRow.Cells(UNIT_FLOOR_SEQ_COLNDX).Value
            sInt2 = dgList.Item(UNIT_FLOOR_SEQ_COLNDX, iNewIndex).Value

            For iCol = 0 To dgRow.Cells.Count - 1
                dgRowOne.Cells(iCol).Value = dgList.Item(iCol, iIndex).Value
            Next

            For iCol = 0 To dgRow.Cells.Count - 1
                dgList.Item(iCol, iIndex).Value = dgList.Item(iCol, iNewIndex).Value
            Next

            For iCol = 0 To dgRow.Cells.Count - 1
                dgList.Item(iCol, iNewIndex).Value = dgRowOne.Cells(iCol).Value
            Next

            ' Restoring these two cells undoes the swap for the sequence column only.
            dgList.Item(UNIT_FLOOR_SEQ_COLNDX, iIndex).Value = sInt1
            dgList.Item(UNIT_FLOOR_SEQ_COLNDX, iNewIndex).Value = sInt2

            dgList.Rows(iNewIndex).Selected = True

            'Set the state of the buttons
            Buttonstate()

            ' Enabled Save marks pending changes, which also makes closing the form offer a save.
            ' Unchecking chkSort next clears any sort criteria through its handler, since the
            ' order is now manual.
            btnReset.Enabled = ButtonEnabled.True
            btnSave.Enabled = True

            'Reset the sorting
            chkSort.Checked = False

            ' Setting CurrentCell to the first visible of the first three cells keeps the moved
            ' row current; FillList hides columns 0 and 1, so this normally lands on column 2.
            If dgList.Rows(iNewIndex).Cells(0).Visible Then
                dgList.CurrentCell = dgList.Rows(iNewIndex).Cells(0)
            ElseIf dgList.Rows(iNewIndex).Cells(1).Visible Then
                dgList.CurrentCell = dgList.Rows(iNewIndex).Cells(1)
            ElseIf dgList.Rows(iNewIndex).Cells(2).Visible Then
                dgList.CurrentCell = dgList.Rows(iNewIndex).Cells(2)
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Mirror of btnUp_Click using the row below; Buttonstate disables Down on the last row, so
    ''' that row exists.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click

        Dim dgRow As DataGridViewRow
        Dim dgRowOne As DataGridViewRow = New DataGridViewRow
        Dim iIndex As Integer
        Dim iCol As Integer
        Dim iNewIndex As Integer
        Dim sInt1 As Integer
        Dim sInt2 As Integer

        Try

            btnUp.Enabled = ButtonEnabled.True
            dgRowOne.CreateCells(dgList)

            iIndex = dgList.SelectedRows(0).Index
            iNewIndex = dgList.SelectedRows(0).Index + 1

            dgRow = dgList.Rows(iIndex)

            sInt1 = dgRow.Cells(UNIT_FLOOR_SEQ_COLNDX).Value
            sInt2 = dgList.Rows(iNewIndex).Cells(UNIT_FLOOR_SEQ_COLNDX).Value

            'Move the row down in the grid
            For iCol = 0 To dgRow.Cells.Count - 1
                dgRowOne.Cells(iCol).Value = dgList.Item(iCol, iIndex).Value
            Next

            For iCol = 0 To dgRow.Cells.Count - 1
                dgList.Item(iCol, iIndex).Value = dgList.Item(iCol, iNewIndex).Value
            Next

            For iCol = 0 To dgRow.Cells.Count - 1
                dgList.Item(iCol, iNewIndex).Value = dgRowOne.Cells(iCol).Value
            Next

            ' Sequence values stay with positions, so the moved data takes the lower row's number.
            dgList.Item(UNIT_FLOOR_SEQ_COLNDX, iIndex).Value = sInt1
            dgList.Item(UNIT_FLOOR_SEQ_COLNDX, iNewIndex).Value = sInt2

            dgList.Rows(iNewIndex).Selected = True

            Me.Buttonstate()

            btnReset.Enabled = ButtonEnabled.True
            btnSave.Enabled = True

            'Reset the sorting
            chkSort.Checked = False

            If dgList.Rows(iNewIndex).Cells(0).Visible Then
                dgList.CurrentCell = dgList.Rows(iNewIndex).Cells(0)
            ElseIf dgList.Rows(iNewIndex).Cells(1).Visible Then
                dgList.CurrentCell = dgList.Rows(iNewIndex).Cells(1)
            ElseIf dgList.Rows(iNewIndex).Cells(2).Visible Then
                dgList.CurrentCell = dgList.Rows(iNewIndex).Cells(2)
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Order matters here. Unchecking chkSort may run its handler, which blanks lcSortCriteria, so
    ''' the default parameter is assigned afterwards. The combo is cleared while m_bData is False so
    ''' its handler skips reloading. The reload then uses the default order before lcSortCriteria is
    ''' emptied for later loads.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click

        Try

            ' Clear sort checkbox.
            chkSort.Checked = False

            lcSortCriteria = ELTETIX.Libraries.Common.SortParam

            m_bData = False
            cboSortOn.SelectedIndex = -1
            m_bData = True

            ' The reloaded default order counts as a pending change that can be saved.
            btnSave.Enabled = True
            btnReset.Enabled = ButtonEnabled.False

            btnLoad_Click(sender, e)

            lcSortCriteria = ""


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' The grid is saved, then reloaded with a fixed criterion that stays in lcSortCriteria for
    ''' later reloads. ChangeMade is set last, so a failure while saving or reloading leaves it
    ''' False.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Try

            flexclass.SaveGridValues(dgList)

            btnReset.Enabled = ButtonEnabled.False
            btnSave.Enabled = False

            lcSortCriteria = ProcessMemoryHelper.ResolveName(64416)

            btnLoad_Click(sender, e)

            ChangeMade = True

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick

        Try

            ' Ignores clicks during loading and on the header row (index -1).
            If Not m_bData Or e.RowIndex = -1 Then
                Exit Sub
            End If

            'enable the button down
            Buttonstate()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' SortOrder runs in both branches. After the sort-field handler has already renumbered, a
    ''' second pass over ascending values changes nothing. When unchecking, it renumbers the rows as
    ''' they stand, without a reload.
    ''' </summary>
    Private Sub chkSort_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSort.CheckedChanged

        Try

            If chkSort.Checked = True Then

                cboSortOn.Enabled = True
                ' Selecting the first field raises cboSortOn_SelectedIndexChanged, which reloads
                ' and renumbers. If index 0 was already selected, the handler is called directly.
                If cboSortOn.SelectedIndex = 0 Then
                    cboSortOn_SelectedIndexChanged(cboSortOn, e)
                Else
                    cboSortOn.SelectedIndex = 0
                End If
                btnReset.Enabled = ButtonEnabled.True
                btnSave.Enabled = True

            Else

                cboSortOn.Enabled = False
                lcSortCriteria = ""

            End If

            SortOrder()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Shared reload path, used by reset, save and the sort-field handler as well as by the button.
    ''' </summary>
    Private Sub btnLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoad.Click

        Try

            EnableSortBy()

            Buttonstate()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' The building value is converted with CInt and spliced into the query; if it cannot convert,
    ''' the error is logged and the floor combo keeps its old contents. The last binding flag
    ''' depends on whether TrialDaysGrace equals 1.
    ''' </summary>
    Private Sub LoadFloors()

        Dim sSQL As String = ""

        Try

            sSQL = ProcessMemoryHelper.ResolveName(64368) & CInt(cboBuilding.SelectedValue) & ProcessMemoryHelper.ResolveName(64372) & ProcessMemoryHelper.ResolveName(64376) & ProcessMemoryHelper.ResolveName(64380)

            If GlobalState.TrialDaysGrace = 1 Then
                DataAccess.BindDataGridView(sSQL, cboFloor, False, False)
            Else
                DataAccess.BindDataGridView(sSQL, cboFloor, False, True)
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the cPR placeholder in the window title and header text with the unit wording.
    ''' </summary>
    Private Sub SetForm()

        Try

            Me.Text = Replace(Me.Text, cPR, GlobalState.PropertyUnitText)
            Me.hgMain.Text = Replace(hgMain.Text, cPR, GlobalState.PropertyUnitText)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing during load, when LoadBuildings calls LoadFloors itself. Only the floor list
    ''' refreshes here; the grid waits for a reload.
    ''' </summary>
    Private Sub CboBuilding_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged

        If Not m_bData Then Exit Sub

        LoadFloors()

    End Sub

    ''' <summary>
    ''' Maps the combo position to a sort criterion, reloads the grid in that order, then lets
    ''' SortOrder reassign sequence numbers down the new order so a save keeps it. Any index other
    ''' than 0 or 1 leaves lcSortCriteria unchanged.
    ''' </summary>
    Private Sub cboSortOn_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSortOn.SelectedIndexChanged

        If m_bData = False Then
            Exit Sub
        End If

        Select Case cboSortOn.SelectedIndex
            Case 0
                lcSortCriteria = ProcessMemoryHelper.ResolveName(64420)
            Case 1
                lcSortCriteria = ProcessMemoryHelper.ResolveName(64424)
        End Select

        btnLoad_Click(sender, e) 'reload

        SortOrder()

    End Sub


End Class
