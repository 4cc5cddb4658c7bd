' Decides which buttons, menu items and input fields of the reservation form are enabled or
' visible, and recomputes the money totals shown on it. UpdateButtonStates first splits on whether
' the system date text sorts before the formatted reference date, then branches on _bookingStatus,
' and ends with a rate check that can override Update and Change Unit. UpdatePlanDaysLimits does
' nothing until _isLoaded is set; it then sets the day spinner's minimum and step from the plan
' length that _bookingService reports, and locks rate fields according to user rights.
' UpdateOccupancyAmounts fetches charge and tax totals from _bookingService and hands off to
' RecalculateTotals, which derives rent, total and balance from the text boxes and stores the
' balance in FieldValues(128). Every method catches its exceptions and reports them through
' AppState.HandleError.
Imports ComponentFactory.Krypton.Toolkit
Imports zaldetiaMessageBox

Partial Public Class ReservationForm
    Inherits KryptonForm

    ''' <summary>
    ''' Later assignments overwrite earlier ones, so the statements before each Select act as
    ''' defaults and the last write to a control wins; reordering steps changes the result.
    ''' </summary>
    Private Sub UpdateButtonStates()
        Try
            ' Re-enabled on every call, so only the branches below that disable it leave it off.
            nduNoOfDays.Enabled = True
            ' Both sides are strings, so this orders dates only as far as FormatDate's output
            ' sorts chronologically; equal or later system dates take the Else branch.
            If AppState.SystemDateText < DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                ' And evaluates all three tests. When they pass but FieldValues(138) is true,
                ' btnChkIn keeps whatever state it already had; a FieldValues entry that CBool
                ' cannot convert throws into the Catch.
                If _reservationId > 0 And AppState.ActiveRequestCount = 3 And dtpInDate.Value.Date = AppState.ReferenceDate Then
                    If Not CBool(FieldValues(138)) Then
                        btnChkIn.Enabled = True
                    End If
                Else
                    btnChkIn.Enabled = False
                End If
                tsmChangeUnit.Visible = False
                tsmChangeUnitHistory.Visible = False
                btnPrint.Enabled = False
                ' Undo is enabled only for status 4 when the day before the out date formats the
                ' same as the reference date. For example, an out date one day after the reference
                ' date passes, but two days after does not.
                If DateFormatting.FormatDate(CStr(DateAdd(DateInterval.Day, -1, dtpOutDate.Value)), False, True, True) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) And _bookingStatus = 4 Then
                    btnUndo.Enabled = True
                Else
                    btnUndo.Enabled = False
                End If
                btnUpdate.Enabled = False
                btnReservation.Enabled = False
                dtpInDate.Enabled = False
                ' The same three-id test appears again under status 0, where it also enables
                ' Update.
                If _tertiaryRateId > 0 And _reservationId <= 0 And _primaryRateId <= 0 Then
                    chkUnitCheckIn.Enabled = True
                Else
                    chkUnitCheckIn.Enabled = False
                End If
                tsOccupiedClean.Visible = False
                ' Each case overrides the defaults set above; status 6 and any value not listed
                ' keep them unchanged.
                Select Case _bookingStatus
                    Case 1
                        tbGuestInfo.Enabled = True
                        If AppState.CheckInGuestRight = 1 Then
                            btnChkIn.Enabled = True
                        Else
                            btnChkIn.Enabled = False
                        End If
                    Case 2, 3
                        If CBool(FieldValues(114)) Then
                            ' IIf returns an Object built from two constants, so this amounts to
                            ' enabling Update only when IndentLevel is 1.
                            btnUpdate.Enabled = IIf(AppState.IndentLevel = 1, True, False)
                        Else
                            btnUpdate.Enabled = True
                        End If
                        btnPrint.Enabled = True
                    Case 4, 5
                        ' With UseDateFormat set, statuses 4 and 5 get one fixed set of states;
                        ' check-in, reservation and undo are all turned off.
                        If UseDateFormat Then
                            btnChkIn.Enabled = False
                            btnUpdate.Enabled = IIf(AppState.IndentLevel = 1, True, False)
                            btnPrint.Enabled = True
                            btnReservation.Enabled = False
                            btnUndo.Enabled = False
                        Else
                            ' Booking type 1 with primary id -1 loses Update and Print. Both paths
                            ' end with the day spinner and plan type disabled.
                            If _bookingType = 1 And _primaryRateId = -1 Then
                                btnUpdate.Enabled = False
                                btnPrint.Enabled = False
                            Else
                                btnUpdate.Enabled = IIf(AppState.IndentLevel = 1, True, False)
                                btnPrint.Enabled = True
                                nduNoOfDays.Enabled = False
                                cboPlanType.Enabled = False
                            End If
                            nduNoOfDays.Enabled = False
                            cboPlanType.Enabled = False
                        End If
                    Case 7
                        If AppState.CheckInGuestRight = 1 Then
                            If dtpInDate.Value.Date < AppState.ReferenceDate Then
                                btnChkIn.Enabled = True
                            End If
                        Else
                            btnChkIn.Enabled = False
                        End If
                        btnUpdate.Enabled = True
                        ' The method writes shared state here: a count of 0 becomes 3 when a
                        ' reservation exists, which changes the check-in test at the top of this
                        ' branch the next time the method runs.
                        If AppState.ActiveRequestCount = 0 And _reservationId > 0 Then
                            AppState.ActiveRequestCount = 3
                        End If
                        ' Any ConfigValue30 other than 1 overrides the unconditional enable just
                        ' above.
                        If AppState.ConfigValue30 <> 1 Then
                            btnUpdate.Enabled = False
                        End If
                        btnUndo.Enabled = False
                        btnPrint.Enabled = True
                    Case 0
                        If _tertiaryRateId > 0 And _reservationId <= 0 And _primaryRateId <= 0 Then
                            btnUpdate.Enabled = True
                        End If
                    Case 6
                End Select
            Else
                ' This branch covers system date text equal to or later than the reference date.
                ' Change-unit controls start hidden or disabled, and only statuses 2 and 3 turn
                ' them back on.
                btnChangeUnit.Enabled = False
                tsmChangeUnit.Visible = False
                tsmChangeUnitHistory.Visible = False
                tsOccupiedClean.Visible = False
                Select Case _bookingStatus
                    Case 1
                        ' Each status sets its own caption on the same button, taken from
                        ' MessageCatalog with a string-table entry as fallback.
                        btnChkIn.Text = MessageCatalog.GetMessage(95, ResourceStrings.StringTable.GetString(209936))
                        btnChkIn.Enabled = True
                        btnUpdate.Enabled = False
                        btnUndo.Enabled = False
                        btnPrint.Enabled = False
                        If AppState.SystemDateText = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                            ' Undo needs both CanAssign to return true and ConfigValue22 to be 1,
                            ' and only on the reference date itself; on any other date, undo and
                            ' check-in are both disabled.
                            btnUndo.Enabled = _bookingService.CanAssign(ChargeCodeA, ChargeCodeB)
                            If Not (btnUndo.Enabled And AppState.ConfigValue22 = 1) Then
                                btnUndo.Enabled = False
                            End If
                        Else
                            btnUndo.Enabled = False
                            btnChkIn.Enabled = False
                        End If
                    Case 2, 3
                        btnChkIn.Text = MessageCatalog.GetMessage(487, ResourceStrings.StringTable.GetString(209940))
                        btnChkIn.Enabled = True
                        btnUpdate.Enabled = True
                        tsVacant.Visible = False
                        tsClean.Visible = False
                        btnChangeUnit.Enabled = True
                        btnPrint.Enabled = True
                        If _bookingStatus = 3 Then
                            tsOccupiedClean.Visible = True
                        Else
                            tsOccupiedClean.Visible = False
                        End If
                        tsmChangeUnit.Visible = True
                        ' The history menu item appears only when the count query, with
                        ' _primaryRateId appended to its text, returns a positive number.
                        If DatabaseModule.QueryInt(ResourceStrings.StringTable.GetString(209944), ResourceStrings.StringTable.GetString(209948) & _primaryRateId & "") > 0 Then
                            tsmChangeUnitHistory.Visible = True
                        End If
                        If AppState.SystemDateText = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                            If AppState.ConfigValue22 = 1 Then
                                btnUndo.Enabled = True
                            Else
                                btnUndo.Enabled = False
                            End If
                        End If
                        ' Overrides the ConfigValue22 decision just above: undo is allowed only
                        ' when the in-date formats the same as the reference date.
                        If DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) <> DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True) Then
                            btnUndo.Enabled = False
                        End If
                        If AppState.SystemDateText = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                            btnChangeUnit.Enabled = True
                        End If
                        btnReservation.Enabled = False
                    Case 4
                        ' Same fixed set of states as the UseDateFormat case in the first branch.
                        If UseDateFormat Then
                            btnChkIn.Enabled = False
                            btnUpdate.Enabled = IIf(AppState.IndentLevel = 1, True, False)
                            btnPrint.Enabled = True
                            btnReservation.Enabled = False
                            btnUndo.Enabled = False
                        Else
                            btnChkIn.Text = MessageCatalog.GetMessage(930, ResourceStrings.StringTable.GetString(209952))
                            If AppState.ConfigValue32 = 0 Then
                                btnChkIn.Enabled = False
                            End If
                            btnUpdate.Enabled = True
                            btnPrint.Enabled = True
                            tsPreviousCheckIn.Visible = IIf(AppState.AccessPastDatesRight = 1, True, False)
                            tsVacant.Visible = True
                            tsClean.Visible = True
                            tsExpressCheckOut.Visible = False
                            tsCheckOut.Visible = False
                            ' Undo passes through several steps in order: ConfigValue22 on the
                            ' reference date, then a checkout date that sorts before the system
                            ' date, then the service's IsUndoAllowed for the primary id. The
                            ' IndentLevel step further down replaces all of them when the primary
                            ' id is positive.
                            If _primaryRateId <= 0 Then
                                btnUpdate.Enabled = False
                            End If
                            If AppState.SystemDateText < DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                                btnChangeUnit.Enabled = False
                            End If
                            If AppState.SystemDateText = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                                If AppState.ConfigValue22 = 1 Then
                                    btnUndo.Enabled = True
                                Else
                                    btnUndo.Enabled = False
                                End If
                            End If
                            If DateFormatting.FormatDate(CStr(_checkOutDate), False, True, True) < AppState.SystemDateText Then
                                btnUndo.Enabled = False
                            End If
                            If _primaryRateId > 0 AndAlso Not _bookingService.IsUndoAllowed(_primaryRateId) Then
                                btnUndo.Enabled = False
                            End If
                            btnReservation.Enabled = False
                            nduNoOfDays.Enabled = False
                            ' The hours spinner is locked only when hourly rental is unchecked;
                            ' otherwise it keeps its current state.
                            If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                                nduNoOfHours.Enabled = False
                            End If
                            cboPlanType.Enabled = False
                            btnChkIn.Enabled = True
                            ' A negative primary id disables Undo, Update and Print; zero leaves
                            ' them as set above.
                            If _primaryRateId < 0 Then
                                btnUndo.Enabled = False
                                btnUpdate.Enabled = False
                                btnPrint.Enabled = False
                            End If
                            ' For a positive primary id, IndentLevel alone now decides Update and
                            ' Undo, replacing every earlier decision in this case.
                            If _primaryRateId > 0 Then
                                btnUpdate.Enabled = IIf(AppState.IndentLevel = 1, True, False)
                                btnUndo.Enabled = IIf(AppState.IndentLevel = 1, True, False)
                            End If
                        End If
                    Case 5
                        ' Follows the non-UseDateFormat path of status 4, but uses ConfigValue33
                        ' for check-in, hides tsClean, always disables Change Unit and skips the
                        ' checkout-date and IsUndoAllowed checks.
                        btnChkIn.Text = MessageCatalog.GetMessage(931, ResourceStrings.StringTable.GetString(209956))
                        If AppState.ConfigValue33 = 0 Then
                            btnChkIn.Enabled = False
                        End If
                        btnUpdate.Enabled = True
                        btnPrint.Enabled = True
                        tsPreviousCheckIn.Visible = IIf(AppState.AccessPastDatesRight = 1, True, False)
                        tsVacant.Visible = True
                        tsClean.Visible = False
                        tsExpressCheckOut.Visible = False
                        tsCheckOut.Visible = False
                        btnChangeUnit.Enabled = False
                        If AppState.SystemDateText = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                            If AppState.ConfigValue22 = 1 Then
                                btnUndo.Enabled = True
                            Else
                                btnUndo.Enabled = False
                            End If
                        End If
                        btnReservation.Enabled = False
                        nduNoOfDays.Enabled = False
                        If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                            nduNoOfHours.Enabled = False
                        End If
                        cboPlanType.Enabled = False
                        If _primaryRateId < 0 Then
                            btnUndo.Enabled = False
                            btnUpdate.Enabled = False
                            btnPrint.Enabled = False
                        End If
                        If _primaryRateId > 0 Then
                            btnUpdate.Enabled = IIf(AppState.IndentLevel = 1, True, False)
                            btnUndo.Enabled = IIf(AppState.IndentLevel = 1, True, False)
                        End If
                    ' Statuses 6 and 9 keep the defaults set before the Select.
                    Case 6, 9
                    Case 7
                        btnReservation.Enabled = False
                        ' A count of 9 enables only btnReservation and turns off Update, check-in
                        ' and Print.
                        If AppState.ActiveRequestCount = 9 Then
                            btnReservation.Enabled = True
                            btnUpdate.Enabled = False
                            btnChkIn.Enabled = False
                            btnPrint.Enabled = False
                        Else
                            btnReservation.Enabled = False
                        End If
                        ' Counts 1 to 4 enable Update; check-in is considered only for count 3 and
                        ' forced off for the others.
                        If AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 4 Or AppState.ActiveRequestCount = 3 Then
                            btnUpdate.Enabled = True
                            If AppState.ActiveRequestCount = 3 Then
                                If dtpInDate.Value.Date < AppState.ReferenceDate Then
                                    chkUnitCheckIn.Enabled = False
                                End If
                                If CBool(FieldValues(138)) Then
                                    btnChkIn.Enabled = False
                                ElseIf (_bookingStatus = 4 And AppState.ConfigValue32 = 1) Or (Not _bookingStatus = 5 And AppState.ConfigValue33) Then
                                    btnChkIn.Enabled = True
                                End If
                                ' When LastBusinessDate is after ReferenceDate, this replaces the
                                ' decision just made: check-in is on only for an in-date equal to
                                ' the reference date with FieldValues(138) false.
                                If AppState.LastBusinessDate > AppState.ReferenceDate Then
                                    If dtpInDate.Value.Date = AppState.ReferenceDate And Not CBool(FieldValues(138)) Then
                                        btnChkIn.Enabled = True
                                    Else
                                        btnChkIn.Enabled = False
                                    End If
                                End If
                            Else
                                btnChkIn.Enabled = False
                            End If
                        End If
                        If AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 4 Then
                            chkUnitCheckIn.Enabled = False
                            chkIsMicroUnitAvailable.Enabled = False
                        End If
                        btnUndo.Enabled = False
                        ' An in-date after the reference date turns check-in off regardless of the
                        ' tests above.
                        If dtpInDate.Value.Date > AppState.ReferenceDate Then
                            btnChkIn.Enabled = False
                        End If
                    Case 0
                        btnReservation.Enabled = False
                        If AppState.ActiveRequestCount = 0 Then
                            btnUpdate.Enabled = False
                        End If
                        ' A count of 10 swaps Update for btnReservation. Counts 5, 6 and 8 then
                        ' lock the unit checkboxes and reservation button.
                        If AppState.ActiveRequestCount = 10 Then
                            btnUpdate.Enabled = False
                            btnReservation.Enabled = True
                        End If
                        If AppState.ActiveRequestCount = 6 Or AppState.ActiveRequestCount = 5 Or AppState.ActiveRequestCount = 8 Then
                            chkUnitCheckIn.Enabled = False
                            btnReservation.Enabled = False
                            chkIsMicroUnitAvailable.Enabled = False
                        End If
                        btnUndo.Enabled = False
                        ' Print depends only on whether a tertiary rate id exists.
                        If _tertiaryRateId > 0 Then
                            btnPrint.Enabled = True
                        Else
                            btnPrint.Enabled = False
                        End If
                        btnChkIn.Enabled = False
                End Select
            End If
            ' Runs after either branch. And and AndAlso share precedence, so the date and
            ' primary-id tests combine first and the booking-type test is evaluated only if both
            ' hold.
            If AppState.LastBusinessDate < AppState.ReferenceDate And _primaryRateId > 0 AndAlso _bookingType = 1 Then
                ' A lookup that differs from ChargeCodeA disables Update and Change Unit whatever
                ' the status branch chose. Otherwise Change Unit is re-enabled unless
                ' FieldValues(114) is true.
                If ChargeCodeA <> AppState.GetNumericLookup(_primaryRateId, -1) Then
                    btnUpdate.Enabled = False
                    btnChangeUnit.Enabled = False
                ElseIf Not CBool(FieldValues(114)) Then
                    btnChangeUnit.Enabled = True
                End If
            End If
        Catch ex As Exception
            ' After an exception, controls already set keep their new states and the remaining
            ' steps are skipped.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(209960), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the day spinner's bounds and the editability of the rate and plan fields; statuses 4
    ''' and 5 skip the spinner logic and reach only the final lock check.
    ''' </summary>
    Private Sub UpdatePlanDaysLimits()
        Dim planDays As Integer
        Dim msg As String = ""
        planDays = 0
        Try
            ' Returns before any control changes until loading has finished.
            If Not _isLoaded Then
                Exit Sub
            End If
            ' lblPlanDays starts as GuestCount and is replaced below when the service is
            ' consulted.
            txtRatePeriod.Text = Format(RateAmount, AppState.AmountFormat)
            txtTotalRentAmt.Enabled = Not IsFlagged
            lblPlanDays.Text = CStr(GuestCount)
            ' A strict text comparison; the status test that follows forces the in-date off for
            ' statuses 2 to 5 regardless.
            If AppState.SystemDateText > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                dtpInDate.Enabled = Not IsFlagged
            End If
            If _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Then
                dtpInDate.Enabled = False
            End If
            If _bookingStatus = 1 Or _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 7 Or _bookingStatus = 0 Then
                If IsFlagged Then
                    ' A flagged booking allows any length from one day and skips the service call
                    ' entirely.
                    nduNoOfDays.Minimum = 1
                    nduNoOfDays.Increment = 1
                Else
                    ' When the spinner already holds at least GuestCount, the minimum rises to
                    ' GuestCount. When it holds less and the out date is before LastBusinessDate,
                    ' a warning with the current value substituted is shown and the minimum is
                    ' left as is.
                    If GuestCount <= nduNoOfDays.Value Then
                        nduNoOfDays.Minimum = GuestCount
                    ElseIf dtpOutDate.Value < AppState.LastBusinessDate Then
                        msg = MessageCatalog.GetMessage(1080, ResourceStrings.StringTable.GetString(209964))
                        msg = Replace(msg, ResourceStrings.StringTable.GetString(209968), CStr(nduNoOfDays.Value))
                        zaldetiaMsgBox.Show(msg, AppState.AppTitle, MessageBoxIcon.Warning)
                    End If
                    ' CalculateTotal must run first because CountryCode is read from the service
                    ' afterwards as the plan length. Val turns a missing or non-numeric plan type
                    ' into "0".
                    _bookingService.CalculateTotal(CStr(Val(cboPlanType.SelectedValue)), SelectedRoomIds, dtpInDate.Value)
                    planDays = _bookingService.CountryCode
                    ' Only when all three ids are -1 is the range counted from the in-date;
                    ' otherwise it starts at LastBusinessDate.
                    If _primaryRateId = -1 And _reservationId = -1 And _tertiaryRateId = -1 Then
                        lblPlanDays.Text = CStr(SalesHelpers.ResolveDateRangeDays(dtpInDate.Value, planDays))
                    Else
                        lblPlanDays.Text = CStr(SalesHelpers.ResolveDateRangeDays(AppState.LastBusinessDate, planDays))
                    End If
                    If HasOverlappingStay() = True Then
                        ' Plan values -3 and -4 make the minimum the number of days to the same
                        ' date one month or one year later. For example, from the 10th of a 31-day
                        ' month to the 10th of the next month gives 31.
                        If planDays = -3 Then
                            nduNoOfDays.Minimum = DateDiff(DateInterval.Day, dtpInDate.Value, dtpInDate.Value.AddMonths(1))
                            nduNoOfDays.Increment = SalesHelpers.ResolveDateRangeDays(dtpOutDate.Value, planDays)
                        ElseIf planDays = -4 Then
                            nduNoOfDays.Minimum = DateDiff(DateInterval.Day, dtpInDate.Value, dtpInDate.Value.AddYears(1))
                            nduNoOfDays.Increment = SalesHelpers.ResolveDateRangeDays(dtpOutDate.Value, planDays)
                        Else
                            ' Any other plan value uses the label's day count as both minimum and
                            ' step, so a label of 7 lets the spinner hold 7, 14, 21 and so on.
                            nduNoOfDays.Minimum = Val(lblPlanDays.Text)
                            nduNoOfDays.Increment = Val(lblPlanDays.Text)
                        End If
                    Else
                        ' Without an overlapping stay, plan type and rate link are locked and the
                        ' rights checks below cannot unlock the plan type.
                        cboPlanType.Enabled = False
                        lnkRatePeriod.Enabled = False
                    End If
                End If
                ' This block runs whenever hourly rental is not unchecked. EditRateRight and
                ' EditPastRateRight decide whether rate fields stay editable around the reference
                ' date.
                If btnHourlyRental.Checked <> ButtonCheckState.Unchecked Then
                    ' Only ever narrows cboPlanType: a disabled combo stays disabled.
                    If cboPlanType.Enabled Then
                        cboPlanType.Enabled = Not IsFlagged
                    End If
                    ' Without EditRateRight, the rate link, rate amount and total rent are all
                    ' locked, and the past-rate checks below do not apply.
                    If AppState.EditRateRight <> 1 Then
                        lnkRatePeriod.Enabled = False
                        txtRatePeriod.Enabled = False
                        txtTotalRentAmt.Enabled = False
                    End If
                    ' For users with the edit right but no past-edit right, a stay whose last
                    ' night is before the reference date locks all three rate fields.
                    If AppState.EditPastRateRight = 0 And AppState.EditRateRight = 1 And dtpOutDate.Value.AddDays(-1).Date < AppState.ReferenceDate And txtRatePeriod.Enabled Then
                        lnkRatePeriod.Enabled = False
                        txtRatePeriod.Enabled = False
                        txtTotalRentAmt.Enabled = False
                    End If
                    ' An in-date before the reference date locks only the total rent box.
                    If AppState.EditPastRateRight = 0 And AppState.EditRateRight = 1 And dtpInDate.Value.Date < AppState.ReferenceDate And txtTotalRentAmt.Enabled Then
                        txtTotalRentAmt.Enabled = False
                    End If
                    ' An out date after the reference date reopens the rate link and amount if
                    ' they are off, but not the total rent box.
                    If AppState.EditPastRateRight = 0 And AppState.EditRateRight = 1 And dtpOutDate.Value.Date > AppState.ReferenceDate And Not txtRatePeriod.Enabled Then
                        lnkRatePeriod.Enabled = True
                        txtRatePeriod.Enabled = True
                    End If
                    If AppState.ChangePlanTypeRight = 0 Then
                        cboPlanType.Enabled = False
                    End If
                    ' FieldValues(180) equal to 1 locks plan type whatever the rights allow.
                    If Val(FieldValues(180)) = 1 Then
                        cboPlanType.Enabled = False
                    End If
                End If
                ' A positive primary id without an overlapping stay locks plan type and rate link;
                ' the ElseIf applies the same rule to statuses outside the list above.
                If _primaryRateId > 0 Then
                    If HasOverlappingStay() = False Then
                        cboPlanType.Enabled = False
                        lnkRatePeriod.Enabled = False
                    End If
                End If
            ElseIf _primaryRateId > 0 AndAlso HasOverlappingStay() = False Then
                cboPlanType.Enabled = False
                lnkRatePeriod.Enabled = False
            End If
        Catch ex As Exception
            ' Errors are reported with the method's own string-table suffix; controls changed
            ' before the failure stay changed.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(209972), ex.Message, "")
        End Try
    End Sub

    Private Sub UpdateOccupancyAmounts()
        Try
            ' Both IIf arms are constants, so the flag passed is True exactly when hourly rental
            ' is unchecked. Charge and tax boxes must both be filled before totals are
            ' recalculated.
            txtTotalOccupancyChargeAmt.Text = Format(_bookingService.GetTotal(_reservationNo, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)), AppState.AmountFormat)
            txtTotalOccupancyTaxAmt.Text = Format(_bookingService.GetTotalForPeriod(_reservationNo, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), "", -1), AppState.AmountFormat)
            RecalculateTotals()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(209976), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' _isSplitFolio and _isPreview are flipped for the duration and restored at the end; if an
    ''' exception occurs, the reset is skipped and they stay flipped. _isExpress and _isHourly are
    ''' cleared on success.
    ''' </summary>
    Private Sub RecalculateTotals()
        Try
            _isSplitFolio = True
            _isPreview = False
            ' Totals chain through the text boxes. For example, charge 100 and tax 12.5 give rent
            ' 112.5; other charges 20 and discount 10 give total 122.5; paid 50 leaves a balance
            ' of 72.5.
            txtTotalRentAmt.Text = Format(Val(txtTotalOccupancyChargeAmt.Text) + Val(txtTotalOccupancyTaxAmt.Text), AppState.AmountFormat)
            txtTotalAmt.Text = Format(Val(txtTotalRentAmt.Text) + Val(txtTotalOtherChargesAmt.Text) - Val(txtDiscountAmount.Text), AppState.AmountFormat)
            txtBalanceAmt.Text = Format(Val(txtTotalAmt.Text) - Val(txtTotalAmtPaid.Text), AppState.AmountFormat)
            ' The balance is stored as the string of its numeric value, not in the display format,
            ' and is skipped when FieldValues has not been created.
            If FieldValues IsNot Nothing Then
                FieldValues(128) = CStr(Val(txtBalanceAmt.Text))
            End If
            _isExpress = False
            _isHourly = False
            _isSplitFolio = False
            _isPreview = True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(209980), ex.Message, ResourceStrings.StringTable.GetString(209984) & CStr(Erl()))
        End Try
    End Sub

End Class
