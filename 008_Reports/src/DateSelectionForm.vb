' Shows the dates in the ForecastDates table in a grid with a checkbox column, and lets the user
' add, edit or delete them through the shared entry form. LoadList rebinds the grid and puts back
' the last user sort, which FormSort saves after each sort. Add, edit and the first showing of an
' empty list each give the entry form an action code and a date, then reload the list. Delete
' joins the checked dates into a comma-separated string for the sync tracker and, when licensed,
' asks for inventory once for each of those dates. The _Changing flag stops the header checkbox
' and row clicks from triggering each other.
Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit


Public Class DateSelectionForm

    Private _myClassName As String = MyClass.ToString()
    Private _DS As SyncTracker
    ''' <summary>
    ''' True only while a cell click is updating chkAll, so chkAll_CheckedChanged does not push that
    ''' state back onto every row.
    ''' </summary>
    Private _Changing As Boolean
    Private _Loaded As Boolean

    ''' <summary>
    ''' Saved by FormSort and read by LoadList, so a reload keeps the sort the user chose.
    ''' </summary>
    Private _SortOrder As Integer
    Private _SortColumn As Integer

    'Constants for filters
    Private Const SELECTIONS As Integer = 0
    Private Const PRODUCTS As Integer = 1
    Private Const LINES As Integer = 2


    ''' <summary>
    ''' When pNoSql is True, only the query and the sort run; column layout, the chkAll position,
    ''' the heading and the button states stay as they were.
    ''' </summary>
    Public Sub LoadList(ByVal pDataGrid As KryptonDataGridView, Optional ByVal pNoSql As Boolean = False)
        Try
            chkAll.Checked = False
            Dim pStrSQL As String = "SELECT Selected, ForecastDate, Description FROM ForecastDates"
            DatabaseModule.BindGridFromQuery(pStrSQL, pDataGrid, True)

            ' A sort on column 0 is not restored, because only indexes above 0 pass this test.
            If _SortColumn > 0 Then
                pDataGrid.Sort(pDataGrid.Columns(_SortColumn), CType(_SortOrder, ListSortDirection))
            End If
            If Not pNoSql Then
                With pDataGrid
                    .Columns(1).Visible = True
                    .Columns(1).Width = 200
                    .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(pDataGrid, 2, 14)
                    .Columns(1).DefaultCellStyle.Format = AppState.dateFormat
                End With
                ' Puts chkAll over the header of column 0, near the middle of its height, so it
                ' works as a select-all box.
                chkAll.Top = pDataGrid.Location.Y + pDataGrid.ColumnHeadersHeight / 2 - 5
                chkAll.Left = pDataGrid.Location.X + 3
                gbMain.ValuesSecondary.Heading = pDataGrid.RowCount & MessageCatalog.GetText(105, " Date(s) with Forecasting Data")

                ' Edit and Delete are disabled when the grid has no rows.
                btnEdit.Enabled = pDataGrid.RowCount <> 0
                btnDelete.Enabled = btnEdit.Enabled
            End If

        Catch ex As Exception
            AppState.HandleError(_myClassName + ".BindDataGrid :", ex.Message, "")
        End Try

    End Sub

    Private Sub FormActivated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        BringToFront()
    End Sub

    Private Sub FormDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        _DS = Nothing
    End Sub

    Private Sub FormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            _Loaded = False
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome

            _DS = New SyncTracker
            LoadList(dgList)

            ' _Loaded becomes True only after the first bind, so dgList_CellClick ignores clicks
            ' until then.
            _Changing = False
            _Loaded = True
        Catch ex As Exception
            AppState.HandleError(_myClassName & ".Form_Load :", ex.Message, "")
        End Try

    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Try
            My.Forms.GetEntryForm().SetAction(SELECTIONS)
            ' Date.MinValue together with the SELECTIONS action opens the entry form for a new
            ' date.
            My.Forms.GetEntryForm().SetSelectedDate(Date.MinValue)
            My.Forms.ShowEntryForm(Nothing)
            LoadList(dgList)
        Catch ex As Exception
            AppState.HandleError(_myClassName & ".btnAdd_Click :", ex.Message, "")
        End Try

    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
        Try
            Dim _DateCol As Integer = 1

            ' Takes the first selected row; if no row is selected, this throws and the catch block
            ' handles it.
            Dim curRow As Integer = dgList.SelectedRows(0).Index
            My.Forms.GetEntryForm().SetAction(PRODUCTS)
            My.Forms.GetEntryForm().SetSelectedDate(CDate(DateFormatting.FormatDate(DateFormatting.FormatDate(dgList(_DateCol, curRow).Value.ToString(), False, True, True), True, True, True)))
            My.Forms.ShowEntryForm(Nothing)
            LoadList(dgList)
            ' Selects the row again by its position, not by its date.
            SalesHelpers.SelectRowAndCell(dgList, curRow)

        Catch ex As Exception
            AppState.HandleError(_myClassName & ".btnEdit_Click :", ex.Message, "")
        End Try

    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Try

            Dim Production As String = ""
            Dim _strLineIDs As String = ""
            Dim dteArrayStart As DateTime
            Dim I As Integer

            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(107, "No Date(s) have been Selected"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(MessageCatalog.GetText(108, "Are you sure you want to Delete this Date?"), AppState.AppTitle, MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
            ' Collects each checked date followed by a comma; for example, two checked rows give
            ' "d1,d2,", and the next line removes the last comma.
            For I = 0 To dgList.Rows.Count - 1
                If dgList.Item(0, I).Value = True Then
                    dteArrayStart = CDate(dgList.Item(1, I).Value.ToString())
                    Production &= "" & DateFormatting.FormatDate(CStr(dteArrayStart), False, True, True) & ","
                End If
            Next
            ' If no row value is True, LastIndexOf returns -1, Remove throws, and the catch block
            ' handles it.
            Production = Production.Remove(Production.LastIndexOf(","), 1)


            _DS.NotifyChange(Production, _strLineIDs)
            If AppState.IsCrsLicensed Then
                Dim _AT As New CrsRequestService
                ' A second pass over the rows sends one inventory request per checked date, with
                ' the same date as both start and end.
                For I = 0 To dgList.Rows.Count - 1
                    If dgList.Item(0, I).Value = True Then
                        dteArrayStart = CDate(dgList.Item(1, I).Value.ToString())
                        _AT.RequestInventory(dteArrayStart, dteArrayStart, 0, "")
                    End If
                Next
                _AT = Nothing
            End If

            LoadList(dgList)
            chkAll.Checked = False
        Catch ex As Exception
            AppState.HandleError(_myClassName & ".btnDelete_Click :", ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgList.CellClick
        Try

            ' Row index -1 is the header row; clicks there and clicks made before loading ends are
            ' ignored.
            If Not _Loaded Or e.RowIndex = -1 Then Exit Sub

            Select Case e.ColumnIndex
                Case SELECTIONS
                    _Changing = True
                    ' Treats the value as the state before this click. If it is True, the row is
                    ' being cleared, so chkAll is turned off. Otherwise the row is being checked
                    ' and counts as +1; for example, with 5 rows and 4 already checked, 4+1 >= 5
                    ' turns chkAll on.
                    If dgList.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else
                        If SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    _Changing = False
            End Select

        Catch ex As Exception
            AppState.HandleError(_myClassName + ".cellMain_Click :", ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles dgList.DoubleClick
        Try
            If dgList.Rows.Count = 0 Then Exit Sub
            ' A double-click runs the same path as the Edit button.
            btnEdit_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(_myClassName + ".btnEditCell_Click :", ex.Message, "")
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Skips when the change came from a cell click, so the row checkboxes are left as they
            ' are.
            If _Changing Then Exit Sub
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(_myClassName + "chkAll", ex.Message, "")
        End Try
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Try
            ' An empty list opens the add path as soon as the form is first shown.
            If dgList.Rows.Count = 0 Then
                btnAdd_Click(sender, e)
            End If
        Catch ex As Exception
            AppState.HandleError(_myClassName & ".Form_Shown :", ex.Message, "")
        End Try
    End Sub

    Private Sub FormSort(ByVal sender As Object, ByVal e As EventArgs) Handles dgList.Sorted
        Try
            ' SortOrder runs None=0, Ascending=1, Descending=2, and ListSortDirection runs
            ' Ascending=0, Descending=1. Subtracting 1 converts one to the other, so Descending 2
            ' is stored as 1.
            _SortOrder = dgList.SortOrder - 1
            _SortColumn = dgList.SortedColumn.Index
        Catch ex As Exception
            AppState.HandleError(_myClassName & ".FormSort :", ex.Message, "")
        End Try

    End Sub

End Class
