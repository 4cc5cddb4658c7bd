' Lists bad-debt charges for a chosen building, floor and date range, and lets the user tick rows
' to refund them on a chosen transaction date. Load sets up the date pickers and combos, then
' FillControls builds a filtered query, binds the grid and resets the header checkbox;
' DisplayTotals recomputes the footer text whenever ticks change. The header checkbox and per-row
' clicks keep each other in step through bCheckAllEventCalled, so neither handler undoes the
' other's work. On OK, each ticked row whose creation date fits the transaction-date window gets a
' Charges insert followed by a Payments insert through InsertPayments, and the grid is reloaded.
Imports System.Data.SqlClient
Imports ZALDETIA.Support
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit

Public Class BadDebtsForm

#Region " Declarations "

    Private sFormName As String = "Bad Debts Refund"

    ''' <summary>
    ''' True while Load sets up pickers and combos; grid cell clicks are ignored while it is set,
    ''' and the transaction-date handler calls EnableOK only while it is set.
    ''' </summary>
    Dim bSettingDate As Boolean
    ''' <summary>
    ''' Raised by the cell-click handler around its own changes to chkAll, so chkAll_CheckedChanged
    ''' returns early instead of re-ticking or clearing every row.
    ''' </summary>
    Dim bCheckAllEventCalled As Boolean

#End Region

