' Lists facility records in a grid where rows can be checked, and lets the user add, edit or
' delete them through FacilityAddForm and database calls. Every change reloads the list through
' ReloadList, which rebinds the grid, lays out the columns, positions the select-all checkbox over
' the header and enables or disables the edit and delete buttons. Two flags coordinate the event
' handlers: APPLY_BLUR keeps grid clicks ignored until loading finishes, and MAINTAIN_NORMAL stops
' the select-all handler from overwriting row checks while a cell click is adjusting that
' checkbox.
Imports System.Windows
Imports ZALDETIA.Controls
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Libraries
Imports CrystalDecisions.CrystalReports.Engine

Public Class EntryListForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm
    ''' <summary>
    ''' Prefix joined to a per-handler string in each AppState.HandleError call, so every reported
    ''' error carries the form's name.
    ''' </summary>
    Dim MODULE_NAME As String = Resources2.StringTable.GetString2(187516)
    ''' <summary>
    ''' While True, CheckBox1_CheckedChanged returns at once; DataGrid1_CellClick sets it around its
    ''' own changes to chkAll.
    ''' </summary>
    Private MAINTAIN_NORMAL As Boolean = False
    ''' <summary>
    ''' False until FacilityForm_Load finishes, so DataGrid1_CellClick ignores clicks made during
    ''' setup.
    ''' </summary>
    Private APPLY_BLUR As Boolean = False

