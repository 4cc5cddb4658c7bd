' Reacts when the user changes a reservation's in date. It rebuilds the previous in date and
' checks the new one against a report start date and a maximum stay date. It then moves the out
' date to fit the rate plan and passes the final dates to the booking service, which recomputes
' totals, saves daily and hourly records, refreshes the unit choice and queues follow-up requests.
' Whenever the handler writes dtpInDate itself, it first clears _isLoaded so the nested
' ValueChanged call returns at once, then sets it back. UpdateActionButtons derives button states
' and the window title from the resulting in date.
Imports ComponentFactory.Krypton.Toolkit
Imports zaldetiaMessageBox

Partial Public Class ReservationForm
    Inherits KryptonForm

    ''' <summary>
    ''' Does nothing until the form has finished loading. Any exception raised inside is logged
    ''' through AppState.HandleError and is not rethrown, so the form stays open in whatever partly
    ''' updated state it reached.
    ''' </summary>
    Private Sub OnStayDatesChanged(ByVal e As System.Object, ByVal [as] As System.EventArgs) Handles dtpInDate.ValueChanged

        ' Signed count of days the in date moved, from the previous in date to the new one. For
        ' example, moving from the 12th to the 14th gives 2. Later validation resets may recompute
        ' it, and it is then passed to the save, export, submit and queue calls.
        Dim intDateDifference As Integer = 0
        Dim intInWeek As Integer = 0
        Dim blnIsPlanchangeRequired As Boolean = False
        Dim inYear As Integer = 0

        Try
            If _isLoaded = False Then Exit Sub

            ' Of the three ids, the last positive one checked wins, so the primary rate id
            ' overrides the reservation id, which overrides the tertiary id. With tertiary 5 and
            ' primary 9 the result is 9; with none positive it stays 0.
            Dim intUnitType As Integer
            intUnitType = 0
            If _tertiaryRateId > 0 Then
                intUnitType = _tertiaryRateId
            End If
            If _reservationId > 0 Then
                intUnitType = _reservationId
            End If
            If _primaryRateId > 0 Then
                intUnitType = _primaryRateId
            End If

            ' The control has already changed, so the previous in date is rebuilt by stepping back
            ' from the out date by the current stay length.
            Dim dtpInDateTime As Date
            If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                ' Joins the out date and out time, then steps back by nduNoOfHours. For example,
                ' out at 15th 11:00 with 24 hours gives 14th 11:00.
                dtpInDateTime = CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)).AddHours(-nduNoOfHours.Value)
            Else
                ' Date-only form: out date minus the day count. For example, out date 15th with 3
                ' days gives the 12th.
                dtpInDateTime = dtpOutDate.Value.Date.AddDays(-nduNoOfDays.Value)
            End If

            ' Positive when the new in date is later than the rebuilt one. For example, rebuilt
            ' 12th and picked 10th gives -2.
            intDateDifference = DateDiff(DateInterval.Day, dtpInDateTime.Date, dtpInDate.Value.Date)
            RefreshInTime()
            RefreshOutTime()
            ' Change in inDate Flag Variable used to recalc unit drop down
            _isSwipeActive = True
            ' With status 1 and an in date equal to the reference date, the booking type becomes 0
            ' if the unit check-in box is ticked and 3 otherwise. Type 3 skips the multi-select
            ' unit reload below. Types 0, 2 and 3 all allow the daily records to be saved.
            If _bookingStatus = 1 And dtpInDate.Value.Date = AppState.ReferenceDate Then
                If chkUnitCheckIn.Checked = True Then
                    _bookingType = 0
                Else
                    _bookingType = 3
                End If
            End If
            If Val(FieldValues(91)) > 0 Then

                ' Rejects an in date earlier than _reportStartDate. Both sides pass through
                ' DateFormatting.FormatDate with the same flags, so they are compared in one form.
                If (DateFormatting.FormatDate(dtpInDate.Value.Date, False, True, True) < DateFormatting.FormatDate(_reportStartDate, False, True, True)) Then

                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(215352), AppState.AppTitle, MessageBoxIcon.Warning)
                    ' The date is restored to out date minus day count while _isLoaded is false,
                    ' so this assignment does not re-run the handler.
                    _isLoaded = False
                    dtpInDate.Value = dtpOutDate.Value.AddDays(-nduNoOfDays.Value).Date
                    _isLoaded = True
                    ' auto recalc unit drop down
                    _isSwipeActive = False
                    Exit Sub
                End If

            End If

            If Val(FieldValues(91)) > 0 Then

                ' Set by any of the three maximum-stay checks below. When it is true, the in date
                ' is restored at the end of this block and the handler exits.
                Dim blnExitArrivalChecl As Boolean = False

                ' First case applies to a multi-day stay on a one-day plan with the plan combo
                ' enabled. If the in date is already on or after _maxStayDate, a warning is shown
                ' and the change is rejected.
                If nduNoOfDays.Value > 1 And dtpInDate.Value.Date >= _maxStayDate.Date And cboPlanType.Enabled = True And Val(lblPlanDays.Text) = 1 Then
                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(215356), AppState.AppTitle, MessageBoxIcon.Warning)
                    blnExitArrivalChecl = True
                ElseIf nduNoOfDays.Value > 1 And DateAdd(DateInterval.Day, nduNoOfDays.Value, dtpInDate.Value.Date).Date > _maxStayDate.Date And cboPlanType.Enabled = True And Val(lblPlanDays.Text) = 1 And (nduNoOfDays.Value - intDateDifference) > 0 Then

                    ' Second case: the stay would run past _maxStayDate but nights still remain
                    ' after the shift. For example, 5 days moved 2 later leaves 3. The user is
                    ' asked to confirm before anything changes.
                    If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(215360), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Yes Then

                        ' Only when ConfirmationAndDelete succeeds for the new in date is the
                        ' arrival change applied. A failure or a No answer falls through to the
                        ' rejection path instead.
                        If _bookingService.ConfirmAndDelete(dtpInDate.Value.Date, _reservationNo) = True Then
                            _bookingService.ApplyArrivalChange(_reservationNo, _primaryRateId, dtpOutDate.Value.Date, _bookingType, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), dtpInDate.Value.Date, False, True, False, 0)
                            _isLoaded = False
                            ' Refreshes the rate text from the service's recomputed Discount under
                            ' the same _isLoaded guard.
                            txtRatePeriod.Text = Format(_bookingService.Discount, AppState.AmountFormat)
                            _isLoaded = True
                            ' Shortens the stay by the days the arrival moved. For example, 5 days
                            ' with a shift of 2 leaves 3. The shift is then zeroed, and the
                            ' handler exits before the general recalculation.
                            nduNoOfDays.Value = nduNoOfDays.Value - intDateDifference
                            intDateDifference = 0
                            _isSwipeActive = False
                            Exit Sub
                        Else
                            blnExitArrivalChecl = True
                        End If
                    Else
                        blnExitArrivalChecl = True
                    End If
                End If

                ' Third check runs only if nothing has rejected the date yet. If the in date plus
                ' the day count passes _maxStayDate, the change is rejected. For example, in on
                ' the 28th for 5 days ends on the 2nd of next month, which is past a maximum of
                ' the 31st.
                If DateFormatting.FormatDate(DateAdd(DateInterval.Day, nduNoOfDays.Value, dtpInDate.Value.Date), False, True, True) > DateFormatting.FormatDate(_maxStayDate, False, True, True) And blnExitArrivalChecl = False Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1111, ResourceStrings.StringTable.GetString2(215364)), AppState.AppTitle, MessageBoxIcon.Warning)
                    blnExitArrivalChecl = True
                End If
                If blnExitArrivalChecl Then
                    _isLoaded = False
                    dtpInDate.Value = dtpOutDate.Value.AddDays(-nduNoOfDays.Value).Date
                    _isLoaded = True
                    ' auto recalc unit drop down
                    _isSwipeActive = False
                    Exit Sub
                End If
            End If
            ' A past in date disables the check-in box. This method does not enable it again,
            ' although UpdateActionButtons can.
            If dtpInDate.Value < AppState.ReferenceDate Then
                chkUnitCheckIn.Enabled = False
            End If
            ' When IsFlagged is true, the out date simply follows the in date by the day count,
            ' and the plan and periodic logic is skipped.
            If IsFlagged = True Then
                dtpOutDate.Value = Format(dtpInDate.Value.AddDays(nduNoOfDays.Value), AppState.DateFormat)
            Else
                Dim init As Integer = 0
                Dim intInterval As Double = 0
                ' Only a booking with no positive rate or reservation id gets an automatic plan.
                ' That plan is derived from ChargeCodeC and the in date, and _isPictureLoaded is
                ' true just while the combo value is assigned.
                If (_primaryRateId <= 0) And (_reservationId <= 0) And (_tertiaryRateId <= 0) Then
                    If AppState.IsAutoPlanEnabled = True Then
                        _turnDownMinute = _bookingService.ComputeRoundedValue(ChargeCodeC, dtpInDate.Value)
                        _isPictureLoaded = True
                        cboPlanType.SelectedValue = _turnDownMinute
                        _isPictureLoaded = False
                    End If
                    init = CInt(cboPlanType.SelectedValue)
                    intInterval = Val(txtRatePeriod.Text)
                End If

                ' CountryCode -3 or -4 selects a periodic stay. Under -3 the out date moves in
                ' whole months, and under -4 in whole years.
                intInWeek = _bookingService.CountryCode
                If intInWeek = -3 Or intInWeek = -4 Then
                    ' Reads from the database, for this reservation, how many months or years to
                    ' add.
                    inYear = DatabaseModule.QueryInt(ResourceStrings.StringTable.GetString2(215368), ResourceStrings.StringTable.GetString2(215372) & _reservationNo & ResourceStrings.StringTable.GetString2(215376))
                    lblPlanDays.Text = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value, intInWeek)
                    _isLoaded = False
                    If intInWeek = -3 Then
                        ' For example, in on 15 Jan with inYear 2 gives an out date of 15 Mar. The
                        ' minimum day count is one month's length from the in date, which is 31
                        ' for 15 Jan to 15 Feb.
                        dtpOutDate.Value = Format(dtpInDate.Value.AddMonths(inYear), AppState.DateFormat)
                        nduNoOfDays.Minimum = DateDiff(DateInterval.Day, dtpInDate.Value, dtpInDate.Value.AddMonths(1))
                    Else
                        dtpOutDate.Value = Format(dtpInDate.Value.AddYears(inYear), AppState.DateFormat)
                        ' Yearly form: the minimum becomes 365 or 366 days, depending on whether
                        ' the year from the in date spans 29 February.
                        nduNoOfDays.Minimum = DateDiff(DateInterval.Day, dtpInDate.Value, dtpInDate.Value.AddYears(1))
                    End If

                    ' The spinner step comes from ResolveDateRangeDays on the new out date, so up
                    ' and down arrows move by the period length.
                    nduNoOfDays.Increment = SalesHelpers.ResolveDateRangeDays(dtpOutDate.Value, intInWeek)
                    Try
                        ' A NumericUpDown throws when the value falls outside Minimum and Maximum.
                        ' The error is logged with the current Maximum, and the handler carries on
                        ' with the old value.
                        nduNoOfDays.Value = DateDiff(DateInterval.Day, dtpInDate.Value.Date, dtpOutDate.Value.Date)
                    Catch ex As Exception
                        AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(215380), ex.ToString, BuildBookingStateKey() & ResourceStrings.StringTable.GetString2(215384) & nduNoOfDays.Maximum)
                    End Try
                    _isLoaded = True
                    ' Records the day count reached after the periodic recalculation.
                    _originalDays = nduNoOfDays.Value
                ElseIf btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                    ' When hourly rental is unchecked, UpdateCheckOutFromHours sets the out date
                    ' and time from the in date.
                    UpdateCheckOutFromHours()
                Else
                    ' For example, in on the 12th for 3 days gives an out date of the 15th.
                    dtpOutDate.Value = Format(dtpInDate.Value.AddDays(nduNoOfDays.Value), AppState.DateFormat)
                End If
            End If
            UpdateStayHeader("")
            UpdateStayHeading()
            ' The service gets the final dates before CalculateTotal, which also receives the
            ' rebuilt previous in date.
            _bookingService.SetStayDates(
                dtpInDate.Value,
                dtpOutDate.Value)
            _bookingService.CalculateTotal(cboPlanType.SelectedValue, SelectedRoomIds, dtpInDateTime)
            ' A plan change is flagged when the shown rate no longer matches the recomputed
            ' Discount, or when any rate or reservation id is positive. The flag travels into
            ' SaveDailyRecords.
            If Val(txtRatePeriod.Text) <> Format(_bookingService.Discount, AppState.AmountFormat) Or (_primaryRateId > 0 Or _reservationId > 0 Or _tertiaryRateId > 0) Then
                blnIsPlanchangeRequired = True
            End If
            ' Daily, hourly and rental records are written only for booking types 0, 2 and 3.
            If _bookingType = 0 Or _bookingType = 2 Or _bookingType = 3 Then
                _bookingService.SaveDailyRecords(
                   _reservationNo,
                   dtpInDate.Value.Date,
                   dtpInTime.Value,
                   dtpOutDate.Value.Date,
                   dtpOutTime.Value,
                   chkOccupancyTaxCount.Checked,
                   Val(txtRatePeriod.Text),
                   False,
                   _primaryRateId,
                   _reservationId,
                   _tertiaryRateId,
                   ChargeCodeA,
                   ChargeCodeC,
                   CInt(nduNoOfDays.Value),
                   Val(lblPlanDays.Text),
                   _bookingType,
                   cboPlanType.SelectedValue,
                   _isBreakfastIncluded,
                   SelectedRoomIds,
                   blnIsPlanchangeRequired, intDateDifference, IIf(FieldValues(216) = 1, True, False))
                _bookingService.ExportDailyRecords(GetText12(), intDateDifference, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value)

                If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                    ' The hourly records take combined date-time values for arrival and departure.
                    _bookingService.SaveHourlyRecords(_reservationNo, DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value), dtpInTime.Value, DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value), dtpOutTime.Value, chkOccupancyTaxCount.Checked, Val(txtRatePeriod.Text), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False))
                End If

                ' The arrival passed here is the in date joined to the in time formatted by a
                ' resource pattern.
                SaveRentalDetails(Val(txtPINnumberUsed.Text), dtpInDate.Value.Date & ResourceStrings.StringTable.GetString2(215388) & Format(dtpInTime.Value, ResourceStrings.StringTable.GetString2(215392)), ChargeCodeC, ChargeCodeA, ChargeCodeB, _bookingType, _reservationNo, False)
                SuppressRecalc = False
                ' The rate text is refreshed only after the saves, so it shows the Discount they
                ' produced.
                txtRatePeriod.Text = Format(_bookingService.Discount, AppState.AmountFormat)
            End If
            ' get unit for the selected unit type
            If AppState.IsRowSelectEnabled = True Then
                ' With multi-select on, the unit list is reloaded for the new dates, except for
                ' type 3. An empty list sends the booking through validation instead.
                If AppState.IsMultiSelect = True And _bookingType <> 3 Then
                    RefreshUnitSelection(0)
                    If cboUnit.Items.Count > 0 Then
                        ' Loads availability for the remembered unit _babyOrder over the new date
                        ' range. This fills the guest fields read on the next line.
                        _bookingService.LoadUnitAvailability(_babyOrder, -1, dtpInDate.Value, dtpOutDate.Value, _tertiaryRateId, _reservationId, _primaryRateId, ChargeCodeB, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), dtpInTime.Value, dtpOutTime.Value, False, True, _reservationNo)
                        ' If all five guest fields come back empty, the remembered unit stays
                        ' selected. Otherwise the combo's unit is taken, the list is refreshed
                        ' with _isSwipeActive lowered, and that unit becomes the new remembered
                        ' one.
                        If _bookingService.LastName = "" And _bookingService.Email = "" And _bookingService.City = "" And _bookingService.Reference = "" And _bookingService.ExternalId = "" Then
                            cboUnit.SelectedValue = CInt(_babyOrder)
                            ' change for setting to last used unit
                            ChargeCodeA = CInt(cboUnit.SelectedValue)
                        Else
                            ' change for setting to last used unit
                            ChargeCodeA = CInt(cboUnit.SelectedValue)
                            _isSwipeActive = False
                            RefreshUnitSelection(e, [as]) ' auto recalc unit drop down
                            _isSwipeActive = True
                            _babyOrder = ChargeCodeA
                        End If
                        _bookingService.SortOrder = ChargeCodeA
                        ' The micro unit picker opens only when the printer is ready, both primary
                        ' and reservation ids are negative, and micro units are ticked. If the box
                        ' ends up unticked, the micro unit selection is cleared.
                        If AppState.IsPrinterReady = True And _primaryRateId < 0 And _reservationId < 0 And chkIsMicroUnitAvailable.Checked = True Then
                            ShowMicroUnitPicker(0)
                            If chkIsMicroUnitAvailable.Checked = False Then
                                cboMicroUnit.SelectedIndex = -1
                            End If
                        End If
                    Else
                        ' A failed validation pulls the in date back. Status 1 resets it to the
                        ' business date and other statuses to FieldValues(96), and
                        ' intDateDifference is recomputed toward that date. For example, from the
                        ' 14th back to the 12th gives -2.
                        If ValidateBooking(False, Date.MinValue) = False Then
                            _isLoaded = False
                            If _bookingStatus = 1 Then
                                intDateDifference = DateDiff(DateInterval.Day, dtpInDate.Value.Date, CDate(DateFormatting.FormatDate(AppState.BusinessDate, True, True, True)).Date)
                                dtpInDate.Value = DateFormatting.FormatDate(AppState.BusinessDate, True, True, True)
                            Else
                                intDateDifference = DateDiff(DateInterval.Day, dtpInDate.Value.Date, CDate(FieldValues(96)).Date)
                                dtpInDate.Value = FieldValues(96)
                            End If
                            ' The day count is kept, so the out date moves with the reset in date.
                            dtpOutDate.Value = Format(dtpInDate.Value.AddDays(nduNoOfDays.Value), AppState.DateFormat)
                            _isLoaded = True
                            RefreshUnitSelection(0)
                            ' Without check-in, no unit stays selected, and -1 marks the empty
                            ' choice for ChargeCodeA and SortOrder.
                            If chkUnitCheckIn.Checked = False Then
                                cboUnit.SelectedIndex = -1
                                ChargeCodeA = -1
                            Else
                                ChargeCodeA = CInt(cboUnit.SelectedValue)
                            End If
                            _bookingService.SortOrder = ChargeCodeA
                            ' The records are saved again for the reset dates and the run
                            ' parameters are logged. The handler then exits before the common tail
                            ' below.
                            If _bookingType = 0 Or _bookingType = 2 Or _bookingType = 3 Then
                                _bookingService.SaveDailyRecords(_reservationNo,
                                        dtpInDate.Value.Date,
                                        dtpInTime.Value,
                                        dtpOutDate.Value.Date,
                                        dtpOutTime.Value,
                                        chkOccupancyTaxCount.Checked,
                                        Val(txtRatePeriod.Text),
                                        False,
                                        _primaryRateId,
                                        _reservationId,
                                        _tertiaryRateId,
                                        ChargeCodeA,
                                        ChargeCodeC,
                                        CInt(nduNoOfDays.Value),
                                        Val(lblPlanDays.Text),
                                        _bookingType,
                                        cboPlanType.SelectedValue,
                                        _isBreakfastIncluded,
                                        SelectedRoomIds,
                                        blnIsPlanchangeRequired, intDateDifference, IIf(FieldValues(216) = 1, True, False))

                                _bookingService.ExportDailyRecords(_reservationNo, intDateDifference, dtpInDate.Value.Date, dtpInTime.Value, dtpOutDate.Value.Date, dtpOutTime.Value)

                                _bookingService.LogRunParameters(_reservationNo, ChargeCodeA, cboBuilding.SelectedValue, cboUnitType.SelectedValue, cboFloor.SelectedValue, _babyOrder, dtpInDate.Value, dtpOutDate.Value, _bookingType, ChargeCodeA)
                            End If
                            UpdateActionButtons()
                            _isSwipeActive = False
                            Exit Sub
                        Else
                            ' Validation passed, but without check-in the unit choice is cleared.
                            If chkUnitCheckIn.Checked = False Then
                                RefreshUnitSelection(0)
                                cboUnit.SelectedIndex = -1
                                ChargeCodeA = -1
                                _bookingService.SortOrder = ChargeCodeA
                            End If
                        End If
                    End If
                Else
                    ' When row select is disabled, the same validate, reset and save steps as the
                    ' empty-list case run, without reloading units first.
                    If ValidateBooking(False, Date.MinValue) = False Then
                        _isLoaded = False
                        If _bookingStatus = 1 Then
                            intDateDifference = DateDiff(DateInterval.Day, dtpInDate.Value.Date, CDate(DateFormatting.FormatDate(AppState.BusinessDate, True, True, True)).Date)
                            dtpInDate.Value = DateFormatting.FormatDate(AppState.BusinessDate, True, True, True)
                        Else
                            intDateDifference = DateDiff(DateInterval.Day, dtpInDate.Value.Date, CDate(FieldValues(96)).Date)
                            dtpInDate.Value = FieldValues(96)
                        End If
                        dtpOutDate.Value = Format(dtpInDate.Value.AddDays(nduNoOfDays.Value), AppState.DateFormat)
                        _isLoaded = True
                        RefreshUnitSelection(0)
                        If chkUnitCheckIn.Checked = False Then
                            cboUnit.SelectedIndex = -1
                            ChargeCodeA = -1
                        Else
                            ChargeCodeA = CInt(cboUnit.SelectedValue)
                        End If
                        _bookingService.SortOrder = ChargeCodeA
                        If _bookingType = 0 Or _bookingType = 2 Or _bookingType = 3 Then
                            _bookingService.SaveDailyRecords(_reservationNo,
                                    dtpInDate.Value.Date,
                                    dtpInTime.Value,
                                    dtpOutDate.Value.Date,
                                    dtpOutTime.Value,
                                    chkOccupancyTaxCount.Checked,
                                    Val(txtRatePeriod.Text),
                                    False,
                                    _primaryRateId,
                                    _reservationId,
                                    _tertiaryRateId,
                                    ChargeCodeA,
                                    ChargeCodeC,
                                    CInt(nduNoOfDays.Value),
                                    Val(lblPlanDays.Text),
                                    _bookingType,
                                    cboPlanType.SelectedValue,
                                    _isBreakfastIncluded,
                                    SelectedRoomIds,
                                    blnIsPlanchangeRequired, intDateDifference, IIf(FieldValues(216) = 1, True, False))
                            _bookingService.ExportDailyRecords(_reservationNo, intDateDifference, dtpInDate.Value.Date, dtpInTime.Value, dtpOutDate.Value.Date, dtpOutTime.Value)
                            _bookingService.LogRunParameters(_reservationNo, ChargeCodeA, cboBuilding.SelectedValue, cboUnitType.SelectedValue, cboFloor.SelectedValue, _babyOrder, dtpInDate.Value, dtpOutDate.Value, _bookingType, ChargeCodeA)
                        End If
                        UpdateActionButtons()
                        _isSwipeActive = False
                        Exit Sub
                    Else
                        If chkUnitCheckIn.Checked = False Then
                            RefreshUnitSelection(0)
                            cboUnit.SelectedIndex = -1
                            ChargeCodeA = -1
                            _bookingService.SortOrder = ChargeCodeA
                        End If
                    End If
                End If
            End If
            ' Keeps the service's SortOrder in step with the unit finally chosen on every path
            ' that reaches here.
            _bookingService.SortOrder = ChargeCodeA

            UpdateFormLayout(e, [as])
            UpdateOccupancyAmounts()
            ' Unit tags, reservation type and the queued requests are handled last, so they see
            ' the final in and out dates and the final intDateDifference.
            _bookingService.UpdateUnitTags(
                _primaryRateId,
                _reservationId,
                _tertiaryRateId,
                dtpInDate.Value.Date,
                _reservationNo, False)

            If IsLoaded = False Then
                SaveReservationType(False)
            End If
            _bookingService.SubmitKeyedRequest(_reservationNo, intDateDifference)

            ' The out date and the shift are handed to the service only after all local
            ' recalculation is done.
            _bookingService.ReplaceByDate(dtpOutDate.Value.Date, _reservationNo)
            _bookingService.FlagAndQueue(_reservationNo, intDateDifference)

            _isSwipeActive = False
        Catch exp As Exception
            ' Only the message text is reported. _isSwipeActive and other fields stay however they
            ' were when the error occurred.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(215396), exp.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the enabled state of the check-in, undo, update and reservation buttons, the
    ''' reservation button's text and context menu, and the window title. These follow the in date
    ''' relative to AppState.ReferenceDate, the positive rate ids, the check-in box and
    ''' ActiveRequestCount.
    ''' </summary>
    Private Sub UpdateActionButtons()
        Try

            ' An empty or DBNull flag is normalised to "0" so that CBool on the next line has a
            ' value it can convert.
            If FieldValues(138) = "" Or IsDBNull(FieldValues(138)) Then FieldValues(138) = "0"
            ' The check-in button can follow the check-in box only when the in date is the
            ' reference date and the flag is false. Otherwise it is disabled.
            If dtpInDate.Value.Date = AppState.ReferenceDate And CBool(FieldValues(138)) = False Then
                btnChkIn.Enabled = chkUnitCheckIn.Checked
                Me.Text = GetTitleText()
            Else
                btnChkIn.Enabled = False
            End If
            ' Undo is disabled here without any condition.
            btnUndo.Enabled = False
            If AppState.ActiveRequestCount = 9 Then
                btnUpdate.Enabled = False
                btnReservation.Enabled = True
            End If
            ' An in date on or after the reference date takes this branch. Title assignments
            ' further down overwrite earlier ones, so the last matching one is shown.
            If dtpInDate.Value >= AppState.ReferenceDate Then
                If _reservationId <= 0 Then
                    btnReservation.Enabled = True
                    If (_primaryRateId <= 0) Then
                        If _reservationId > 0 And btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                            chkUnitCheckIn.Enabled = False
                        Else
                            chkUnitCheckIn.Enabled = True
                        End If
                    End If
                End If
                If _bookingStatus = 1 Then
                    Me.Text = MessageCatalog.GetMessage(95, ResourceStrings.StringTable.GetString2(215400))
                End If
                If dtpInDate.Value > AppState.ReferenceDate Then
                    Me.Text = MessageCatalog.GetMessage(486, ResourceStrings.StringTable.GetString2(215404))
                End If
                ' A ticked check-in box gets the reservation menu. History mode or an
                ' ActiveRequestCount of 7 then disables check-in. An unticked box gets the booking
                ' menu, and counts 5, 6 and 8 lock the check-in box and the reservation button.
                If chkUnitCheckIn.Checked = True Then
                    btnReservation.Text = MessageCatalog.GetMessage(168, ResourceStrings.StringTable.GetString2(215408))
                    If My.Forms.TapeChartForm.IsHistoryMode Then
                        btnChkIn.Enabled = False
                        Me.Text = MessageCatalog.GetMessage(486, ResourceStrings.StringTable.GetString2(215412))
                    End If
                    If AppState.ActiveRequestCount = 7 Then
                        btnUpdate.Enabled = False
                        btnChkIn.Enabled = False
                        Me.Text = MessageCatalog.GetMessage(486, ResourceStrings.StringTable.GetString2(215416))
                    End If
                    btnReservation.ContextMenuStrip = cmsReservation
                    btnReservation.ContextMenuStrip.Refresh()
                Else
                    btnReservation.Text = MessageCatalog.GetMessage(937, ResourceStrings.StringTable.GetString2(215420))
                    Me.Text = MessageCatalog.GetMessage(601, ResourceStrings.StringTable.GetString2(215424))
                    btnReservation.ContextMenuStrip = cmsBooking
                    btnReservation.ContextMenuStrip.Refresh()
                    If AppState.ActiveRequestCount = 7 Then
                        btnUpdate.Enabled = True
                        btnReservation.Enabled = False
                    End If
                    If AppState.ActiveRequestCount = 6 Or AppState.ActiveRequestCount = 5 Or AppState.ActiveRequestCount = 8 Then
                        chkUnitCheckIn.Enabled = False
                        btnReservation.Enabled = False
                    End If
                End If
            ElseIf _tertiaryRateId > 0 And _reservationId <= 0 And _primaryRateId <= 0 Then
                ' A past in date with only the tertiary id positive first enables both controls,
                ' then applies the same rules as the future-date branch.
                chkUnitCheckIn.Enabled = True
                btnReservation.Enabled = True
                If chkUnitCheckIn.Checked = True Then
                    btnReservation.Text = MessageCatalog.GetMessage(168, ResourceStrings.StringTable.GetString2(215428))
                    If My.Forms.TapeChartForm.IsHistoryMode Then
                        btnChkIn.Enabled = False
                        Me.Text = MessageCatalog.GetMessage(486, ResourceStrings.StringTable.GetString2(215432))
                    End If
                    If AppState.ActiveRequestCount = 7 Then
                        btnUpdate.Enabled = False
                        btnChkIn.Enabled = False
                        Me.Text = MessageCatalog.GetMessage(486, ResourceStrings.StringTable.GetString2(215436))
                    End If
                    btnReservation.ContextMenuStrip = cmsReservation
                    btnReservation.ContextMenuStrip.Refresh()
                Else
                    btnReservation.Text = MessageCatalog.GetMessage(937, ResourceStrings.StringTable.GetString2(215440))
                    Me.Text = MessageCatalog.GetMessage(601, ResourceStrings.StringTable.GetString2(215444))
                    btnReservation.ContextMenuStrip = cmsBooking
                    btnReservation.ContextMenuStrip.Refresh()
                    If AppState.ActiveRequestCount = 7 Then
                        btnUpdate.Enabled = True
                        btnReservation.Enabled = False
                    End If
                    If AppState.ActiveRequestCount = 6 Or AppState.ActiveRequestCount = 5 Or AppState.ActiveRequestCount = 8 Then
                        chkUnitCheckIn.Enabled = False
                        btnReservation.Enabled = False
                    End If
                End If
            Else
                ' Any other past in date locks both the check-in box and the reservation button.
                chkUnitCheckIn.Enabled = False
                btnReservation.Enabled = False
            End If
            ' A confirmation number equal to this resource string disables the check-in box
            ' whatever the branches above decided.
            If ConfirmationNo = ResourceStrings.StringTable.GetString2(215448) Then
                chkUnitCheckIn.Enabled = False
            End If
            ' Room status colours are applied after every button state has been settled.
            ApplyRoomStatusColors()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(215452), ex.Message, "")
        End Try
    End Sub
End Class