#Region " Form Events "

    Private Sub BadDebtsForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome

            'RE-calculate Header Group Component
            If Common.GetDPI(Me) > 96 Then
                gbMain.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                gbMain.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
            End If


            ' The transaction-date picker's ValueChanged fires while this flag is True, which is
            ' the point where EnableOK sets the initial state of the OK button.
            bSettingDate = True
            With dtpFromDate
                ' Each picker is bounded from LastClosedDate to ReferenceDate and starts on
                ' ReferenceDate, so no date before the last close can be chosen.
                .Format = DateTimePickerFormat.Custom : .CustomFormat = AppState.dateFormat : .MinDate = AppState.LastClosedDate : .MaxDate = AppState.ReferenceDate : .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            With dtpToDate
                .Format = DateTimePickerFormat.Custom : .CustomFormat = AppState.dateFormat : .MinDate = AppState.LastClosedDate : .MaxDate = AppState.ReferenceDate : .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            With dtpTransactionDate
                .Format = DateTimePickerFormat.Custom : .CustomFormat = AppState.dateFormat : .MinDate = AppState.LastClosedDate : .MaxDate = AppState.ReferenceDate : .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            ' If the fill leaves nothing selected, the first entry is picked, so FillControls has
            ' a SelectedValue to compare against zero.
            SalesHelpers.ShowReport(cboBuildingName, False, False, True)
            If cboBuildingName.SelectedValue Is Nothing Then
                If cboBuildingName.Items.Count > 0 Then cboBuildingName.SelectedIndex = 0
            End If
            SalesHelpers.ShowFormattedReport(cboFloorName, 0, False, False, True)
            If cboFloorName.SelectedValue Is Nothing Then
                If cboFloorName.Items.Count > 0 Then cboFloorName.SelectedIndex = 0
            End If

            FillControls()
            bSettingDate = False

        Catch ex As Exception
            AppState.HandleError(sFormName & ".BadDebtsForm_Load", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reruns the query with whatever building, floor and dates are currently selected.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As System.EventArgs) Handles btnSearch.Click
        Try

            FillControls()

        Catch ex As Exception
            AppState.HandleError(sFormName & ".btnSearch_Click", ex.Message, "")
        End Try
    End Sub


    Private Sub chkAll_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Skips the change when the cell-click handler is only syncing the header box to the
            ' rows' ticks.
            If bCheckAllEventCalled = True Then Exit Sub

            ' Copies the header box's state into column 0 of every row, then the footer totals are
            ' recomputed.
            SalesHelpers.SetColumnChecked(dgBadDebts, chkAll.CheckState, 0)

            DisplayTotals()

        Catch ex As Exception
            AppState.HandleError(sFormName & ".chkAll_CheckedChanged", ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Functions "

    ''' <summary>
    ''' Rebuilds the grid from the current filters, restyles its columns and resets the select-all
    ''' box and footer.
    ''' </summary>
    Private Sub FillControls()
        Dim strSqlStatement As String = ""
        Dim dicParameter As Dictionary(Of String, String) = Nothing

        Try
            ' The constant BIT 0 column becomes the checkbox column 0, so every row starts
            ' unticked after each reload.
            strSqlStatement = "SELECT CONVERT(BIT,0) 'Select',TransactionNumber, Tenant, FloorName, FromDate, ToDate, TotalAmount, BillingRunNo, TransactionCodeNo FROM qrySelectBadDebts "

            dicParameter = New Dictionary(Of String, String)

            dicParameter.Clear()

            ' A SelectedValue of 0 adds no filter; for example building 5 with floor 0 adds only
            ' the building condition, building 0 with floor 3 starts the clause with WHERE on the
            ' floor, and both set joins them with And.
            If cboBuildingName.SelectedValue > 0 Then
                strSqlStatement = strSqlStatement & " WHERE BuildingUnkNo = @BuildingUnkNo "
                dicParameter.Add("@BuildingUnkNo", Val(cboBuildingName.SelectedValue))
            End If

            If cboFloorName.SelectedValue > 0 Then
                ' The connector depends on the building test so the floor condition never starts a
                ' second WHERE.
                strSqlStatement = strSqlStatement & If(cboBuildingName.SelectedValue > 0, " And", " WHERE") & " FloorUnkNo = @FloorUnkNo "
                dicParameter.Add("@FloorUnkNo", Val(cboFloorName.SelectedValue))
            End If

            dicParameter.Add("@FromDate", DateFormatting.FormatDate(dtpFromDate.Value, False, True, True))
            dicParameter.Add("@ToDate", DateFormatting.FormatDate(dtpToDate.Value, False, True, True))

            DatabaseModule.BindGridWithParameters(strSqlStatement, dgBadDebts, dicParameter, True)

            ' Columns are addressed by position, so reordering the SELECT list shifts every width,
            ' header and format below as well as the cells read in DisplayTotals and btnOk_Click.
            With dgBadDebts
                .Columns(8).Visible = False
                .Columns(9).Visible = False
                .Columns(2).Width = 130
                .Columns(4).Width = 90
                .Columns(5).Width = 90
                .Columns(6).Width = 90
                ' Column 7 takes the width left over after the fixed-width columns.
                .Columns(7).Width = SalesHelpers.CalculateGridRemainingWidth(dgBadDebts, 7, 9)

                .Columns(2).HeaderText = AppState.MessageTokenOne & " Number"
                .Columns(4).HeaderText = "Created On"
                .Columns(5).HeaderText = "Charge Starts"
                .Columns(6).HeaderText = "Charge Ends"
                .Columns(7).HeaderText = "Total Amount"
                .Columns(3).HeaderText = AppState.AppName & " Name"

                .Columns(4).DefaultCellStyle.Format = AppState.dateFormat
                .Columns(5).DefaultCellStyle.Format = AppState.dateFormat
                .Columns(6).DefaultCellStyle.Format = AppState.AmountFormat
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With

            ' Places chkAll over the header cell of column 0, near the middle of the header row
            ' and 3 pixels in, so it acts as the header checkbox.
            chkAll.Top = dgBadDebts.Location.Y + (dgBadDebts.ColumnHeadersHeight / 2) - 5
            chkAll.Left = dgBadDebts.Location.X + 3
            ' Clearing chkAll raises its CheckedChanged, which unticks column 0 on all rows before
            ' the totals are shown.
            chkAll.Checked = False
            chkAll.Enabled = (dgBadDebts.Rows.Count <> 0)

            ' Removes the default selection on the first row, so no row looks chosen after a
            ' reload.
            If dgBadDebts.RowCount > 0 Then dgBadDebts.SelectedRows(0).Selected = False

            DisplayTotals()

            'displaying the total records into the second panel of Header Group
            hgBottom.ValuesSecondary.Heading = dgBadDebts.RowCount & " Tenant(s)"

            dgBadDebts.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Catch sqlex As SqlException
            AppState.HandleError(sFormName & ".FillControls", sqlex.Message, strSqlStatement)
        Catch ex As Exception
            AppState.HandleError(sFormName & ".FillControls", ex.Message, "")
        Finally
            If dicParameter IsNot Nothing Then
                dicParameter.Clear()
                dicParameter = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Makes two passes over all rows: the first sums column 6 for every row and the second sums it
    ''' only for ticked rows.
    ''' </summary>
    Private Sub DisplayTotals()
        Dim dTotalDebts As Double = 0
        Dim dTotalRefund As Double = 0

        Try
            For i = 0 To dgBadDebts.Rows.Count - 1
                ' Val turns an empty or non-numeric cell into 0, so such rows add nothing to the
                ' total.
                dTotalDebts = dTotalDebts + Val(dgBadDebts.Rows(i).Cells(6).Value)
            Next

            For i = 0 To dgBadDebts.Rows.Count - 1
                ' EditedFormattedValue counts a tick the user has just clicked but not yet
                ' committed; for example rows of 100, 250 and 50 with only the second ticked gives
                ' 250 refunded out of 400.
                If CBool(dgBadDebts.Item(0, i).EditedFormattedValue) Then
                    dTotalRefund += dgBadDebts.Item(6, i).Value
                End If
            Next

            hgBottom.ValuesSecondary.Description = "You are about to refund " & Format(dTotalRefund, AppState.AmountFormat) & " credits out of your existing " & Format(dTotalDebts, AppState.AmountFormat)

        Catch ex As Exception
            AppState.HandleError(sFormName & ".DisplayTotals", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Refunds each ticked row by writing a Charges record and a matching Payments credit, and
    ''' collects the rows that fall outside the date window.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As System.EventArgs) Handles btnOk.Click
        Dim strTable As String = ""
        Dim strTransactionDate As String = ""
        Dim strUpdateFailed As String = ""
        Dim intBalanceSheetID As Integer

        Dim dAmount As Double = 0
        Dim cmd As SqlCommand = Nothing
        Dim dicParameter As Dictionary(Of String, String) = Nothing

        Try

            ' Stops before any database work when no row is ticked.
            If SalesHelpers.CountCheckedRows(dgBadDebts) = 0 Then
                zaldetiaMsgBox.Show("No refund Item(s) selected", AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Both sides of the window test are strings built by FormatDate with the same
            ' arguments, and the test compares them as strings.
            strTransactionDate = DateFormatting.FormatDate(dtpTransactionDate.Value, False, True, True)

            dicParameter = New Dictionary(Of String, String)

            For i = 0 To dgBadDebts.RowCount - 1
                If dgBadDebts.Item(0, i).Value = True Then

                    ' A row is processed only when the transaction date is on or after its column
                    ' 4 date and not after ReferenceDate; for example, a row created after the
                    ' chosen transaction date is instead added to the not-processed list by its
                    ' column 2 value.
                    If strTransactionDate >= DateFormatting.FormatDate(dgBadDebts.Item(4, i).Value, False, True, True) And strTransactionDate <= DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then

                        Dim intTransactionNumberID As Integer = dgBadDebts.Item(1, i).Value
                        Dim intChargeID As Integer = dgBadDebts.Item(9, i).Value

                        'Insert the record into Charges table
                        strTable = "INSERT INTO Charges (TransactionNumberID,ChargeMasterID, TransactionDate, WarrantyMonths,WarrantyDate, " & _
                        "AssetMasterID, Number, Cost, Prorate, Removed, Updated, UpToDate, Refund ,RunAction, User_ID) " & _
                       "VALUES (@TransactionNumberID,@ChargeMasterID, @TransactionDate, @WarrantyMonths, @WarrantyDate, " & _
                        "@AssetMasterID,@Number, @Cost, @Prorate, @Removed, @Updated, @UpToDate, @Refund , @RunAction, @User_ID) "

                        ' A new command is built for each ticked row, on the shared connection
                        ' from AppState.
                        cmd = New SqlCommand(strTable, AppState.DbConnection)

                        With cmd
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .CommandText = strTable

                            .Parameters.Clear()

                            .Parameters.AddWithValue("@TransactionNumberID", intTransactionNumberID)
                            .Parameters.AddWithValue("@ChargeMasterID", intChargeID)
                            .Parameters.AddWithValue("@CreatedBy", AppState.ClientModuleId)

                            ' When ShowParameters is set, the picker's date and the current time
                            ' are formatted, parsed back into a Date and shifted by
                            ' ApplyTimeOffset. Otherwise the picker's date is joined with the
                            ' unshifted clock time. The time parts are not zero-padded, so for
                            ' example 9:05:03 is written as 9:5:3.
                            If AppSettings.ShowParameters = True Then
                                Dim dTransaction As Date = Format(dtpTransactionDate.Value, AppState.dateFormat) & " " & Format(Now(), AppState.ShortTimePattern)

                                dTransaction = AppState.ApplyTimeOffset(dTransaction)
                                .Parameters.AddWithValue("@TransactionDate", DateFormatting.FormatDate(dTransaction, False, True, True) & " " & dTransaction.Hour & ":" & dTransaction.Minute & ":" & dTransaction.Second)
                            Else
                                .Parameters.AddWithValue("@TransactionDate", DateFormatting.FormatDate(dtpTransactionDate.Value, False, True, True) & " " & DateTime.Now.Hour & ":" & DateTime.Now.Minute & ":" & DateTime.Now.Second)
                            End If

                            .Parameters.AddWithValue("@Cost", dgBadDebts.Item(6, i).Value)
                            .Parameters.AddWithValue("@Prorate", 1)
                            .Parameters.AddWithValue("@Removed", 1)
                            .Parameters.AddWithValue("@Updated", dgBadDebts.Item(6, i).Value)
                            .Parameters.AddWithValue("@UpToDate", 3)
                            .Parameters.AddWithValue("@RunAction", 0)
                            .Parameters.AddWithValue("@Refund", 0)
                            .Parameters.AddWithValue("@MapID", "")
                            .Parameters.AddWithValue("@KeyNo", 1)
                            .Parameters.AddWithValue("@BillToKeyNo", AppState.ShiftId)
                            .Parameters.AddWithValue("@OriginBillToKeyNo", AppState.ShiftId)
                            .Parameters.AddWithValue("@Level", 0)
                            .Parameters.AddWithValue("@User_ID", AppState.ClientModuleId)

                            ' When IsWrapped, the balance-sheet ID is read from the
                            ' "DefaultBalanceSheetAccount" key, and the payment below uses that
                            ' value plus one. Otherwise an empty string is passed.
                            If AppState.IsWrapped = True Then
                                Dim StateCode As New KeyValueStore

                                intBalanceSheetID = StateCode.GetValue("DefaultBalanceSheetAccount")
                                .Parameters.AddWithValue("@BalanceSheetMasterID", intBalanceSheetID)

                                StateCode = Nothing
                            Else
                                .Parameters.AddWithValue("@BalanceSheetMasterID", "")
                            End If

                            ' The charge row is written before the payment row for the same
                            ' transaction number.
                            .ExecuteNonQuery()

                            'Add the refund amount and the total charges after the update has been completed
                            dAmount = dgBadDebts.Item(6, i).Value + dgBadDebts.Item(8, i).Value

                            'insert a credit record into payments table
                            dicParameter.Clear()
                            dicParameter.Add("@TransactionNumberID", intTransactionNumberID)
                            dicParameter.Add("@Amount", dAmount)
                            If AppState.IsWrapped = True Then
                                dicParameter.Add("@BalanceSheetMasterID", intBalanceSheetID + 1)
                            End If

                            'Insert into payments
                            InsertPayments(dicParameter)

                        End With
                    Else
                        strUpdateFailed = strUpdateFailed & vbCrLf & dgBadDebts.Item(2, i).Value
                    End If
                End If
            Next

            ' The reload runs after every ticked row is handled, so the grid, the ticks and the
            ' totals reflect the new charges and payments.
            FillControls()

            ' Reports, in one message, every row skipped by the date window.
            If strUpdateFailed <> "" Then
                zaldetiaMsgBox.Show("Bad debts refund was not processed for" & vbNewLine & AppState.MessageTokenOne & " Number ", AppState.AppTitle, MessageBoxIcon.Error, "", strUpdateFailed)
            End If

        Catch sqlex As SqlException
            AppState.HandleError(sFormName & ".btnOk_Click", sqlex.Message, strTable)
        Catch ex As Exception
            AppState.HandleError(sFormName & ".btnOk_Click", ex.Message, "")
        Finally
            If dicParameter IsNot Nothing Then
                dicParameter.Clear()
                dicParameter = Nothing
            End If

            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a payment row from the given parameters and, when IsWrapped, runs an update keyed on
    ''' the same transaction number and amount. Exceptions are caught here rather than passed back,
    ''' so btnOk_Click goes on to the next ticked row.
    ''' </summary>
    Private Sub InsertPayments(ByVal dicParameter As Dictionary(Of String, String))
        Dim strTable As String = ""

        Try

            strTable = "INSERT INTO Payments (Transaction_Number_ID, Amount) VALUES (@TransactionNumberID, @Amount)"

            DatabaseModule.ExecuteNonQueryWithParameters(strTable, dicParameter)

            If AppState.IsWrapped Then
                ' The WHERE clause matches on transaction number and amount, so it updates every
                ' payment row that has that pair.
                strTable = "Update Payments SET Level_ID = @LevelID Where Transaction_Number_ID = @TransactionNumberID And Amount = @Amount"

                DatabaseModule.ExecuteNonQueryWithParameters(strTable, dicParameter)
            End If

        Catch sqlex As SqlException
            AppState.HandleError(sFormName & ".InsertPayment", sqlex.Message, strTable)
        Catch ex As Exception
            AppState.HandleError(sFormName & ".InsertPayment", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Prints the grid only when it has rows. It passes the combo texts and the picker dates with
    ''' their time stripped.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As System.EventArgs) Handles btnPrint.Click

        Dim strBuildingName As String = ""
        Dim strFloorName As String = ""
        Dim dFrom As Date
        Dim dTo As Date

        Try
            strBuildingName = cboBuildingName.Text
            strFloorName = cboFloorName.Text

            dFrom = dtpFromDate.Value.Date
            dTo = dtpToDate.Value.Date


            If dgBadDebts.RowCount > 0 Then

                My.Forms.GridReportForm.ShowGridReport(dgBadDebts, dFrom, dTo, strBuildingName, strFloorName)

                ' Setting the default instance to Nothing makes the next use of
                ' My.Forms.GridReportForm create a fresh form.
                My.Forms.GridReportForm = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(sFormName & ".btnPrint_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the header checkbox and the footer totals in step when a row's tick in column 0 is
    ''' clicked.
    ''' </summary>
    Private Sub dgBadDebts_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgBadDebts.CellContentClick
        Try

            ' A RowIndex of -1 is a header click, and clicks during setup are ignored too.
            If bSettingDate Or e.RowIndex = -1 Then Exit Sub

            Dim col As Integer = e.ColumnIndex

            Select Case col
                Case Is = 0
                    ' Raised so the chkAll changes below only update the box and are not copied
                    ' onto every row.
                    bCheckAllEventCalled = True
                    ' EditedFormattedValue holds the state after this click. An untick always
                    ' clears chkAll.
                    If dgBadDebts.Item(0, e.RowIndex).EditedFormattedValue = False Then
                        chkAll.Checked = False
                    Else
                        ' One is added for the row just ticked; for example, if CountCheckedRows
                        ' returns 3 on a 4-row grid, 3 + 1 ≥ 4, so chkAll is ticked.
                        If (SalesHelpers.CountCheckedRows(dgBadDebts) + 1) >= dgBadDebts.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    bCheckAllEventCalled = False
                    DisplayTotals()
            End Select


        Catch ex As Exception
            AppState.HandleError(sFormName & ".dgBadDebts_CellContentClick", ex.Message, "")
        End Try
    End Sub

    Private Sub dtpTransactionDate_ValueChanged(sender As Object, e As System.EventArgs) Handles dtpTransactionDate.ValueChanged
        Try
            ' Calls EnableOK only while bSettingDate is True, so only picker changes made during
            ' setup reach it.
            If bSettingDate = False Then Exit Sub
            EnableOK()
        Catch ex As Exception
            AppState.HandleError(sFormName & ".dtpTransactionDate_ValueChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the OK button from the user's payment rights and the transaction date.
    ''' </summary>
    Private Sub EnableOK()
        Try
            ' AddPaymentRight = 1 allows refunds. When AddBackDatedPaymentRight = 1, dates before ReferenceDate
            ' are also allowed; otherwise they disable OK.
            If AppState.AddPaymentRight = 1 Then
                btnOk.Enabled = True
                If AppState.AddBackDatedPaymentRight = 1 Then Exit Sub
                If dtpTransactionDate.Value < AppState.ReferenceDate Then btnOk.Enabled = False
            Else
                ' Without the add-payment right, OK stays disabled whatever date is chosen.
                btnOk.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(sFormName & ".EnableOK", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
