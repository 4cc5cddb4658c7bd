' Event handlers of the reservation form for the discount dialog, the unit and group combo,
' switching between hourly and daily rental, loading the rate from the PIN box, check-in time
' changes and the shared-guest grid. Most handlers write the new control values into
' _bookingService and then call UpdateOccupancyAmounts followed by RecalculateDiscount(True), so
' the totals follow each change. _isLoaded works as a re-entrancy guard: code that sets a control
' itself first clears it, so the change handlers exit early. Each handler catches its own
' exceptions and sends them to AppState.HandleError with _errorPrefix and its own resource
' message.
Imports ZALDETIA.Languages
Imports ZALDETIA.UI
Imports ZALDETIA.DataLayer
Imports ZALDETIA.PINCode
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm

    ''' <summary>
    ''' Saves the reservation type, then reads the charge and extra-charge amounts for this
    ''' reservation with queries built around _reservationNo. It passes them, together with the
    ''' totals shown on the form, to the discount dialog. _hasPendingUpdate stays True while the
    ''' dialog is open.
    ''' </summary>
    Private Sub lnkDiscount_LinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkDiscount.LinkClicked
        Dim strPendingItem As String = ""
        Try

            SaveReservationType(False)

            _hasPendingUpdate = True

            strPendingItem = ResourceStrings.StringTable.GetString(215832) + _reservationNo + ResourceStrings.StringTable.GetString(215836)
            ' Val turns an empty or non-numeric query result into 0, so a missing row gives a zero
            ' charge rather than an error.
            _chargeAmount = Val(DatabaseModule.QueryString(strPendingItem))
            strPendingItem = ResourceStrings.StringTable.GetString(215840) + _reservationNo + ResourceStrings.StringTable.GetString(215844)
            _extraChargeAmount = Val(DatabaseModule.QueryString(strPendingItem))

            Dim frmDiscount As DiscountDialog = My.Forms.DiscountDialog
            ' ShowTotals returns True only when the dialog is accepted; only then are the
            ' read-only state of the discount box and _isMailSent changed.
            If frmDiscount.ShowTotals(Val(txtTotalOccupancyChargeAmt.Text), Val(txtTotalOccupancyTaxAmt.Text), Val(txtTotalRentAmt.Text), _chargeAmount, _extraChargeAmount, Val(txtTotalOtherChargesAmt.Text), Val(txtDiscountAmount.Text)) Then
                txtDiscountAmount.ReadOnly = _isTaxExempt
                _isMailSent = True
            End If
            frmDiscount = Nothing

            _hasPendingUpdate = False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215848), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' On a btnCompany click, passes FieldValues and the company-name box to
    ''' GuestFormModule.SaveGuestNotes.
    ''' </summary>
    Private Sub RestoreCompanyName(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompany.Click
        Try
            GuestFormModule.SaveGuestNotes(FieldValues, txtCompanyName)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215852), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs while the company-name box validates and passes it to GuestFormModule.LoadGuestNotes.
    ''' e.Cancel is never set, so focus can always leave the box.
    ''' </summary>
    Private Sub SaveCompanyName(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCompanyName.Validating
        Try
            GuestFormModule.LoadGuestNotes(FieldValues, txtCompanyName)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215856), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Handles a new selection in the unit combo. If the selection differs from the last committed
    ''' one, the guest record is saved and rows are copied for the new unit's type. The last index
    ''' and the service's GroupId are then updated, and the stay is recalculated when no record ids
    ''' exist yet.
    ''' </summary>
    Private Sub OnMicroUnitChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMicroUnit.SelectedIndexChanged
        Try
            Dim blnModuleEnabled As Boolean = False

            ' Skips programmatic changes: while the form loads or clears, during a pending insert,
            ' or while a swipe is active.
            If _isLoaded = False Or AppState.IsClearing = True Or _hasPendingInsert = True Or _isSwipeActive = True Then Exit Sub

            ' Records whether a unit was selected before this change; the value becomes the first
            ' argument of CopyRows.
            If ChargeCodeB > 0 Then blnModuleEnabled = True

            ' A combo value of 0 is stored as -1, which the rest of the form uses for "no unit".
            If cboMicroUnit.SelectedValue = 0 Then
                ChargeCodeB = -1
            Else
                ChargeCodeB = CInt(cboMicroUnit.SelectedValue)
            End If

            If _lastIndex <> ChargeCodeB Then

                ' If the save fails and there was a valid previous unit, the selection is rolled
                ' back with _isLoaded cleared, so the reassignment does not run this handler
                ' again. Example: last 5, new 7, save fails gives combo 5 and ChargeCodeB 5, then
                ' exit. With no previous unit (_lastIndex <= 0), processing goes on despite the
                ' failure.
                If SaveGuestRecord(True) = False Then
                    If _lastIndex > 0 Then
                        _isLoaded = False
                        cboMicroUnit.SelectedValue = _lastIndex
                        ChargeCodeB = _lastIndex
                        _isLoaded = True : Exit Sub
                    End If
                End If

                Dim intUnitType As Integer = DatabaseModule.GetIntValue(ChargeCodeB)
                _bookingService.CopyRows(blnModuleEnabled, True, intUnitType, _reservationNo, -1)

            End If


            _lastIndex = ChargeCodeB
            _bookingService.GroupId = ChargeCodeB

            ' A stay is recalculated only when the primary, reservation and tertiary ids are all
            ' non-positive, i.e. no stored record exists yet. _isVehicleRequired is True only
            ' during that call.
            If _primaryRateId <= 0 And _reservationId <= 0 And _tertiaryRateId <= 0 Then
                _isVehicleRequired = True

                RecalculateStay(sender, e)

                _isVehicleRequired = False
            End If

            ' The plan type is reset with the guard cleared, so its own change handlers stay idle.
            _isLoaded = False

            cboPlanType.Text = DefaultPlanType
            _isLoaded = True

            ' Taken from the combo, so this can be 0 when ChargeCodeB was set to -1.
            _parentRecordId = CInt(cboMicroUnit.SelectedValue)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215860), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Turns group/unit mode on or off. Checking selects the first unit in the picker; unchecking
    ''' clears the unit, falls back to the unit type from cboUnitType, and refills the rate period
    ''' when it is zero. A hidden checkbox is ignored before any other work.
    ''' </summary>
    Private Sub OnMicroUnitAvailabilityChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsMicroUnitAvailable.CheckedChanged
        If chkIsMicroUnitAvailable.Visible = False Then Exit Sub

        Dim blnFlagEnter As Boolean = False

        Try
            If _isLoaded = False Or AppState.IsClearing = True Or _hasPendingInsert = True Or _isSwipeActive = True Then Exit Sub

            _isGuestMessage = True

            ' Checked branch: fills the unit picker, adopts its first entry as the active unit and
            ' copies its rows. An empty picker still enables the combo.
            If chkIsMicroUnitAvailable.Checked = True Then
                _isGroupStay = True
                ShowMicroUnitPicker(0)

                If cboMicroUnit.Items.Count > 0 Then
                    cboMicroUnit.SelectedIndex = 0
                    ChargeCodeB = CInt(cboMicroUnit.SelectedValue)

                    _bookingService.GroupId = ChargeCodeB

                    ' Rows are copied only for a real unit; a non-positive first value leaves
                    ' GroupId set but copies nothing.
                    If ChargeCodeB > 0 Then
                        Dim intUnitType As Integer = DatabaseModule.GetIntValue(ChargeCodeB)
                        _bookingService.CopyRows(False, True, intUnitType, _reservationNo, -1)
                    End If

                    If _primaryRateId <= 0 And _reservationId <= 0 And _tertiaryRateId <= 0 Then
                        _isVehicleRequired = True
                        RecalculateStay(sender, e)
                        _isVehicleRequired = False
                    End If
                End If
                cboMicroUnit.Enabled = True
                lnkUnit.Visible = False
            Else
                ' Remembers whether a unit was active before unchecking; this is passed to
                ' CopyRows below.
                If ChargeCodeB > 0 Then blnFlagEnter = True Else blnFlagEnter = False

                _isGroupStay = False

                ' The selection is cleared under the guard so OnMicroUnitChanged does not react to
                ' index -1.
                _isLoaded = False
                cboMicroUnit.SelectedIndex = -1
                _isLoaded = True
                cboMicroUnit.Enabled = False

                ChargeCodeB = -1
                _bookingService.GroupId = ChargeCodeB
                ChargeCodeC = CInt(cboUnitType.SelectedValue)
                lnkUnit.Visible = AppState.IsLogEnabled
                SaveGuestRecord(False)

                _lastIndex = -1
                cboPlanType.Text = DefaultPlanType


                ' A zero rate period is filled from the service: CalculateTotal runs for the
                ' current plan, selected rooms and arrival date, and its Discount value becomes
                ' RateAmount. SuppressRecalc is set before the text is written.
                If Val(txtRatePeriod.Text) = 0 Then
                    Call _bookingService.CalculateTotal(CStr(cboPlanType.SelectedValue), SelectedRoomIds, dtpInDate.Value)
                    RateAmount = _bookingService.Discount
                    SuppressRecalc = True
                    txtRatePeriod.Text = Format(RateAmount, AppState.AmountFormat)
                End If

                ' Unlike the checked branch, the unit type comes straight from cboUnitType, and
                ' CopyRows gets False as its second argument.
                Dim intUnitType As Integer = CInt(cboUnitType.SelectedValue)
                _bookingService.CopyRows(blnFlagEnter, False, intUnitType, _reservationNo, -1)
                If _primaryRateId <= 0 And _reservationId <= 0 And _tertiaryRateId <= 0 Then
                    _isVehicleRequired = True
                    RecalculateStay(sender, e)
                    _isVehicleRequired = False
                End If
            End If
            _isGuestMessage = False

            ' After unchecking, this becomes -1.
            _parentRecordId = ChargeCodeB

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215864), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs only if the tax-exemption prompt returns True. It rebuilds statistics and the report
    ''' for the reservation, with the hourly flag True when btnHourlyRental is Unchecked (the hourly
    ''' state used throughout this form), then refreshes the amounts.
    ''' </summary>
    Private Sub lnklblTaxRemark_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnklblTaxRemark.LinkClicked
        Try
            If Not My.Forms.TaxExemptForm2.PromptForExemption(FieldValues(147), _reservationNo) Then Exit Sub

            _bookingService.BuildStatistics(_reservationNo, Val(txtRatePeriod.Text), dtpInDate.Value.Date, dtpInTime.Value, dtpOutDate.Value.Date, dtpOutTime.Value, chkOccupancyTaxCount.Checked, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), True, "", -1, False, Date.MinValue)
            _bookingService.ExportReport(_reservationNo, chkOccupancyTaxCount.Checked, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), "", -1, False, Date.MinValue)

            UpdateOccupancyAmounts()
            RecalculateDiscount(True)

            ' Clearing the My.Forms default instance makes the next access create a new form, so
            ' no state carries over between prompts.
            My.Forms.TaxExemptForm2 = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215868), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Derives the check-out time and date from the arrival time plus nduNoOfHours. The date is the
    ''' arrival day or the following one, and never later. Example: arrival 22:00 plus 4 hours gives
    ''' 02:00, and the formatted arrival-plus-hours is greater than the arrival day, so the out date
    ''' is the next day.
    ''' </summary>
    Private Sub UpdateCheckOutFromHours()
        Try
            dtpOutTime.Value = dtpInTime.Value.AddHours(nduNoOfHours.Value)
            ' The arrival date and time come from two pickers; they are joined as text and parsed
            ' by CDate into one value.
            Dim dtpDeptDateTime As Date = CDate(dtpInDate.Value.Date & " " & Format(dtpInTime.Value, "HH:mm:ss"))
            dtpDeptDateTime = dtpDeptDateTime.AddHours(nduNoOfHours.Value)
            ' Compares the formatted values produced by DateFormatting.FormatDate, not the Date
            ' values themselves.
            If DateFormatting.FormatDate(dtpDeptDateTime, False, True, True) > DateFormatting.FormatDate(dtpInDate.Value.Date, False, True, True) Then
                dtpOutDate.Value = dtpInDate.Value.Date.AddDays(1).Date
            Else
                dtpOutDate.Value = dtpInDate.Value.Date
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215880), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reacts to a change of hour count after loading. It refreshes the headers and the check-out,
    ''' saves status and rental details, refreshes the amounts and, when FieldValues(91) is positive
    ''' and the hours are at their maximum, shows a balloon tooltip.
    ''' </summary>
    Private Sub OnNoOfHoursChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nduNoOfHours.ValueChanged
        Try
            If _isLoaded = False Then Exit Sub

            ' Clears any earlier balloon before a new one may be shown.
            ToolTip1.RemoveAll()
            UpdateStayHeader("")
            UpdateStayHeading()
            UpdateCheckOutFromHours()


            ' SaveStatus receives the new hour count and the previous _swipeTimeout; _swipeTimeout
            ' takes the new count only afterwards.
            _bookingService.SaveStatus(CInt(nduNoOfHours.Value), _swipeTimeout, dtpInDate.Value, dtpOutDate.Value, dtpInTime.Value, dtpOutTime.Value, _reservationNo, chkOccupancyTaxCount.Checked, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), Val(txtRatePeriod.Text))
            SaveRentalDetails(CInt(Val(txtPINnumberUsed.Text)), CDate(dtpInDate.Value.Date & " " & Format(dtpInTime.Value, "HH:mm:ss")), ChargeCodeC, ChargeCodeA, ChargeCodeB, _bookingType, _reservationNo, True)
            UpdateOccupancyAmounts()
            RecalculateDiscount(True)
            _swipeTimeout = CInt(nduNoOfHours.Value)
            If Val(FieldValues(91)) > 0 Then
                If nduNoOfHours.Value = nduNoOfHours.Maximum Then

                    ToolTip1.IsBalloon = True
                    ToolTip1.InitialDelay = 0

                    ' The balloon appears at (-310, -50) relative to the hour box and stays for
                    ' 5000 ms.
                    ToolTip1.Show(MessageCatalog.GetMessage(619, ResourceStrings.StringTable.GetString(215892)) & ResourceStrings.StringTable.GetString(215896) & MessageCatalog.GetMessage(620, ResourceStrings.StringTable.GetString(215900)), nduNoOfHours, New Point(-310, -50), 5000)

                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215904), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switches the form between hourly mode (button Unchecked) and daily mode. Each branch resets
    ''' the day count to 1, recomputes the check-out and saves the room record with the matching
    ''' hourly flag. After that, visibility, bookings, amounts and the rate-editing rights are
    ''' applied in order.
    ''' </summary>
    Private Sub OnHourlyRentalChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHourlyRental.Click
        Dim dtzone As Date
        Try
            If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                nduNoOfHours.Visible = True
                nduNoOfDays.Value = 1

                nduNoOfHours.Value = AppState.ItemCount

                ' Convert.ToInt32 throws on non-numeric label text; the catch below handles it.
                If Convert.ToInt32(lblPlanDays.Text) = 1 Then
                    RecalculateStay(sender, e)
                Else
                    cboPlanType.Text = AppState.AlertTitle
                End If

                UpdateCheckOutFromHours()
                lnkUnit.Visible = False
                _bookingService.SortOrder = ChargeCodeA
                _bookingService.SaveRoomRecord(-1, _reservationNo, CStr(-1), True, dtpInDate.Value.Date, dtpOutDate.Value.Date, False, dtpInTime.Value, dtpOutTime.Value, True)
                nduHouseKeepingfrequency.Enabled = False
            Else
                nduNoOfHours.Visible = False
                nduNoOfDays.Value = 1

                ' Daily mode: check-out is one day after arrival, since the day count was just set
                ' to 1.
                dtpOutDate.Value = dtpInDate.Value.AddDays(nduNoOfDays.Value).Date

                cboPlanType.Enabled = True
                RecalculateStay(sender, e)

                If AppSettings.ShowParameters Then
                    dtzone = Date.Now
                    dtzone = AppState.ApplyTimeOffset(dtzone)
                    ' The date text is cut at the first space, optionally after
                    ' AppState.ApplyTimeOffset is applied to the current time.
                    _idImagePath = dtzone.ToString.Remove(dtzone.ToString.IndexOf(" "))
                Else
                    _idImagePath = Date.Now.ToString.Remove(Date.Now.ToString.IndexOf(" "))
                End If

                ' Joins that date text with the part of DefaultCheckOutTime's text from its first
                ' space onward, then parses the result into the check-out time.
                _idImagePath = _idImagePath + " " + AppState.DefaultCheckOutTime.ToString.Substring(AppState.DefaultCheckOutTime.ToString.IndexOf(" "))
                dtpOutTime.Value = CDate(_idImagePath)

                DatabaseModule.ExecuteCommand(ResourceStrings.StringTable.GetString(215924) + _reservationNo + ResourceStrings.StringTable.GetString(215928))

                _bookingService.SortOrder = ChargeCodeA
                _bookingService.SaveRoomRecord(-1, _reservationNo, CStr(-1), False, dtpInDate.Value.Date, dtpOutDate.Value.Date, False, dtpInTime.Value, dtpOutTime.Value, True)
                lnkUnit.Visible = AppState.IsLogEnabled
                nduHouseKeepingfrequency.Enabled = True
            End If

            ' The day and hour boxes are never shown together, and the check-out time can be
            ' edited only in daily mode.
            nduNoOfDays.Visible = Not nduNoOfHours.Visible
            dtpOutTime.Enabled = Not nduNoOfHours.Visible

            If nduNoOfDays.Visible = True Then lblNoofDays.Text = MessageCatalog.GetMessage(93, ResourceStrings.StringTable.GetString(215932)) Else lblNoofDays.Text = MessageCatalog.GetMessage(1119, ResourceStrings.StringTable.GetString(215936))

            ' Bookings are processed only for a new reservation (both ids negative) in hourly
            ' mode. When ConfirmationNo is "X", the form must also be loaded.
            If _primaryRateId < 0 And _reservationId < 0 Then
                If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                    If ConfirmationNo = "X" Then
                        If _isLoaded Then
                            _bookingService.ProcessBookings(_reservationNo, Convert.ToInt32(nduNoOfHours.Value), dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, chkOccupancyTaxCount.Checked, Val(txtRatePeriod.Text), _bookingType, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), cboPlanType.SelectedValue, _isBreakfastIncluded, False, IIf(btnPrepaid.Checked = ButtonCheckState.Unchecked, True, False))
                        End If
                    Else
                        _bookingService.ProcessBookings(_reservationNo, Convert.ToInt32(nduNoOfHours.Value), dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, chkOccupancyTaxCount.Checked, Val(txtRatePeriod.Text), _bookingType, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), cboPlanType.SelectedValue, _isBreakfastIncluded, False, IIf(btnPrepaid.Checked = ButtonCheckState.Unchecked, True, False))
                    End If
                End If
            End If

            UpdateOccupancyAmounts()
            RecalculateDiscount(True)
            ' Unless EditRateRight is 1, rate period and rent amount editing stay disabled. The
            ' rules below apply only when it is 1.
            If AppState.EditRateRight <> 1 Then
                lnkRatePeriod.Enabled = False : txtRatePeriod.Enabled = False
                txtTotalRentAmt.Enabled = False
            End If
            If AppState.ChangePlanTypeRight = 0 Then cboPlanType.Enabled = False

            ' this rule rate period should be readonly on the Vacant Stay Rate (Future)

            If AppState.EditPastRateRight = 0 And AppState.EditRateRight = 1 And dtpOutDate.Value.AddDays(-1).Date < AppState.ReferenceDate And txtRatePeriod.Enabled = True Then
                lnkRatePeriod.Enabled = False : txtRatePeriod.Enabled = False
                txtTotalRentAmt.Enabled = False
            End If

            ' this rule rate amount should be readonly on the Vacant Stay Rate (Past)

            If AppState.EditPastRateRight = 0 And AppState.EditRateRight = 1 And dtpInDate.Value.Date < AppState.ReferenceDate And txtTotalRentAmt.Enabled = True Then
                txtTotalRentAmt.Enabled = False
            End If

            ' this rule rate period should be editable on the Vacant Stay Rate (checkin date future - stay move past)

            If AppState.EditPastRateRight = 0 And AppState.EditRateRight = 1 And dtpOutDate.Value.Date > AppState.ReferenceDate And txtRatePeriod.Enabled = False Then
                lnkRatePeriod.Enabled = True : txtRatePeriod.Enabled = True
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215944), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Setting e.Handled to the helper's result blocks the key from reaching the PIN box.
    ''' </summary>
    Private Sub OnPinKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPINnumberUsed.KeyPress
        Try
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtPINnumberUsed, False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215948), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' When the PIN box validates, saves the rental details with the entered PIN, then loads the
    ''' rate period from a named scalar query. The query key and the format of the arrival parameter
    ''' depend on the mode: a date range for hourly mode, a date only for daily mode.
    ''' </summary>
    Private Sub RecalculateRatePeriod(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPINnumberUsed.Validating
        Dim dictPINDetails As Dictionary(Of String, String)
        Dim strLoadFieldKey As String = ""
        Try
            dictPINDetails = New Dictionary(Of String, String)

            ' Val returns 0 for an empty or non-numeric PIN, and CInt of that is 0.
            SaveRentalDetails(CInt(Val(txtPINnumberUsed.Text)), CDate(dtpInDate.Value.Date & " " & Format(dtpInTime.Value, "HH:mm:ss")), ChargeCodeC, ChargeCodeA, ChargeCodeB, _bookingType, _reservationNo, False)

            If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                strLoadFieldKey = "Load_txtRatePeriod_Hourly"

                dictPINDetails.Add("inDateTime", DateFormatting.FormatDateRange(dtpInDate.Value.Date, dtpInTime.Value))
            Else
                strLoadFieldKey = "Load_txtRatePeriod_Daily"

                dictPINDetails.Add("inDateTime", DateFormatting.FormatDate(dtpInDate.Value.Date, False, True, True))
            End If

            dictPINDetails.Add("inPinCode", _reservationNo)
            ' inPinCode is filled with _reservationNo; an empty result formats as zero.
            txtRatePeriod.Text = Format(Val(DatabaseModule.ExecuteScalarString(strLoadFieldKey, dictPINDetails)), AppState.AmountFormat)

            UpdateOccupancyAmounts()
            RecalculateDiscount(True)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215980), ex.Message, "")
        Finally
            dictPINDetails = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The housekeeping limit is reloaded once the form is loaded; only hourly mode then recomputes
    ''' the check-out and saves the hourly records.
    ''' </summary>
    Private Sub dtpInTime_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpInTime.ValueChanged
        Try
            If _isLoaded Then _bookingService.LoadHouseKeepingFrequencyLimit(GetText12(), dtpInDate.Value, dtpOutDate.Value, dtpInTime.Value, dtpOutTime.Value)

            If _isLoaded = False Then Exit Sub

            If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                UpdateCheckOutFromHours()

                _bookingService.SaveHourlyRecords(_reservationNo, CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), dtpInTime.Value, dtpOutDate.Value.Date, dtpOutTime.Value, chkOccupancyTaxCount.Checked, Val(txtRatePeriod.Text), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False))
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215984), ex.Message, "")
        End Try
    End Sub

    Private Sub tsPreviewFolio1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsPreviewFolio1.Click
        Try
            ' Previews folio 1 for the form's three ids.
            _dataAccess.PreviewFolio(_primaryRateId, _reservationId, _tertiaryRateId, False, False, 1)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215988), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Refills the shared-guest grid for the reservation, creating _reportBuilder on first use. The
    ''' heading puts the row count before a catalog message. Edit and delete are enabled only when
    ''' at least one row exists, so deletion can only follow a refresh that created _reportBuilder.
    ''' </summary>
    Public Sub RefreshSharedGuests()

        Try

            If _reportBuilder Is Nothing Then _reportBuilder = New CheckInRepository()

            _reportBuilder.PopulateGuestGrid(_reservationNo, dgShared, _primaryRateId)

            hgSharedGuests.ValuesSecondary.Heading = dgShared.RowCount & MessageCatalog.GetMessage(105, ResourceStrings.StringTable.GetString(215992))

            If dgShared.RowCount = 0 Then
                btnSharedGuestEdit.Enabled = ButtonEnabled.False
            Else
                btnSharedGuestEdit.Enabled = ButtonEnabled.True
            End If

            btnDeleteShared.Enabled = btnSharedGuestEdit.Enabled

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(215996), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Sets the checkbox in column 0 of every shared row to the header state, unless
    ''' _isLateCheckOut is set.
    ''' </summary>
    Private Sub OnSelectAllSharedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllShared.CheckedChanged

        Try
            If _isLateCheckOut Then Exit Sub
            SalesHelpers.SetColumnChecked(dgShared, chkAllShared.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(216000), ex.Message, "")

        End Try
    End Sub

    Private Sub CaptureGuestInfoOnTabSelect()
        Try
            ' ContactMap takes FieldValues only while the first tab is selected.
            If tbGuestInfo.SelectedIndex = 0 Then ContactMap = FieldValues
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(216004), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the checked shared guests after confirmation. An error box is shown and nothing
    ''' changes when none is checked.
    ''' </summary>
    Private Sub DeleteSelectedSharedGuests(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteShared.Click
        chkAllShared.Focus()
        Dim i, Guest_id As Integer
        Try
            If SalesHelpers.CountCheckedRows(dgShared) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(107, ResourceStrings.StringTable.GetString(216008)), AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(216012), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            ' Delete the selected shared guests and their scanned files
            For i = 0 To dgShared.RowCount - 1
                ' Column 0 holds the selection checkbox and column 5 the guest id. Each checked
                ' guest gets its check-in status updated, and then its file is deleted if it
                ' exists.
                If dgShared.Item(0, i).Value = True Then
                    Guest_id = dgShared.Item(5, i).Value.ToString()
                    _reportBuilder.UpdateCheckInStatus(_reservationNo, Guest_id)

                    ' The file path is built from the app data folder, the reservation number and
                    ' a value queried per guest; the same path is built again for the delete.
                    If System.IO.File.Exists(AppState.AppDataFolder & ResourceStrings.StringTable.GetString(216016) & _reservationNo & ResourceStrings.StringTable.GetString(216020) & DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(216024) & Guest_id & "") & ResourceStrings.StringTable.GetString(216028)) = True Then
                        System.IO.File.Delete(AppState.AppDataFolder & ResourceStrings.StringTable.GetString(216032) & _reservationNo & ResourceStrings.StringTable.GetString(216036) & DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(216040) & Guest_id & "") & ResourceStrings.StringTable.GetString(216044))
                    End If

                End If
            Next

            ' The grid is reloaded only after the loop, so the row indexes stay valid during
            ' deletion. DataChanged marks the form as modified.
            RefreshSharedGuests()
            DataChanged = True

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(216048), ex.Message, "")
        End Try

    End Sub

End Class
