' Runs the check-out step of a folio form. It validates the out date, the deposit balance, penalty
' items, the total range and authorization, then saves the reservation, posts charges, shows a
' report card and any follow-up dialogs. The save handler calls CheckDepositMismatch, the
' booking-rule check and SaveReservation in that order, and any failed check or user refusal exits
' before anything is saved. Tab changes go through LoadGridForTab, which fills and formats one of
' four grids and appends a bold totals row. The handlers share form state: the numbered
' _fieldValues slots, _isLoaded, _hasChanges, _isDateMode and PageNames. Each routine passes its
' errors to AppState.HandleError instead of letting them propagate.
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient
Imports ELTETIX.Libraries

Partial Public Class CheckOutFolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Private Methods"

    ''' <summary>
    ''' Checks run in a fixed order, and each failing check shows its message and exits, so nothing
    ''' is written. Charges are posted, the report is shown, the record prompt appears, the form
    ''' closes and cashback is submitted only after SaveReservation returns True.
    ''' </summary>
    Private Sub OnSaveClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckOut.Click

        Dim lM_CheckOutDate As DateTime, lc_FNSQL As BookingChart
        Dim lc_SQL As String = "", lc_Reply As Windows.Forms.DialogResult, lM_OutTime As DateTime

        Try

            ' Both sides are compared as formatted strings, so the order follows the text
            ' FormatDate produces. With a reference date on the 10th, an out date on the 11th
            ' passes and the 12th is rejected.
            If DateFormatting.FormatDate(dtpOutDate.Value, False, True, True) > DateFormatting.FormatDate(DateAdd(DateInterval.Day, 1, AppState.ReferenceDate.Date), False, True, True) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(297, ResourceStrings.StringTable.GetString2(127268)), AppState.AppTitle, MessageBoxIcon.Stop)
                dtpOutDate.Focus()
                Exit Sub
            End If

            ' The deposit check is skipped when IsShadowed is set. CheckDepositMismatch shows its
            ' own message, so a True result just exits here.
            If Not AppState.IsShadowed Then
                If CheckDepositMismatch(_fieldValues.Item(1)) Then Exit Sub

            End If
            If AppState.IsPenaltyEnabled Then
                'Check Penalty Item
                If _folioData.CheckFlag(Val(_fieldValues.Item(1))) Then
                    ' The penalty form is loaded for this reservation, and then its default
                    ' instance is reset to Nothing so the next access builds a fresh one.
                    Call My.Forms.PenaltyCarForm.LoadPenalty(Val(_fieldValues.Item(1)), _fieldValues.Item(2), _folioNumber)
                    My.Forms.PenaltyCarForm = Nothing

                    ' After penalty handling, the current tab's grid, the amount paid, the totals
                    ' and the summary grid are reloaded. The sub then exits, so the user has to
                    ' click check-out again to continue.
                    Call OnTabSelected(sender, e)
                    _amountPaid = Format(_folioData.ReadAmount(_fieldValues.Item(1)), AppState.AmountFormat)
                    Call _folioData.ReadTotals(_fieldValues.Item(1), _serviceCharge, _chargeTotal)
                    Call InitializeSummaryGrid()

                    Exit Sub
                End If
            End If

            ' The range check only runs when hourly checking is on and the grand total is
            ' non-zero. A zero total skips it entirely.
            If AppState.IsHourlyCheckEnabled And _grandTotal <> 0 Then

                ' The bounds are inclusive. With MinValue 10 and MaxValue 500, totals of 10 and
                ' 500 pass and 600 is blocked.
                If Not (AppState.MinValue <= _grandTotal And AppState.MaxValue >= _grandTotal) Then
                    Dim lc_Msg2 As String

                    ' The message is one resource string in which a placeholder token is replaced
                    ' by the lowercased MessageTokenOne.
                    lc_Msg2 = Replace(ResourceStrings.StringTable.GetString2(127272), ResourceStrings.StringTable.GetString2(127276), LCase(AppState.MessageTokenOne))

                    zaldetiaMsgBox.Show(lc_Msg2, AppState.AppTitle, MessageBoxIcon.Stop)
                    Exit Sub
                End If
            End If


            ' Authorization runs only when the payment status equals the resource value and
            ' ProgressLabel reads as a positive number under Val. Non-numeric text reads as 0 and
            ' skips the step.
            If _paymentStatus = ResourceStrings.StringTable.GetString2(127280) And Val(AppState.ProgressLabel) > 0 Then
                ' When the stored procedure reports failure, the user chooses. No cancels
                ' check-out and Yes carries on to the save.
                If Not _authorizer.RunStoredProcedure(_folioNumber) Then
                    Dim msg As String = ""

                    msg = ResourceStrings.StringTable.GetString2(127284)
                    lc_Reply = zaldetiaMsgBox.Show(msg, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If (lc_Reply = Windows.Forms.DialogResult.No) Then
                        Exit Sub
                    End If
                End If
            End If


            lM_CheckOutDate = dtpOutDate.Value

            ' In non-date mode, a same-day stay counts as one night. With in and out both on the
            ' 5th, lM_CheckOutDate becomes the 6th. The pickers keep their values, so the
            ' booking-rule call below sees the raw dates, while the rental update and the save use
            ' the adjusted date.
            If Not _isDateMode Then
                If DateFormatting.FormatDate(dtpInDate.Value, False, True, True) = DateFormatting.FormatDate(dtpOutDate.Value, False, True, True) Then
                    lM_CheckOutDate = DateAdd(DateInterval.Day, 1, dtpInDate.Value)
                End If
            End If


            lc_FNSQL = New BookingChart
            ' A True result from the booking-rule check blocks check-out. Slots 98 and 153 go
            ' through CDate and CInt, so values that cannot convert throw and land in the Catch.
            If lc_FNSQL.CheckBookingRule(CInt(_fieldValues.Item(1)), -1, -1, dtpInDate.Value.Date, dtpOutDate.Value.Date, dtpInDate.Value.Date, CDate(_fieldValues.Item(98)), CInt(_fieldValues.Item(153)), CInt(_fieldValues.Item(153)), _folioNumber, 4, 1) = True Then Exit Sub

            '********************************************************************************
            'Update Rental No. of days if exceed
            '********************************************************************************
            If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(127288) & Val(_fieldValues.Item(1)) & ResourceStrings.StringTable.GetString2(127292) & DateFormatting.FormatDate(lM_CheckOutDate, False, True, True) & ResourceStrings.StringTable.GetString2(127296)) Then
                ' The update runs only when the existence query, built from the reservation number
                ' and the adjusted out date, returns rows. The update passes the same two values
                ' as parameters. Val turns a non-numeric reservation slot into 0.
                Dim lc_SQLArg As New Dictionary(Of String, String)

                lc_SQL = ResourceStrings.StringTable.GetString2(127300)
                lc_SQLArg.Clear()
                lc_SQLArg.Add(ResourceStrings.StringTable.GetString2(127304), Val(_fieldValues.Item(1)))
                lc_SQLArg.Add(ResourceStrings.StringTable.GetString2(127308), DateFormatting.FormatDate(lM_CheckOutDate, False, True, True))
                DatabaseModule.ExecuteNonQueryWithParameters(lc_SQL, lc_SQLArg)
            End If
            '********************************************************************************


            If Not _isDateMode Then
                ' Builds a date-time string from the picker's date formatted with ShortDateFormat
                ' plus Now formatted with ShortTimePattern. It then converts that string to DateTime
                ' using the current culture. ApplyTimeOffset is applied only in this branch.
                If AppSettings.ShowParameters Then
                    '8:00 PM to 20:00
                    lM_OutTime = Format(dtpOutTime.Value, AppState.ShortDateFormat) + ResourceStrings.StringTable.GetString2(127312) + Format(Now, AppState.ShortTimePattern)

                    lM_OutTime = AppState.ApplyTimeOffset(lM_OutTime)

                    ' Writing the offset time back to the picker is what makes SaveReservation
                    ' receive it, because the save reads dtpOutTime.Value.
                    dtpOutTime.Value = lM_OutTime
                Else
                    ' This branch uses the same picker date plus the current time, with no offset.
                    ' The string converts implicitly to the picker's DateTime.
                    dtpOutTime.Value = Format(dtpOutTime.Value, AppState.ShortDateFormat) + ResourceStrings.StringTable.GetString2(127316) + Format(Now, AppState.ShortTimePattern)
                End If
            End If


            ' The current adjustment and discount are copied into slots 112 and 111 just before
            ' saving, so the save sees the latest values.
            _fieldValues.Item(112) = _adjustmentAmount
            _fieldValues.Item(111) = _discountAmount


            ' If the save returns False, none of the steps below run and the form stays open.
            If _folioData.SaveReservation(_fieldValues, lM_CheckOutDate, dtpOutTime.Value, _isDateMode, False) Then

                ' Charges are posted before the report opens, so the report reads the posted
                ' state.
                Call PostFolioCharges()

                Call OpenReport(_fieldValues.Item(1))

                ' A non-empty CodeGroup is shown as a stop message after the report.
                If AppState.CodeGroup <> "" Then zaldetiaMsgBox.Show(AppState.CodeGroup, AppState.AppTitle, MessageBoxIcon.Stop)

                'If Show Rental Agreeement
                If AppState.IsLogEnabled Then
                    ' The record prompt is only offered when logging is enabled.
                    Call ConfirmAndShowRecord()
                End If

                ' Closing the form does not end this method. The cashback step below still runs after
                ' Close, once SaveReservation has succeeded.
                Me.Close()


                ' Cashback is submitted only when it is enabled and the deposit is positive. A
                ' zero or negative deposit skips it.
                If AppState.IsCashbackEnabled Then
                    If (_depositAmount > 0) Then

                        Call AppState.SubmitUsage(_depositAmount)
                    End If
                End If
            End If

        Catch ex As Exception

            ' Any exception from the steps above is reported with the form caption as context, and
            ' the form stays as it is.
            Call AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(127320), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Looks up a record for the reference date and the number in slot 101. When one exists, it
    ''' asks Yes/No, and on Yes opens UnitSelectionForm2 modally with PendingCount set to that
    ''' number. The dialog is disposed after it closes.
    ''' </summary>
    Private Sub ConfirmAndShowRecord()

        Dim lc_ResNo As Integer
        Dim lc_File As String = ""
        ' Slot 101 is assigned to an Integer by implicit conversion, so a non-numeric value throws
        ' and is reported by the Catch.
        lc_ResNo = _fieldValues.Item(101)

        Dim obj As UnitSelectionForm2

        Try
            lc_File = ResourceStrings.StringTable.GetString2(127324) & DateFormatting.FormatDate(AppState.ReferenceDate.Date.ToString, False, True, True) & ResourceStrings.StringTable.GetString2(127328) & lc_ResNo


            If DatabaseModule.QueryHasRows(lc_File) Then


                ' The question text is built from resource fragments with AppName and
                ' MessageTokenOne placed between them.
                If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(127332) & AppState.MessageTokenOne & ResourceStrings.StringTable.GetString2(127336) & AppState.AppName & ResourceStrings.StringTable.GetString2(127340) & AppState.AppName & ResourceStrings.StringTable.GetString2(127344) & AppState.MessageTokenOne & ResourceStrings.StringTable.GetString2(127348) & AppState.AppName & ResourceStrings.StringTable.GetString2(127352), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    obj = New UnitSelectionForm2
                    obj.PendingCount = lc_ResNo
                    obj.ShowDialog()
                    obj.Dispose()
                    obj = Nothing
                End If

            End If

        Catch ex As Exception
            Call AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(127356), ex.Message, "")
        End Try

    End Sub


    ''' <summary>
    ''' Handles changes to the out date. Changes made before loading finishes are ignored, so
    ''' setting up the pickers does not trigger a refresh. After a load, it clears the change flag
    ''' and rebuilds the rental grid.
    ''' </summary>
    Private Sub OnActivatedRefresh(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpOutDate.ValueChanged
        Try
            If _isLoaded = False Then Exit Sub

            _hasChanges = False

            Call RefreshRentalGrid()

        Catch ex As Exception
            Call AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(127360), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills and formats the grid for one tab index. Index 0 rebuilds the rental data, 1 filters
    ''' existing rows by date, 2 shows the charge summary and 3 shows the payments. Indexes 2 and 3
    ''' append a bold totals row.
    ''' </summary>
    Public Sub LoadGridForTab(ByVal dg As KryptonDataGridView, ByVal intTab As Integer)

        Dim lM_ActualValue As Double = 0
        Dim lc_ResNo As Integer
        Dim lc_Row, lc_Status As Integer
        Dim lc_Gateway As ZALDETIAPaymentGateway.ASIPG
        Dim lc_Payment As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim lc_OutDate As String = ""
        Dim lc_CardNo As String = ""
        Dim x, y, z, w, v As Integer

        Try
            ' The cutoff is the day after the in date when in and out fall on the same day.
            ' Check-in and check-out on the 3rd give a cutoff of the 4th.
            If dtpInDate.Value.Date = dtpOutDate.Value.Date Then
                lc_OutDate = DateFormatting.FormatDate(dtpOutDate.Value.Date.AddDays(1), False, True, True)
            Else
                lc_OutDate = DateFormatting.FormatDate(dtpOutDate.Value.Date, False, True, True)
            End If

            lc_ResNo = CInt(_fieldValues.Item(1))

            Select Case intTab
                Case 0
                    Call RefreshRentalGrid()

                Case 1
                    ' Each row is first made visible again, so a later cutoff can unhide rows an
                    ' earlier one hid. A row is then hidden when its first cell's Tag, read with
                    ' Val, is at or past the cutoff read the same way.
                    For x = 0 To dg.RowCount - 1
                        dg.Rows(x).Visible = True
                        If Val(dg.Rows(x).Cells(0).Tag) >= Val(lc_OutDate) Then
                            dg.Rows(x).Visible = False
                        End If
                    Next

                Case 2
                    Call _folioData.ShowSummaryGrid(dg, lc_ResNo)

                    With dg
                        .Columns(6).Width = 75
                        .Columns(1).Width = 75
                        .Columns(3).Width = 90
                        .Columns(3).DefaultCellStyle.Format = AppState.AmountFormat
                        .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(4).Width = 75
                        .Columns(4).DefaultCellStyle.Format = AppState.AmountFormat
                        .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(7).Visible = False
                        .Columns(5).Width = 75
                        ' Column 2 takes whatever width the other fixed columns leave, so it is
                        ' sized after their widths are set.
                        .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dg, 2, 7)
                        .Columns(5).DefaultCellStyle.Format = AppState.AmountFormat
                        .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With

                    ' The row count is read before Rows.Add, so lc_Row is the index of the new
                    ' totals row. An empty grid gets no totals row.
                    lc_Row = dg.RowCount
                    If lc_Row > 0 Then
                        dg.Rows.Add()
                        dg.Rows(lc_Row).DefaultCellStyle.Font = New Font(dg.Font, FontStyle.Bold)
                        dg.Rows(lc_Row).Cells(1).Value = ResourceStrings.StringTable.GetString2(127364)

                        ' Columns from 3 onward are summed, except column 6 and hidden columns.
                        For y = 3 To dg.ColumnCount - 1
                            If y = 6 Or Not dg.Columns(y).Visible Then Continue For

                            lM_ActualValue = 0
                            ' Stopping at RowCount - 2 leaves out the totals row just added.
                            For z = 0 To dg.RowCount - 2
                                ' Each step rounds the running sum through Format. For example,
                                ' 10.5 then 4.25 gives 14.75 in AmountFormat.
                                lM_ActualValue = Format(lM_ActualValue + Val(dg.Rows(z).Cells(y).Value), AppState.AmountFormat)
                            Next
                            dg.Rows(lc_Row).Cells(y).Value = Format(lM_ActualValue, AppState.AmountFormat)
                        Next
                    End If

                    Call SalesHelpers.DisableColumnSorting(dg, 0)

                Case 3
                    Call _folioData.ShowReportGrid(dg, lc_ResNo)

                    ' The gateway object is built from the application's connection settings and
                    ' is used only for the card-number lookups below.
                    lc_Gateway = New ZALDETIAPaymentGateway.ASIPG(AppState.DatabaseType, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

                    ' For each row, the column whose header matches the resource text receives the
                    ' card number, looked up by the payment id in cell 5.
                    For lc_Row = 0 To dg.Rows.Count - 1
                        lc_CardNo = ""
                        For w = 0 To dg.Columns.Count - 1
                            If dg.Columns(w).HeaderText = ResourceStrings.StringTable.GetString2(127368) Then
                                lc_Payment = lc_Gateway.GetPaymentID(CInt(Val(dg.Rows(lc_Row).Cells(5).Value)), Nothing)
                                dg.Rows(lc_Row).Cells(w).Value = lc_Payment.CardNumber
                            End If

                            ' The colouring sits inside the column loop, so it repeats for every
                            ' column of the row and gives the same result each time.
                            With dg
                                ' Cell 6 selects the colour. A value of 0 consults NodeParentMap
                                ' with cell 7, giving green for status 3 and black otherwise. A
                                ' value of 1 gives blue and 2 gives dark green. Any other value
                                ' leaves the existing colour.
                                If Val(.Rows(lc_Row).Cells(6).Value) = 0 Then
                                    lc_Status = AppState.NodeParentMap(CInt(Val(.Rows(lc_Row).Cells(7).Value)))
                                    If lc_Status = 3 Then
                                        .Rows(lc_Row).DefaultCellStyle.ForeColor = Color.FromArgb(45, 216, 35)
                                        .Rows(lc_Row).DefaultCellStyle.SelectionForeColor = Color.FromArgb(45, 216, 35)
                                    Else
                                        .Rows(lc_Row).DefaultCellStyle.ForeColor = Color.Black
                                        .Rows(lc_Row).DefaultCellStyle.SelectionForeColor = Color.Black
                                    End If
                                ElseIf Val(.Rows(lc_Row).Cells(6).Value) = 1 Then
                                    .Rows(lc_Row).DefaultCellStyle.ForeColor = Color.Blue
                                    .Rows(lc_Row).DefaultCellStyle.SelectionForeColor = Color.Blue
                                ElseIf Val(.Rows(lc_Row).Cells(6).Value) = 2 Then
                                    .Rows(lc_Row).DefaultCellStyle.ForeColor = Color.FromArgb(20, 95, 16)
                                    .Rows(lc_Row).DefaultCellStyle.SelectionForeColor = Color.FromArgb(20, 95, 16)
                                End If
                                ' The selection colour is set to match the fore colour so a
                                ' selected row keeps its status colour.
                                .Rows(lc_Row).DefaultCellStyle.SelectionForeColor = .Rows(lc_Row).DefaultCellStyle.ForeColor
                            End With
                        Next
                    Next

                    With dg
                        ' Columns 5 to 7 hold the id and status values used above and are hidden
                        ' once they have been used.
                        .Columns(5).Visible = False
                        .Columns(6).Visible = False
                        .Columns(7).Visible = False
                        .Columns(1).Width = 75
                        .Columns(2).Width = 90
                        .Columns(3).Width = 100
                        .Columns(4).Width = 120
                        .Columns(8).Width = 100
                        .Columns(3).DefaultCellStyle.Format = AppState.AmountFormat
                        .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With

                    ' This totals row sums only column 3, again leaving out the new row itself.
                    lc_Row = dg.RowCount
                    If lc_Row > 0 Then
                        dg.Rows.Add()
                        dg.Rows(lc_Row).DefaultCellStyle.Font = New Font(dg.Font, FontStyle.Bold)
                        dg.Rows(lc_Row).Cells(1).Value = ResourceStrings.StringTable.GetString2(127372)

                        lM_ActualValue = 0
                        For v = 0 To dg.RowCount - 2
                            lM_ActualValue = Format(lM_ActualValue + Val(dg.Rows(v).Cells(3).Value), AppState.AmountFormat)
                        Next
                        dg.Rows(lc_Row).Cells(3).Value = Format(lM_ActualValue, AppState.AmountFormat)
                    End If

                    ' Column 1 is sized to the remaining width after the totals row is added.
                    dg.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dg, 1, 7)
                    Call SalesHelpers.DisableColumnSorting(dg, 0)

            End Select

        Catch ex As Exception
            ' The error context includes the reservation number.
            Call AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(127376), ex.Message, ResourceStrings.StringTable.GetString2(127380) & lc_ResNo)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Maps the tab index to its grid: 0 is dgMain, 1 is dgRentalGrid, 2 is dgOtherCharge and 3 is
    ''' dgAmountPaid. Other indexes do nothing, and nothing runs before the form has loaded.
    ''' </summary>
    Private Sub OnTabSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbMain.SelectedPageChanged
        Dim lc_DataGrid As KryptonDataGridView

        If _isLoaded = False Then Exit Sub

        Select Case tbMain.SelectedIndex
            Case 0

                lc_DataGrid = dgMain

                Call LoadGridForTab(lc_DataGrid, 0)
            Case 2
                lc_DataGrid = dgOtherCharge

                Call LoadGridForTab(lc_DataGrid, 2)
            Case 3
                lc_DataGrid = dgAmountPaid

                Call LoadGridForTab(lc_DataGrid, 3)
            Case 1
                lc_DataGrid = dgRentalGrid

                Call LoadGridForTab(lc_DataGrid, 1)

        End Select

    End Sub

    ''' <summary>
    ''' Refreshes the report data for the reservation first, then refills the rental grid with that
    ''' data and the value in slot 159. The change flag is cleared only once both calls have
    ''' succeeded.
    ''' </summary>
    Public Sub RefreshRentalGrid()
        Try
            Call RefreshReport(Val(_fieldValues.Item(1)))

            Call FillRentalRows(dgRentalGrid, Val(_fieldValues.Item(1)), Val(_fieldValues.Item(159)))

            _hasChanges = False

        Catch ex As Exception
            Call AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(127384), ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Clicks on the header row (index -1) return at once, and clicks on other rows have no further
    ''' action here.
    ''' </summary>
    Private Sub OnOtherChargeCellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMain.CellClick
        If e.RowIndex = -1 Then Exit Sub

    End Sub

    Private Sub OnAmountPaidCellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgOtherCharge.CellClick
        If e.RowIndex = -1 Then Exit Sub

    End Sub


    Private Sub OnRentalCellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAmountPaid.CellClick
        If e.RowIndex = -1 Then Exit Sub

    End Sub


    ''' <summary>
    ''' Handles changes to the hours spinner. The check-out time is synced before the grid refresh
    ''' so the refreshed rows use the new time.
    ''' </summary>
    Private Sub OnReloadClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nduNoOfHours.ValueChanged
        If _isLoaded = False Then Exit Sub

        Call SyncCheckOutTime()

        _hasChanges = False
        Call RefreshRentalGrid()


    End Sub

#Region "Public Methods (hMain)"

    ''' <summary>
    ''' Returns True to block check-out. Two parameterized queries filtered by authorized status and
    ''' reservation number are compared on their first rows, with NULL read as 0. The second value
    ''' is taken as absolute, so 200 against -200 matches while 200 against 150 does not. An empty
    ''' result in either query also counts as a mismatch.
    ''' </summary>
    Private Function CheckDepositMismatch(pc_ReservationNo As Integer) As Boolean
        Dim se As String = ""
        Dim dataTable As System.Data.DataTable = Nothing
        Dim dataTable2 As System.Data.DataTable = Nothing
        Dim sqlDataAdapter As System.Data.SqlClient.SqlDataAdapter = Nothing
        CheckDepositMismatch = False
        Try
            Dim lM_Balance As Double
            Dim lM_BalanceProposed As Double

            Try

                dataTable = New System.Data.DataTable
                dataTable2 = New System.Data.DataTable


                se = ResourceStrings.StringTable.GetString2(127388)

                sqlDataAdapter = New SqlClient.SqlDataAdapter(se, AppState.DbConnection)
                With sqlDataAdapter.SelectCommand
                    .Parameters.Clear()
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(127392), ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Authorized)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(127396), pc_ReservationNo)
                End With
                sqlDataAdapter.Fill(dataTable)
                sqlDataAdapter.Dispose()


                se = ResourceStrings.StringTable.GetString2(127400)

                sqlDataAdapter = New SqlClient.SqlDataAdapter(se, AppState.DbConnection)
                With sqlDataAdapter.SelectCommand
                    .Parameters.Clear()
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(127404), ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Authorized)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(127408), pc_ReservationNo)
                End With
                sqlDataAdapter.Fill(dataTable2)
                sqlDataAdapter.Dispose()


                ' Both result sets must have rows before the balances are compared. Otherwise the
                ' result is a mismatch.
                If dataTable.Rows.Count > 0 And dataTable2.Rows.Count > 0 Then
                    If IsDBNull(dataTable.Rows(0)(ResourceStrings.StringTable.GetString2(127412))) Then
                        lM_Balance = 0
                    Else
                        lM_Balance = Val(dataTable.Rows(0)(ResourceStrings.StringTable.GetString2(127416)))
                    End If

                    If IsDBNull(dataTable2.Rows(0)(ResourceStrings.StringTable.GetString2(127420))) Then
                        lM_BalanceProposed = 0
                    Else
                        lM_BalanceProposed = Math.Abs(Val(dataTable2.Rows(0)(ResourceStrings.StringTable.GetString2(127424))))
                    End If

                    If lM_Balance = lM_BalanceProposed Then
                        CheckDepositMismatch = False
                    Else
                        CheckDepositMismatch = True
                    End If
                Else
                    CheckDepositMismatch = True
                End If

                ' The warning appears only for a real mismatch. When an exception occurs, the
                ' error handler reports it instead.
                If CheckDepositMismatch = True Then
                    Call zaldetiaMsgBox.Show(MessageCatalog.GetMessage(299, ResourceStrings.StringTable.GetString2(127428)) & ResourceStrings.StringTable.GetString2(127432) & MessageCatalog.GetMessage(300, ResourceStrings.StringTable.GetString2(127436)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End If

                Return CheckDepositMismatch

            Catch ex As System.Data.SqlClient.SqlException

                Call AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(127440), ex.Message, "")
                ' A query failure returns True, so database errors block check-out rather than
                ' letting it continue.
                Return True

            Catch ex As Exception

                Call AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(127444), ex.Message, "")
                Return True

            End Try

        Finally

            ' The cleanup only clears the local references.
            If dataTable IsNot Nothing Then dataTable = Nothing
            If dataTable2 IsNot Nothing Then dataTable2 = Nothing

            If sqlDataAdapter IsNot Nothing Then sqlDataAdapter = Nothing

        End Try
    End Function

    ''' <summary>
    ''' Builds a new PageNames dictionary keyed by the same slot numbers as _fieldValues. The keys
    ''' are added empty first and then filled. Slot 1 comes from the parameter, 154 and 155 come
    ''' from single-value queries keyed by slot 101, and the rest are copied. An exception part-way
    ''' through leaves the remaining keys empty.
    ''' </summary>
    Public Sub BuildReportValues(ByVal pc_ReservationNo As Integer)
        Try

            PageNames = New Dictionary(Of Integer, String)

            PageNames.Clear()
            PageNames.Add(1, "")
            PageNames.Add(4, "")
            PageNames.Add(6, "")
            PageNames.Add(154, "")
            PageNames.Add(155, "")
            PageNames.Add(101, "")
            PageNames.Add(178, "")
            PageNames.Add(96, "")
            PageNames.Add(161, "")
            PageNames.Add(98, "")
            PageNames.Add(162, "")


            PageNames.Item(1) = pc_ReservationNo
            PageNames.Item(4) = _fieldValues.Item(4)
            PageNames.Item(6) = _fieldValues.Item(6)
            PageNames.Item(154) = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(127448) & _fieldValues.Item(101) & "")
            PageNames.Item(155) = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(127452) & _fieldValues.Item(101) & "")
            PageNames.Item(101) = _fieldValues.Item(101)
            PageNames.Item(178) = _fieldValues.Item(178)
            PageNames.Item(96) = _fieldValues.Item(96)
            PageNames.Item(161) = _fieldValues.Item(161)
            PageNames.Item(98) = _fieldValues.Item(98)
            PageNames.Item(162) = _fieldValues.Item(162)

        Catch ex As Exception

            Call AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(127456), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the card dialog only when the resource-named file exists under DataDirectory.
    ''' Otherwise it returns without a message. BuildReportValues has to run first because ShowCard
    ''' reads the PageNames it fills.
    ''' </summary>
    Public Sub OpenReport(ByVal lc_ResNo As Integer)
        Dim lc_File As String = ""
        Try

            lc_File = AppState.DataDirectory & ResourceStrings.StringTable.GetString2(127460)

            If System.IO.File.Exists(lc_File) Then
                Call BuildReportValues(lc_ResNo)

                Dim obj As NewCardDialog
                obj = New NewCardDialog
                Call obj.ShowCard(PageNames)
                obj = Nothing

            End If


        Catch ex As Exception
            Call AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(127464), ex.Message, "")
        End Try

    End Sub

#End Region


End Class
