''' <summary>
''' Lists non-rental units in a checkbox grid and lets the user add, edit, copy or delete them
''' through modal forms, reloading the grid after each action. LoadGrid is the shared refresh path.
''' It refills dgList from a query, reapplies the sort that dgList_Sorted remembered, and sets
''' column visibility, widths and headers. Column 0 holds each row's checkbox and column 1 the
''' hidden unit ID that edit and delete read. CheckAllInited stops the select-all box and per-row
''' clicks from re-triggering each other, and NonRentalUnitInit blocks grid click handling until
''' Load finishes.
''' </summary>
Public Class NonRentalUnitForm
    Dim NonRentalUnitID As Integer
    Dim objNonRentalUnit As NonRentalUnit
    ''' <summary>
    ''' False until Load has completed and again after the form closes; dgList_CellContentClick
    ''' ignores clicks while it is False.
    ''' </summary>
    Dim NonRentalUnitInit As Boolean = False
    ''' <summary>
    ''' Set to True only while the row-click handler changes chkAll in code, so
    ''' chkAll_CheckedChanged does not push that change back onto every row.
    ''' </summary>
    Dim CheckAllInited As Boolean = False
    ''' <summary>
    ''' SortOrder and SortColumn are captured in dgList_Sorted and reapplied after each reload, so
    ''' refreshing keeps the user's sort.
    ''' </summary>
    Dim SortOrder As Integer
    Dim SortColumn As Integer

    Public Sub LoadGrid()
        Dim sql As String = ""

        Try

            ' Clears select-all before the refill so it does not claim that every row of the new
            ' list is checked.
            Me.chkAll.CheckState = CheckState.Unchecked
            sql = "select * FROM Owner_NonRentalUnit WHERE LfID = -1"
            DataAccess.FillCheckedGrid(sql, Me.dgList)
            ' SortColumn starts at 0, so nothing is re-sorted until the user sorts a column past
            ' index 1. For example, a descending sort on column 3 is stored as SortColumn 3 and
            ' SortOrder 1, which casts to ListSortDirection.Descending.
            If SortColumn > 1 Then
                Me.dgList.Sort(Me.dgList.Columns(SortColumn), CType(SortOrder, System.ComponentModel.ListSortDirection))
            End If
            With Me.dgList

                ' Column 1 carries the unit ID used by edit and delete, so it stays in the data
                ' but is hidden.
                .Columns(1).Visible = False

                ' Columns 3 and 4 are hidden when the matching GlobalState value equals 1.
                If GlobalState.TrialDaysRemaining = 1 Then
                    .Columns(3).Visible = False
                End If
                If GlobalState.TrialDaysGrace = 1 Then
                    .Columns(4).Visible = False
                End If

                .Columns(2).Width = 150
                .Columns(3).Width = 150
                .Columns(4).Width = 100

                .Columns(6).Width = 100
                ' Column 5 gets whatever width remains after the fixed widths above.
                .Columns(5).Width = UiHelpers.GetRemainingWidth(Me.dgList, 5, 15, False)

                .Columns(2).HeaderText = gv_NRUnit_Prefix & GlobalState.PropertyUnitText
                .Columns(3).HeaderText = ResourceHelper.GetLocalizedString(54, zaldetiaRentExtend)
                .Columns(4).HeaderText = ResourceHelper.GetLocalizedString(52, zaldetiaRentExtend)

                .Columns(5).HeaderText = ResourceHelper.GetLocalizedString(4, zaldetiaPayPeriod)


            End With


            ' Overlays chkAll on the column 0 header, placed near the header's vertical middle and
            ' 3 pixels in from the grid's left edge.
            Me.chkAll.Top = Me.dgList.Location.Y + (Me.dgList.ColumnHeadersHeight / 2) - 5
            Me.chkAll.Left = Me.dgList.Location.X + 3

            ' The heading shows the row count followed by localized text.
            Me.hgNonRentalUnit.ValuesSecondary.Heading = Me.dgList.RowCount & ResourceHelper.GetLocalizedString(856, zaldetiaPayPeriod)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & " >> CreateNonRentalUnitList -> ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' An ID of 0 opens the editor for a new unit. Setting the default instance to Nothing
            ' disposes it, so the next use builds a fresh form.
            My.Forms.RoomEditForm.ShowEditor(0)
            My.Forms.RoomEditForm = Nothing
            LoadGrid()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " >> btnAdd_Click -> ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub UF_NonRentalUnit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()

    End Sub

    Private Sub UF_NonRentalUnit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Resets state and asks FloorPlanForm to rebuild its building menu so it reflects any
        ' changes made here.
        objNonRentalUnit = Nothing
        NonRentalUnitInit = False
        My.Forms.FloorPlanForm.LoadBuildingMenu()
    End Sub

    Private Sub UF_NonRentalUnit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            NonRentalUnitInit = False

            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            objNonRentalUnit = New NonRentalUnit

            ' Replaces the gv_String_PPMapping placeholder in the title with the property's unit
            ' wording.
            Me.Text = Replace(gv_NRUnit_FormTitle, gv_String_PPMapping, GlobalState.PropertyUnitText)

            Me.LoadGrid()

            ' NonRentalUnitInit is set only after LoadGrid, so grid clicks are handled only once
            ' the grid is fully built.
            CheckAllInited = False
            NonRentalUnitInit = True

        Catch ex As Exception
            GlobalState.LogError(Me.Name & " >> UF_NonRentalUnit_Load -> ", ex.Message, "")
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Skips the update when the change came from dgList_CellContentClick.
            If CheckAllInited Then Exit Sub
            ' Applies the select-all state to the column 0 checkbox of every row.
            UiHelpers.SetColumnValues(Me.dgList, Me.chkAll.CheckState, 0)


        Catch ex As Exception
            GlobalState.LogError(Me.Name & " >> chkAll_CheckedChanged -> ", ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellContentClick
        Try
            ' RowIndex -1 is the header row.
            If Not NonRentalUnitInit Or e.RowIndex = -1 Then Exit Sub

            Select Case e.ColumnIndex
                Case 0
                    CheckAllInited = True
                    ' EditedFormattedValue gives the state the clicked checkbox is changing to,
                    ' because Value is not yet committed during a content click.
                    If Me.dgList.Item(0, e.RowIndex).EditedFormattedValue = False Then
                        Me.chkAll.Checked = False

                    Else
                        ' Adds one for the row just clicked. For example, with 5 rows and 4
                        ' counted as checked, 4 + 1 >= 5, so chkAll becomes checked.
                        If UiHelpers.CountCheckedRows(dgList) + 1 >= Me.dgList.Rows.Count Then
                            Me.chkAll.Checked = True
                        Else
                            Me.chkAll.Checked = False
                        End If

                    End If
                    CheckAllInited = False
            End Select
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " >> dgList_CellContentClick -> ", ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick
        ' A double-click on an empty grid does nothing; otherwise it acts like Edit.
        If Me.dgList.Rows.Count = 0 Then Exit Sub
        btnEdit_Click(sender, e)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If Me.dgList.Rows.Count = 0 Then Exit Sub
        ' The row index is kept so the same position can be reselected after the reload.
        Dim ItemIndex As Integer = Me.dgList.SelectedRows(0).Index
        Try
            NonRentalUnitID = Me.dgList.Item(1, Me.dgList.SelectedRows(0).Index).Value
            My.Forms.RoomEditForm.ShowEditor(NonRentalUnitID)
            My.Forms.RoomEditForm = Nothing
            Me.LoadGrid()
            UiHelpers.SelectRow(Me.dgList, ItemIndex)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " >> btnEdit_Click -> ", ex.Message, "")
        End Try
    End Sub

    Private Sub UF_NonRentalUnit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try

            ' When the list is empty on first show, the add editor opens straight away.
            If Me.dgList.Rows.Count = 0 Then Call btnAdd_Click(sender, e)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " >> UF_NonRentalUnit_Shown -> ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim NonRentalUnitID As Integer
        Dim sMsg As String = ""
        Dim sList As String = ""
        Dim ii As Integer
        Try

            ' Warns and stops when no row is checked.
            If UiHelpers.CountCheckedRows(Me.dgList) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(523, zaldetiaPayPeriod), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(524, zaldetiaPayPeriod), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            For ii = 0 To Me.dgList.Rows.Count - 1
                ' Each checked row's ID goes to Delete. IDs for which Delete returns True are
                ' collected, each followed by a semicolon.
                If Me.dgList.Item(0, ii).Value = True Then
                    NonRentalUnitID = Me.dgList.Item(1, ii).Value.ToString
                    If Me.objNonRentalUnit.Delete(NonRentalUnitID) Then
                        sList = sList & DataAccess.GetStringValue(My.Resources.Br & NonRentalUnitID & My.Resources.no_sub_record) & My.Resources.semicolon
                    End If
                End If
            Next

            If sList <> "" Then
                ' Mid drops the trailing semicolon, so "a;b;" becomes "a;b" before it is wrapped
                ' in the resource text.
                sList = My.Resources.sub_records & Mid(sList, 1, Len(sList) - 1) & My.Resources.can_not_deleted

                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(857, zaldetiaPayPeriod) & GlobalState.PropertyUnitText & My.Resources.space & sList & ResourceHelper.GetLocalizedString(526, zaldetiaPayPeriod), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

            LoadGrid()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " >> btnDelete_Click -> ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Try
            ' Shows the copy dialog, disposes its default instance, then reloads to show any
            ' copied units.
            My.Forms.UnitCopyForm.ShowDialog()
            My.Forms.UnitCopyForm = Nothing
            LoadGrid()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " >> btnCopy_Click -> ", ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted
        Try
            ' DataGridView's SortOrder (None 0, Ascending 1, Descending 2) minus 1 matches
            ' ListSortDirection (Ascending 0, Descending 1), which LoadGrid casts it back to.
            Me.SortOrder = Me.dgList.SortOrder - 1
            Me.SortColumn = Me.dgList.SortedColumn.Index
        Catch ex As Exception
            GlobalState.LogError(Me.Name & My.Resources.dash & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

End Class
