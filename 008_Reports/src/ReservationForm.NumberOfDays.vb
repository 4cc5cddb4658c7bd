' Handles a change to the number-of-nights spinner on the reservation form. It first checks the
' new length against a minimum-stay value, a latest allowed check-out date and a past-date
' overwrite prompt, and returns the spinner to `_nightCount` if a check fails. It then recomputes
' the check-out date, validates the roster and unit availability for a longer stay, and pushes the
' new dates into period records, rental details, the log, the room rate, posted charges and
' per-night housekeeping rows. `_isLoaded` is cleared around each assignment to the spinner or
' plan combo made by code, so the event that assignment raises exits at the guard.
' `_hasPendingInsert` is raised while the change is being applied. On success `_nightCount` and
' `_originalDays` become the baseline for the next change.
#Region " Imports "
Imports System.Data.SqlClient
#End Region

Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


    ''' <summary>
    ''' Any exception raised in the body, such as a non-numeric value in `FieldValues(100)` failing
    ''' `CInt`, is caught at the end and passed to `AppState.HandleError`; steps already applied
    ''' before the failure are not undone.
    ''' </summary>
    Private Sub nduNoOfDays_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nduNoOfDays.ValueChanged

        Dim vMUDateOut As DateTime
        Dim vCheckingPlanId As Integer
        Dim vRoomRate As Double
        Dim vGuestCount As Integer
        Dim vMaxStay As Integer = 1
        Dim vDatesToPopulate As Date = Nothing
        Dim vPopulateEndDate As Date = Nothing
        Dim vCheckoutDateWithHKFreq As Date = Nothing
        Dim vHKFrequency As Integer = 0
        Dim vMUPlandays As Double = 0
        Dim vCount As Integer
        Dim vMUUnitName As String = ""
        Dim vOptionCode As New SqlCommand
        Dim vRosterValidated As Boolean = False
        Dim dReader As SqlDataReader
        Dim vCheckoutMinusOneDay As Date
        Dim vPlanrateMessage As String
        Dim vJumpEndDate As Date
        Dim vMUPlanId3, vMUReservationRateId, vMUPlanId1, vMUPrice, vMUPlanId2, vMUUnitId, vMUResvRateId As Integer

        Try

            ' The booking type chooses which id is passed on as `vCheckingPlanId`. Types 0 and 1
            ' use `_primaryRateId`, type 2 uses `_reservationId` and type 3 uses
            ' `_tertiaryRateId`. Any other type leaves the Integer default of 0.
            If _bookingType = 1 Or _bookingType = 0 Then
                vCheckingPlanId = _primaryRateId
            ElseIf _bookingType = 2 Then
                vCheckingPlanId = _reservationId
            ElseIf _bookingType = 3 Then
                vCheckingPlanId = _tertiaryRateId
            End If

            vOptionCode = New SqlCommand

            ' Re-entrancy guard: each place that sets `nduNoOfDays.Value` from code first clears
            ' `_isLoaded`, so the `ValueChanged` event that this raises stops here instead of
            ' running the whole handler again.
            If Not _isLoaded Or _isInitializing Then Exit Sub

            vMaxStay = CInt(FieldValues(100))

            ' When `ConfigValue25` is 0, the spinner may not go below the value read from
            ' `FieldValues(100)`. For example, with 3 there and the user stepping down to 2, a
            ' warning is shown and the spinner goes back to `_nightCount`.
            If AppState.ConfigValue25 = 0 And vMaxStay > nduNoOfDays.Value Then
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(215208), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                _isLoaded = False
                nduNoOfDays.Value = _nightCount
                _isLoaded = True
                _hasPendingInsert = False
                Exit Sub
            End If

            _hasPendingInsert = True

            ' This check applies only when `FieldValues(91)` parses to a positive number. The
            ' proposed check-out (check-in plus the new night count) and `_maxStayDate` are both
            ' run through `DateFormatting.FormatDate`, and the two resulting strings are compared
            ' with `>`.
            If Val(FieldValues(91)) > 0 Then
                If DateFormatting.FormatDate(CStr(DateAdd(DateInterval.Day, nduNoOfDays.Value, dtpInDate.Value.Date)), False, True, True) > DateFormatting.FormatDate(CStr(_maxStayDate), False, True, True) Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1108, ResourceStrings.StringTable.GetString2(215212)), AppState.AppTitle, MessageBoxIcon.Warning)
                    _isLoaded = False
                    nduNoOfDays.Value = _nightCount
                    _isLoaded = True
                    _hasPendingInsert = False
                    Exit Sub
                End If
            End If

            ' `And` binds tighter than `AndAlso`, so `ConfirmOverwrite` is called only when the
            ' stay grows past the minimum, the current check-out equals `ReferenceDate` and a
            ' primary rate is set. A True answer reverts the spinner without a message and leaves
            ' `_hasPendingInsert` raised.
            If vMaxStay < nduNoOfDays.Value And dtpOutDate.Value.Date = AppState.ReferenceDate.Date And _primaryRateId > 0 AndAlso _bookingService.ConfirmOverwrite(dtpOutDate.Value, ChargeCodeA) Then
                _isLoaded = False
                nduNoOfDays.Value = _nightCount
                _isLoaded = True
                Exit Sub
            End If

            ' This is captured before `dtpOutDate` is recomputed below, so it holds the day before
            ' the old check-out. The daily and monthly charge generation further down uses it as
            ' its starting point.
            vCheckoutMinusOneDay = dtpOutDate.Value.AddDays(-1)

            If Not IsFlagged Then
                vCount = _bookingService.CountryCode

                ' When `CountryCode` returns -3 or -4, the night count is rebuilt from
                ' `_originalDays`. A decrease subtracts `ResolveDateRangeDays` for the month
                ' before the check-out, and an increase adds it for the check-out month;
                ' `_isLoaded` stays False while the spinner is set.
                If vCount = -3 Or vCount = -4 Then
                    _isLoaded = False

                    If _originalDays > nduNoOfDays.Value Then
                        nduNoOfDays.Value = _originalDays - SalesHelpers.ResolveDateRangeDays(dtpOutDate.Value.AddMonths(-1), vCount)
                    Else
                        nduNoOfDays.Value = _originalDays + SalesHelpers.ResolveDateRangeDays(dtpOutDate.Value, vCount)
                    End If

                    _isLoaded = True
                End If
            End If


            ' The check-out is always the check-in date plus the night count with the time
            ' dropped. For example, check-in on the 10th with 3 nights gives the 13th.
            dtpOutDate.Value = dtpInDate.Value.Date.AddDays(nduNoOfDays.Value).Date
            UpdateStayHeader("")
            UpdateStayHeading()
            ' Everything in this branch runs only when the stay grows. Shrinking or an unchanged
            ' count skips straight to the check-in refresh below.
            If _nightCount < nduNoOfDays.Value Then
                If _bookingStatus = 2 Or _bookingStatus = 3 Then
                    If AppState.IsRowSelectEnabled Then
                        ' `vJumpEndDate` is the old check-out date (check-in plus the previous
                        ' night count). It differs from the check-in date whenever `_nightCount`
                        ' is non-zero, and in that case the booking service is marked dirty until
                        ' `ValidateBooking` accepts the extension.
                        vJumpEndDate = dtpInDate.Value.Date.AddDays(_nightCount)

                        If dtpInDate.Value.Date <> vJumpEndDate.Date Then
                            _bookingService.IsDirty = True
                        End If

                        If Not AppState.IsLogEnabled Then
                            ' A non-empty string from `ApplyRoster` means the roster rejected the
                            ' new dates. The warning names `_bookingService.Code` and the
                            ' check-out date, and the spinner steps back by one `Increment`.
                            ' Because `_isLoaded` stays True, that step-back runs this handler
                            ' again for the lower value.
                            If _bookingService.ApplyRoster(GetText12(), CInt(nduNoOfDays.Value), _nightCount, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, _bookingType, False, vCheckingPlanId, ChargeCodeA, False, 0, 0) <> "" Then
                                zaldetiaMsgBox.Show(AppState.AppName & ResourceStrings.StringTable.GetString2(215216) & _bookingService.Code & ResourceStrings.StringTable.GetString2(215220) & dtpOutDate.Value.ToString, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                nduNoOfDays.Value = nduNoOfDays.Value - nduNoOfDays.Increment
                                _hasPendingInsert = False
                                Exit Sub
                            End If
                            ' Recording a successful roster check lets the general roster check
                            ' further down skip a second `ApplyRoster` call for the same change.
                            vRosterValidated = True
                        End If

                        ' If validation fails, the spinner steps back one increment and the
                        ' check-out is recomputed from it, so the two controls still agree.
                        If Not ValidateBooking(False, vJumpEndDate) Then
                            nduNoOfDays.Value = nduNoOfDays.Value - nduNoOfDays.Increment
                            dtpOutDate.Value = dtpInDate.Value.AddDays(nduNoOfDays.Value).Date
                            _hasPendingInsert = False
                            Exit Sub
                        End If
                        _bookingService.IsDirty = False
                    End If
                ElseIf AppState.IsRowSelectEnabled Then
                    If AppState.IsMultiSelect Then

                        ' In multi-select mode, units are re-resolved unless the booking type is
                        ' 3, and type 3 still qualifies when `ActiveRequestCount` is exactly 7.
                        If _bookingType <> 3 Or AppState.ActiveRequestCount = 7 Then

                            ' The current unit is kept in `_babyOrder` (only if it is not already
                            ' positive). While logging is off, `ChargeCodeA` is set to -1 for the
                            ' duration of `RefreshUnitSelection(0)`, and the saved unit is put
                            ' back straight afterwards.
                            If _babyOrder <= 0 Then _babyOrder = ChargeCodeA

                            If Not AppState.IsLogEnabled Then
                                ChargeCodeA = -1
                            End If
                            RefreshUnitSelection(0)

                            ChargeCodeA = _babyOrder

                            If cboUnit.Items.Count > 0 Then

                                If nduNoOfDays.Value > _nightCount Then
                                    ' `Val` turns an empty or non-numeric query result into 0, so
                                    ' `vMUPlandays` is positive only when the query returns a
                                    ' positive number.
                                    vMUPlandays = Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(215224) & GetText12() & ResourceStrings.StringTable.GetString2(215228)))

                                    ' With logging on and a positive plan-day count, each row
                                    ' returned by the query has its unit's availability reloaded
                                    ' for the new dates. `vMUUnitName` and `vMUDateOut` keep the
                                    ' last row's values for the conflict message below, and the
                                    ' `Finally` closes the reader even if a conversion throws.
                                    If vMUPlandays > 0 And AppState.IsLogEnabled Then
                                        With vOptionCode
                                            .CommandText = ResourceStrings.StringTable.GetString2(215232) & GetText12() & ResourceStrings.StringTable.GetString2(215236)
                                            .CommandType = CommandType.Text
                                            .Connection = AppState.DbConnection
                                        End With
                                        dReader = vOptionCode.ExecuteReader()
                                        Try
                                        While dReader.Read()
                                            vMUReservationRateId = CInt(dReader(ResourceStrings.StringTable.GetString2(215240)))
                                            vMUPrice = CInt(dReader(ResourceStrings.StringTable.GetString2(215244)))
                                            vMUResvRateId = CInt(dReader(ResourceStrings.StringTable.GetString2(215248)))
                                            vMUUnitId = CInt(dReader(ResourceStrings.StringTable.GetString2(215252)))
                                            vMUPlanId1 = CInt(dReader(ResourceStrings.StringTable.GetString2(215256)))
                                            vMUPlanId2 = CInt(dReader(ResourceStrings.StringTable.GetString2(215260)))
                                            vMUPlanId3 = CInt(dReader(ResourceStrings.StringTable.GetString2(215264)))
                                            vMUDateOut = CDate(dReader(ResourceStrings.StringTable.GetString2(215268)))
                                            vMUUnitName = AppState.GetLookupName(vMUUnitId)
                                            _bookingService.LoadUnitAvailability(vMUUnitId, vMUResvRateId, dtpInDate.Value, dtpOutDate.Value, vMUPlanId3, vMUPlanId2, vMUPlanId1, ChargeCodeB, False, dtpInTime.Value, dtpOutTime.Value, False, False, GetText12())
                                        End While
                                        Finally
                                        dReader.Close()
                                        End Try
                                    Else
                                        ' Zeroing `vMUPlandays` keeps the conflict message below
                                        ' from using unit data that was never read on this path.
                                        ' The roster is checked first, and availability is then
                                        ' loaded for the saved unit `_babyOrder`. The hourly
                                        ' argument is True when the hourly rental button is
                                        ' unchecked.
                                        vMUPlandays = 0
                                        If _bookingService.ApplyRoster(GetText12(), CInt(nduNoOfDays.Value), _nightCount, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, _bookingType, False, vCheckingPlanId, ChargeCodeA, False, 0, 0) <> "" Then
                                            zaldetiaMsgBox.Show(AppState.AppName & ResourceStrings.StringTable.GetString2(215272) & _bookingService.Code & ResourceStrings.StringTable.GetString2(215276) & dtpOutDate.Value.ToString, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            nduNoOfDays.Value = nduNoOfDays.Value - nduNoOfDays.Increment
                                            _hasPendingInsert = False
                                            Exit Sub
                                        End If
                                        vRosterValidated = True
                                        _bookingService.LoadUnitAvailability(_babyOrder, ChargeCodeC, dtpInDate.Value, dtpOutDate.Value, _tertiaryRateId, _reservationId, _primaryRateId, ChargeCodeB, IIf(btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, True, False), dtpInTime.Value, dtpOutTime.Value, False, False, GetText12())
                                    End If
                                End If

                                ' When all five booking-service strings are empty after the
                                ' availability load, the saved unit is kept and reselected.
                                ' Otherwise the unit is treated as conflicting.
                                If _bookingService.LastName = "" And _bookingService.Email = "" And _bookingService.City = "" And _bookingService.Reference = "" And _bookingService.ExternalId = "" Then
                                    cboUnit.SelectedValue = _babyOrder
                                    ChargeCodeA = CInt(cboUnit.SelectedValue)

                                    If Not chkUnitCheckIn.Visible Then
                                        If AppState.IsLogEnabled Then
                                            lnkUnit.StateNormal.ShortText.Color1 = Color.Blue
                                        End If
                                    End If
                                Else

                                    ' In a conflict found from the plan-day rows, the user sees
                                    ' the last unit name and its date out, and the extension is
                                    ' stepped back.
                                    If vMUPlandays > 0 Then
                                        zaldetiaMsgBox.Show(AppState.AppName & ResourceStrings.StringTable.GetString2(215280) & vMUUnitName & ResourceStrings.StringTable.GetString2(215284) & vMUDateOut.ToString, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                        nduNoOfDays.Value = nduNoOfDays.Value - nduNoOfDays.Increment
                                        _hasPendingInsert = False
                                        Exit Sub
                                    End If

                                    ' Any other conflict re-runs unit selection with
                                    ' `_hasPendingInsert` lowered for the duration of the call.
                                    ' The newly chosen unit is adopted as `_babyOrder`, and the
                                    ' unit label is turned red to flag the change.
                                    ChargeCodeA = CInt(cboUnit.SelectedValue)
                                    _hasPendingInsert = False
                                    RefreshUnitSelection(sender, e)
                                    _hasPendingInsert = True
                                    _babyOrder = ChargeCodeA
                                    If chkUnitCheckIn.Visible Then
                                        chkUnitCheckIn.StateNormal.ShortText.Color1 = Color.Red
                                    Else
                                        lnkUnit.StateNormal.ShortText.Color1 = Color.Red
                                    End If
                                End If

                                ' The booking service's `SortOrder` receives the unit that ends up
                                ' in `ChargeCodeA`, whether it was kept or reselected.
                                _bookingService.SortOrder = ChargeCodeA
                            Else

                                ' With no units listed, the extension falls back to the roster
                                ' check and `ValidateBooking`.
                                If Not AppState.IsLogEnabled Then
                                    If _bookingService.ApplyRoster(GetText12(), CInt(nduNoOfDays.Value), _nightCount, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, _bookingType, False, vCheckingPlanId, ChargeCodeA, False, 0, 0) <> "" Then
                                        zaldetiaMsgBox.Show(AppState.AppName & ResourceStrings.StringTable.GetString2(215288) & _bookingService.Code & ResourceStrings.StringTable.GetString2(215292) & dtpOutDate.Value.ToString, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                        nduNoOfDays.Value = nduNoOfDays.Value - nduNoOfDays.Increment
                                        _hasPendingInsert = False
                                        Exit Sub
                                    End If
                                    vRosterValidated = True
                                End If

                                ' If validation fails here, the stay goes all the way back to
                                ' `_nightCount` rather than one increment. The check-out is
                                ' recomputed, and the unit list is refreshed again to match the
                                ' restored dates.
                                If Not ValidateBooking(False, Date.MinValue) Then
                                    _isLoaded = False
                                    nduNoOfDays.Value = nduNoOfDays.Value - nduNoOfDays.Increment
                                    _isLoaded = False
                                    nduNoOfDays.Value = _nightCount
                                    _isLoaded = True
                                    dtpOutDate.Value = dtpInDate.Value.AddDays(nduNoOfDays.Value).Date
                                    _isLoaded = True
                                    _hasPendingInsert = False
                                    RefreshUnitSelection(0)
                                    Exit Sub
                                End If
                            End If
                        End If
                    Else

                        ' When row selection is on but multi-select is off, the same roster check
                        ' and validation as the status 2 and 3 path are applied, this time with
                        ' `Date.MinValue` as the jump end.
                        If Not AppState.IsLogEnabled Then
                            If _bookingService.ApplyRoster(GetText12(), CInt(nduNoOfDays.Value), _nightCount, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, _bookingType, False, vCheckingPlanId, ChargeCodeA, False, 0, 0) <> "" Then
                                zaldetiaMsgBox.Show(AppState.AppName & ResourceStrings.StringTable.GetString2(215296) & _bookingService.Code & ResourceStrings.StringTable.GetString2(215300) & dtpOutDate.Value.ToString, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                nduNoOfDays.Value = nduNoOfDays.Value - nduNoOfDays.Increment
                                _hasPendingInsert = False
                                Exit Sub
                            End If
                            vRosterValidated = True
                        End If

                        If Not ValidateBooking(False, Date.MinValue) Then
                            nduNoOfDays.Value = nduNoOfDays.Value - nduNoOfDays.Increment
                            dtpOutDate.Value = dtpInDate.Value.AddDays(nduNoOfDays.Value).Date
                            _hasPendingInsert = False
                            Exit Sub
                        End If
                    End If
                End If
            ElseIf chkUnitCheckIn.Checked Then

                ' When the stay did not grow and unit check-in is ticked, the unit list is
                ' refreshed for the current booking status and the saved unit is reselected.
                RefreshUnitSelection(_bookingStatus)
                cboUnit.SelectedValue = _babyOrder

            End If

            ' A shortened stay may not end before `ReferenceDate` when a primary rate is set. Both
            ' the spinner and the check-out are restored together under the guard, and the warning
            ' quotes the restored night count.
            If dtpOutDate.Value.Date < AppState.ReferenceDate.Date And _primaryRateId > 0 AndAlso _nightCount > nduNoOfDays.Value Then
                _isLoaded = False
                dtpOutDate.Value = dtpInDate.Value.AddDays(_nightCount).Date
                nduNoOfDays.Value = _nightCount
                _isLoaded = True
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1110, ResourceStrings.StringTable.GetString2(215304)) & ResourceStrings.StringTable.GetString2(215308) & nduNoOfDays.Value.ToString, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                _hasPendingInsert = False
                Exit Sub
            End If

            ' Period records, rental details and the log entry are updated only for booking types
            ' 0 to 3.
            If _bookingType = 0 Or _bookingType = 1 Or _bookingType = 2 Or _bookingType = 3 Then
                ' `AndAlso` skips `ApplyRoster` when an earlier branch already validated the
                ' roster for this change, so the roster is checked once per change.
                If Not vRosterValidated AndAlso _bookingService.ApplyRoster(GetText12(), CInt(nduNoOfDays.Value), _nightCount, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, _bookingType, False, vCheckingPlanId, ChargeCodeA, False, 0, 0) <> "" Then
                    zaldetiaMsgBox.Show(AppState.AppName & ResourceStrings.StringTable.GetString2(215312) & _bookingService.Code & ResourceStrings.StringTable.GetString2(215316) & dtpOutDate.Value.ToString, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    nduNoOfDays.Value = nduNoOfDays.Value - nduNoOfDays.Increment
                    _hasPendingInsert = False
                    Exit Sub
                End If

                ' The last argument is True only when `FieldValues(216)` converts to exactly 1.
                _bookingService.SyncPeriodRecords(_reservationNo, vCheckingPlanId, ChargeCodeA, CInt(Val(lblPlanDays.Text)), CInt(nduNoOfDays.Value), _nightCount, IsFlagged, dtpInDate.Value.Date, dtpInTime.Value, _
                                                  dtpOutDate.Value.Date, dtpOutTime.Value, Val(txtRatePeriod.Text), _
                                                  chkOccupancyTaxCount.Checked, _bookingType, ChargeCodeC, _
                                                  IIf(btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, True, False), SelectedRoomIds, CInt(cboPlanType.SelectedValue), _isBreakfastIncluded, IIf(CDbl(FieldValues(216)) = 1, True, False))

                ' Rental details are saved unless the stay shrank. The start timestamp is built by
                ' joining the check-in date, a separator string and the formatted check-in time,
                ' and parsing the result with `CDate`.
                If _nightCount <= nduNoOfDays.Value Then
                    SaveRentalDetails(CInt(Val(txtPINnumberUsed.Text)), CDate(dtpInDate.Value.Date & ResourceStrings.StringTable.GetString2(215320) & Format(dtpInTime.Value, ResourceStrings.StringTable.GetString2(215324))), ChargeCodeC, ChargeCodeA, ChargeCodeB, _bookingType, _reservationNo, True)
                End If

                ' The log entry is written for the last night of the stay, which is the check-out
                ' date minus one day.
                _bookingService.WriteLogEntry(_primaryRateId, _reservationId, _tertiaryRateId, DateAdd(DateInterval.Day, -1, dtpOutDate.Value), _reservationNo, True)
            End If

            vPlanrateMessage = ""
            ' `IsFlagged` is refreshed after the period records are synced. This new value drives
            ' `LoadRoomRate` and decides below whether monthly entries are generated.
            IsFlagged = _bookingService.HasRecordAbove(_reservationNo, _bookingType)
            _bookingService.LoadRoomRate(IsFlagged, vPlanrateMessage, vRoomRate, _bookingType, vGuestCount, _reservationNo)
            ' The rate is passed through Format with the AppState.AmountFormat pattern and parsed
            ' back, so RateAmount holds the formatted precision.
            RateAmount = CDbl(Format(vRoomRate, AppState.AmountFormat))
            GuestCount = vGuestCount
            ' The plan-type combo is rewritten only when the plan text returned from
            ' `LoadRoomRate` differs from `DefaultPlanType`, and `_isLoaded` is cleared around
            ' that assignment as in the spinner reverts.
            If DefaultPlanType <> vPlanrateMessage Then
                _isLoaded = False
                cboPlanType.Text = vPlanrateMessage
                _isLoaded = True
            End If

            DefaultPlanType = vPlanrateMessage
            UpdatePlanDaysLimits()
            SaveReservationType(True)

            ' If the query built around `_reservationNo` returns rows, charge entries are brought
            ' in line with the new stay. A longer stay gets daily entries, plus monthly ones when
            ' the booking is not flagged, generated from the day before the old check-out. A
            ' shorter or unchanged stay only has its entry date moved to the new check-out.
            If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(215328) & _reservationNo & ResourceStrings.StringTable.GetString2(215332)) Then
                If _nightCount < nduNoOfDays.Value Then
                    _bookingService.GenerateDailyEntries(_reservationNo, DateFormatting.FormatDate(CStr(dtpOutDate.Value), False, True, True), vCheckoutMinusOneDay, 0, "", -1)
                    If Not IsFlagged Then
                        _bookingService.GenerateMonthlyEntries(_reservationNo, DateFormatting.FormatDate(CStr(dtpOutDate.Value), False, True, True), vCheckoutMinusOneDay, CInt(cboPlanType.SelectedValue), 0, "", -1)
                    End If
                Else
                    _bookingService.UpdateEntryDate(_reservationNo, dtpOutDate.Value)
                End If
                ' After the entries are adjusted, `ChargesPosted` is set, the charge totals are
                ' reloaded and `Latitude` is shown in the other-charges box using the amount
                ' format.
                ChargesPosted = True
                _bookingService.LoadChargeTotals(_reservationNo)
                txtTotalOtherChargesAmt.Text = Format(_bookingService.Latitude, AppState.AmountFormat)
            End If

            ' A fresh `PageRecord` is used for this change only and is released once the
            ' housekeeping rows below are written.
            _dataRepository = New PageRecord

            ' If rows already exist for the reservation and the stay grew, per-night rows are
            ' saved only for the added nights. The first loop walks the old nights without saving
            ' anything, just to bring the housekeeping cycle to the right phase.
            If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(215336) & _reservationNo & ResourceStrings.StringTable.GetString2(215340)) Then
                If _nightCount < nduNoOfDays.Value Then

                    vDatesToPopulate = dtpInDate.Value.Date
                    ' In mode 0 the first service falls due after `nduHouseKeepingfrequency` days,
                    ' while in the other modes it falls due one day earlier.
                    If _housekeepingMode = 0 Then
                        vCheckoutDateWithHKFreq = dtpInDate.Value.Date.AddDays(nduHouseKeepingfrequency.Value)
                    Else
                        vCheckoutDateWithHKFreq = dtpInDate.Value.Date.AddDays(nduHouseKeepingfrequency.Value - 1)
                    End If

                    While vDatesToPopulate < dtpInDate.Value.Date.AddDays(_nightCount).Date
                        ' Only modes other than 0 mark a due night with 1, and the next due date
                        ' is pushed one frequency ahead. For example, in mode 1 with frequency 3
                        ' and 4 old nights from day 0, the due date starts at day 2, moves to day
                        ' 5, and day 5 becomes the first flagged added night.
                        If vDatesToPopulate.Date >= vCheckoutDateWithHKFreq.Date Then
                            vHKFrequency = IIf(_housekeepingMode = 0, 0, 1)
                            vCheckoutDateWithHKFreq = vDatesToPopulate.Date.AddDays(nduHouseKeepingfrequency.Value)
                        Else
                            vHKFrequency = 0
                        End If

                        vDatesToPopulate = vDatesToPopulate.AddDays(1)
                    End While

                    vDatesToPopulate = dtpInDate.Value.Date.AddDays(_nightCount)
                    vPopulateEndDate = dtpOutDate.Value.Date
                    While vDatesToPopulate.Date < vPopulateEndDate.Date

                        If vDatesToPopulate.Date >= vCheckoutDateWithHKFreq.Date Then
                            vHKFrequency = IIf(_housekeepingMode = 0, 0, 1)
                            vCheckoutDateWithHKFreq = vDatesToPopulate.Date.AddDays(nduHouseKeepingfrequency.Value)
                        Else
                            vHKFrequency = 0
                        End If

                        ' In mode 2, unless `_messageText` matches either of the two strings it is
                        ' compared with, the flag for each night is taken from the digit of
                        ' `_messageText` at the weekday's position. Position 1 is Sunday and
                        ' position 7 is Saturday, and this replaces the frequency result.
                        If _housekeepingMode = 2 Then
                            If _messageText <> AppState.MapFilePath AndAlso _messageText <> ResourceStrings.StringTable.GetString2(215344) Then
                                If vDatesToPopulate.Date.DayOfWeek = DayOfWeek.Sunday Then
                                    vHKFrequency = CInt(Mid(_messageText, 1, 1))
                                ElseIf vDatesToPopulate.Date.DayOfWeek = DayOfWeek.Monday Then
                                    vHKFrequency = CInt(Mid(_messageText, 2, 1))
                                ElseIf vDatesToPopulate.Date.DayOfWeek = DayOfWeek.Tuesday Then
                                    vHKFrequency = CInt(Mid(_messageText, 3, 1))
                                ElseIf vDatesToPopulate.Date.DayOfWeek = DayOfWeek.Wednesday Then
                                    vHKFrequency = CInt(Mid(_messageText, 4, 1))
                                ElseIf vDatesToPopulate.Date.DayOfWeek = DayOfWeek.Thursday Then
                                    vHKFrequency = CInt(Mid(_messageText, 5, 1))
                                ElseIf vDatesToPopulate.Date.DayOfWeek = DayOfWeek.Friday Then
                                    vHKFrequency = CInt(Mid(_messageText, 6, 1))
                                ElseIf vDatesToPopulate.Date.DayOfWeek = DayOfWeek.Saturday Then
                                    vHKFrequency = CInt(Mid(_messageText, 7, 1))
                                End If
                            End If
                        End If

                        ' One row is saved per added night, holding the three rate ids, the
                        ' housekeeping flag, the night's date and `GetText12()`.
                        With _dataRepository
                            .SetWidth(_tertiaryRateId)
                            .SetDepth(_primaryRateId)
                            .SetHeight(_reservationId)
                            .SetTop(vHKFrequency)
                            .SetLastUpdated(vDatesToPopulate)
                            .SetUserName(GetText12())
                            .Save()
                        End With

                        vDatesToPopulate = vDatesToPopulate.AddDays(1)
                    End While
                Else
                    ' When the stay did not grow, only the stamp tied to the reservation number
                    ' and the new check-out date is refreshed; no nightly rows are saved.
                    With _dataRepository
                        .SetUserName(_reservationNo)
                        .SetLastUpdated(dtpOutDate.Value)
                        .RefreshStamp()
                    End With
                End If
            Else

                ' If no rows exist yet, rows are written for every night from check-in to
                ' check-out. Here the first service is due after exactly the frequency and due
                ' nights are always flagged 1; for example, frequency 2 over 3 nights gives 0, 0,
                ' 1.
                vDatesToPopulate = dtpInDate.Value
                vPopulateEndDate = dtpOutDate.Value
                vCheckoutDateWithHKFreq = dtpInDate.Value.Date.AddDays(nduHouseKeepingfrequency.Value)
                While vDatesToPopulate < vPopulateEndDate
                    If vDatesToPopulate.Date >= vCheckoutDateWithHKFreq.Date Then
                        vHKFrequency = 1
                        vCheckoutDateWithHKFreq = vDatesToPopulate.Date.AddDays(nduHouseKeepingfrequency.Value)
                    Else
                        vHKFrequency = 0
                    End If

                    With _dataRepository
                        .SetWidth(_tertiaryRateId)
                        .SetDepth(_primaryRateId)
                        .SetHeight(_reservationId)
                        .SetTop(vHKFrequency)
                        .SetLastUpdated(vDatesToPopulate)
                        .SetUserName(GetText12())
                        .Save()
                    End With

                    vDatesToPopulate = vDatesToPopulate.AddDays(1)
                End While
            End If
            _dataRepository = Nothing
            ' The accepted length becomes the baseline that the next change is compared with and
            ' reverted to.
            _nightCount = CInt(nduNoOfDays.Value)
            _originalDays = CInt(nduNoOfDays.Value)
            UpdateOccupancyAmounts()
            RecalculateDiscount(True)

            ' The housekeeping frequency can never exceed the number of nights.
            nduHouseKeepingfrequency.Maximum = nduNoOfDays.Value
            ' If units are listed but none is selected and unit check-in is ticked,
            ' `_defaultUnitId` is selected when it is positive; otherwise the first unit in the
            ' list is selected.
            If cboUnit.Items.Count > 0 And cboUnit.SelectedIndex = -1 And chkUnitCheckIn.Checked Then

                If _defaultUnitId > 0 Then

                    cboUnit.SelectedValue = _defaultUnitId

                Else
                    cboUnit.SelectedIndex = 0

                End If

            End If
            ' The pending flag is lowered only when the whole update finishes; any early exit or
            ' exception that skips this line leaves it unchanged.
            _hasPendingInsert = False

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(215348), ex.Message, "")
        End Try

    End Sub

End Class
