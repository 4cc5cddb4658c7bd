' Lists finished transactions in a grid, filtered by month and year or by a single date, by
' payment type and by whether a receipt was issued, and lets the user tick rows to total them or
' act on them. frm_Load creates the SchemaBuilder, runs InitializeComponentEvent and then
' InitializeComponentFrm, and that setup ends by loading the grid. While isLoaded is False, the
' filter handlers skip reloading. After setup, every filter change calls LoadblacklistData, which
' rebuilds the query, rebinds the grid and reapplies the sort saved by dgList_Sorted. The tick
' handlers share chk_CellCheckBoxClick so that a single-row click never spreads to every row
' through chkAll.
Imports ZALDETIA.Libraries
Imports System.Data.OleDb
Imports System.ComponentModel
Imports ZALDETIA.Controls

Public Class GuestPaymentForm

    ''' <summary>
    ''' Prefix joined to the method name in every HandleError call, so an error report names this
    ''' form and the failing routine.
    ''' </summary>
    Dim cls_Name As String = "pw"
    ''' <summary>
    ''' Created in frm_Load and released in frm_FormClosing; used to recall the previous backup
    ''' folder, fill the year list and run the backup and record operations.
    ''' </summary>
    Dim cls_reports As SchemaBuilder
    ''' <summary>
    ''' True only while dgv_CellContentClick is changing chkAll. chkAll_CheckChanged then returns
    ''' early instead of ticking or unticking the whole column.
    ''' </summary>
    Dim chk_CellCheckBoxClick As Boolean
    ''' <summary>
    ''' Stays False until frm_Load finishes. Filling the combos and setting the date picker raise
    ''' change events, and those handlers must not query before every control is ready.
    ''' </summary>
    Dim isLoaded As Boolean
    ''' <summary>
    ''' Holds SortOrder minus one as recorded by dgList_Sorted, which lines it up with
    ''' ListSortDirection for the re-sort after each reload.
    ''' </summary>
    Dim sortOrder As Integer
    ''' <summary>
    ''' Index of the last sorted column; LoadblacklistData restores the sort only when this is above
    ''' 1.
    ''' </summary>
    Dim sortColumn As Integer
    Dim curTotalAmount As Double = 0
    Dim totSelected As String = ""
    ''' <summary>
    ''' The "Total Amount: ..." text built by LoadblacklistData, kept so that UpdateSelectedTotal
    ''' can redraw it after the selected total.
    ''' </summary>
    Dim totRecords As String = ""

    Private Const colSelect As Integer = 0
    Private Const colID As Integer = 1
    Private Const colCheckIn As Integer = 2
    Private Const colCheckOut As Integer = 3
    Private Const colRoomNo As Integer = 4
    Private Const colRoomType As Integer = 5
    Private Const colPayType As Integer = 6
    Private Const colTransDate As Integer = 7
    Private Const colReceiptNo As Integer = 8
    Private Const colTotalAmount As Integer = 9
    Private Const colNoOfPax As Integer = 10
    Private Const colIssuedReceipt As Integer = 11

    Private Sub InitializeComponentFrm()
        Try
            With dtpDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.LastBusinessDate
            End With

            If AppSettings.ShowParameters Then
                txtBrowseForFolder.Text = AppState.AppDataFolder & "\DButil\Backup\" & AppState.BranchName & ""
            Else
                txtBrowseForFolder.Text = AppState.AppDataFolder & "\Backup\"
            End If
            txtBrowseForFolder.ReadOnly = True

            hgMonthAndYear.Visible = True : chkbtnByMonthYear.Checked = True
            hgDate.Visible = False

            Dim prevDatabaseDir As String = ""
            If cls_reports.TryReadValue(prevDatabaseDir) Then txtBrowseForFolder.Text = prevDatabaseDir
            cls_reports.FillComboBoxFromDatabase(cboYear)

            LoadComboboxMonth()
            LoadComboboxPaymentType()

            With cboIssueReceipt
                .Items.Clear()
                .Items.Add("All")
                .Items.Add("Yes")
                .Items.Add("No")
            End With
            cboIssueReceipt.SelectedIndex = 0

            LoadblacklistData()

            If Me.txtGuestName.Text = AppState.MessageTokenOne & "Search Guest Here" Then
                Me.txtGuestName.StateCommon.Content.Color1 = Color.Silver
            Else
                Me.txtGuestName.StateCommon.Content.Color1 = Color.Black
            End If
        Catch ex As Exception
            AppState.HandleError(
                cls_Name & "InitializeComponentFrm",
                ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds the twelve month names in calendar order, so a zero-based SelectedIndex plus one is the
    ''' month number; for example "March" sits at index 2 and gives 3.
    ''' </summary>
    Private Sub LoadComboboxMonth()
        Try
            For i As Integer = 1 To 12
                cboMonth.Items.Add(MonthName(i))
            Next
            ' Preselects the month of the last business date. The change event this raises does
            ' not reload, because isLoaded is still False during load.
            cboMonth.SelectedItem = MonthName(Month(AppState.LastBusinessDate))
        Catch ex As Exception
            AppState.HandleError(
                cls_Name & "LoadComboboxMonth",
                ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the transaction query from the current filters, binds it to dgList and then lays
    ''' out the columns and totals. Called after every filter change and after undo or permanent
    ''' delete.
    ''' </summary>
    Private Sub LoadblacklistData()
        Try
            Dim parameters As New Dictionary(Of String, String)
            ' Joins transactions to transaction_status by id and cross-joins settings as b.
            ' Arrival is kept when empty or not later than b.value1, and otherwise clamped to
            ' b.value1; departure is clamped to b.value2 the same way. Payment type 4 shows the
            ' nett amount instead of the gross. Only status 4 rows with status flag 3 are
            ' included, and payment type 3 is excluded.
            Dim sqlQuery As String = "SELECT a.id, a.payment_type, a.trans_date, a.name, a.old_room, a.room_number" & _
                    ", IIF(a.arrival_date <= b.value1 OR a.arrival_date = '', a.arrival_date, b.value1) AS arrival_dates" & _
                    ", IIF(a.depature_date >= b.value2 OR a.depature_date = '', a.depature_date, b.value2) AS depature_dates" & _
                    ", a.no_days, a.no_guests, IIF(a.payment_type = " & CStr(4) & ", a.nett_amount, a.gross_amount) AS gross_amount" & _
                    ", a.customer_type, a.issued_receipt, a.remarks FROM transactions AS a, transaction_status AS c, (SELECT * FROM settings) AS b" & _
                    " WHERE a.status = " & CStr(4) & " AND c.status_flag = " & CStr(3) & " AND a.payment_type <> " & CStr(3) & _
                    " AND a.id = c.transaction_id"

            ' Index 0 of the payment type list adds no filter; any other selection adds its bound
            ' value to the query text.
            If cboPayType.SelectedIndex <> 0 Then sqlQuery = sqlQuery & " AND a.payment_type = " & cboPayType.SelectedValue & ""

            ' A date filter is added only when exactly one of the two criteria buttons is checked;
            ' if neither or both are checked, every date is listed. value1 and value2 are named
            ' placeholders filled from the parameters dictionary.
            If chkbtnByMonthYear.Checked = True And chkbtnByDate.Checked = False Then
                sqlQuery &= " AND month(a.trans_date) = value1 AND year(a.trans_date) = value2"
                ' Month index is zero-based, hence the plus one.
                parameters.Add("value1", CStr(cboMonth.SelectedIndex + 1))
                parameters.Add("value2", cboYear.Text)
            ElseIf chkbtnByMonthYear.Checked = False And chkbtnByDate.Checked = True Then
                sqlQuery &= " AND trans_date = value1"
                parameters.Add("value1", DateFormatting.FormatDate(CStr(dtpDate.Value.Date), False, True, True))
            End If

            ' Index 0 ("All") adds no condition; 1 and 2 match the stored text 'Yes' and 'No'.
            If cboIssueReceipt.SelectedIndex <> 0 Then
                If cboIssueReceipt.SelectedIndex = 1 Then
                    sqlQuery = sqlQuery & " AND a.issued_receipt = 'Yes'"
                ElseIf cboIssueReceipt.SelectedIndex = 2 Then
                    sqlQuery = sqlQuery & " AND a.issued_receipt = 'No'"
                End If
            End If

            sqlQuery &= " ORDER BY (trans_date)"

            Call DatabaseModule.BindGridWithParameters(sqlQuery, dgList, parameters, True)
            If IsNothing(dgList) Then Exit Sub

            ' Restores the user's last sort after the rebind. Columns 0 and 1 are never restored
            ' because the test requires an index above 1.
            If sortColumn > 1 Then dgList.Sort(dgList.Columns(sortColumn), CType(sortOrder, System.ComponentModel.ListSortDirection))

            ' The grid was just rebound, so the header tick is reset. When chkAll was True, this
            ' raises chkAll_CheckChanged, which unticks column 0 on the new rows and refreshes the
            ' selected total.
            chkAll.Checked = False

            ' Layout is set by index. Everywhere in this form, column 0 is treated as the tick
            ' column, column 1 as the record id and column 9 as the amount.
            With dgList
                .Columns(1).Visible = False
                .Columns(5).Visible = AppState.IsPrinterReady

                .Columns(2).HeaderText = "CheckInDate"
                .Columns(3).HeaderText = "CheckOutDate"
                .Columns(4).HeaderText = AppState.AppName & " No."

                .Columns(5).HeaderText = AppState.PrinterQueue
                .Columns(6).HeaderText = "Pay Type"
                .Columns(7).HeaderText = "Transact Date"
                .Columns(8).HeaderText = "Receipt No."
                .Columns(9).HeaderText = "Total Amount"

                .Columns(10).HeaderText = "No. of Pax"
                .Columns(11).HeaderText = "Issued Receipt?"

                .Columns(4).HeaderText = Replace(.Columns(4).HeaderText, "Blacklist", AppState.AppName)
                .Columns(2).Width = 85 : .Columns(3).Width = 85
                .Columns(4).Width = 75 : .Columns(6).Width = 75

                .Columns(7).Width = 75 : .Columns(8).Width = 90
                .Columns(9).Width = 90 : .Columns(11).Width = 50
                ' Must run after the fixed widths above, because column 10 takes whatever width
                ' the helper computes as left over.
                .Columns(10).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 10, 9)

                With .Columns(6)
                    .DefaultCellStyle.Format = AppState.dateFormat
                End With

                With .Columns(7)
                    .DefaultCellStyle.Format = AppState.dateFormat
                End With

                With .Columns(8)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(9)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
            End With

            Me.hgMiddle.ValuesSecondary.Heading = Me.dgList.Rows.Count.ToString & " record(s) found."

            ' Grand total covers every listed row, ticked or not; the selected part starts at zero
            ' until a tick changes it.
            Dim totAmount As Double = 0
            For i As Integer = 0 To Me.dgList.Rows.Count - 1
                totAmount += Me.dgList.Item(9, i).Value
            Next
            totRecords = "Total Amount: " & Format(totAmount, AppState.AmountFormat)
            Me.hgMiddle.ValuesSecondary.Description = "Selected:" & Format(0, AppState.AmountFormat) & "  " & totRecords
        Catch ex As Exception
            AppState.HandleError(cls_Name & "LoadblacklistData", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps this form in front whenever it gains activation.
    ''' </summary>
    Private Sub frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Refreshes the floor view on TapeChartForm and drops the SchemaBuilder reference when the
    ''' form closes.
    ''' </summary>
    Private Sub frm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        My.Forms.TapeChartForm.RefreshFloorView()
        cls_reports = Nothing
    End Sub

    Private Sub frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' On screens above 96 DPI, the three criteria headers get negative padding to tighten
            ' their headings.
            If ELTETIX.Libraries.Common.GetDPI(CType(Me, Form)) > 96 Then
                With Me.hgCriteria.StateCommon.HeaderPrimary
                    .Content.Padding = New Padding(-1, -2, -1, -2)
                End With
                With Me.hgMonthAndYear.StateCommon.HeaderPrimary
                    .Content.Padding = New Padding(-1, -2, -1, -2)
                End With
                With Me.hgDate.StateCommon.HeaderPrimary
                    .Content.Padding = New Padding(-1, -2, -1, -2)
                End With
            End If

            cls_reports = New SchemaBuilder
            ' InitializeComponentEvent must run first: it swaps "C/O " in the guest box for
            ' MessageTokenOne, and InitializeComponentFrm then compares the box against
            ' MessageTokenOne & "Search Guest Here" to pick the grey placeholder colour.
            isLoaded = False : InitializeComponentEvent() : InitializeComponentFrm()

            ' Places chkAll over the grid's header row, half the header height down less 5 pixels
            ' and 3 pixels in, so it sits above the tick column.
            Me.chkAll.Top = Me.dgList.Location.Y + Me.dgList.ColumnHeadersHeight / 2 - 5
            Me.chkAll.Left = Me.dgList.Location.X + 3

            ' In ShowParameters mode, the backup folder controls are hidden and permanent delete
            ' is offered instead; otherwise the reverse applies.
            If AppSettings.ShowParameters Then
                btnBrowse.Enabled = ButtonEnabled.False
                lblBackup.Visible = False : txtBrowseForFolder.Visible = False
                btnPermanentDelete.Visible = True
            Else
                lblBackup.Visible = True : txtBrowseForFolder.Visible = True
                btnPermanentDelete.Visible = False
            End If

            btnSearch.Text = ""
            btnSearch.Image = My.Resources.Resources.Search

            chk_CellCheckBoxClick = False
            isLoaded = True

        Catch ex As Exception
            AppState.HandleError(
                cls_Name & "frm_Load",
                ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only swaps which criteria panel is visible. DoEvents and Refresh force a repaint at each
    ''' step, and the grid reload comes from the button click handlers.
    ''' </summary>
    Private Sub chksetCriteria_CheckedButtonChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chksetCriteria.CheckedButtonChanged
        Try
            If chkbtnByMonthYear.Checked = True Then
                hgMonthAndYear.Visible = True : Application.DoEvents()
                hgDate.Visible = False : Application.DoEvents()
            ElseIf chkbtnByDate.Checked = True Then
                hgMonthAndYear.Visible = False : Application.DoEvents()
                hgDate.Visible = True : Application.DoEvents()
            End If

            hgMonthAndYear.Refresh() : Application.DoEvents()
            hgDate.Refresh() : Application.DoEvents()
        Catch ex As Exception
            AppState.HandleError(
                cls_Name & "chksetCriteria_CheckedButtonChanged",
                ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Appends the same subfolder as the startup default for the current mode to the chosen path;
    ''' cancelling the dialog leaves the text unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim dirBackupBrowse As String

        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            dirBackupBrowse = FolderBrowserDialog1.SelectedPath.ToString()
            If AppSettings.ShowParameters Then
                txtBrowseForFolder.Text = dirBackupBrowse & "\DButil\Backup\" & AppState.BranchName & ""
            Else : txtBrowseForFolder.Text = dirBackupBrowse & "\Backup\"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ignored while a cell click is syncing chkAll. Otherwise every row's column 0 is set to
    ''' chkAll's state and the selected total is recomputed.
    ''' </summary>
    Private Sub chkAll_CheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If chk_CellCheckBoxClick = True Then Exit Sub
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
            Call UpdateSelectedTotal()
        Catch ex As Exception
            AppState.HandleError(
                cls_Name & "chkAll_CheckChanged",
                ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Acts only after loading, only on data rows (row index -1 is the header) and only on the tick
    ''' column.
    ''' </summary>
    Private Sub dgv_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgList.CellContentClick
        Try
            If Me.isLoaded = False Then Exit Sub
            If e.RowIndex = -1 Then Exit Sub

            If e.ColumnIndex = 0 Then
                chk_CellCheckBoxClick = True
                ' EditedFormattedValue already holds the clicked cell's new state, so unticking
                ' any row clears the header tick.
                If Me.dgList.Item(0, e.RowIndex).EditedFormattedValue = False Then
                    chkAll.Checked = False
                Else
                    ' The plus one adds the row just clicked. For example, with 5 rows of which 4
                    ' were ticked, 4 + 1 >= 5, so chkAll becomes ticked.
                    If SalesHelpers.CountCheckedRows(dgList) + 1 >= Me.dgList.Rows.Count Then
                        chkAll.Checked = True
                    Else : chkAll.Checked = False
                    End If
                End If
                chk_CellCheckBoxClick = False
                Call UpdateSelectedTotal()
            End If
        Catch ex As Exception
            AppState.HandleError(cls_Name & "dgv_CellContentClick" & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sums column 9 over rows whose tick column reads True, using the edited value so that a click
    ''' still in progress counts. The sum is shown unformatted before the saved grand-total text.
    ''' </summary>
    Public Sub UpdateSelectedTotal()
        Try
            Dim curTotalAmount As Double = 0
            For i As Integer = 0 To Me.dgList.Rows.Count - 1
                If CBool(Me.dgList.Item(0, i).EditedFormattedValue) = True Then curTotalAmount += Me.dgList.Item(9, i).Value
            Next
            Me.hgMiddle.ValuesSecondary.Description = "Selected:" & CStr(curTotalAmount) & "  " & totRecords
        Catch ex As Exception
            AppState.HandleError(cls_Name & "CellCheckBoxClick", ex.Message, "")
        End Try
    End Sub

    Private Sub btnUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        Dim dirBackup As String = ""
        Dim ProtectedPass As String = ""
        Dim IntRecordID As Integer
        Dim objAccess As OleDbConnection
        Dim ConnectionString As String

        ' Requires ticked rows, a confirmation and a folder, in that order. It then creates the
        ' backup database and opens a Jet connection to it. The ticked ids are copied across, and
        ' only when that copy succeeds is each ticked row archived (if chkImage is set) and passed
        ' to VerifyRecord. The grid is reloaded at the end.
        Try
7:          If SalesHelpers.CountCheckedRows(dgList) = 0 Then
8:              zaldetiaMsgBox.Show("No selected item(s) found.", AppState.AppTitle, MessageBoxIcon.Information)
9:              Exit Sub
            End If

11:         If zaldetiaMsgBox.Show("Are you sure you want to undo?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                ' Answering No leaves everything untouched.
                Exit Sub
            End If

12:         dirBackup = txtBrowseForFolder.Text

13:         If dirBackup = "" Then
14:             zaldetiaMsgBox.Show("No folder selected.", AppState.AppTitle, MessageBoxIcon.Information)
15:             Exit Sub
            End If

17:         If AppSettings.ShowParameters = True And AppSettings.IsPasswordProtected = True Then
18:             ProtectedPass = ";PWD=" & AppState.BranchName & ";"
            Else
20:             ProtectedPass = ";"
            End If

            ' Folder path with the password fragment removed; it is used for the existence check
            ' and for ArchiveDocuments. For example, with the plain ";" fragment, a path without
            ' semicolons is unchanged.
            Dim newStr As String
23:         newStr = Replace(dirBackup, ProtectedPass, "")

24:         If Not My.Computer.FileSystem.DirectoryExists(newStr) Then
25:             zaldetiaMsgBox.Show("Directory of the backup database is not found.", AppState.AppTitle, MessageBoxIcon.Information)
26:             Exit Sub
            End If

28:         cls_reports.CreateDatabase(dirBackup, ProtectedPass)

29:         objAccess = New OleDbConnection

30:         ConnectionString = _
             "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dirBackup & ";Persist Security Info=False" & AppState.DatabasePasswordSuffix & ""

31:         objAccess.ConnectionString = ConnectionString
32:         objAccess.Open()

33:         cls_reports.ExecuteOnConnection(objAccess)

            ' Ids from column 1 of every row ticked in column 0, joined by the helper into one
            ' value for CopyRecordsToBackup.
            Dim itempermanentDelete As String = ""
35:         itempermanentDelete = SalesHelpers.JoinCheckedValues(Me.dgList, 1, 0, True)
36:         If cls_reports.CopyRecordsToBackup(itempermanentDelete, objAccess, dirBackup) = True Then
37:             For i As Integer = 0 To Me.dgList.Rows.Count - 1
38:                 If Me.dgList.Item(0, i).Value = True Then
39:                     IntRecordID = CInt(Me.dgList.Item(1, i).Value.ToString)
40:                     If chkImage.Checked = True Then cls_reports.ArchiveDocuments(IntRecordID, newStr)
41:                     cls_reports.VerifyRecord(IntRecordID)
                    End If
                Next
            End If
45:         objAccess.Close()

46:         LoadblacklistData()
        Catch ex As Exception
            AppState.HandleError(cls_Name & "btnUndo_Click" & CStr(Erl), ex.Message, "")
        Finally
            ' Runs after an early Exit Sub or an exception as well. The Nothing test covers exits
            ' taken before the connection was created, and closing an already closed
            ' OleDbConnection raises no error.
            If objAccess IsNot Nothing Then objAccess.Close()
            objAccess = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Each filter handler reloads only after the form has loaded.
    ''' </summary>
    Private Sub cboYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboYear.SelectedIndexChanged
        Try
            If Me.isLoaded = False Then Exit Sub
            LoadblacklistData()
        Catch ex As Exception
            AppState.HandleError(
                cls_Name & "cboYear_SelectedIndexChanged",
            ex.Message, "")
        End Try
    End Sub

    Private Sub cboMonth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMonth.SelectedIndexChanged
        Try
            If Me.isLoaded = False Then Exit Sub
            ' An empty month text would give no valid month, so no reload is made.
            If cboMonth.Text <> "" Then LoadblacklistData()
        Catch ex As Exception
            AppState.HandleError(
                cls_Name & "cboMonth_SelectedIndexChanged",
                ex.Message, "")
        End Try
    End Sub

    Private Sub dtpDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDate.ValueChanged
        Try
            If Me.isLoaded = False Then Exit Sub
            LoadblacklistData()
        Catch ex As Exception
            AppState.HandleError(
                cls_Name & "dtpDate_ValueChanged",
                ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Splits the search text on spaces and compares column 2 of each row case-insensitively. With
    ''' exactly two words, either word may match; otherwise only the first word is used. For
    ''' example, "Ann Lee" matches a cell of "ann" or "LEE". Only the first matching row is
    ''' selected.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim searchedRecordMade As Boolean = False

        Try
            ' The grey placeholder text is not a search term.
            If Me.txtGuestName.Text = AppState.MessageTokenOne & "Search Guest Here" Then Exit Sub

            Dim searchedGuest() As String = Me.txtGuestName.Text.Split(" ")
            For intX As Integer = 0 To Me.dgList.Rows.Count - 1

                If searchedGuest.Length = 2 Then
                    If LCase(Me.dgList.Item(2, intX).Value) = LCase(Trim(searchedGuest(0))) Or LCase(Me.dgList.Item(2, intX).Value) = LCase(Trim(searchedGuest(1))) Then
                        searchedRecordMade = True
                        Me.dgList.Rows(intX).Selected = True
                        Exit For
                    End If
                Else
                    If LCase(Me.dgList.Item(2, intX).Value) = LCase(Trim(searchedGuest(0))) Then
                        searchedRecordMade = True
                        Me.dgList.Rows(intX).Selected = True
                        Exit For
                    End If
                End If
            Next intX

            If searchedRecordMade = False Then
                zaldetiaMsgBox.Show("No record found originated from given name.", AppState.AppTitle, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            AppState.HandleError(cls_Name & "btnSearch_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switching criteria reloads straight away, using the now-visible month/year or date controls.
    ''' </summary>
    Private Sub chkbtnByMonthYear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkbtnByMonthYear.Click
        LoadblacklistData()
    End Sub

    Private Sub chkbtnByDate_Click(sender As Object, e As EventArgs) Handles chkbtnByDate.Click
        LoadblacklistData()
    End Sub

    ''' <summary>
    ''' Fills cboPayType through a parameterised lookup. LoadblacklistData reads its SelectedValue,
    ''' with index 0 meaning no payment-type filter.
    ''' </summary>
    Private Sub LoadComboboxPaymentType()
        Dim sqlQuery As String
        Dim dctLiPayType As Dictionary(Of String, String)

        Try

            dctLiPayType = New Dictionary(Of String, String)

            ' Val turns both strings into numbers, so the current period is compared numerically
            ' with the formatted reference date rather than as text. The branch decides which
            ' query and which placeholders are used.
            If Val(AppState.CurrentPeriod) > Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                sqlQuery = "SELECT value2 AS value0, payment_type AS value1 FROM (payment_types)" &
                    " WHERE status = value3 AND value0 > value1" &
                    " ORDER BY value0 ASC"

                dctLiPayType.Add("value1", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            Else
                sqlQuery = "SELECT value2 AS value0, payment_type AS value1 FROM (payment_types)" &
                    " WHERE status = value3 AND value0 = value4 AND value1 <= value5" &
                    " ORDER BY value1"

                dctLiPayType.Add("value1", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                dctLiPayType.Add("value4", AppState.CurrentPeriod)
            End If

            ' Status value shared by both query branches.
            dctLiPayType.Add("value3", CStr(4))

            Call DatabaseModule.BindLookupWithParameters(sqlQuery, cboPayType, dctLiPayType, False, True)

        Catch ex As Exception
            AppState.HandleError(cls_Name & "LoadComboboxPaymentType", ex.Message, "")
        Finally
            dctLiPayType = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Clears the placeholder on focus so that typing starts empty, and switches to black text.
    ''' </summary>
    Private Sub txtGuestName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGuestName.GotFocus
        If Me.txtGuestName.Text = AppState.MessageTokenOne & "Search Guest Here" Then txtGuestName.Text = ""
        txtGuestName.StateCommon.Content.Color1 = Color.Black
    End Sub

    ''' <summary>
    ''' Restores the grey placeholder when the box is left empty.
    ''' </summary>
    Private Sub txtGuestName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGuestName.LostFocus
        If Me.txtGuestName.Text = "" Then Me.txtGuestName.Text = AppState.MessageTokenOne & "Search Guest Here"
        If Me.txtGuestName.Text = AppState.MessageTokenOne & "Search Guest Here" Then txtGuestName.StateCommon.Content.Color1 = Color.Silver
    End Sub

    Private Sub InitializeComponentEvent()
        Try
            Me.lblGuestName.Text = Replace(lblGuestName.Text, "C/O ", AppState.MessageTokenOne)
            Me.txtGuestName.Text = Replace(txtGuestName.Text, "C/O ", AppState.MessageTokenOne)
        Catch ex As Exception
            AppState.HandleError(cls_Name & "LoadblacklistData", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' DataGridView SortOrder is None 0, Ascending 1, Descending 2. Subtracting one gives 0 for
    ''' ascending and 1 for descending, which match ListSortDirection.
    ''' </summary>
    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted
        Try
            sortOrder = Me.dgList.SortOrder - 1
            sortColumn = Me.dgList.SortedColumn.Index
        Catch ex As Exception
            AppState.HandleError(cls_Name & "dgList_Sorted", ex.Message, "")
        End Try
    End Sub

    Private Sub cboPayType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPayType.SelectedIndexChanged
        Try
            If Me.isLoaded = False Then Exit Sub
            LoadblacklistData()
        Catch ex As Exception
            AppState.HandleError(cls_Name & "cboPayType_SelectedIndexChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Prints only when rows are listed. The caption is the month and year or the picker text,
    ''' matching the active criteria.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim prt_DateString As String = ""
        Try
            If Me.dgList.RowCount > 0 Then
                If chkbtnByMonthYear.Checked = True Then
                    prt_DateString = cboMonth.Text & " " & cboYear.Text
                Else : prt_DateString = dtpDate.Text
                End If

                My.Forms.PrintPreviewForm.PrintGrid(dgList, prt_DateString, cls_Name)
                ' Clears the default instance so that the next print starts from a fresh preview
                ' form.
                My.Forms.PrintPreviewForm = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(cls_Name & "btnPrint_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub cboIssueReceipt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIssueReceipt.SelectedIndexChanged
        Try
            If Me.isLoaded = False Then Exit Sub
            ' Reloads only when a receipt option is actually selected.
            If cboIssueReceipt.Text <> "" Then LoadblacklistData()
        Catch ex As Exception
            AppState.HandleError(cls_Name & "cboIssueReceipt_SelectedIndexChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Requires ticked rows and a confirmation like undo, but makes no backup copy: each ticked
    ''' row's id from column 1 goes straight to VerifyRecord, and then the grid is reloaded.
    ''' </summary>
    Private Sub btnPermanentDelete_Click(sender As Object, e As EventArgs) Handles btnPermanentDelete.Click

        Try
            Dim IntRecordID As Integer
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show("No selected item(s) found.", AppState.AppTitle, MessageBoxIcon.Information)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show("Are you sure you want to PERMANENTLY DELETE the selected record?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If


            For i As Integer = 0 To Me.dgList.Rows.Count - 1
                If Me.dgList.Item(0, i).Value = True Then
                    IntRecordID = CInt(Me.dgList.Item(1, i).Value.ToString)
                    cls_reports.VerifyRecord(IntRecordID)
                End If
            Next

            LoadblacklistData()

        Catch ex As Exception
            AppState.HandleError(cls_Name & "btnPermanentDelete_Click" & CStr(Erl), ex.Message, "")
        Finally

        End Try
    End Sub

End Class