#Region "Load Form"

    ''' <summary>
    ''' Binds dg to the query stored in the string table; when noColumnCustom is True, only the
    ''' binding runs, and the header checkbox position, the heading and the button states are left
    ''' untouched.
    ''' </summary>
    Public Sub ReloadList(ByVal dg As KryptonDataGridView, Optional ByVal noColumnCustom As Boolean = False)
        '
        ' Purpose      : Initialize the facility list
        '
        Dim strSQL As String = ""

        Try

            '   clear checkbox status
            chkAll.Checked = False

            '   create sql
            strSQL = Resources2.StringTable.GetString2(187580)

            '   init datagrid
            DatabaseModule.BindGridFromQuery(strSQL, dg, True)

            ' The layout assumes column 0 is the check column, columns 1 and 2 are hidden (column
            ' 1 holds the facility ID used elsewhere), and columns 3 to 5 hold the visible fields.
            If noColumnCustom = False Then
                '  rename header column
                With dg
                    .Columns.Item(3).HeaderText = Resources2.StringTable.GetString2(187584)
                    .Columns.Item(4).HeaderText = Resources2.StringTable.GetString2(187588)
                    .Columns.Item(5).HeaderText = Resources2.StringTable.GetString2(187592)

                    .Columns.Item(1).Visible = False
                    .Columns.Item(2).Visible = False

                    .Columns.Item(3).Width = 90
                    ' Column 4 takes the space left after the fixed 90 and 270 widths (360
                    ' together) and column 0; with a grid 800 wide and column 0 at 30, it gets 800
                    ' - 360 - 30 - 1 = 409.
                    .Columns.Item(4).Width = dg.Width - 360 - .Columns.Item(0).Width - 1
                    .Columns.Item(5).Width = 270

                    .AllowUserToResizeColumns = False
                End With

                '   update header title
                chkAll.Top = dg.Location.Y + (dg.ColumnHeadersHeight / 2) - 5
                chkAll.Left = dg.Location.X + 3
                gbMain.ValuesSecondary.Heading = dg.RowCount & Resources2.StringTable.GetString2(187596)

                '   disable / enable fuctionkey
                btnEdit.Enabled = (dg.RowCount <> 0)
                ' Delete follows the edit state, so an empty list (RowCount 0) disables both.
                btnDelete.Enabled = btnEdit.Enabled

            End If

        Catch ex As Exception
            ' Errors are reported and swallowed, so callers continue even if binding or layout
            ' failed.
            AppState.HandleError(MODULE_NAME & Resources2.StringTable.GetString2(187600), ex.Message(), "")
        End Try

    End Sub

    Private Sub FacilityForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Clears APPLY_BLUR before the list loads and sets it only after, so clicks during setup have
    ''' no effect; an exception leaves it False.
    ''' </summary>
    Private Sub FacilityForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        ' Purpose      : load program
        Try
            APPLY_BLUR = False

            '   set icon
            Me.Icon = My.Forms.TapeChartForm.Icon

            '   set form chrome
            AllowFormChrome = AppState.allowFormChrome

            '   init datagrid
            ReloadList(dgList)

            MAINTAIN_NORMAL = False

            APPLY_BLUR = True
        Catch oExcept As Exception
            AppState.HandleError(MODULE_NAME & Resources2.StringTable.GetString2(187604), oExcept.Message(), "")
        End Try
    End Sub

#End Region

#Region "Button"

    '==========================================================================================================================================
    '   Button Function
    '==========================================================================================================================================

    Private Sub Button_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        '
        ' Purpose      : Add new facility
        '  
        Try

            '   set add mode
            My.Forms.FacilityAddForm.SetEntryMode(0)
            ' ShowDialog blocks, so the list reloads only after the add form closes.
            My.Forms.FacilityAddForm.ShowDialog()
            ' Clearing the My.Forms default instance means the next access creates a fresh form
            ' instead of reusing this one.
            My.Forms.FacilityAddForm = Nothing

            '   update datagrid
            ReloadList(dgList)

        Catch oExcept As Exception
            AppState.HandleError(MODULE_NAME & Resources2.StringTable.GetString2(187608), oExcept.Message(), "")
        End Try
    End Sub

    Private Sub Button_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        '
        ' Purpose      : Edit facility
        '
        Try
            ' Uses the first selected row; with no selection this throws and the Catch reports it.
            Dim iPro As Integer = dgList.SelectedRows(0).Index

            '   default can not edit
            If CDbl(dgList.Item(1, iPro).Value.ToString) = 1 Then Exit Sub

            '   set status
            My.Forms.FacilityAddForm.SetEntryMode(1)
            ' Passes the ID and the three visible field values so the add form opens prefilled.
            My.Forms.FacilityAddForm.ShowForEdit(CInt(dgList.Item(1, iPro).Value.ToString), dgList.Item(3, iPro).Value.ToString, dgList.Item(4, iPro).Value.ToString, dgList.Item(5, iPro).Value.ToString)
            My.Forms.FacilityAddForm = Nothing

            '   update datagrid
            ReloadList(dgList)

            '   select edited row
            SalesHelpers.SelectRowAndCell(dgList, iPro)
        Catch oExcept As Exception
            ' The row index captured before the reload is reselected afterwards, which relies on
            ' the row order staying the same.
            AppState.HandleError(MODULE_NAME & Resources2.StringTable.GetString2(187612), oExcept.Message(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every checked row individually; rows with ID 1, or whose ID the stored lookup query
    ''' finds, are skipped with a warning each time.
    ''' </summary>
    Private Sub Button_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        '
        ' Purpose      : Delete facility
        '

        Dim iRow As Integer, iFacilityID As Integer
        Dim strSQL As String = ""

        Try

            '   check have any record selected
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(187616), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            '   confirm delete batch record
            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(187620), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            ' Each row whose column 0 value is True is handled in turn; a blocked row does not
            ' stop later rows from being deleted.
            For iRow = 0 To dgList.Rows.Count - 1
                If dgList.Item(0, iRow).Value = True Then

                    '   check facility id is in use before delete
                    iFacilityID = CInt(dgList.Item(1, iRow).Value.ToString)

                    ' The ID is placed between two string-table fragments to build the usage
                    ' query; any returned row counts as in use.
                    If iFacilityID = 1 Or DatabaseModule.QueryHasRows(Resources2.StringTable.GetString2(187624) & iFacilityID & Resources2.StringTable.GetString2(187628)) Then
                        zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(187632), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        ' The delete statement is the string-table text followed directly by the
                        ' numeric ID.
                        strSQL = Resources2.StringTable.GetString2(187636) & iFacilityID
                        DatabaseModule.ExecuteCommand(strSQL)
                    End If
                End If
            Next

            '   update datagrid
            ReloadList(dgList)

            chkAll.Checked = False
        Catch oExcept As Exception
            AppState.HandleError(MODULE_NAME & Resources2.StringTable.GetString2(187640), oExcept.Message(), "")
        End Try
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        '
        ' Purpose      : close form
        '
        Me.Close()
    End Sub

#End Region

#Region "Datagrid"

    Private Sub DataGrid1_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgList.CellClick
        '
        ' Purpose      : Click grid
        ' 
        Dim COLUMN As Integer
        Try

            ' Row index -1 is a header click, so it is ignored, as are clicks before loading ends.
            If APPLY_BLUR = False Or e.RowIndex = -1 Then Exit Sub

            COLUMN = e.ColumnIndex
            If COLUMN = 0 Then

                ' Suppresses the select-all handler so setting chkAll here does not rewrite every
                ' row's check.
                MAINTAIN_NORMAL = True

                If dgList.Item(0, e.RowIndex).EditedFormattedValue = True Then
                    chkAll.Checked = False
                Else
                    ' Adds one for the clicked row to the committed count; with 5 rows and 4
                    ' already counted, 4 + 1 >= 5 checks chkAll.
                    If SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then chkAll.Checked = True Else chkAll.Checked = False
                End If

                MAINTAIN_NORMAL = False

            End If

        Catch oExcept As Exception
            AppState.HandleError(MODULE_NAME & Resources2.StringTable.GetString2(187644), oExcept.Message(), "")
        End Try
    End Sub

    Private Sub dgList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick
        '
        ' Purpose      : Double click grid
        ' 
        Try
            ' An empty grid has no row to edit, so the edit handler is not called.
            If dgList.Rows.Count = 0 Then Exit Sub

            '   double click == edit button
            Button_Edit_Click(sender, e)

        Catch oExcept As Exception
            AppState.HandleError(MODULE_NAME & Resources2.StringTable.GetString2(187648), oExcept.Message(), "")
        End Try
    End Sub

#End Region

#Region "CheckBox"

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        '
        ' Purpose      : allcheckbox button clicking
        '
        Try
            ' Skipped when DataGrid1_CellClick is only syncing chkAll to the rows' state.
            If MAINTAIN_NORMAL = True Then Exit Sub

            ' Applies chkAll's state to check column 0 through SalesHelpers.SetColumnChecked.
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)

        Catch oExcept As Exception
            AppState.HandleError(MODULE_NAME & Resources2.StringTable.GetString2(187652), oExcept.Message(), "")
        End Try
    End Sub

#End Region

End Class
