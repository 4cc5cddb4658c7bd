' Prepares the reservation form each time it is filled: it resets the form's flags and the
' FieldValues slots, sets up the pickers, combo boxes and amount boxes, and then loads data. Which
' data is loaded depends on booking status, booking type and the three ids _primaryRateId,
' _reservationId and _tertiaryRateId. After that it selects the building, floor, unit type, unit
' and micro unit, and applies access rights and menu visibility. State is shared through
' FieldValues, the id fields, the ChargeCode properties and _bookingService, so each step reads
' what earlier steps wrote. Any LoadReservationData failure ends the method early.
Imports System.IO
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm

#Region "Functions & Subs"

#Region "Programming's Initiative"

    ''' <summary>
    ''' Runs in two Try blocks. A failure in the first, which resets flags and slots, is reported
    ''' and loading still goes on. A failure anywhere in the second stops the rest of it. Several
    ''' Return statements inside the second block leave the form partly set up on purpose: for
    ''' example, after a failed LoadReservationData or an empty unit list.
    ''' </summary>
    Private Sub LoadFormData()
        Dim pLoadBusinessSource As Dictionary(Of String, String)
        ' ldHKDate, ldInDateCount and ldOutDateCount are used only by the per-night housekeeping
        ' loop for a brand-new check-in. They start as Nothing, which for DateTime is the minimum
        ' date.
        Dim ldHKDate, ldInDateCount, ldOutDateCount As DateTime
        ' lnDays and lnCount carry the plan-type night count into nduNoOfDays. lnCleaning is the
        ' 0/1 housekeeping flag written for each night.
        Dim lnDays, lnCleaning, lnCount As Integer
        Dim lsBusinessSourceCode As String = ""
        lnDays = 0
        lnCount = 0
        ldInDateCount = Nothing
        ldOutDateCount = Nothing
        ldHKDate = Nothing
        lnCleaning = 0
        Try
            ' When ConfirmationNo equals this resource string, folio settings are not applied.
            ' Every other value calls ApplyFolioSettings first.
            If ConfirmationNo = ResourceStrings.StringTable.GetString(209992) Then
            Else
                ApplyFolioSettings()
            End If
            ' The service keeps its own copy of the confirmation text and the extended day count,
            ' so its later calls in this method can use them.
            _bookingService.Notes = ConfirmationNo
            _bookingService.Rating = _extendedDays
            ' _currentRowIndex is set only for a stay with no room charge. Two specific
            ' confirmation strings map to rows 1 and 2, and anything else maps to row 0.
            If _isNoRoomCharge Then
                If ConfirmationNo = ResourceStrings.StringTable.GetString(209996) Then
                    _currentRowIndex = 1
                ElseIf ConfirmationNo = ResourceStrings.StringTable.GetString(210000) Then
                    _currentRowIndex = 2
                Else
                    _currentRowIndex = 0
                End If
            End If
            ' Clear must come before Add: adding a key that already exists would throw. Keys 0
            ' through 217 inclusive give 218 empty slots, and later code reads fixed keys such as
            ' 91, 102, 114, 138 and 202, which must exist.
            FieldValues.Clear()
            For lnf As Integer = 0 To 217
                FieldValues.Add(lnf, "")
            Next
            ' These flags are all reset, so values left from an earlier use of the form do not
            ' carry into this load. Newspaper subscription is the one flag that defaults to True.
            IsLoaded = False
            RatesApplied = False
            _chargesPosted = False
            ChargesPosted = False
            IsMember = False
            IsComplimentary = False
            DataChanged = False
            _isMailSent = False
            SuppressRecalc = False
            IsCalculating = False
            _isPreview = False
            _hasPendingInsert = False
            _isSwipeActive = False
            _isTwins = False
            _cardReaderPort = 0
            _isBreakfastIncluded = False
            HourlyRental = False
            TaxExempt = False
            IsNewsPaperSubscribed = True
        Catch lexp As Exception
            ' The error is reported with the form's prefix, and execution then falls through to
            ' the second Try, so the controls are still set up.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(210004), lexp.Message, "")
        End Try

        Try
            ' TAB GUEST INFO ( CHECK IN / CHECK OUT )
            ' TAB BUSINESS SOURCE 
            ' DATETIMEPICER (INDATE)
            tbGuestInfo.SelectedIndex = 0
            ' Created empty here. It is filled with two named parameters only in the micro-unit
            ' branch further down.
            pLoadBusinessSource = New Dictionary(Of String, String)
            ' The franchise folio label and box are shown for view indexes 0 and 3 and hidden for
            ' every other index.
            If AppState.ViewIndex = 0 Or AppState.ViewIndex = 3 Then
                lblFranchiesFolinNo.Visible = True
                txtFranchiesFolioNo.Visible = True
            Else
                lblFranchiesFolinNo.Visible = False
                txtFranchiesFolioNo.Visible = False

            End If
            With dtpInDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.LastBusinessDate
                .Enabled = True
                ' The check-in date cannot go past the day before LastBackupDate. Example: if
                ' LastBackupDate is the 20th, the latest date that can be picked is the 19th.
                .MaxDate = AppState.LastBackupDate.AddDays(-1)

            End With

            ' INTIME
            With dtpInTime
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.ShortTimePattern

                ' With auto time on, the clock time is passed through ApplyTimeOffset before it
                ' becomes the picker value. Otherwise the local clock is used as is.
                If AppSettings.IsEnabledAutoTime Then
                    Dim ldDate As Date
                    ldDate = DateTime.Now
                    ldDate = AppState.ApplyTimeOffset(ldDate)
                    .Value = ldDate
                Else
                    .Value = DateTime.Now
                End If
            End With

            ' OUTDATE
            With dtpOutDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
            End With
            ' Both refreshes run after the in/out pickers have their formats and starting values,
            ' so they work from the values just set.
            RefreshInTime()
            RefreshOutTime()

            With dtpTurnDownTime
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.ShortTimePattern

                ' The turn-down time picker uses the same rule as the check-in time: the offset
                ' time when auto time is on, otherwise the plain clock time.
                If AppSettings.IsEnabledAutoTime Then
                    Dim ldDate As Date
                    ldDate = DateTime.Now
                    ldDate = AppState.ApplyTimeOffset(ldDate)
                    .Value = ldDate
                Else
                    .Value = DateTime.Now
                End If
            End With

            ' REMARK

            txtTurnDownRemark.Text = ""
            ' Unchecking the turn-down time first and then copying its state keeps the remark box
            ' disabled until a turn-down time is chosen.
            dtpTurnDownTime.Checked = False
            txtTurnDownRemark.Enabled = dtpTurnDownTime.Checked

            ' SPECAIL REQUEST
            txtRemarkSpecialRequest.Text = ""
            ' Special request text is limited to 256 characters, the same limit the other remark
            ' boxes get below.
            txtRemarkSpecialRequest.MaxLength = 256

            With dtpMBRDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.LastBusinessDate
                .Enabled = True
            End With

            ' Two gender entries are added and the second one, index 1, is selected by default.
            With cboMBRGender
                .Items.Add(ResourceStrings.StringTable.GetString(210008))
                .Items.Add(ResourceStrings.StringTable.GetString(210012))
                .SelectedIndex = 1
            End With

            ' Each entry comes from the message catalog with a resource string as its default
            ' text. Index 1, the second of the three, is the default choice. Later it may be
            ' overridden from AppState.LineSpacing for a new booking.
            With cboConfirm
                .Items.Add(MessageCatalog.GetMessage(393, ResourceStrings.StringTable.GetString(210016)))
                .Items.Add(MessageCatalog.GetMessage(394, ResourceStrings.StringTable.GetString(210020)))
                .Items.Add(MessageCatalog.GetMessage(395, ResourceStrings.StringTable.GetString(210024)))
                .SelectedIndex = 1
            End With

            ' NEW FEATURE (CHECK IN UNIT ONLY)

            chkUnitCheckIn.Visible = AppState.IsEnabledCheckInEntireFloor
            lblUnit.Visible = Not AppState.IsEnabledCheckInEntireFloor
            lnkFranchiseFolioNo.Visible = False

            ' primary Email

            chkPrimary.Checked = False
            ' Any zero or negative ChargeCodeB is turned into -1. Later tests compare against -1
            ' exactly, or test for less than zero, to mean "no micro unit".
            If ChargeCodeB <= 0 Then
                ChargeCodeB = -1
            End If


            ' NO OF NIGHT

            lnkNoOfDays.Visible = False

            ' DETAIL


            txtFullName.Text = ""
            txtCompanyName.Text = ""

            ' Email, address and phone each have a field key that starts at 1. The text boxes and
            ' the related private values are emptied, so nothing from a previous guest is shown.
            btnEmail.Text = MessageCatalog.GetMessage(497, ResourceStrings.StringTable.GetString(210028))
            chkPrimaryEmail.Checked = False
            _checkOutCount = 0
            txtEmail.Text = ""
            EmailFieldKey = 1
            _confirmationText = ""
            _buildingName = ""

            _floorName = ""
            txtStreet.Text = ""
            txtCity.Text = ""
            txtState.Text = ""
            txtZipCode.Text = ""
            txtCountry.Text = ""
            chkPrimaryAddress.Checked = False
            _addressPrimaryResult = 0
            AddressFieldKey = 1

            TextSlot17 = ""
            TextSlot18 = ""
            _businessFaxNo = ""

            TextSlot20 = ""
            TextSlot21 = ""
            _homeFaxNo = ""
            _mobileNo = ""
            _otherPhoneNo = ""
            _otherFaxNo = ""

            chkPrimaryPhoneNo.Checked = False
            _folioStatus = 0
            PhoneFieldKey = 1


            ' REMARK
            txtRemarkGuest.Text = ""
            txtRemarkCheckIn.Text = ""
            txtRemarkInHouse.Text = ""
            txtRemarkCheckOut.Text = ""
            txtRemarkPayment.Text = ""
            txtRemarkCheckIn.MaxLength = 256
            txtRemarkCheckOut.MaxLength = 256
            txtRemarkGuest.MaxLength = 256
            txtRemarkInHouse.MaxLength = 256
            txtRemarkPayment.MaxLength = 256

            ' FINANCIAL
            txtRatePeriod.Text = Format(ResourceStrings.StringTable.GetString(210032), AppState.AmountFormat)

            txtTotalOccupancyChargeAmt.Text = Format(ResourceStrings.StringTable.GetString(210036), AppState.AmountFormat)
            txtTotalOccupancyTaxAmt.Text = Format(ResourceStrings.StringTable.GetString(210040), AppState.AmountFormat)
            txtTotalRentAmt.Text = Format(ResourceStrings.StringTable.GetString(210044), AppState.AmountFormat)
            txtTotalOtherChargesAmt.Text = Format(ResourceStrings.StringTable.GetString(210048), AppState.AmountFormat)
            _balanceValue = 0.0

            txtDiscountAmount.Text = Format(ResourceStrings.StringTable.GetString(210052), AppState.AmountFormat)

            _chargeFlags = AppState.PreviewText
            ' One setting, IsDiscountLocked, controls both whether the discount box is read-only
            ' and the _isTaxExempt flag.
            txtDiscountAmount.ReadOnly = AppState.IsDiscountLocked
            _isTaxExempt = AppState.IsDiscountLocked
            _taxCode = ""

            txtTotalAmt.Text = Format(ResourceStrings.StringTable.GetString(210056), AppState.AmountFormat)
            txtTotalAmtPaid.Text = Format(ResourceStrings.StringTable.GetString(210060), AppState.AmountFormat)
            txtAuthorizePayment.Text = Format(ResourceStrings.StringTable.GetString(210064), AppState.AmountFormat)

            txtBalanceAmt.Text = Format(ResourceStrings.StringTable.GetString(210068), AppState.AmountFormat)

            ' The guest name is loaded from the service only for non-type-3 bookings that already
            ' have a unit in ChargeCodeA greater than 0.
            If _bookingType <> 3 And ChargeCodeA > 0 Then
                _bookingService.LoadGuestName()
            End If

            ' For type 3 the unit type list is bound first. ChargeCodeC is kept if a tertiary id
            ' exists, or if it is positive and ConfigValue102 is 4. Otherwise the list's current
            ' selection becomes ChargeCodeC and is passed to the service as StatusCode.
            If _bookingType = 3 Then

                lsBusinessSourceCode = ResourceStrings.StringTable.GetString(210072)
                DatabaseModule.BindLookupControl(lsBusinessSourceCode, cboUnitType, False, False)
                If _tertiaryRateId > 0 Or (ChargeCodeC > 0 And AppState.ConfigValue102 = 4) Then
                    cboUnitType.SelectedValue = ChargeCodeC
                Else
                    ChargeCodeC = CInt(cboUnitType.SelectedValue)
                    _bookingService.StatusCode = ChargeCodeC
                End If
            End If
            ' DURATION

            nduNoOfHours.Minimum = 1
            ' The hour count is limited to 1 through 24.
            nduNoOfHours.Maximum = 24

            ' The hourly rental button is visible only when a unit is set and borderless mode is
            ' on. Its visibility then comes from a query keyed by ChargeCodeA and converted with
            ' CBool. A result that cannot be converted throws and is handled by the outer Catch.
            If ChargeCodeA > 0 Then
                If AppState.IsBorderless Then

                    btnHourlyRental.Visible = CBool(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(210076) & ChargeCodeA))

                Else
                    btnHourlyRental.Visible = False
                End If
            Else
                btnHourlyRental.Visible = False
            End If

            btnHourlyRental.Checked = ButtonCheckState.Checked

            ' The lock button's caption depends on whether hourly rental is offered.
            If btnHourlyRental.Visible Then
                btnLock.Text = ResourceStrings.StringTable.GetString(210080)
            Else
                btnLock.Text = ResourceStrings.StringTable.GetString(210084)
            End If

            btnPrepaid.Text = AppState.PlaceholderText
            btnPrepaid.Checked = ButtonCheckState.Checked

            ' CHECK IN DURAITON

            nduNoOfHours.Visible = False
            nduNoOfDays.Visible = True
            lblNoofDays.Text = MessageCatalog.GetMessage(93, ResourceStrings.StringTable.GetString(210088))

            ' Days and guests both have a minimum of 1. The day minimum may be raised later from
            ' the plan type.
            nduNoOfDays.Minimum = 1

            nduNoofGuest.Minimum = 1

            ' Stay records are loaded first so the base guest counts are ready. Example: 2 adults
            ' and 1 child give a total of 3. The spinner is then disabled, because any non-adult
            ' count above 0 fixes the total. With 2 adults only, the total is 2 and the spinner
            ' stays editable.
            LoadStayRecords(False)
            nduNoofGuest.Value = _baseAdults + _baseInfants + _baseExtraAdults + _baseChildren + _baseExtraChildren
            If _baseInfants + _baseExtraAdults + _baseChildren + _baseExtraChildren > 0 Then
                nduNoofGuest.Enabled = False
            Else
                nduNoofGuest.Enabled = True
            End If

            ' Each base count goes into a fixed slot: 102 adults, 103 children, 104 infants, 105
            ' extra adults, 106 extra children. For one confirmation string, slots 102 and 104 are
            ' replaced from GetInt12 and GetInt11, and update and reservation are disabled.
            FieldValues(102) = _baseAdults
            FieldValues(104) = _baseInfants
            FieldValues(105) = _baseExtraAdults
            FieldValues(103) = _baseChildren
            FieldValues(106) = _baseExtraChildren
            If ConfirmationNo = ResourceStrings.StringTable.GetString(210092) Then
                FieldValues(102) = GetInt12()
                FieldValues(104) = GetInt11()
                btnUpdate.Enabled = False
                btnReservation.Enabled = False

            End If

            ' CHECK OUT DURAITON


            FieldValues(180) = 0


            FieldValues(116) = 0
            FieldValues(117) = 0

            FieldValues(209) = 0
            FieldValues(142) = 0


            ' Clearing Amounts and Quantities to Nothing removes the service's arrays from any
            ' earlier booking before new charges are loaded.
            _bookingService.IsBlocked = False
            _bookingService.Amounts = Nothing
            _bookingService.Quantities = Nothing

            _hasDiscount = False
            _hasDeposit = False
            _hasSaved = False
            _isMainGuest = False
            _isOptionE = False
            IsFlagged = False
            DefaultPlanType = ""
            _messageText = ""
            ' An unset primary id of 0 becomes -1, so the "< 0" test below treats it as "not yet
            ' known".
            If _primaryRateId = 0 Then _primaryRateId = -1


            NoRadioButton.Checked = True
            ' For type 1 or status 4 without a primary id, the id is looked up from the unit and
            ' micro unit. With status 4 or 5, if no primary id or reservation id exists even after
            ' that, the guest tabs and folio boxes are disabled.
            If (_bookingType = 1 Or _bookingStatus = 4) AndAlso _primaryRateId < 0 Then

                _primaryRateId = DatabaseModule.ExecuteStoredProcedure(ChargeCodeA, ChargeCodeB)

                If (_bookingStatus = 4 Or _bookingStatus = 5) And _primaryRateId <= 0 And _reservationId <= 0 Then
                    tbGuestInfo.Enabled = False
                    txtFranchiesFolioNo.Enabled = False
                    txtFolioNumber.Enabled = False
                End If

            End If

            ' Only when no request is active and a unit is set: without a micro unit, the
            ' reservation and tertiary ids are reset to -1. The reservation id is then looked up
            ' with a micro unit of 0, unless micro-unit-only rental is on, in which case it stays
            ' -1. With a micro unit, the lookup uses it.
            If AppState.ActiveRequestCount = 0 And ChargeCodeA > 0 Then
                If ChargeCodeB < 0 Then
                    _reservationId = -1
                    _tertiaryRateId = -1
                    If My.Forms.TapeChartForm.IsEnabledMicroUnitRentalOnly = False Then
                        _reservationId = DatabaseModule.ExecuteStoredProcedureWithStatus(ChargeCodeA, 0)
                    Else
                        _reservationId = -1
                    End If
                Else
                    _reservationId = DatabaseModule.ExecuteStoredProcedureWithStatus(ChargeCodeA, ChargeCodeB)
                End If

            End If

            ' PLAN TYPE
            chkOccupancyTaxCount.Checked = True
            If _bookingType = 0 Then
                cboPlanType.Enabled = True
            End If
            ' Clearing the plan type here makes a later assignment a real change of selection.
            If cboPlanType.Items.Count > 0 Then
                cboPlanType.SelectedIndex = -1
            End If

            ' RECEIPT INFO

            If AppState.HasCustomReceipt = 0 Then
                txtFolioNumber.Text = SalesHelpers.BuildDateCode(dtpInDate.Value)
            ElseIf AppState.PrintCopies = 0 And _bookingType = 0 Then
                txtFolioNumber.Text = SalesHelpers.BuildDateCode(dtpInDate.Value)
            End If

            ''' QUERY ALL GUEST INFORMATION
            ''' TAB GUEST INFO ( CHECK IN / CHECK OUT )
            ''' TAB BUSINESS SOURCE 

            If (_bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5) And _primaryRateId > 0 Then
                If _primaryRateId > 0 Then
                    _bookingService.UpdateStatus(_primaryRateId, _bookingType, _reservationNo)

                    _bookingService.UpdateStatus2(_primaryRateId, _bookingType, _reservationNo)

                    _bookingService.UpdateApproval(_primaryRateId, _bookingType, _reservationNo)

                    _bookingService.WriteLogEntry(_primaryRateId, _reservationId, _tertiaryRateId, _checkInDate, _reservationNo, False)

                    _bookingService.LoadCheckInInfo(_primaryRateId, FieldValues)
                    _bookingService.NotifyCategory(_primaryRateId, _reservationId, _tertiaryRateId, _reservationNo)
                End If


                If LoadReservationData() = False Then Return

            ElseIf _bookingStatus = 7 Then
                _bookingService.LoadCheckInInfo2(_reservationId, FieldValues)

                ' BLOCK UPDATE BY ME

                btnLock.Tag = Val(FieldValues(202))

                ' Check-out is check-in plus the day count, with the time of day removed. Example:
                ' in on the 5th with 3 days gives out on the 8th, and _nightCount is 3.
                dtpOutDate.Value = dtpInDate.Value.AddDays(CDbl(nduNoOfDays.Value)).Date
                _nightCount = CInt(nduNoOfDays.Value)

                If _reservationId > 0 Then
                    _bookingService.UpdateStatus(_reservationId, _bookingType, _reservationNo)
                    _bookingService.UpdateStatus2(_reservationId, _bookingType, _reservationNo)
                    _bookingService.UpdateApproval(_reservationId, _bookingType, _reservationNo)
                    _bookingService.NotifyCategory(_primaryRateId, _reservationId, _tertiaryRateId, _reservationNo)

                End If
                If LoadReservationData() = False Then Return

            ElseIf _bookingType = 3 And _tertiaryRateId > 0 Then
                _bookingService.LoadCheckInInfo3(_tertiaryRateId, FieldValues)

                ' BLOCK UPDATE BY ME

                btnLock.Tag = Val(FieldValues(202))

                _isEnabledDefault = _bookingService.IsDeleted
                dtpOutDate.Value = dtpInDate.Value.AddDays(CDbl(nduNoOfDays.Value)).Date
                _nightCount = CInt(nduNoOfDays.Value)

                If _tertiaryRateId > 0 Then
                    _bookingService.UpdateStatus(_tertiaryRateId, _bookingType, _reservationNo)
                    _bookingService.UpdateStatus2(_tertiaryRateId, _bookingType, _reservationNo)
                    _bookingService.UpdateApproval(_tertiaryRateId, _bookingType, _reservationNo)
                    _bookingService.NotifyCategory(_primaryRateId, _reservationId, _tertiaryRateId, _reservationNo)
                End If

                If LoadReservationData() = False Then Return

            ElseIf _bookingType = 3 And _extendedDays > 0 And ConfirmationNo = ResourceStrings.StringTable.GetString(210096) Then
                _bookingService.LoadCheckInInfo4(_extendedDays, FieldValues)
                dtpOutDate.Value = dtpInDate.Value.AddDays(CDbl(nduNoOfDays.Value)).Date
                _bookingService.UpdateStatus(_extendedDays, _bookingType, _reservationNo)
                If LoadReservationData() = False Then Return

            Else

                ' For this confirmation string, the field values and the guest picture come from
                ' the guest check-in form. _hasGuestPicture is set only when the path is non-blank
                ' and the file exists.
                If ConfirmationNo = ResourceStrings.StringTable.GetString(210100) Then
                    FieldValues = My.Forms.GuestCheckInForm.CheckInInfo
                    picGuestPicture.ImageLocation = My.Forms.GuestCheckInForm.picGuestPicture.ImageLocation
                    If Trim(picGuestPicture.ImageLocation) <> "" Then
                        If File.Exists(picGuestPicture.ImageLocation) Then
                            _hasGuestPicture = True
                        End If
                    End If
                    If LoadReservationData() = False Then Return

                    ' When none of the three ids exists, a request is submitted and then one
                    ' record is saved per night from the in date up to, but not including, the out
                    ' date. Only the .Date parts are compared, so times are ignored, and an out
                    ' date on the in date saves nothing.
                    _dataRepository = New PageRecord
                    If _primaryRateId < 0 And _tertiaryRateId < 0 And _reservationId < 0 Then
                        Call _bookingService.SubmitRequest(_reservationNo)

                        ldInDateCount = dtpInDate.Value
                        ldOutDateCount = dtpOutDate.Value

                        ' The first cleaning falls on night "frequency" counted from check-in.
                        ' Example: in on the 1st, out on the 5th, frequency 2: the first due date
                        ' is the 2nd. The nights 1st–4th get the flags 0, 1, 0, 1, because each
                        ' cleaning moves the due date forward 2 days. With frequency 1, every
                        ' night is flagged.
                        ldHKDate = dtpInDate.Value.Date.AddDays(nduHouseKeepingfrequency.Value - 1)
                        Do While (ldInDateCount.Date < ldOutDateCount.Date)
                            If ldInDateCount.Date >= ldHKDate.Date Then
                                lnCleaning = 1
                                ldHKDate = ldInDateCount.Date.AddDays(nduHouseKeepingfrequency.Value)
                            Else
                                lnCleaning = 0
                            End If

                            With _dataRepository
                                .SetWidth(_tertiaryRateId)
                                .SetDepth(_primaryRateId)
                                .SetHeight(_reservationId)
                                .SetTop(lnCleaning)
                                .SetLastUpdated(ldInDateCount)
                                .SetUserName(GetText12())
                                .Save()
                            End With

                            ldInDateCount = ldInDateCount.AddDays(1)
                        Loop

                    End If

                    ' The record helper is released after the loop. Outside this branch it stays
                    ' Nothing.
                    _dataRepository = Nothing

                Else


                    ' Without check-in-form data, the dates come from the day spinner and the
                    ' payment maps are loaded for that range.
                    dtpOutDate.Value = dtpInDate.Value.AddDays(CDbl(nduNoOfDays.Value)).Date
                    _nightCount = CInt(nduNoOfDays.Value)
                    _bookingService.LoadPaymentMaps(dtpInDate.Value, dtpOutDate.Value)
                End If

                ' The default plan type is chosen here. With rate codes, type 3 takes the first
                ' entry. Other types compute a plan id from a per-unit query value and the
                ' business date, and apply it only if it is positive. The flags are raised only
                ' around each selection.
                If ConfirmationNo <> ResourceStrings.StringTable.GetString(210104) Then
                    _isLoaded = True

                    If AppState.IsEnabledRateCode Then
                        If _bookingType = 3 Then
                            cboPlanType.SelectedIndex = 0
                        Else
                            Dim lcc As Integer
                            lcc = CInt(Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(210108) & ChargeCodeA & ResourceStrings.StringTable.GetString(210112))))
                            _turnDownMinute = _bookingService.ComputeRoundedValue(lcc, AppState.LastBusinessDate)
                            If _turnDownMinute > 0 Then
                                _isPictureLoaded = True
                                cboPlanType.SelectedValue = _turnDownMinute
                                _isPictureLoaded = False
                            End If
                        End If
                    ElseIf My.Forms.TapeChartForm.IsEnabledMicroUnitRentalOnly Then
                        Dim lcp As Integer
                        lcp = CInt(Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(210116))))
                        _isPictureLoaded = True
                        ' IIf evaluates both arguments. A query value of 0 falls back to
                        ' AppState.CopyCount.
                        cboPlanType.SelectedValue = IIf(lcp = 0, AppState.CopyCount, lcp)
                        _isPictureLoaded = False
                    Else
                        cboPlanType.SelectedValue = AppState.CopyCount
                        _turnDownMinute = CInt(cboPlanType.SelectedValue)
                    End If

                    ' The plan type gives a count, and ResolveDateRangeDays turns it into a night
                    ' count from the business date. Setting Minimum before Value keeps the new
                    ' Value from falling below an older, higher minimum.
                    lnCount = CInt(_bookingService.ComputeRoundedAmount(CInt(cboPlanType.SelectedValue)))
                    lnDays = SalesHelpers.ResolveDateRangeDays(AppState.LastBusinessDate, lnCount)
                    nduNoOfDays.Minimum = lnDays
                    nduNoOfDays.Value = lnDays

                    _isLoaded = False
                End If

                ' Other charges are refreshed after the dates and plan type are settled, in every
                ' branch of this Else.
                Call RefreshOtherCharges()

            End If
            ' Stays with status 2 through 5 keep their check-in date and time fixed, and the
            ' confirm choice is hidden.
            If _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Then

                dtpInDate.Enabled = False
                dtpInTime.Enabled = False

                cboConfirm.Visible = False

            Else
                ' A check-in already before ReferenceDate becomes the earliest allowed date, so
                ' the current value stays valid. Otherwise, ConfigValue102 of 3 or 4 allows the
                ' earlier of ReferenceDate and LastBusinessDate. Every other setting starts at
                ' LastBusinessDate.
                If dtpInDate.Value.Date < AppState.ReferenceDate Then
                    dtpInDate.MinDate = dtpInDate.Value.Date
                ElseIf AppState.ConfigValue102 = 3 Or AppState.ConfigValue102 = 4 Then
                    If AppState.ReferenceDate < AppState.LastBusinessDate Then
                        dtpInDate.MinDate = AppState.ReferenceDate
                    Else
                        dtpInDate.MinDate = AppState.LastBusinessDate
                    End If
                Else
                    dtpInDate.MinDate = AppState.LastBusinessDate
                End If
                dtpInDate.Enabled = Not IsFlagged
                cboConfirm.Visible = True
            End If

            ' Val turns an empty slot 91 into 0, so the date range is loaded only when the slot
            ' holds a positive id.
            If Val(FieldValues(91)) > 0 Then
                _bookingService.LoadDateRange(CInt(Val(FieldValues(91))), _reportStartDate, _maxStayDate)
            End If
            lblConfirm.Visible = cboConfirm.Visible

            ' Hourly rental cannot be changed once a primary or reservation id exists. For status
            ' 1 without ids, it is enabled. Other states keep the earlier enabled state.
            If _primaryRateId > 0 Or _reservationId > 0 Then

                btnHourlyRental.Enabled = ButtonEnabled.False
            Else
                If _bookingStatus = 1 Then
                    btnHourlyRental.Enabled = ButtonEnabled.True
                End If

            End If

            If _bookingType = 0 Or _bookingType = 2 Or _bookingType = 3 Then

                ' The lock button is shown only for types 0, 2 and 3, and only when
                ' LockReservationRight is 1.
                If AppState.LockReservationRight = 1 Then
                    btnLock.Visible = True
                Else
                    btnLock.Visible = False
                End If

            Else

                btnLock.Visible = False

            End If


            btnTestCard.Enabled = ButtonEnabled.False

            ' The form contents, documents, vehicles, newspapers, posted charges and amount-paid
            ' link are loaded in this order, after the stay data above is in FieldValues.
            Call PopulateForm()
            Call RefreshDocumentList(False)
            Call LoadVehicles(False)
            Call LoadNewsPapers(False)
            Call PostCharges()
            Call RefreshAmountPaidLink()

            _bookingService.LoadPaymentGrid(_reservationNo, DnrGrid)

            If AppState.IsCloudEnabled Then
                Call ApplyRateType()
                Call ApplyRateLimits()
            End If

            ' The unit type can be picked only for booking types 0, 2 and 3.
            If _bookingType = 0 Or _bookingType = 2 Or _bookingType = 3 Then

                cboUnitType.Enabled = True

            Else

                cboUnitType.Enabled = False

            End If

            ' UNIT CODE
            Call LoadBuildings()

            If _bookingType = 3 And _tertiaryRateId > 0 Then
                cboBuilding.SelectedValue = Val(FieldValues(154))
            ElseIf _bookingType = 1 Or _bookingType = 0 Or _bookingType = 2 Then
                If ChargeCodeC > 0 Then
                    cboUnitType.SelectedValue = ChargeCodeC
                Else
                    cboUnitType.SelectedValue = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(210120) & ChargeCodeA & ResourceStrings.StringTable.GetString(210124))
                End If

                cboBuilding.SelectedValue = Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(210128) & ChargeCodeA & ResourceStrings.StringTable.GetString(210132)))
            ElseIf _bookingType = 3 And _tertiaryRateId <= 0 And AppState.ConfigValue102 = 4 Then
                cboBuilding.SelectedValue = Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(210136) & ChargeCodeC & ResourceStrings.StringTable.GetString(210140)))
            ElseIf cboBuilding.Items.Count > 0 Then
                cboBuilding.SelectedIndex = 0
            End If

            Call LoadFloors()


            If _bookingType = 3 And _tertiaryRateId > 0 Then
                cboFloor.SelectedValue = Val(FieldValues(155))
            ElseIf _bookingType = 1 Or _bookingType = 0 Or _bookingType = 2 Then
                cboFloor.SelectedValue = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(210144) & ChargeCodeA & ResourceStrings.StringTable.GetString(210148))
            ElseIf _bookingType = 3 And _tertiaryRateId <= 0 And AppState.ConfigValue102 = 4 Then
                cboFloor.SelectedValue = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(210152) & ChargeCodeC & ResourceStrings.StringTable.GetString(210156))
            ElseIf cboFloor.Items.Count > 0 Then
                cboFloor.SelectedIndex = 0
            End If

            ' UNIT TYPE
            Call LoadUnitTypes()


            If _bookingType = 3 And _tertiaryRateId > 0 Then
                cboUnitType.SelectedValue = Val(FieldValues(153))
            ElseIf _bookingType = 1 Or _bookingType = 0 Or _bookingType = 2 Then
                cboUnitType.SelectedValue = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(210160) & ChargeCodeA & ResourceStrings.StringTable.GetString(210164))
            ElseIf _bookingType = 3 And _tertiaryRateId <= 0 And AppState.ConfigValue102 = 4 Then
                cboUnitType.SelectedValue = ChargeCodeC
            End If
            ' IS EQUAL 
            If (_bookingType = 3 And _tertiaryRateId <= 0) And ChargeCodeC <> cboUnitType.SelectedValue Then
                ChargeCodeC = CInt(cboUnitType.SelectedValue)
                _bookingService.StatusCode = ChargeCodeC
                _isLoaded = True
                RecalculateStay(cboPlanType, New System.EventArgs())
                _isLoaded = False


            End If

            ' Whatever branch ran, ChargeCodeC and the service's StatusCode end up matching the
            ' unit type now shown.
            ChargeCodeC = CInt(cboUnitType.SelectedValue)
            _bookingService.StatusCode = ChargeCodeC

            ' UNIT
            Call RefreshUnitSelection(_bookingStatus)


            ' With the printer ready, the micro unit picker is shown. If there is no micro unit
            ' (-1), the selection is cleared. The availability box is enabled only when no id or
            ' slot 91 blocks it, and when items exist.
            If AppState.IsPrinterReady Then
                Call ShowMicroUnitPicker(_bookingStatus)
                _bookingService.GroupId = ChargeCodeB
                If ChargeCodeB = -1 Then
                    cboMicroUnit.SelectedIndex = -1
                    If _primaryRateId > 0 Or _reservationId > 0 Or _tertiaryRateId > 0 Then
                        If _primaryRateId > 0 Then
                            chkIsMicroUnitAvailable.Enabled = False
                        ElseIf Val(FieldValues(91)) > 0 Then
                            chkIsMicroUnitAvailable.Enabled = False
                        Else
                            chkIsMicroUnitAvailable.Enabled = IIf(cboMicroUnit.Items.Count > 0, True, False)
                        End If
                        chkIsMicroUnitAvailable.Checked = False
                        cboMicroUnit.Enabled = False
                    Else
                        If cboMicroUnit.Items.Count > 0 Then
                            chkIsMicroUnitAvailable.Enabled = True
                            chkIsMicroUnitAvailable.Checked = False
                        Else
                            chkIsMicroUnitAvailable.Enabled = False
                            chkIsMicroUnitAvailable.Checked = False
                        End If
                        cboMicroUnit.Enabled = False
                    End If
                Else
                    ' With a micro unit, it is selected and the availability box is checked. The
                    ' box is disabled again if the parameterised query on check-in date and unit
                    ' returns rows. The guest record is then saved.
                    cboMicroUnit.SelectedValue = ChargeCodeB
                    chkIsMicroUnitAvailable.Checked = True
                    chkIsMicroUnitAvailable.Enabled = True
                    pLoadBusinessSource.Clear()
                    pLoadBusinessSource.Add(ResourceStrings.StringTable.GetString(210168), AppState.CheckInDateText)
                    pLoadBusinessSource.Add(ResourceStrings.StringTable.GetString(210172), CStr(ChargeCodeA))
                    If DatabaseModule.QueryHasRowsWithParameters(ResourceStrings.StringTable.GetString(210176) & 1 & ResourceStrings.StringTable.GetString(210180), pLoadBusinessSource) Then
                        chkIsMicroUnitAvailable.Enabled = False
                    End If
                    Call SaveGuestRecord(True)
                    lnkUnit.Visible = False
                End If
            Else
                cboMicroUnit.SelectedValue = ChargeCodeB
                chkIsMicroUnitAvailable.Enabled = True
                chkIsMicroUnitAvailable.Checked = True
                cboMicroUnit.Enabled = True
            End If

            ' When no units are listed for a non-type-3 booking, the first available date is
            ' searched. A result on or after LastBackupDate falls back to the current in date. Any
            ' change moves the in date, updates CheckInDateText, and recomputes the out date
            ' before the unit list is rebuilt.
            If cboUnit.Items.Count = 0 And _bookingType <> 3 Then

                _isLoaded = False
                Dim ldAvailableStDate As Date

                ldAvailableStDate = _bookingService.FindFirstAvailableDate(AppState.ReferenceDate, 0, "", ChargeCodeC, _retryCount, cboBuilding.SelectedValue, -1)

                If ldAvailableStDate.Date >= AppState.LastBackupDate Then
                    ldAvailableStDate = dtpInDate.Value.Date
                End If

                If dtpInDate.Value.Date <> ldAvailableStDate.Date And _bookingType <> 3 Then
                    _isLoaded = True
                    dtpInDate.Value = ldAvailableStDate.Date
                    AppState.CheckInDateText = DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True)
                    UpdateButtonStates()
                    _isLoaded = False
                End If
                cboUnitType.SelectedValue = ChargeCodeC
                _isLoaded = True

                dtpOutDate.Value = DateAdd(DateInterval.Day, CDbl(nduNoOfDays.Value), dtpInDate.Value).Date

                _bookingService.BuildReportQuery(dtpInDate.Value, dtpOutDate.Value, ChargeCodeC, cboBuilding.SelectedValue, cboFloor.SelectedValue, cboUnit, 2, Nothing, Nothing, _reservationId, "", False, "", 0)


                ' After the list is rebuilt, the first selected unit becomes ChargeCodeA.
                If cboUnit.Items.Count > 0 And _bookingType <> 3 Then
                    ChargeCodeA = CInt(cboUnit.SelectedValue)
                End If
            End If

            ' The stay header and heading are refreshed after the unit and dates are final.
            UpdateStayHeader("")

            UpdateStayHeading()

            ' SHOW CHECK IN UNIT FLOOR
            If _bookingType = 3 Then
                chkUnitCheckIn.Checked = False
            Else

                chkUnitCheckIn.Checked = True
                If My.Forms.TapeChartForm.IsEnabledMicroUnitRentalOnly Then
                    If AppState.ConfigValue102 = 1 Then
                        chkUnitCheckIn.Checked = AppState.IsGridLinesVisible
                    ElseIf AppState.ConfigValue102 = 3 Then
                        chkUnitCheckIn.Checked = True
                    End If
                End If

                ' With no active request, the unit is selected only when the box is checked.
                ' Requests 1 through 4 always select it.
                If AppState.ActiveRequestCount = 0 Then


                    If chkUnitCheckIn.Checked = True Then
                        cboUnit.SelectedValue = ChargeCodeA

                    End If
                ElseIf AppState.ActiveRequestCount = 3 Or AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 4 Or AppState.ActiveRequestCount = 1 Then
                    cboUnit.SelectedValue = ChargeCodeA

                ElseIf AppState.ActiveRequestCount = 9 Then


                    Call _bookingService.ImportRecords(_reservationNo, ChargeCodeC, SelectedRoomIds)
                    If ValidateBooking(False, Nothing) = False Then
                        Me.Close()
                        Return
                    End If

                    If cboUnit.SelectedIndex = -1 AndAlso cboUnit.Items.Count = 0 Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1118, ResourceStrings.StringTable.GetString(210184)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        UpdateActionButtons()

                        Return
                    End If


                    If cboUnit.Items.Count > 0 Then
                        cboUnit.SelectedIndex = 0
                        ChargeCodeA = CInt(cboUnit.SelectedValue)
                        _bookingService.SortOrder = ChargeCodeA
                        _babyOrder = ChargeCodeA
                    End If
                    _bookingService.SortOrder = ChargeCodeA

                    If ChargeCodeB > 0 Then
                        cboMicroUnit.SelectedIndex = 0
                        ChargeCodeB = CInt(cboMicroUnit.SelectedValue)
                        _bookingService.GroupId = ChargeCodeB
                        _lastIndex = ChargeCodeB
                    End If

                End If

            End If


            ' For request 2 with row select and multi-select on, the first unit is checked for
            ' availability. If the service returns no last name, email, city, reference or
            ' external id, the unit falls back to _babyOrder. Otherwise the first unit stays
            ' selected.
            If AppState.ActiveRequestCount = 2 AndAlso AppState.IsRowSelectEnabled AndAlso AppState.IsMultiSelect Then


                ValidateBooking(False, Nothing)
                cboUnit.SelectedIndex = 0
                ChargeCodeA = CInt(cboUnit.SelectedValue)
                _bookingService.SortOrder = ChargeCodeA
                _bookingService.LoadUnitAvailability(_babyOrder, -1, dtpInDate.Value, dtpOutDate.Value, _tertiaryRateId, _reservationId, _primaryRateId, ChargeCodeB, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), dtpInTime.Value, dtpOutTime.Value, False, True, "")


                If _bookingService.LastName = "" And _bookingService.Email = "" And _bookingService.City = "" And _bookingService.Reference = "" And _bookingService.ExternalId = "" Then
                    cboUnit.SelectedValue = _babyOrder
                    ChargeCodeA = CInt(cboUnit.SelectedValue)
                Else
                    cboUnit.SelectedValue = ChargeCodeA
                    _bookingService.SortOrder = ChargeCodeA
                End If


            End If

            ' Type 3 always ends with no unit selected.
            If _bookingType = 3 Then
                chkUnitCheckIn.Checked = False
                cboUnit.SelectedValue = -1
            End If


            ' STORE OLD NO OF DAY BEFORE BOOKING DATE CHANGE
            _deliveryType = CInt(nduNoOfDays.Value)

            UpdateButtonStates()

            If My.Forms.TapeChartForm.IsEnabledMicroUnitRentalOnly = True Then
                UpdateActionButtons()
            End If

            Call ApplyRoomStatusColors()

            ' For a new booking with room charge, where both the tertiary and reservation ids are
            ' -1, the confirm choice takes its default from AppState.LineSpacing.
            If Not _isNoRoomCharge AndAlso (_tertiaryRateId = -1 And _reservationId = -1) Then
                cboConfirm.SelectedIndex = AppState.LineSpacing
            End If

            ' Control tags are snapshotted only for existing stays: status above 1, or a tertiary
            ' id.
            If _bookingStatus > 1 Or _tertiaryRateId > 0 Then
                Call SnapshotControlTags()
            End If

            ' LOAD GUEST HISTORY GRID
            _bookingService.ConfigureResultGrid(GuestCount2, dgGuestHistory)
            ' Stay records are loaded a second time, after the history grid is configured.
            Call LoadStayRecords(False)


            ' _isLoaded stays True from here to the end of the method.
            _isLoaded = True

            If AppState.ExemptOccupancyTaxRight = 1 Then
                lnklblTaxRemark.Enabled = True
            Else
                lnklblTaxRemark.Enabled = False
            End If

            ' Rate period and total rent are editable only when EditRateRight is 1.
            If AppState.EditRateRight <> 1 Then
                lnkRatePeriod.Enabled = False
                txtRatePeriod.Enabled = False

                txtTotalRentAmt.Enabled = False

            End If

            ' With EditPastRateRight at 0, a stay whose last night is before ReferenceDate locks
            ' both fields. Example: ReferenceDate on the 10th and out on the 10th locks them,
            ' because the last night is the 9th.
            If AppState.EditPastRateRight = 0 And AppState.EditRateRight = 1 And dtpOutDate.Value.AddDays(-1).Date < AppState.ReferenceDate And txtRatePeriod.Enabled = True Then
                lnkRatePeriod.Enabled = False
                txtRatePeriod.Enabled = False
                txtTotalRentAmt.Enabled = False

            End If

            ' Example with EditRateRight 1 and EditPastRateRight 0: in on the 8th, out on the
            ' 12th, ReferenceDate the 10th. The last night, the 11th, is not past, so the rate
            ' period stays open. The in date is before the 10th, so total rent is locked. The rule
            ' below this one only re-enables the rate period.
            If AppState.EditPastRateRight = 0 And AppState.EditRateRight = 1 And dtpInDate.Value.Date < AppState.ReferenceDate And txtTotalRentAmt.Enabled = True Then

                txtTotalRentAmt.Enabled = False

            End If


            ' A stay still running after ReferenceDate gets its rate period editable again, even
            ' if an earlier rule disabled it.
            If AppState.EditPastRateRight = 0 And AppState.EditRateRight = 1 And dtpOutDate.Value.Date > AppState.ReferenceDate And txtRatePeriod.Enabled = False Then
                lnkRatePeriod.Enabled = True
                txtRatePeriod.Enabled = True

            End If

            If AppState.ChangePlanTypeRight = 0 Then
                cboPlanType.Enabled = False
            End If


            ' Without the discount right, both the discount link and the box are disabled.
            If AppState.EditDiscountRight = 1 Then
                lnkDiscount.Enabled = True
            Else
                lnkDiscount.Enabled = False
                txtDiscountAmount.Enabled = False

            End If


            btnBusinessSource.Visible = AppState.IsEnabledLoadBusinessSourceGroup
            cboBusinessSourceCategory.Visible = AppState.IsEnabledLoadBusinessSourceGroup

            ' CANCEL RESERVATION 

            If _bookingStatus >= 2 And _bookingStatus < 7 Then
                btnReservation.Visible = False
            Else
                btnReservation.Visible = AppState.IsEnabledReservation
            End If


            ' Status 4 disables hours when hourly rental is unchecked, otherwise days. Statuses 2
            ' and 3 allow days only while the service reports the primary id as not active.
            If (_bookingStatus = 4) Then
                If (btnHourlyRental.Checked = ButtonCheckState.Unchecked) Then
                    nduNoOfHours.Enabled = False
                Else
                    nduNoOfDays.Enabled = False
                End If
            ElseIf _bookingStatus = 2 Or _bookingStatus = 3 Then
                nduNoOfDays.Enabled = Not _bookingService.CheckActive(_primaryRateId)
            End If

            ' Check In Button 

            If btnChkIn.Text = tsCheckIn.Text Or btnChkIn.Text = tsExpressCheckIn.Text Or btnChkIn.Text = tsComplimentaryCheckIn.Text Or btnChkIn.Text = tsPreviousCheckIn.Text Then
                btnChkIn.ContextMenuStrip = cmsCheckIn
            Else
                btnChkIn.ContextMenuStrip = cmsCheckOut
            End If

            ' This compares two date strings, both formatted with the same arguments. For statuses
            ' 2–5 it switches the button to the previous check-in caption, or to a catalog caption
            ' with the check-out menu when a primary id exists and slot 114 is false.
            If AppState.CheckInDateText < DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) AndAlso (_bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5) Then
                If _primaryRateId > 0 Then
                    If CBool(FieldValues(114)) Then
                        btnChkIn.Enabled = True
                        btnChkIn.Text = tsPreviousCheckIn.Text
                        btnChkIn.ContextMenuStrip = Nothing
                    Else
                        btnChkIn.Text = MessageCatalog.GetMessage(487, ResourceStrings.StringTable.GetString(210188))
                        btnChkIn.Enabled = True
                        btnChkIn.ContextMenuStrip = cmsCheckOut
                    End If

                Else
                    btnChkIn.Enabled = True
                    btnChkIn.Text = tsPreviousCheckIn.Text
                    btnChkIn.ContextMenuStrip = Nothing
                End If

            End If

            ' And binds tighter than Or, so this means status 1, or type 3 without a tertiary id.
            ' Each Tag keeps the trimmed starting text for comparison later.
            If _bookingStatus = 1 Or _bookingType = 3 And _tertiaryRateId <= 0 Then
                txtFullName.Tag = Trim(txtFullName.Text)
                txtStreet.Tag = Trim(txtStreet.Text)
                txtCity.Tag = Trim(txtCity.Text)
                txtState.Tag = Trim(txtState.Text)
                txtZipCode.Tag = Trim(txtZipCode.Text)
                txtCountry.Tag = Trim(txtCountry.Text)

                txtTotalAmtPaid.Tag = Trim(txtTotalAmtPaid.Text)
            End If


            ' load in date old

            _reportDate = dtpInDate.Value.Date
            _reportPage = CInt(nduNoOfDays.Value)
            ' Without cloud, the third tab is removed if it exists and the mother-baby menus are
            ' hidden. With cloud, each print item is shown only if a file exists under the
            ' activation code path.
            mnuMotherBabyReports.Visible = AppState.IsCloudEnabled
            If AppState.IsCloudEnabled = False Then
                If tbGuestInfo.Pages.Count > 2 Then
                    tbGuestInfo.Pages.RemoveAt(2)
                End If
                kcmMotherBabyReports.Visible = False
                kcmMotherBabyReportsSeparator.Visible = False
            Else
                kcmMBRInformation.Visible = True
                kcmMotherBabyReportsSeparator.Visible = True
                If File.Exists(AppState.ActivationCode & ResourceStrings.StringTable.GetString(210192)) = True Then
                    kcmMBRWristband.Visible = True
                Else
                    kcmMBRWristband.Visible = False
                End If
                If File.Exists(AppState.ActivationCode & ResourceStrings.StringTable.GetString(210196)) = True Then
                    kcmMBRBabyCard.Visible = True
                Else
                    kcmMBRBabyCard.Visible = False
                End If

            End If
            If File.Exists(AppState.ActivationCode & ResourceStrings.StringTable.GetString(210200)) = True Then
                kcmMBRPrintLabel.Visible = True
            Else
                kcmMBRPrintLabel.Visible = False
            End If
            ' The separator is hidden only when all three menu items are hidden.
            If kcmMBRInformation.Visible = False And kcmMBRBabyCard.Visible = False And kcmMBRPrintLabel.Visible = False Then
                kcmSeparatorMBR_1.Visible = False
            End If

            ToolStripSeparator5.Visible = AppState.IsCloudEnabled
            ' LOAD VALUE TO OLD VARIABLE
            ' load old unit code into variable 
            _defaultUnitId = CInt(cboUnit.SelectedValue)
            _newsPaperCount = CInt(cboUnitType.SelectedValue)
            nduHouseKeepingfrequency.Maximum = nduNoOfDays.Value

            _endStep = CInt(cboUnitType.SelectedValue)

            _parentRecordId = ChargeCodeB

            RefreshGuestMessageVisibility()

            btnAddMohelName.Visible = AppState.IsEnabledJewishGuest
            ' Each delete button is shown for right 1 and hidden for right 0. Any other value
            ' leaves it as it was.
            If AppState.DeleteDocumentRight = 0 Then
                btnDocumentDelete.Visible = False
            ElseIf AppState.DeleteDocumentRight = 1 Then
                btnDocumentDelete.Visible = True
            End If
            If AppState.DeleteVehicleRight = 0 Then
                btnVehicleDelete.Visible = False
            ElseIf AppState.DeleteVehicleRight = 1 Then
                btnVehicleDelete.Visible = True
            End If
            If AppState.DeleteSharedGuestRight = 0 Then
                btnDeleteShared.Visible = False
            ElseIf AppState.DeleteSharedGuestRight = 1 Then
                btnDeleteShared.Visible = True
            End If

            ' Values are snapshotted after all loading above, so they reflect the finished form.
            Call SnapshotValues()

            ' folio confirmation
            If (_reservationId > 0 Or _tertiaryRateId > 0) And _primaryRateId <= 0 Then
                kcmHeadingFolioConfirmation.Visible = True
                kcmFolioConfirmation.Visible = True
            Else
                kcmHeadingFolioConfirmation.Visible = False
                kcmFolioConfirmation.Visible = False

            End If

            If AppState.IsDatabaseFileFound = False Then
                btnGetZipData.Enabled = ButtonEnabled.False
            End If

            ' For this confirmation string, stored values are copied into the fields and the form
            ' becomes read-only. DoEvents lets the screen update between the address steps.
            If ConfirmationNo = ResourceStrings.StringTable.GetString(210204) Then
                txtFullName.Text = _guestKeyText
                dtpInDate.Value = _birthDate.Date
                nduNoOfDays.Value = _hourlyRentCode
                If _adjustCode <= 0 Then
                    cboUnitType.Text = ""
                    cboUnitType.SelectedIndex = -1
                Else
                    cboUnitType.SelectedValue = _adjustCode
                End If

                chkUnitCheckIn.Checked = False
                txtRemarkCheckIn.Text = GetText6()
                txtRemarkCheckOut.Text = GetText8()
                txtRemarkGuest.Text = GetText5()
                txtRemarkInHouse.Text = GetText7()
                txtRemarkPayment.Text = GetText9()
                txtRemarkSpecialRequest.Text = GetText10()

                ' occupancy
                nduNoofGuest.Value = _adultGuests + _childGuests + GetSlotInt105() + GetSlotInt106() + GetSlotInt103()
                txtTotalOccupancyChargeAmt.Text = Format(_rentalRate, AppState.AmountFormat)
                txtTotalOccupancyTaxAmt.Text = Format(_otherChargeRate, AppState.AmountFormat)
                chkOccupancyTaxCount.Checked = True
                Call SetFlag5(True)
                txtPhoneNumber.Text = GetText13()
                txtStreet.Text = GetText14()
                txtCity.Text = GetContactEmail()
                txtState.Text = GetContactPhone()
                txtZipCode.Text = GetContactFax()
                txtCountry.Text = GetContactMobile()
                txtEmail.Text = GetContactAddress()
                Application.DoEvents()
                Call GuestFormModule.ShowGuestFields(FieldValues, AddressFieldKey, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
                Application.DoEvents()

                UpdateAddressCheckBoxes(0)
                Application.DoEvents()
                Call ApplyAddressHintColors()
                Application.DoEvents()

                ' RATE CODE PERIOD
                txtRatePeriod.ReadOnly = True
                lnkRatePeriod.Enabled = False
                ' RATE CODE
                txtTotalRentAmt.ReadOnly = True
                ' DISCOUNT
                txtDiscountAmount.ReadOnly = True
                lnkDiscount.Enabled = False
                ' TAX REMARK
                lnklblTaxRemark.Enabled = False

                lnkOtherCharges.Enabled = False
                lnkAmountPaid.Enabled = False


                '' CHECK IN
                dtpInDate.Enabled = False
                dtpInTime.Enabled = False
                '' CHECK OUT
                dtpOutTime.Enabled = False

                nduNoOfDays.Enabled = False
                lnkNoOfDays.Enabled = False

                btnLock.Visible = False

                'DOCUMENT
                btnDocumentAdd.Enabled = ButtonEnabled.False
                btnDocumentEdit.Enabled = ButtonEnabled.False
                btnDocumentDelete.Enabled = ButtonEnabled.False

                ' GUEST INFORMATION
                btnGuestSearch.Enabled = ButtonEnabled.False
                btnGuestSwipe.Enabled = ButtonEnabled.False
                btnGuestScanID.Enabled = ButtonEnabled.False

                ' GUEST INFORMATION
                lnkNoOfGuest.Enabled = False
                ' Setting Minimum and then Maximum to the current value pins the guest and
                ' housekeeping spinners, on top of ReadOnly.
                nduNoofGuest.ReadOnly = True
                nduNoofGuest.Minimum = nduNoofGuest.Value
                nduNoofGuest.Maximum = nduNoofGuest.Value

                lnkHKFreq.Enabled = False
                nduHouseKeepingfrequency.ReadOnly = True
                nduHouseKeepingfrequency.Minimum = nduHouseKeepingfrequency.Value
                nduHouseKeepingfrequency.Maximum = nduHouseKeepingfrequency.Value

                tsExpressBooking.Visible = False
                tsComplimentaryBooking.Visible = False

                AppState.IsEnabledConfirmation = False
                '' CONFIRM,NON CONFIRM,TENTATIVE
                cboConfirm.Enabled = False

                ' The second tab is removed in this mode only if at least two tabs exist.
                If Me.tbGuestInfo.Pages.Count > 1 Then

                    tbGuestInfo.Pages.RemoveAt(1)
                End If

            End If

            ' Housekeeping frequency can be edited only in modes 0 and 1.
            If _housekeepingMode = 0 Or _housekeepingMode = 1 Then
                nduHouseKeepingfrequency.Enabled = True
            Else
                nduHouseKeepingfrequency.Enabled = False
            End If

            If _bookingType = 1 AndAlso AppState.IsEnabledJewishGuest Then
                dtpInTime.Enabled = True
            End If

            If AppState.IsEnabledTestCard <= 0 Then btnTestCard.Visible = False

            ' Requests 9 and 10 clear the reservation and tertiary ids, their slots 89 and 90, and
            ' the service's hover and focus indexes.
            If AppState.ActiveRequestCount = 9 Or AppState.ActiveRequestCount = 10 Then
                ' CLEAR FOLIO NUMBER
                _reservationId = -1
                _tertiaryRateId = -1
                FieldValues(89) = -1
                FieldValues(90) = -1
                _bookingService.HoverIndex = -1
                _bookingService.FocusIndex = -1
            End If

            ' ISSUED RECIEPT
            If dtpInDate.Value.Date <= AppState.ReferenceDate And _primaryRateId > 0 Then
                chkIssueReceipt.Visible = True
                chkIssueReceiptSeparator.Visible = True
            Else
                chkIssueReceipt.Visible = False
                chkIssueReceiptSeparator.Visible = False
            End If

            ' CANCELATION FOLIO VISIBLE
            If _primaryRateId < 0 And (_reservationId > 0 Or _tertiaryRateId > 0) Then

                If Not CBool(FieldValues(138)) Or (AppState.ActiveRequestCount <> 3 And AppState.ActiveRequestCount <> 7) Then
                    kcmHeadingCancellation.Visible = False
                    kcmFolioCancellation.Visible = False
                Else
                    kcmHeadingCancellation.Visible = True
                    kcmFolioCancellation.Visible = True
                End If
            Else
                kcmHeadingCancellation.Visible = False
                kcmFolioCancellation.Visible = False
            End If

            ' MENU POPUP CONTEXT SPLIT FOLIO

            If _primaryRateId > 0 Or _reservationId > 0 Or _tertiaryRateId > 0 Then
                ' Split folio follows SplitFolioRight only when some id exists. Otherwise its state
                ' is left as it is.
                kcmSplitFolio.Enabled = IIf(AppState.SplitFolioRight = 1, True, False)
            End If
        Catch lexp As Exception
            ' Besides the message, the report carries Erl() and the booking state key, so the
            ' failing step and state can be told apart.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(210208), lexp.Message, ResourceStrings.StringTable.GetString(210212) & Erl() & BuildBookingStateKey())
        End Try

    End Sub


#End Region

#End Region

End Class
