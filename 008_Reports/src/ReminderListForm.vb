' Lists a client's reminders from tblAssignments in a grid, with a leading checkbox column and a
' status icon column. LoadReminders rebuilds the grid from scratch. The load, add, edit and delete
' paths all call it, and it re-applies the sort last recorded by OnSortGrid. Edit and delete open
' ReminderEditForm or run the delete, then reload the grid. The row checkboxes and the chkAll
' header box keep each other in step. The bIsCheckingAll flag stops them from driving each other
' in a loop, and bIsFormLoaded keeps grid events quiet while the form loads.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Public Class ReminderListForm
    ''' <summary>
    ''' Prefix that every handler adds to the routine name passed to AppState.HandleError, so error
    ''' reports show where they came from.
    ''' </summary>
    Private frmReferrer As String = "Class: TORMENEX_Reminders" + ": "
    Private dtList As RecordEntry2
    Private bIsCheckingAll As Boolean
    Private bIsFormLoaded As Boolean
    ''' <summary>
    ''' Holds a ListSortDirection value (0 or 1), taken from the grid's SortOrder in OnSortGrid.
    ''' </summary>
    Private iSortOrder As Integer
    ''' <summary>
    ''' Stays 0 until the user sorts. LoadReminders only re-sorts when this is above 1, which is a
    ''' data column.
    ''' </summary>
    Private iSortedColumn As Integer

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Rebuilds dgResults from nothing on every call: it clears the columns, adds the checkbox and
    ''' icon columns, binds the query result, then sets widths, visibility, the row count heading,
    ''' button states and the per-row icons and colours. Any failure goes to AppState.HandleError.
    ''' </summary>
    Public Sub LoadReminders(ByVal dgResults As KryptonDataGridView)
        Dim dsList As SqlDataAdapter
        Dim dtTable As DataSet
        Dim sSQL As String
        Dim iID As Integer

        Try

            ' Clears the header box, because the rebuilt rows all start unchecked.
            chkAll.Checked = False
            'fetch the new dataset
            sSQL = "SELECT AssignmentID, AssignmentName, FeedbackSet, ReminderDate, Status, StatusText , StatusDate , Reminder "
            sSQL += " FROM tblAssignments"
            sSQL += " WHERE acctid = @id"
            dsList = New SqlDataAdapter
            dsList.SelectCommand = New SqlCommand(sSQL, AppState.DbConnection)
            With dsList.SelectCommand.Parameters
                .Clear()
                .AddWithValue("@id", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            End With

            dtTable = New DataSet
            With dgResults

                AppState.IsNoneSelected = True

                .DataSource = Nothing
                .Columns.Clear()
                .RowHeadersVisible = False

                .AllowUserToAddRows = False    'hide the add row
                .AllowUserToDeleteRows = False 'prevent deletion from grid
                .AllowUserToResizeRows = False ' prevent row resizing
                .AllowUserToResizeColumns = False ' prevent column resizing

                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White

                .MultiSelect = False   'prevent selection of multiple rows

                ' Add the 'check box' column
                .Columns.Insert(0, (New KryptonDataGridViewCheckBoxColumn))

                ' Set the column width
                .Columns(0).Width = 20

                ' Add the 'icon' column
                Dim dgImage As DataGridViewImageColumn = New DataGridViewImageColumn()
                dgImage.Image = Nothing
                .Columns.Insert(1, dgImage)
                ' Set the column width
                .Columns(1).Width = 25

                'fill the dataset
                dsList.Fill(dtTable, "tblAssignmentLibrary")

                'bind the datasource to the datagrid
                .DataSource = dtTable
                .DataMember = "tblAssignmentLibrary"

                'hide the id column
                .Columns(2).Visible = False

                'set the user access
                For Each col As DataGridViewColumn In .Columns
                    ' Only the checkbox column stays editable; every bound column and the icon
                    ' column become read-only.
                    If col.Index <> 0 Then
                        col.ReadOnly = True
                    End If
                Next

                AppState.IsNoneSelected = False

                ' Assign the col widths
                .Columns(3).Width = 120
                .Columns(8).Width = 100
                .Columns(9).Width = 75
                ' Sets a width here only when an eleventh column exists beyond the ten made from
                ' the two unbound columns and the eight selected fields.
                If .Columns.Count > 10 Then .Columns(10).Width = 75
                .Columns(5).Width = 100

                ' Hide some columns
                .Columns(6).Visible = False
                ' Status (6) and StatusText (7) are hidden but are still read below for each row's
                ' icon and colour.
                .Columns(7).Visible = False

                'Determine the last column
                .Columns(4).Width = SalesHelpers.CalculateGridRemainingWidth(dgResults, 4, 15)

            End With
            'adjust the checkbox to center

            chkAll.Top = dgResults.Location.Y + (dgResults.ColumnHeadersHeight / 2) - 5
            chkAll.Left = dgResults.Location.X + 3

            'reset the count in the section header
            gbMain.ValuesSecondary.Heading = CStr(dgResults.RowCount) + MessageCatalog.GetText(105, " reminder(s) exist for this client.")
            ' Edit and Delete are disabled when the query returns no rows. Later selection changes
            ' re-enable them.
            btnEdit.Enabled = Not (dgResults.RowCount = 0)
            btnDelete.Enabled = btnEdit.Enabled

            'scan the dataset and color status
            For i As Integer = 0 To dgResults.RowCount - 1
                ' The Status value is used directly as an index into the IconReminder image list.
                iID = dgResults.Rows(i).Cells(6).Value
                dgResults.Rows(i).Cells(1).Value = New Bitmap(IconReminder.Images(iID))

                ' Rows whose StatusText reads as 1 are drawn in red, including while selected.
                Select Case Val(dgResults.Rows(i).Cells(7).Value)
                    Case 1
                        dgResults.Rows(i).DefaultCellStyle.ForeColor = Color.Red
                        dgResults.Rows(i).DefaultCellStyle.SelectionForeColor = Color.Red
                End Select
            Next

            ' Re-applies the user's last sort after the rebind. For example, a descending sort on
            ' column 5 is stored as 5 and 1 and replayed here.
            If iSortedColumn > 1 Then dgResults.Sort(dgResults.Columns(iSortedColumn), iSortOrder)

        Catch ex As Exception
            AppState.HandleError(frmReferrer + "LoadReminders", ex.Message, "")

        End Try

    End Sub

    Private Sub OnActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub OnFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Drops the helper object that OnDeleteRows uses, when the form closes.
        dtList = Nothing
    End Sub

    Private Sub OnLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' Kept false while the grid is first bound, so the SelectionChanged and CellClick
            ' handlers do nothing during loading.
            bIsFormLoaded = False

            'show the parent icon
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            'initialize the datatable
            dtList = New RecordEntry2

            'fetch the new dataset
            LoadReminders(dgList)
            'color and enable buttons
            bIsCheckingAll = False
            bIsFormLoaded = True

        Catch ex As Exception
            AppState.HandleError(frmReferrer + "OnLoad", ex.Message, "")

        End Try
    End Sub

    Private Sub OnDoubleClickGrid(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick
        ' OnEditRow reads SelectedRows(0), so an empty grid must not reach it.
        If dgList.Rows.Count = 0 Then Exit Sub
        OnEditRow(sender, e)
    End Sub
    Private Sub OnAddRecord(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            'show the editor for a new reminder
            My.Forms.ReminderEditForm.ShowForRecord(0)
            ' Setting the My.Forms default instance to Nothing disposes it, so the next add or
            ' edit gets a fresh editor.
            My.Forms.ReminderEditForm = Nothing
            LoadReminders(dgList)
        Catch ex As Exception
            AppState.HandleError(frmReferrer + "OnAddRecord", ex.Message, "")

        End Try
    End Sub

    Private Sub OnEditRow(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        Dim iCell As Integer
        Dim iRow As Integer
        Try
            iCell = 2
            ' The row index is saved before the reload so that SelectRowAndCell can select the
            ' same position again afterwards.
            iRow = dgList.SelectedRows(0).Index
            ' Column 2 holds the hidden AssignmentID.
            My.Forms.ReminderEditForm.ShowForRecord(CInt(dgList.Item(iCell, iRow).Value.ToString))
            My.Forms.ReminderEditForm = Nothing
            LoadReminders(dgList)
            SalesHelpers.SelectRowAndCell(dgList, iRow)

        Catch ex As Exception
            AppState.HandleError(frmReferrer + "OnEditRow", ex.Message, "")

        End Try
    End Sub

    Private Sub OnDeleteRows(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim intRows As Integer
        Dim sGUIDS As String = ""

        Try

            'check if no checkboxes selected
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                ' Warns and stops when no row is checked, before any confirmation or deletion.
                zaldetiaMsgBox.Show(MessageCatalog.GetText(107, "Please select reminder(s)  to delete."), AppState.AppTitle, MessageBoxIcon.Hand)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show("Are you sure you want to delete the selected reminder(s)?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            'iterate through grid and extract id of checked rows
            For intRows = 0 To dgList.Rows.Count - 1
                If dgList.Item(0, intRows).Value = True Then
                    ' Every checked id is added with a leading comma. For example, ids 4 and 9
                    ' give ",4,9".
                    sGUIDS = sGUIDS + "," + dgList.Item(2, intRows).Value.ToString
                End If
            Next
            ' Removes the first comma, so ",4,9" becomes "4,9". The check above means at least one
            ' id is present here.
            sGUIDS = sGUIDS.Remove(0, 1)

            'execute the delete
            If dtList.RunStatements(sGUIDS) = True Then
                LoadReminders(dgList)
                AppState.LoadReportTable()
            End If

        Catch ex As Exception
            AppState.HandleError(frmReferrer + "OnDeleteRows", ex.Message, "")

        End Try
    End Sub
    Private Sub OnClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub dgList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.SelectionChanged
        If bIsFormLoaded Then
            ' After loading, any selection change enables both buttons again, even if
            ' LoadReminders had disabled them.
            btnEdit.Enabled = True
            btnDelete.Enabled = True
        End If
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            'if we checked the ALL checkbox, check all in the datagrid
            If bIsCheckingAll Then Exit Try
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(frmReferrer + "chkAll_CheckedChanged", ex.Message, "")

        End Try

    End Sub

    Private Sub OnLoadForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' On first display with no reminders, the add editor opens straight away.
            If dgList.Rows.Count = 0 Then OnAddRecord(sender, e)
        Catch ex As Exception
            AppState.HandleError(frmReferrer + "OnLoadForm", ex.Message, "")

        End Try
    End Sub

    Private Sub OnFinishCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Dim col As Integer
        Try
            ' Ignores clicks during loading and clicks on the header row (index -1).
            If Not bIsFormLoaded Or e.RowIndex = -1 Then Exit Try
            col = e.ColumnIndex
            Select Case col
                Case 0
                    bIsCheckingAll = True
                    ' The clicked cell's edited value is not yet in the count from
                    ' CountCheckedRows, hence the +1 below. For example, with 3 rows, 2 already
                    ' checked and a click that checks the third, 2 + 1 >= 3, so the header box
                    ' gets checked.
                    If dgList.Item(0, e.RowIndex).EditedFormattedValue() = True Then
                        chkAll.Checked = False
                    Else
                        If SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    bIsCheckingAll = False
            End Select
        Catch ex As Exception
            AppState.HandleError(frmReferrer + "OnFinishCellClick", ex.Message, "")

        End Try
    End Sub


    Private Sub OnSortGrid(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted
        Dim iID As Integer
        Try
            ' Maps the grid's SortOrder (Ascending 1, Descending 2) onto ListSortDirection (0, 1)
            ' so LoadReminders can pass it back to Sort.
            iSortOrder = dgList.SortOrder - 1
            iSortedColumn = dgList.SortedColumn.Index
            'scan the dataset and color status
            For i As Integer = 0 To dgList.RowCount - 1
                iID = dgList.Rows(i).Cells(6).Value
                dgList.Rows(i).Cells(1).Value = New Bitmap(IconReminder.Images(iID))
                Select Case Val(dgList.Rows(i).Cells(7).Value)
                    Case 1
                        dgList.Rows(i).DefaultCellStyle.ForeColor = Color.Red
                        dgList.Rows(i).DefaultCellStyle.SelectionForeColor = Color.Red
                End Select
            Next

        Catch ex As Exception
            AppState.HandleError(frmReferrer + "OnSortGrid", ex.Message, "")

        End Try
    End Sub
End Class
