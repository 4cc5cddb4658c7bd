' Runs a guest check-in from the reservation form through a long chain of gates, each of which can
' end the click with an early Exit Sub and leave the form open. The gates cover dates, records,
' booking rules, payment, time window, guest data and plan. After them, the handler branches on
' _bookingStatus to do status-specific work: saving, charging, authorizing, mailing or handing
' values to the tape chart or group form. It then records a unit change when one is detected,
' closes the form and may submit usage. All steps share the form's fields (_bookingStatus,
' _primaryRateId, _reservationId, FieldValues, the date and time pickers). BuildReservationValues
' is called before any step that reads FieldValues.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm

#Region "Variables/Declarations"
#End Region
#Region "Form Object Declarations"

#End Region

#Region "Chck In/Reservation Handler"

    ''' <summary>
    ''' Gates run in a fixed order, so a later gate may assume every earlier one passed. Each
    ''' failing gate returns without closing the form, so the user can correct the input and click
    ''' again.
    ''' </summary>
    Private Sub OnCheckInClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChkIn.Click
        ' strBaseQuery is reused for the FieldValues(1) lookup and for the unit-change command
        ' near the end.
        Dim strBaseQuery As String = ""
        Dim pstrEmp As String = ""
        Dim diagRes As System.Windows.Forms.DialogResult
        Dim nowDateTime As DateTime
        Dim agentDateTime As DateTime
        Dim objDateTime As DateTime
        Dim strDisplay As String
        ' Created only in the unit-change block and released straight after use.
        Dim objMonthlyHlyComplemt As ReportService2

        ' Every exception from here on goes to AppState.HandleError. If it happens before
        ' Me.Close, the form stays open.
        Try
            'Validation added to check for future dates
            If dtpInDate.Value.Date > AppState.ReferenceDate Then
                ' The handler exits after this message whichever button the user presses.
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(499, ResourceStrings.StringTable.GetString2(213444)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' VB's And/Or do not short-circuit, so ExistsForKey is queried even when the status
            ' and rate part is False. Check-in is refused only when no record exists and the
            ' status is 7 or 1 or a positive primary rate id is set.
            If DatabaseModule.ExistsForKey(_reservationNo) = False And (_bookingStatus = 7 Or _bookingStatus = 1 Or _primaryRateId > 0) Then
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(213448) & AppState.ContactEmail & ResourceStrings.StringTable.GetString2(213452), AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Val turns a Nothing or non-numeric SelectedValue into 0. When the helper returns
            ' False, this handler shows no message of its own.
            If Not SalesHelpers.CheckRecordCount(Val(cboFloor.SelectedValue), Val(cboBuilding.SelectedValue), Val(cboUnitType.SelectedValue), DateFormatting.FormatDate(dtpInDate.Value, False, True, True), DateFormatting.FormatDate(dtpOutDate.Value, False, True, True)) Then
                Exit Sub
            End If

            ' resParams is shared by both FieldValues(1) lookups, and each lookup clears it before
            ' adding parameters.
            Dim resParams As Dictionary(Of String, String) = New Dictionary(Of String, String)

            ' Entered only for booking type 2 with a positive reservation id and a negative
            ' primary rate id. A duplicate record or a declined ConfirmBooking ends the check-in.
            If _bookingType = 2 And _reservationId > 0 And _primaryRateId < 0 Then
                If _primaryRateId <= 0 And _reservationId > 0 Then
                    If SalesHelpers.CheckDuplicateRecord(_reservationId, _tertiaryRateId, True, "") Then
                        Exit Sub
                    End If
                End If
                If Not ConfirmBooking() Then
                    Exit Sub
                End If
            End If

            ' The BookingChart instance is used only for CheckBookingRule and is released on both
            ' the failing and the passing path.
            Dim VehController As BookingChart = New BookingChart
            If _bookingStatus <> 5 And _bookingStatus <> 4 Then
                ' Statuses 4 and 5 bypass the booking rule. The dates stored in each picker's Tag
                ' are passed when present; otherwise the picker's current date is passed in their
                ' place.
                If VehController.CheckBookingRule(_primaryRateId, _reservationId, _tertiaryRateId, dtpInDate.Value.Date, dtpOutDate.Value.Date, IIf(Not IsNothing(dtpInDate.Tag), DateFormatting.FormatDate(dtpInDate.Tag, True, True, True), dtpInDate.Value.Date), IIf(Not IsNothing(dtpOutDate.Tag), DateFormatting.FormatDate(dtpOutDate.Tag, True, True, True), dtpOutDate.Value.Date), cboUnitType.SelectedValue, _endStep, _reservationNo, 1, 1) Then
                    VehController = Nothing
                    Exit Sub
                End If
            End If
            VehController = Nothing

            ' Example: total 250, paid 0, no deposit gives the prompt. Answering No opens the
            ' amount-paid dialog, and if the user then records 100 the check-in continues.
            ' Answering Yes continues with nothing paid.
            If AppState.IsRunning = True And Val(txtTotalAmtPaid.Text) = 0 And Val(txtTotalAmt.Text) > 0 And _hasDeposit = False Then
                If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(213456), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                    lnkAmountPaid_LinkClicked(sender, e)
                    If Val(txtTotalAmtPaid.Text) = 0 Then
                        Exit Sub
                    End If
                End If
            End If

            If _bookingStatus = 1 Or _bookingStatus = 7 Then
                ' Both dates go through the same FormatDate flags and Val, so the test is numeric.
                ' It orders dates correctly only when that format runs from year down to day.
                If Val(DateFormatting.FormatDate(dtpInDate.Value.Date, False, True, True)) < Val(DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then
                    ' For a back-dated check-in, No aborts. Yes still requires ValidateNoOverlap
                    ' to pass for ChargeCodeA/ChargeCodeB over the picker range.
                    If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(213460), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    Else
                        If _bookingService.ValidateNoOverlap(ChargeCodeA, ChargeCodeB, dtpInDate.Value, dtpOutDate.Value) = False Then
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' When the button caption matches the menu item's text, the click is handed to that
            ' menu handler and none of the check-in below runs. The gates above have still been
            ' applied.
            If Me.btnChkIn.Text = Me.tsPreviousCheckIn.Text Then
                tsPreviousCheckIn_Click(sender, e)
                Exit Sub
            End If

            If AppState.ValidateKey(_reservationNo) = False Then
                Exit Sub
            End If

            ' This and ValidateKey are plain gates. A False result ends the click with no message
            ' from this handler.
            If IsStayWithinLimit() = False Then
                Exit Sub
            End If

            ' Applies only when ProgressLabel is numerically positive and the status/rate pairing
            ' matches: status 1 without a positive rate id, or status 2 or 3 with one.
            If Val(AppState.ProgressLabel) > 0 Then
                If (_bookingStatus = 1 And _primaryRateId <= 0) Or (_bookingStatus = 2 And _primaryRateId > 0) Or (_bookingStatus = 3 And _primaryRateId > 0) Then
                    ' When the stored procedure reports False, the warning text depends on whether
                    ' a primary rate id is set. Yes continues the check-in; No diverts to document
                    ' capture.
                    If _bookingService.RunStoredProcedure(_reservationNo) = False Then
                        If _primaryRateId <= 0 Then
                            strDisplay = ResourceStrings.StringTable.GetString2(213464)
                        Else
                            strDisplay = ResourceStrings.StringTable.GetString2(213468)
                        End If
                        diagRes = zaldetiaMsgBox.Show(strDisplay, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        If diagRes = System.Windows.Forms.DialogResult.No Then

                            Dim intDocumentTypeID As Integer = 0
                            ' Val makes a non-numeric or empty query result a document type id of
                            ' 0.
                            intDocumentTypeID = Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(213472)))
                            Call My.Forms.GuestDocumentForm.SetDocumentTypeId(intDocumentTypeID)

                            ' The payment dialog is shown, then the document grid is refreshed and
                            ' its last row selected. The reservation is flagged complimentary and
                            ' the click ends without a check-in.
                            Call My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, ResourceStrings.StringTable.GetString2(213476), 0, -1, _primaryRateId, _bookingType, 0, Nothing, Nothing, Nothing, 0)
                            Call RefreshDocumentList(False)

                            If dgDocumentType.RowCount > 0 Then
                                SalesHelpers.SelectRowAndCell(dgDocumentType, dgDocumentType.RowCount - 1)
                            End If
                            IsComplimentary = True

                            ' Assigning Nothing to a My.Forms default instance disposes it, so the
                            ' next use builds a fresh GuestDocumentForm.
                            My.Forms.GuestDocumentForm = Nothing
                            Exit Sub

                        End If
                    End If
                End If
            End If

            ' This must stay before every FieldValues read below, because those reads depend on
            ' values built here.
            BuildReservationValues()

            ' The arrival-time window is enforced only for non-hourly stays with status 7 or 1.
            If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                If (_bookingStatus = 7 Or _bookingStatus = 1) Then


                    If AppSettings.ShowParameters Then
                        ' The agent time is built as text from the reference date, a separator and
                        ' the current time, then implicitly converted to DateTime. When
                        ' ShowParameters is set, the current time is first shifted by
                        ' ApplyTimeOffset.
                        objDateTime = AppState.ReferenceDate & ResourceStrings.StringTable.GetString2(213480) & Format(Now(), AppState.ShortTimePattern)
                        objDateTime = AppState.ApplyTimeOffset(objDateTime)
                        agentDateTime = AppState.ReferenceDate.Date & ResourceStrings.StringTable.GetString2(213484) & Format(objDateTime, AppState.TimeDisplayFormat)
                    Else
                        agentDateTime = AppState.ReferenceDate & ResourceStrings.StringTable.GetString2(213488) & Format(DateTime.Now, AppState.ShortTimePattern)
                    End If


                    nowDateTime = DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)

                    ' The minutes from the entered arrival to the agent time must lie in 0..15.
                    ' Example with agent time 10:20: 10:10 gives 10 and passes, 10:00 gives 20 and
                    ' fails, 10:25 gives -5 and fails.
                    If DateDiff(Microsoft.VisualBasic.DateInterval.Minute, nowDateTime, agentDateTime) > 15 Or DateDiff(Microsoft.VisualBasic.DateInterval.Minute, nowDateTime, agentDateTime) < 0 Then
                        zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(213492), AppState.AppTitle, MessageBoxIcon.Error)
                        dtpInTime.Focus()
                        Exit Sub
                    End If

                End If
            End If


            ' Guest data is validated only when FieldValues(91) is not positive, the status is not
            ' 4 or 5, and the stay carries a room charge.
            If Val(FieldValues(91)) <= 0 Then
                If _bookingStatus <> 5 And _bookingStatus <> 4 Then
                    If _isNoRoomCharge = False Then

                        ' _isLoading is raised around ValidateGuestInfo and lowered on both
                        ' outcomes, so a failure does not leave it set.
                        _isLoading = True

                        If Not ValidateGuestInfo(FieldValues) Then
                            _isLoading = False
                            Exit Sub
                        End If
                        _isLoading = False
                    End If
                End If
            End If


            If _isNoRoomCharge = False Then
                If ValidateStartDate() = False Then
                    Exit Sub
                End If
            End If
            If IsPlanAvailable() = False Then
                ' The catalog message is a template: two placeholders are replaced by the chosen
                ' plan text and the contact email before display.
                pstrEmp = MessageCatalog.GetMessage(1081, ResourceStrings.StringTable.GetString2(213496))
                pstrEmp = Replace(pstrEmp, ResourceStrings.StringTable.GetString2(213500), Me.cboPlanType.Text)
                pstrEmp = Replace(pstrEmp, ResourceStrings.StringTable.GetString2(213504), AppState.ContactEmail)
                zaldetiaMsgBox.Show(pstrEmp, AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If


            ' Statuses not listed (for example 6) skip straight to the shared tail after End
            ' Select.
            Select Case _bookingStatus

                Case 1

                    If Val(FieldValues(91)) <= 0 Then
                        Dim sMsg As String = ""
                        ' The warning text is whatever sMsg holds after FindMatchingBooking
                        ' returns True. Answering No aborts.
                        If FindMatchingBooking(sMsg) Then
                            If zaldetiaMsgBox.Show(sMsg, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                                Exit Sub
                            End If
                        End If
                    End If
                    If AppState.IsSignatureRequired Then
                        ' When a signature is required, a failed capture aborts the check-in.
                        If CaptureSignature() = True Then
                        Else
                            Exit Sub
                        End If
                    End If

                    If ValidateBookingConflict(FieldValues(4), FieldValues(5), FieldValues(6)) = False Then
                        ' A booking conflict clears the full-name box before returning.
                        txtFullName.Text = ""
                        Exit Sub
                    End If


                    If AppState.IsCodeChanged = True Then
                        Dim intMonthlyStdStatus As Integer
                        ' When AppState.IsCodeChanged is set, a report value of 4 or 5 for
                        ' ChargeCodeA triggers a warning. Its template is filled with the app
                        ' name, contact address and phone, and No aborts.
                        intMonthlyStdStatus = My.Forms.TapeChartForm.QueryReportValue(ChargeCodeA, 2)
                        If intMonthlyStdStatus = 4 Or intMonthlyStdStatus = 5 Then
                            Dim sSuspendedorTerminated As String = MessageCatalog.GetMessage(1082, ResourceStrings.StringTable.GetString2(213508))
                            sSuspendedorTerminated = Replace(sSuspendedorTerminated, ResourceStrings.StringTable.GetString2(213512), AppState.AppName)
                            sSuspendedorTerminated = Replace(sSuspendedorTerminated, ResourceStrings.StringTable.GetString2(213516), AppState.ContactAddress)
                            sSuspendedorTerminated = Replace(sSuspendedorTerminated, ResourceStrings.StringTable.GetString2(213520), AppState.ContactPhone)
                            If zaldetiaMsgBox.Show(sSuspendedorTerminated, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                                Exit Sub
                            End If
                        End If
                    End If

                    If IsUnitSelectionRequired() = True Then
                        ' _dayCount is set to 2 before ValidateBooking. The same value later
                        ' enables the CodeDescription message after End Select.
                        _dayCount = 2
                        If ValidateBooking(False, Date.MinValue) = False Then
                            Exit Sub
                        End If

                        If btnHourlyRental.Checked = ButtonCheckState.Checked Then

                            ' For hourly stays, the check runs only when the out date is not after
                            ' the reference date and FieldValues(128) is positive.
                            If DateFormatting.FormatDate(dtpOutDate.Value.Date, False, True, True) <= DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) And FieldValues(128) > 0 Then
                                If AppState.IsRangeCheckEnabled = True Then


                                    If _hasDeposit = False Then
                                        ' Example with MinValue 1 and MaxValue 12: a value of 15
                                        ' is outside the range and prompts, where OK aborts and
                                        ' Cancel continues. A value of 8 passes silently. The
                                        ' range is skipped when a deposit exists.
                                        If Not (AppState.MinValue <= FieldValues(128) And AppState.MaxValue >= FieldValues(128)) Then

                                            If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1083, ResourceStrings.StringTable.GetString2(213524)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
                                                Exit Sub
                                            End If

                                        End If
                                    End If

                                Else
                                    ' Without range checking, any positive value prompts, and No
                                    ' aborts.
                                    If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1084, ResourceStrings.StringTable.GetString2(213528)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                                        Exit Sub
                                    End If
                                End If


                            End If
                        End If

                        ' The wait cursor is restored on the ConfirmBooking failure path as well
                        ' as after authorization.
                        Me.Cursor = Cursors.WaitCursor
                        If _primaryRateId < 0 Then
                            If ConfirmBooking() = False Then
                                Me.Cursor = Cursors.Default
                                Exit Sub
                            End If
                        End If

                        ' Room charges are posted only for a mapped code, no deposit, and an out
                        ' date after the reference date. Unlike the numeric tests elsewhere, this
                        ' compares the formatted strings.
                        If AppState.IsCodeMapped And _hasDeposit = False And DateFormatting.FormatDate(dtpOutDate.Value.Date, False, True, True) > DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                            PostRoomCharges(True)
                        End If
                        ' Payment authorization is attempted on every successful pass through this
                        ' path, whether or not charges were posted.
                        TryAuthorizePayment()
                        Me.Cursor = Cursors.Default


                        ' A stay lying wholly in the past (in date before the reference date, out
                        ' date-time at or before the reference date with the current time) is
                        ' saved straight through CheckInProcessor. The user is then shown a
                        ' message.
                        If Val(DateFormatting.FormatDate(dtpInDate.Value.Date, False, True, True)) < Val(DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) And DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value) <= DateFormatting.FormatDateRange(AppState.ReferenceDate, Now) Then


                            Dim strExceedMessage As String = ""
                            Dim lpdData As CheckInProcessor = New CheckInProcessor


                            Me.Cursor = Cursors.WaitCursor


                            If IsNothing(_bookingService) = False Then
                                ' The primary rate id is refreshed from the booking service before
                                ' choosing how FieldValues(1) is filled.
                                _primaryRateId = _bookingService.CompanyId
                            End If
                            If _primaryRateId <= 0 Then
                                resParams.Clear()
                                resParams.Add(ResourceStrings.StringTable.GetString2(213532), DateFormatting.FormatDate(dtpInDate.Value.Date, False, True, True))
                                resParams.Add(ResourceStrings.StringTable.GetString2(213536), ChargeCodeA)

                                strBaseQuery = ResourceStrings.StringTable.GetString2(213540)

                                ' Without a positive rate id, FieldValues(1) comes from a scalar
                                ' query keyed on the formatted in date and ChargeCodeA.
                                FieldValues(1) = DatabaseModule.ExecuteScalarString(strBaseQuery, resParams)
                            Else
                                FieldValues(1) = _primaryRateId
                            End If
                            ' Only this status-1 path writes ChargeCodeA into FieldValues(211)
                            ' before saving.
                            FieldValues(211) = ChargeCodeA

                            ' The flag passed to SaveReservation is True when hourly rental is
                            ' unchecked and False when it is checked.
                            lpdData.SaveReservation(FieldValues, dtpOutDate.Value.Date, dtpOutTime.Value, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), True)

                            Me.Cursor = Cursors.Default


                            lpdData = Nothing
                            ' One token in the template is replaced with MessageTokenOne in lower
                            ' case.
                            strExceedMessage = Replace(ResourceStrings.StringTable.GetString2(213544), ResourceStrings.StringTable.GetString2(213548), LCase(AppState.MessageTokenOne))
                            zaldetiaMsgBox.Show(strExceedMessage, AppState.AppTitle, MessageBoxIcon.Error)
                        End If
                        ' This line reads CompanyId without the IsNothing test used above, then
                        ' applies rental charges. The folio mail goes out only when FirstIndex is
                        ' 1.
                        _primaryRateId = _bookingService.CompanyId
                        ApplyRentalCharges(_isInitialized)
                        If AppState.FirstIndex = 1 Then
                            SendReservationEmail(AppState.CheckInMailFolio, False)

                        End If
                    Else

                        ' When no unit selection is required, none of the status-1 work runs and
                        ' the form stays open.
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1085, ResourceStrings.StringTable.GetString2(213552)), AppState.AppTitle, MessageBoxIcon.Error)
                        Exit Sub
                    End If


                Case 2, 3
                    Dim afterCheckInOptions As Integer
                    ' Option 1 saves through the update handler. Option 2 reloads the form with
                    ' ChargeCodeA taken from _editedValues(3), with _isLoaded off during the
                    ' reload. Option 3 aborts. Any other value falls through with no action.
                    afterCheckInOptions = ConfirmPendingChanges()


                    Select Case afterCheckInOptions
                        Case 1
                            btnUpdate_Click(sender, e)
                        Case 2
                            ChargeCodeA = Val(_editedValues(3))
                            _isLoaded = False
                            LoadFormData()
                            BuildReservationValues()
                            _isLoaded = True
                        Case 3
                            Exit Sub
                    End Select
                    _isChecked = True
                    ' Group stays use the group form only for admin users. Everyone else goes
                    ' through TapeChartForm.
                    If _isGroupStay And _isAdminUser Then
                        My.Forms.GroupCheckInForm.LoadGroupReservation(FieldValues)
                        My.Forms.GroupCheckInForm.SetGroupMode(True)
                    Else
                        My.Forms.TapeChartForm.SetLabelMap(FieldValues)
                    End If
                    ' The tape chart is flagged for refresh on both the group-form and tape-chart
                    ' paths.
                    My.Forms.TapeChartForm.IsRefreshNeeded = True

                Case 4


                    ' For status 4, a normal check-in uses _dayCount 5 and passes Nothing for the
                    ' three extras. An early check-in uses 1 and passes FieldValues(96), (98) and
                    ' (153).
                    If _isEarlyCheckIn = False Then
                        _dayCount = 5
                        _bookingService.ProcessCheckIn(ChargeCodeA, _dayCount, False, ChargeCodeB, Nothing, Nothing, Nothing)
                    Else

                        _dayCount = 1
                        _bookingService.ProcessCheckIn(ChargeCodeA, _dayCount, False, ChargeCodeB, FieldValues(96), FieldValues(98), FieldValues(153))
                    End If

                Case 5

                    ' Status 5 always takes the same call as an early status-4 check-in.
                    _dayCount = 1
                    _bookingService.ProcessCheckIn(ChargeCodeA, _dayCount, False, ChargeCodeB, FieldValues(96), FieldValues(98), FieldValues(153))


                Case 7
                    _isDelivered = False
                    ' _isDelivered is cleared before validation, so it stays False even if
                    ' validation aborts.
                    If ValidateBooking(False, Date.MinValue) = False Then
                        Exit Sub
                    End If

                    ' Unless ActiveRequestCount is 4, the reservation is saved through the update
                    ' handler with _isLoading raised. The check-in stops when a pending note
                    ' exists and HasRecords reports True for GetText12.
                    If AppState.ActiveRequestCount <> 4 Then
                        _isLoading = True
                        btnUpdate_Click(sender, e)

                        _isLoading = False
                        If _pendingNote <> "" And _bookingService.HasRecords(GetText12()) = True Then
                            Exit Sub
                        End If
                    End If
                    If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then

                        If AppSettings.ShowParameters Then

                            nowDateTime = DateTime.Now
                            objDateTime = AppState.ApplyTimeOffset(nowDateTime)

                            ' The entered arrival time and the offset current time are compared as
                            ' formatted strings. A later entry prompts: Yes resets the picker to
                            ' that time, and No aborts.
                            If (Format(dtpInTime.Value, ResourceStrings.StringTable.GetString2(213556)) > Format(objDateTime, ResourceStrings.StringTable.GetString2(213560))) Then
                                If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1086, ResourceStrings.StringTable.GetString2(213564)) & ResourceStrings.StringTable.GetString2(213568) & MessageCatalog.GetMessage(132, ResourceStrings.StringTable.GetString2(213572)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then

                                    dtpInTime.Value = objDateTime
                                Else
                                    Exit Sub
                                End If
                            End If
                        Else

                            ' This is the same test without the time offset, against the local
                            ' clock.
                            If (Format(dtpInTime.Value, ResourceStrings.StringTable.GetString2(213576)) > Format(Now, ResourceStrings.StringTable.GetString2(213580))) Then
                                If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1086, ResourceStrings.StringTable.GetString2(213584)) & ResourceStrings.StringTable.GetString2(213588) & MessageCatalog.GetMessage(132, ResourceStrings.StringTable.GetString2(213592)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                                    dtpInTime.Value = DateTime.Now
                                Else
                                    Exit Sub
                                End If
                            End If
                        End If

                    End If
                    _dayCount = 2
                    ' FieldValues(161) captures the arrival time after any reset above, so the
                    ' corrected time is what gets stored.
                    FieldValues(161) = Format(dtpInTime.Value, ResourceStrings.StringTable.GetString2(213596))
                    CopyDocumentFiles(_dayCount)


                    ' Charging, authorization and the past-stay save run only when
                    ' MoveAndRecordFiles succeeds. The rental charges and mail below run either
                    ' way.
                    If _bookingService.MoveAndRecordFiles(_reservationNo, _reservationId, _tertiaryRateId) = True Then
                        Me.Cursor = Cursors.WaitCursor
                        If AppState.IsCodeMapped And _hasDeposit = False And DateFormatting.FormatDate(dtpOutDate.Value.Date, False, True, True) > DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                            PostRoomCharges(True)
                        End If

                        TryAuthorizePayment()
                        Me.Cursor = Cursors.Default


                        ' This is the same past-stay test as the status-1 path, but the in dates
                        ' are compared as formatted strings rather than through Val.
                        If DateFormatting.FormatDate(dtpInDate.Value.Date, False, True, True) < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) And DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value) <= DateFormatting.FormatDateRange(AppState.ReferenceDate, Now) Then


                            Dim strExceedMessage As String = ""
                            Dim lpdData As CheckInProcessor = New CheckInProcessor


                            Me.Cursor = Cursors.WaitCursor


                            If IsNothing(_bookingService) = False Then
                                _primaryRateId = _bookingService.CompanyId
                            End If
                            If _primaryRateId <= 0 Then
                                resParams.Clear()
                                resParams.Add(ResourceStrings.StringTable.GetString2(213600), DateFormatting.FormatDate(dtpInDate.Value.Date, False, True, True))
                                resParams.Add(ResourceStrings.StringTable.GetString2(213604), ChargeCodeA)

                                strBaseQuery = ResourceStrings.StringTable.GetString2(213608)

                                FieldValues(1) = DatabaseModule.ExecuteScalarString(strBaseQuery, resParams)
                            Else
                                FieldValues(1) = _primaryRateId
                            End If
                            lpdData.SaveReservation(FieldValues, dtpOutDate.Value.Date, dtpOutTime.Value, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), True)


                            Me.Cursor = Cursors.Default

                            lpdData = Nothing

                            strExceedMessage = Replace(ResourceStrings.StringTable.GetString2(213612), ResourceStrings.StringTable.GetString2(213616), LCase(AppState.MessageTokenOne))
                            zaldetiaMsgBox.Show(strExceedMessage, AppState.AppTitle, MessageBoxIcon.Error)
                        End If
                    End If
                    ' After refreshing the rate id and applying charges, status 7 snapshots the
                    ' control tags and clears IsMember and _isMailSent.
                    _primaryRateId = _bookingService.CompanyId
                    ApplyRentalCharges(_isInitialized)
                    If AppState.FirstIndex = 1 Then
                        SendReservationEmail(AppState.CheckInMailFolio, False)
                    End If
                    SnapshotControlTags()
                    IsMember = False
                    _isMailSent = False


            End Select

            ' A unit change is recorded only with a positive primary rate id and a positive
            ' SelectedUnitId that differs from _babyOrder. The command text is concatenated from
            ' those ids, the reference timestamp and ClientModuleId.
            If _primaryRateId > 0 And _babyOrder <> SelectedUnitId And SelectedUnitId > 0 Then


                strBaseQuery = ResourceStrings.StringTable.GetString2(213620) & _primaryRateId & ResourceStrings.StringTable.GetString2(213624) & DateFormatting.FormatDateRange(AppState.ReferenceDate, Now) & ResourceStrings.StringTable.GetString2(213628) & _babyOrder & ResourceStrings.StringTable.GetString2(213632) & SelectedUnitId & ResourceStrings.StringTable.GetString2(213636) & AppState.ClientModuleId & ResourceStrings.StringTable.GetString2(213640)
                DatabaseModule.ExecuteCommand(strBaseQuery)

                objMonthlyHlyComplemt = New ReportService2

                ' Daily entries are saved for the day before the reference date through the
                ' reference date. For example, a reference date of the 10th covers the 9th to the
                ' 10th.
                objMonthlyHlyComplemt.SaveDailyEntries(_primaryRateId, _reservationId, AppState.ReferenceDate.AddDays(-1), AppState.ReferenceDate)

                objMonthlyHlyComplemt = Nothing
            End If

            ' The CodeDescription text, when present, is shown only after a path that set
            ' _dayCount to 2 or 3 and only with a positive rate id.
            If (_dayCount = 2 Or _dayCount = 3) And _primaryRateId > 0 Then
                If AppState.CodeDescription <> "" Then
                    zaldetiaMsgBox.Show(AppState.CodeDescription, AppState.AppTitle, MessageBoxIcon.Error)
                End If
            End If
            ' Code after Close still runs within this handler, so the usage submission below
            ' happens after the form is closed.
            Me.Close()

            ' Usage is submitted only when rates were applied, usage tracking is enabled, and the
            ' exchange rate is positive.
            If RatesApplied = True And AppState.IsUsageEnabled And ExchangeRate > 0 Then
                AppState.SubmitUsage(ExchangeRate)
            End If


        Catch ex As Exception
            ' The error is reported with the form's prefix and the exception text and is not
            ' rethrown, so the click ends quietly after the report.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213644), ex.Message, "")
        End Try
    End Sub
#End Region


End Class
