' Shows the custom fields in a grid with a checkbox column, an ID column and a label column, and
' lets the user add, edit, "delete" and reorder them. RefreshGrid loads the rows through a stored
' procedure and lays out the grid. The Add and Edit buttons open the shared field editor and
' reload the grid after it returns. Delete hands each checked row's ID to the EntryRecord held in
' oCustomFields. Up and Down swap cell values between adjacent rows in the grid only, and
' SetButtons enables those arrows from the selected row's position. Two flags keep the select-all
' box and the cell-click handler from acting during loading or on their own changes.
Imports ComponentFactory.Krypton.Toolkit

Public Class ListEditorForm2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Constants"
    ''' <summary>
    ''' Prefix for every routine name passed to AppState.HandleError in this form.
    ''' </summary>
    Dim sModuleName As String = gsSTUDENT_MODULE_NAME & gsSTUDENT_MODULE_NAME_EXT

    'Custom Fields
    Private Const dgcSelect As Integer = 0
    ''' <summary>
    ''' Grid column indexes; they must match the column order produced when the grid is bound, with
    ''' the checkbox at 0.
    ''' </summary>
    Private Const dgcCustomFieldID As Integer = 1
    Private Const dgcLabel As Integer = 2

#End Region

#Region " Local Variables"
    ''' <summary>
    ''' Created in Load, used by Delete, and released when the form is disposed.
    ''' </summary>
    Dim oCustomFields As EntryRecord
    ''' <summary>
    ''' Set while CellClick changes chkAll itself, so chkAll_CheckedChanged does not apply that
    ''' change to every row.
    ''' </summary>
    Dim bSelectAllCheckBoxClick As Boolean
    ''' <summary>
    ''' Stays False until Load has filled the grid, so cell clicks during setup are ignored.
    ''' </summary>
    Dim bFormLoaded As Boolean

#End Region

#Region "Methods"

    ''' <summary>
    ''' Rebinds the grid and resets the select-all box. When bSortDesc is True, the column,
    ''' checkbox, heading and button layout steps are skipped; the callers here always pass False or
    ''' leave the default.
    ''' </summary>
    Public Sub RefreshGrid(ByVal dgCustomFields As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, Optional ByVal bSortDesc As Boolean = False)
        Dim sSQL As String = ""
        Dim htParams As Dictionary(Of String, String) = Nothing
        Dim sTermID As String = ""
        Dim CurrentTerm As String = ""

        Try
            CurrentTerm = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            htParams = New Dictionary(Of String, String)
            chkAll.Checked = False

            ' Both values are compared as numbers through Val. For example, if the term reads as
            ' 12 and the current term as 10, the greater branch runs and only @currentterm is
            ' sent; otherwise @termstudentid is sent as well.
            If Val(AppState.gsTermID) > Val(CurrentTerm) Then
                sTermID = gsTERM_ID_GREATER
            Else
                sTermID = gsTERM_ID_LESS
                htParams.Add("@termstudentid", AppState.gsTermID)
            End If
            htParams.Add("@currentterm", CurrentTerm)
            ' The chosen constant goes into the command text as the procedure's first argument,
            ' and @currentterm is the second.
            sSQL = rsDB.ssZALVALIX_DB + gsDBO + "spGet_StudentCustomFields " + sTermID + ", @currentterm "
            DatabaseModule.BindGridWithParameters(sSQL, dgCustomFields, htParams, True)
            If bSortDesc = False Then
                'Assign these after the fill routine. 
                With dgCustomFields
                    ' Set after binding because binding recreates the columns.
                    .Columns(dgcLabel).SortMode = DataGridViewColumnSortMode.NotSortable
                    ' The label column takes whatever width the other columns leave.
                    .Columns(dgcLabel).Width = SalesHelpers.CalculateGridRemainingWidth(dgCustomFields, 2, 15)
                End With
                'Text fills based on column widths - so, set these here
                chkAll.Top = dgCustomFields.Location.Y + ((dgCustomFields.ColumnHeadersHeight / 2) - 5)
                chkAll.Left = dgCustomFields.Location.X + 3
                ' The heading shows the row count followed by the catalog text.
                gbMain.ValuesSecondary.Heading = dgCustomFields.RowCount & MessageCatalog.GetMessage(105, gsHEADING_STR_Total)
                ' Edit and Delete are available only when at least one row exists.
                btnEdit.Enabled = IIf(dgCustomFields.RowCount = 0, False, True)
                btnDelete.Enabled = btnEdit.Enabled
            End If

        Catch ex As Exception
            AppState.HandleError(sModuleName + ".msFillGrid", ex.ToString, "")
        End Try

    End Sub

#End Region

#Region "Form Methods"

    Private Sub CustomFields_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Runs on Disposed rather than Closed, whatever its name says.
    ''' </summary>
    Private Sub CustomFields_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        oCustomFields = Nothing
    End Sub

    Private Sub CustomFields_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            bFormLoaded = False
            With Me
                .Icon = My.Forms.TapeChartForm.Icon
                .AllowFormChrome = AppState.allowFormChrome
            End With

            oCustomFields = New EntryRecord

            ' The load happens while bFormLoaded is still False, so CellClick ignores events
            ' raised during binding.
            RefreshGrid(dgList, False)

            bSelectAllCheckBoxClick = False
            bFormLoaded = True
            SetButtons()

        Catch ex As Exception
            AppState.HandleError(sModuleName + ".Form_Load", ex.ToString, "")
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Try
            'Default popup to Add
            My.Forms.GetFieldEditor().ShowEditor(0)
            ' Once ShowEditor returns, the editor reference is cleared and the grid is reloaded to
            ' pick up any change.
            My.Forms.SetFieldEditor(Nothing)
            RefreshGrid(dgList)
            SetButtons()
        Catch ex As Exception
            AppState.HandleError(sModuleName + ".btnAdd_Click", ex.ToString, "")
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim nRow As Integer
        Dim iSelectedRow As Integer

        Try
            'Set Popup to edit
            nRow = dgcCustomFieldID
            ' nRow holds a column index. If no row is selected, SelectedRows(0) throws and the
            ' error handler reports it.
            iSelectedRow = dgList.SelectedRows(0).Index
            My.Forms.GetFieldEditor().ShowEditor(CInt(dgList(nRow, iSelectedRow).Value.ToString))
            My.Forms.SetFieldEditor(Nothing)
            RefreshGrid(dgList)
            ' Reselects the same row index after the reload, which may now hold a different field
            ' if the order changed.
            SalesHelpers.SelectRowAndCell(dgList, iSelectedRow)
        Catch ex As Exception
            AppState.HandleError(sModuleName + ".btnEdit_Click", ex.ToString, "")
        End Try

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim nRow As Integer
        Dim nCustomFieldID As Integer
        Dim sFields As String = ""
        Dim sValues As String = ""

        Try

            ' With nothing checked, the message is shown and its OK/Cancel result is ignored.
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(107, gsNO_ITEMS_SELECTED), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                Exit Sub
            ElseIf zaldetiaMsgBox.Show(gsQUERY_DELETE, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If


            ' Every checked row's ID is passed to SendNotification one at a time, and the grid is
            ' reloaded afterward.
            For nRow = 0 To dgList.Rows.Count - 1
                If dgList(dgcSelect, nRow).Value = True Then
                    nCustomFieldID = CInt(dgList(dgcCustomFieldID, nRow).Value.ToString)
                    oCustomFields.SendNotification(nCustomFieldID)
                End If
            Next
            RefreshGrid(dgList)

            SetButtons()

        Catch ex As Exception
            AppState.HandleError(sModuleName + ".btnDelete_Click", ex.ToString, "")
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Dim nCol As Integer
        Dim nRow As Integer

        Try

            ' A row index of -1 means the header was clicked.
            If bFormLoaded = False Or e.RowIndex = -1 Then Exit Sub

            SetButtons()
            nCol = e.ColumnIndex
            nRow = e.RowIndex
            Select Case nCol
                Case dgcSelect
                    bSelectAllCheckBoxClick = True
                    ' When the cell reads checked, select-all is cleared. Otherwise this row is
                    ' counted as one more checked row: with 5 rows and 4 counted, 4+1 >= 5, so
                    ' select-all is ticked.
                    If dgList(dgcSelect, nRow).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else
                        If SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    bSelectAllCheckBoxClick = False
            End Select

        Catch ex As Exception
            AppState.HandleError(sModuleName + ".dgList_CellClick", ex.ToString, "")
        End Try

    End Sub

    Private Sub dgList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick

        Try
            If dgList.Rows.Count = 0 Then
                Exit Sub
            End If

            ' Double-clicking a non-empty grid behaves exactly like pressing Edit.
            btnEdit_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(sModuleName + ".dgList_DoubleClick", ex.ToString, "")

        End Try

    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged

        Try
            ' Skips changes that CellClick made itself, so only a direct user toggle checks or
            ' clears the whole column.
            If bSelectAllCheckBoxClick = True Then Exit Sub
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, dgcSelect)

        Catch ex As Exception
            AppState.HandleError(sModuleName + ".chkAll_CheckedChanged", ex.ToString, "")
        End Try
    End Sub

    Private Sub CustomFields_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            ' An empty list on first display opens the add editor straight away.
            If dgList.Rows.Count = 0 Then
                btnAdd_Click(sender, e)
            End If

        Catch ex As Exception
            AppState.HandleError(sModuleName + ".Form_Shown", ex.ToString, "")
        End Try
    End Sub

#End Region

#Region " Button Methods "
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Reloads from the database, which throws away any Up/Down reordering and clears checks.
        RefreshGrid(dgList)
        SetButtons()
    End Sub

    ''' <summary>
    ''' Moves the selected row's values up one row: they are copied into swapRow, the row above is
    ''' copied down, then the buffer is copied up. On the top row, index -1 throws into the handler,
    ''' which is why SetButtons disables Up there.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim intRowIndex As Integer
        Dim iLoop As Integer
        Dim tempRow As DataGridViewRow
        Dim swapRow As DataGridViewRow

        Try
            tempRow = New DataGridViewRow
            swapRow = New DataGridViewRow
            btnDown.Enabled = ButtonEnabled.True
            swapRow.CreateCells(dgList)

            intRowIndex = dgList.SelectedRows(0).Index
            Dim prevIntRowIndex As Integer = dgList.SelectedRows(0).Index - 1

            tempRow = dgList.Rows(intRowIndex)

            For iLoop = 0 To tempRow.Cells.Count - 1
                swapRow.Cells(iLoop).Value = dgList(iLoop, intRowIndex).Value
            Next
            For iLoop = 0 To tempRow.Cells.Count - 1
                dgList(iLoop, intRowIndex).Value = dgList(iLoop, prevIntRowIndex).Value
            Next
            For iLoop = 0 To tempRow.Cells.Count - 1
                dgList(iLoop, prevIntRowIndex).Value = swapRow.Cells(iLoop).Value
            Next

            ' Selection follows the moved values, so repeated clicks keep moving the same field.
            dgList.Rows(prevIntRowIndex).Selected = True

            SetButtons()
            btnReset.Enabled = ButtonEnabled.True
        Catch ex As Exception
            AppState.HandleError(sModuleName + ".btnUp_Click", ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors btnUp_Click with the row below. On the last row the next index is out of range, so
    ''' SetButtons disables Down there.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim intRowIndex As Integer
        Dim iLoop As Integer
        Dim swapRow As DataGridViewRow
        Dim tempRow As DataGridViewRow

        Try
            swapRow = New DataGridViewRow
            btnUp.Enabled = ButtonEnabled.True
            swapRow.CreateCells(dgList)

            intRowIndex = dgList.SelectedRows(0).Index
            Dim nextIntRowIndex As Integer = dgList.SelectedRows(0).Index + 1

            tempRow = dgList.Rows(intRowIndex)

            For iLoop = 0 To tempRow.Cells.Count - 1
                swapRow.Cells(iLoop).Value = dgList(iLoop, intRowIndex).Value
            Next
            For iLoop = 0 To tempRow.Cells.Count - 1
                dgList(iLoop, intRowIndex).Value = dgList(iLoop, nextIntRowIndex).Value
            Next
            For iLoop = 0 To tempRow.Cells.Count - 1
                dgList(iLoop, nextIntRowIndex).Value = swapRow.Cells(iLoop).Value
            Next

            dgList.Rows(nextIntRowIndex).Selected = True

            SetButtons()
            btnReset.Enabled = ButtonEnabled.True
        Catch ex As Exception
            AppState.HandleError(sModuleName + ".btnDown_Click", ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' With more than one row, Down is disabled on the last row and Up on the first. With 3 rows
    ''' and index 2 selected, only Up stays enabled. With zero or one row, both are disabled. If no
    ''' row is selected, SelectedRows(0) throws before any button changes, leaving their previous
    ''' states.
    ''' </summary>
    Private Sub SetButtons()
        Dim selectedValue As Integer

        Try
            If dgList.RowCount > 1 Then
                selectedValue = dgList.SelectedRows(0).Index
            End If
            btnUp.Enabled = ButtonEnabled.True
            btnDown.Enabled = ButtonEnabled.True

            If dgList.RowCount > 1 Then
                If selectedValue = dgList.Rows.Count - 1 Then
                    btnDown.Enabled = ButtonEnabled.False
                ElseIf selectedValue = 0 Then
                    btnUp.Enabled = ButtonEnabled.False
                End If
            Else
                btnUp.Enabled = ButtonEnabled.False
                btnDown.Enabled = ButtonEnabled.False
            End If

        Catch ex As Exception
            AppState.HandleError(sModuleName + ".SetButtons", ex.ToString, "")
        End Try

    End Sub

#End Region

End Class
