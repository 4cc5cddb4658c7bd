' Drives the reservation form's location cascade and guest capture. A building change reloads
' floors and calls ReloadUnitTypes. That reloads unit types and runs OnUnitTypeChanged, which can
' call RefreshUnitSelection. RefreshUnitSelection copies the chosen unit into ChargeCodeA and the
' booking service, recomputes the rate in txtRatePeriod, and either logs run parameters or saves a
' room record. A timer tick takes swipe-card text, parses it into a 17-slot dictionary and hands
' it to FillGuestFromCard, which fills the guest fields and calls ApplyCardRate. Code that sets a
' combo itself clears _isLoaded first, so handlers that test it exit early. Each handler reports
' exceptions through AppState.HandleError with the form's _errorPrefix.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm

    ''' <summary>
    ''' Runs when the unit combo changes and also when called directly by OnUnitTypeChanged. Local
    ''' ratePeriod and planTypeId only carry values into the RateChanged calls below.
    ''' </summary>
    Private Sub RefreshUnitSelection(sender As Object, e As EventArgs) Handles cboUnit.SelectedIndexChanged
        Dim ratePeriod As Double = 0
        Dim planTypeId As Integer = 0
        Try

            ' These guards make the handler do nothing during global processing, while _isLoaded
            ' is False, or while an insert is pending or a card swipe is active.
            If AppState.IsProcessing Then Exit Sub
            If Not _isLoaded Then Exit Sub
            If _hasPendingInsert Or _isSwipeActive Then Exit Sub
            txtUnitComment.Text = ""
            If Not _hasPendingInsert And Not _isSwipeActive Then

                ' For booking types other than 3, the selected unit becomes ChargeCodeA and
                ' _babyOrder. _defaultUnitId is seeded only while it is zero or negative, so the
                ' first unit picked is kept until the reassignment near the end.
                If Not _bookingType = 3 Then
                    ChargeCodeA = CInt(cboUnit.SelectedValue)
                    _babyOrder = ChargeCodeA
                    If _defaultUnitId <= 0 Then
                        _defaultUnitId = ChargeCodeA
                    End If
                    ' The hourly-rental button shows in demo mode only when a database query keyed
                    ' by the unit id converts to True with CBool. Outside demo mode it is hidden.
                    If AppState.IsDemoMode Then
                        Me.btnHourlyRental.Visible = IIf(CBool(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(215608) & ChargeCodeA)), True, False)
                    Else
                        Me.btnHourlyRental.Visible = False
                    End If
                Else
                    ' Booking type 3 with a tertiary rate and a negative reservation id clears the
                    ' unit selection and sets ChargeCodeA to -1. The hourly-rental option is then
                    ' forced on, its handler is called directly, and the button is hidden.
                    If _tertiaryRateId > 0 And _reservationId < 0 Then
                        cboUnit.SelectedIndex = -1
                        ChargeCodeA = -1
                    End If
                    If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                        btnHourlyRental.Checked = ButtonCheckState.Checked
                        OnHourlyRentalChanged(sender, New System.EventArgs)
                    End If

                    Me.btnHourlyRental.Visible = False
                End If
            End If
            LoadStayRecords(False)
            ' Only a fresh booking resets the guest count, meaning primary rate, reservation and
            ' tertiary ids are all zero or negative. The count is the sum of the five base counts,
            ' e.g. 2 adults + 1 child + 0 others = 3.
            If (_primaryRateId <= 0) And (_reservationId <= 0) And (_tertiaryRateId <= 0) Then
                nduNoofGuest.Value = _baseAdults _
                                     + _baseInfants _
                                     + _baseExtraAdults _
                                     + _baseChildren _
                                     + _baseExtraChildren

            End If
            ' The service's SortOrder takes the unit id before ApplyUnitRecord, which also reads
            ' ChargeCodeA. After the type-3 clearing above, both hold -1.
            _bookingService.SortOrder = ChargeCodeA
            Call ApplyUnitRecord()
            ' Outside booking type 3 the micro-unit list is rebuilt for the booking status.
            ' _isGroupStay is True only when that list is non-empty, and it controls whether the
            ' micro-unit checkbox can be used.
            If Not _bookingType = 3 Then
                Call ShowMicroUnitPicker(_bookingStatus)
                _isGroupStay = IIf(cboMicroUnit.Items.Count > 0, True, False)
                chkIsMicroUnitAvailable.Enabled = _isGroupStay

                ' _isLoaded is turned off while the micro-unit checkbox and combo are reset, so
                ' handlers that test it exit early. The micro-unit id ChargeCodeB is then reset to
                ' -1 and pushed to the service as GroupId.
                _isLoaded = False
                chkIsMicroUnitAvailable.Checked = False
                cboMicroUnit.SelectedIndex = -1
                _isLoaded = True
                ChargeCodeB = -1
                cboMicroUnit.Enabled = False
                _bookingService.GroupId = ChargeCodeB
                If Not (_tertiaryRateId > 0 And _reservationId < 0) Then
                    ' Once the double negation is reduced, the service Discount is copied into the
                    ' rate box only when _isTwins is True and no swipe is active. This step is
                    ' also skipped in the tertiary-without-reservation case.
                    If Not (_isSwipeActive Or Not _isTwins) Then
                        txtRatePeriod.Text = Format(_bookingService.Discount, AppState.AmountFormat)
                    End If
                End If
            End If

            SuppressRecalc = True
            ' Fresh bookings only: RateChanged gets the rate typed in the box and, when it returns
            ' True, ratePeriod is written back formatted. With the turn-down flag set, the current
            ' unit type ChargeCodeC is passed and the flag is off for the call. Otherwise
            ' _newsPaperCount is passed, which is the unit type last stored by OnUnitTypeChanged.
            If Not (_primaryRateId > 0 Or _reservationId > 0 Or _tertiaryRateId > 0) Then
                planTypeId = CInt(cboPlanType.SelectedValue)

                ratePeriod = Val(txtRatePeriod.Text)
                If _isTurnDownSet Then
                    _isTurnDownSet = False
                    If RateChanged(-1, ChargeCodeC, planTypeId, _parentRecordId, ratePeriod) Then
                        SuppressRecalc = True
                        txtRatePeriod.Text = Format(ratePeriod, AppState.AmountFormat)
                    End If
                    _isTurnDownSet = True
                Else
                    If RateChanged(-1, _newsPaperCount, planTypeId, _parentRecordId, ratePeriod) Then
                        SuppressRecalc = True
                        txtRatePeriod.Text = Format(ratePeriod, AppState.AmountFormat)
                    End If
                End If
            End If

            ' After the total is computed, a rate box that Val reads as 0 is filled from the
            ' service Discount. Empty or non-numeric text also reads as 0, e.g. an empty box with
            ' Discount 85 shows 85 in AmountFormat.
            _bookingService.CalculateTotal(CStr(cboPlanType.SelectedValue), SelectedRoomIds, dtpInDate.Value)

            If Val(txtRatePeriod.Text) = 0 Then
                RateAmount = _bookingService.Discount
                txtRatePeriod.Text = Format(RateAmount, AppState.AmountFormat)
            End If

            ' Fresh bookings only: when RateChanged returns False, RecalculateStay runs with
            ' _isVehicleChecked raised just for that call. With the turn-down flag set, the check
            ' is keyed by _defaultUnitId instead of the previous unit type.
            If (_primaryRateId <= 0) And (_reservationId <= 0) And (_tertiaryRateId <= 0) Then
                If _isTurnDownSet Then
                    _isTurnDownSet = False
                    If Not RateChanged(_defaultUnitId, -1, CInt(cboPlanType.SelectedValue), _parentRecordId, -1) Then
                        _isVehicleChecked = True
                        RecalculateStay(sender, e)
                        _isVehicleChecked = False
                    End If
                    _isTurnDownSet = True
                ElseIf Not RateChanged(-1, _newsPaperCount, CInt(cboPlanType.SelectedValue), _parentRecordId, -1) Then
                    _isVehicleChecked = True
                    RecalculateStay(sender, e)
                    _isVehicleChecked = False
                End If
            End If

            ' The plan type is reset to DefaultPlanType with _isLoaded off, so a handler that
            ' tests _isLoaded skips this change.
            _isLoaded = False
            cboPlanType.Text = DefaultPlanType
            _isLoaded = True

            ' Grid rows for the GetText12() key are deleted first, whatever the cache check below
            ' decides.
            Dim objlist As New BookingGrid
            objlist.DeleteRecords(GetText12())

            ' Only an uncached request writes anything. When FieldValues(101) is empty, a count
            ' query keyed by GetText12() chooses between logging run parameters with the unit
            ' combo value and saving a new room record (id -1) using date-only values. Otherwise
            ' the same choice uses FieldValues(101) as the last parameter, and the save passes
            ' full date-time values.
            If Not _bookingService.IsRequestCached(GetText12()) Then
                Dim objtemp As New BookingGrid
                If FieldValues(101) = "" Then
                    If DatabaseModule.QueryInt(ResourceStrings.StringTable.GetString(215612), ResourceStrings.StringTable.GetString(215616) & GetText12() & ResourceStrings.StringTable.GetString(215620)) > 0 Then
                        _bookingService.LogRunParameters(GetText12(), ChargeCodeA, CInt(cboBuilding.SelectedValue), ChargeCodeC, CInt(cboFloor.SelectedValue), _defaultUnitId, dtpInDate.Value.Date, dtpOutDate.Value.Date, _bookingType, CInt(cboUnit.SelectedValue))
                    Else
                        _bookingService.SaveRoomRecord(-1, _reservationNo, CStr(_bookingType), False, dtpInDate.Value.Date, dtpOutDate.Value.Date, False, dtpInTime.Value, dtpOutTime.Value, True)
                    End If
                ElseIf DatabaseModule.QueryInt(ResourceStrings.StringTable.GetString(215624), ResourceStrings.StringTable.GetString(215628) & GetText12() & ResourceStrings.StringTable.GetString(215632)) > 0 Then
                    _bookingService.LogRunParameters(GetText12(), ChargeCodeA, CInt(cboBuilding.SelectedValue), ChargeCodeC, CInt(cboFloor.SelectedValue), _defaultUnitId, dtpInDate.Value.Date, dtpOutDate.Value.Date, _bookingType, CInt(FieldValues(101)))
                Else
                    _bookingService.SaveRoomRecord(-1, _reservationNo, CStr(_bookingType), False, dtpInDate.Value, dtpOutDate.Value, False, dtpInTime.Value, dtpOutTime.Value, True)
                End If
                ' After the write, grid rows for the reservation number are deleted and
                ' SelectedUnitId follows the unit just applied.
                objtemp.DeleteRecords(_reservationNo)
                SelectedUnitId = ChargeCodeA
            End If

            ' _defaultUnitId is overwritten only after the rate work above, so the turn-down
            ' RateChanged call in this run still used the earlier unit.
            _defaultUnitId = CInt(cboUnit.SelectedValue)

            ' _parentRecordId follows the micro-unit combo only while its checkbox is ticked, and
            ' is -1 otherwise. Booking types other than 3 cleared that checkbox above.
            If chkIsMicroUnitAvailable.Checked = True Then
                _parentRecordId = CInt(cboMicroUnit.SelectedValue)
            Else
                _parentRecordId = -1
            End If

            LoadUnitComment()
            ' Booking type 3 shows a blank secondary heading, and every other type rebuilds it.
            If _bookingType = 3 Then
                Me.hgStayInfo.ValuesSecondary.Heading = ""
            Else
                Call UpdateStayHeading()
            End If

            ' Without auto numbering, TempUnitName keeps only the part before the first comma,
            ' then gets a separator and the unit id appended. For example "A,B" with unit 12
            ' becomes "A", the separator and "12". An empty name becomes just the unit id. The
            ' result is appended to _connectionString.
            If Not AppState.IsAutoNumber Then
                If AppState.TempUnitName <> "" Then
                    Dim strvalarr() As String = AppState.TempUnitName.Split(","c)
                    If strvalarr.Length > 1 Then
                        AppState.TempUnitName = ""
                        AppState.TempUnitName = strvalarr(0)
                    End If
                    AppState.TempUnitName = AppState.TempUnitName & ResourceStrings.StringTable.GetString(215636) & ChargeCodeA
                Else
                    AppState.TempUnitName = CStr(ChargeCodeA)
                End If

                _connectionString = _connectionString & ResourceStrings.StringTable.GetString(215640) & AppState.TempUnitName
            End If

            ' IsUnitUpdating is only ever set here, for an existing reservation, and this method
            ' never clears it.
            If _reservationId > 0 Then
                IsUnitUpdating = True
            End If
        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215644), exc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' For a positive ChargeCodeA, runs a scalar query with two parameters, the unit id and the
    ''' current date-time. The result goes through Val and then CInt, so non-numeric text gives 0.
    ''' That value, the unit and the three ids are passed to LogEntryWithValidation.
    ''' </summary>
    Private Sub ApplyUnitRecord()
        Dim dicTempUnitId As Dictionary(Of String, String)
        Try
            AppState.LogMessage(_reservationNo)
            If ChargeCodeA > 0 Then
                dicTempUnitId = New Dictionary(Of String, String)
                dicTempUnitId.Add(ResourceStrings.StringTable.GetString(215648), CStr(ChargeCodeA))
                dicTempUnitId.Add(ResourceStrings.StringTable.GetString(215652), AppState.CurrentDateTime)
                Dim dicVal As Integer = CInt(Val(DatabaseModule.ExecuteScalarString(ResourceStrings.StringTable.GetString(215656), dicTempUnitId)))
                AppState.LogEntryWithValidation(dicVal, ChargeCodeA, _reservationNo, _primaryRateId, _reservationId, _tertiaryRateId)
            End If
        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215660), exc.Message, "")
        Finally
            dicTempUnitId = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Micro-unit mode keys the query on ChargeCodeB and returns LogRecordChange's result.
    ''' Otherwise it keys on ChargeCodeA, logs a status change and returns True. A zero or negative
    ''' code skips all work and the function returns its default False, as it does after an
    ''' exception.
    ''' </summary>
    Private Function SaveGuestRecord(ByVal blnIsMicroUnit As Boolean) As Boolean
        Dim dicTempUnitId As Dictionary(Of String, String)
        Try
            If blnIsMicroUnit Then
                If ChargeCodeB > 0 Then
                    dicTempUnitId = New Dictionary(Of String, String)
                    dicTempUnitId.Add(ResourceStrings.StringTable.GetString(215664), CStr(ChargeCodeB))
                    dicTempUnitId.Add(ResourceStrings.StringTable.GetString(215668), AppState.CurrentDateTime)
                    Dim dicVal As Integer = CInt(Val(DatabaseModule.ExecuteScalarString(ResourceStrings.StringTable.GetString(215672), dicTempUnitId)))
                    SaveGuestRecord = AppState.LogRecordChange(ChargeCodeA, dicVal, _reservationNo, _primaryRateId, _reservationId, -1)
                End If
            Else
                If ChargeCodeA > 0 Then
                    dicTempUnitId = New Dictionary(Of String, String)
                    dicTempUnitId.Add(ResourceStrings.StringTable.GetString(215676), CStr(ChargeCodeA))
                    dicTempUnitId.Add(ResourceStrings.StringTable.GetString(215680), AppState.CurrentDateTime)
                    Dim dicVal As Integer = CInt(Val(DatabaseModule.ExecuteScalarString(ResourceStrings.StringTable.GetString(215684), dicTempUnitId)))
                    AppState.LogStatusChange(dicVal, _reservationNo)
                    SaveGuestRecord = True
                End If
            End If
        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215688), exc.Message, "")
            SaveGuestRecord = False
        Finally
            dicTempUnitId = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs on a unit-type change and also when called from ReloadUnitTypes. A zero value exits
    ''' early; otherwise the type becomes ChargeCodeC and the service StatusCode.
    ''' </summary>
    Private Sub OnUnitTypeChanged(sender As Object, e As EventArgs) Handles cboUnitType.SelectedIndexChanged
        Dim ratePeriod As Double = 0
        Dim intPlanTypeId As Integer = 0
        Try
            If AppState.IsProcessing Then Exit Sub
            If Not _isLoaded Then Exit Sub
            If cboUnitType.SelectedValue = 0 Then Exit Sub

            ChargeCodeC = CInt(cboUnitType.SelectedValue)
            _bookingService.StatusCode = ChargeCodeC

            _isLoaded = False
            cboPlanType.Text = DefaultPlanType
            _isLoaded = True
            ' With unit check-in ticked, the unit list is refreshed for the booking status. An
            ' empty list warns, restores the previous unit type from _newsPaperCount and exits
            ' before _newsPaperCount is updated. Otherwise the full unit refresh runs unless the
            ' form is initializing.
            If chkUnitCheckIn.Checked Then
                cboUnit.Enabled = True
                Call RefreshUnitSelection(_bookingStatus)
                If cboUnit.Items.Count = 0 Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1118, ResourceStrings.StringTable.GetString(215692)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                    cboUnitType.SelectedValue = _newsPaperCount
                    Exit Sub
                End If
                If Not _isInitializing Then
                    Call RefreshUnitSelection(sender, e)
                End If

            Else
                ' Without unit check-in, the unit is cleared to -1 on both the form and the
                ' service before any rate logic.
                ChargeCodeA = -1
                _bookingService.SortOrder = ChargeCodeA
                intPlanTypeId = CInt(cboPlanType.SelectedValue)
                ratePeriod = Val(txtRatePeriod.Text)
                ' And binds tighter than Or, so the fresh-booking conditions apply only to the
                ' RateChanged test and not to the ConfirmationNo match. Neither operator
                ' short-circuits, so RateChanged is called every time. Either case recalculates
                ' the stay with _isNewsPaperChecked raised for the call.
                If ConfirmationNo = ResourceStrings.StringTable.GetString(215696) Or RateChanged(-1, _newsPaperCount, CInt(cboPlanType.SelectedValue), _parentRecordId, -1) = False And _primaryRateId <= 0 And _reservationId <= 0 And _tertiaryRateId <= 0 Then
                    _isNewsPaperChecked = True
                    Call RecalculateStay(sender, e)
                    _isNewsPaperChecked = False
                End If

                ' Fresh bookings only: same rate write-back as in RefreshUnitSelection. The else
                ' branch skips it when ConfirmationNo matches a fixed resource value, and both
                ' branches leave _isTurnDownSet True.
                If _primaryRateId <= 0 And _reservationId <= 0 And _tertiaryRateId <= 0 Then
                    If _isTurnDownSet = True Then
                        _isTurnDownSet = False
                        If RateChanged(-1, _newsPaperCount, intPlanTypeId, _parentRecordId, ratePeriod) Then
                            SuppressRecalc = True
                            txtRatePeriod.Text = Format(ratePeriod, AppState.AmountFormat)
                        End If
                        _isTurnDownSet = True
                    Else
                        _isTurnDownSet = False
                        If Not ConfirmationNo = ResourceStrings.StringTable.GetString(215700) Then
                            If RateChanged(-1, _newsPaperCount, intPlanTypeId, _parentRecordId, ratePeriod) Then
                                SuppressRecalc = True
                                txtRatePeriod.Text = Format(ratePeriod, AppState.AmountFormat)
                            End If
                        End If
                        _isTurnDownSet = True
                    End If

                End If


                ' Unless ConfirmationNo matches a fixed resource value, the unit list is refreshed
                ' and its selection is cleared with _isLoaded off. The unit is then reset to -1 on
                ' the form and the service.
                If Not ConfirmationNo = ResourceStrings.StringTable.GetString(215704) Then
                    RefreshUnitSelection(_bookingStatus)
                    _isLoaded = False
                    cboUnit.SelectedIndex = -1
                    _isLoaded = True
                    ChargeCodeA = -1
                    _bookingService.SortOrder = -1
                End If
            End If

            ' Stores the unit type as the value to restore on an empty unit list and to pass to
            ' later RateChanged calls.
            _newsPaperCount = CInt(cboUnitType.SelectedValue)

        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215708), exc.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Reloads unit types for the new floor and syncs ChargeCodeC and the service StatusCode. The
    ''' unit-type logic runs only when a type is selected and the form is not initializing.
    ''' </summary>
    Private Sub ReloadUnitTypes(sender As Object, e As EventArgs) Handles cboFloor.SelectedIndexChanged
        Try
            If AppState.IsProcessing Then Exit Sub
            If Not _isLoaded Then Exit Sub
            LoadUnitTypes()
            ChargeCodeC = CInt(cboUnitType.SelectedValue)
            _bookingService.StatusCode = ChargeCodeC
            If cboUnitType.SelectedIndex >= 0 Then
                If _isInitializing Then Exit Sub
                OnUnitTypeChanged(sender, e)
            End If
        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215712), exc.Message, "")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' A building value of zero unticks unit check-in, so the unit-type logic that follows takes
    ''' the branch that clears the unit. A null value stops before floors are reloaded.
    ''' </summary>
    Private Sub OnBuildingChanged(sender As Object, e As EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            If AppState.IsProcessing Then Exit Sub
            If Not _isLoaded Then Exit Sub
            If cboBuilding.SelectedValue = 0 Then
                chkUnitCheckIn.Checked = False
            End If
            If IsNothing(cboBuilding.SelectedValue) Then
                Exit Sub
            End If
            LoadFloors()
            Call ReloadUnitTypes(sender, e)

        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215716), exc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Work happens only when the check-in dialog call leaves serviceType non-empty. That text
    ''' selects the plan type, and the rate is multiplied by the day count from the last business
    ''' date, e.g. rate 50 over 3 days gives 150. SetFlag3 is toggled around writing the raw and
    ''' then the formatted value, and the result is written to the audit log.
    ''' </summary>
    Private Sub ApplyCardRate(ByVal dicVal As Dictionary(Of Integer, String), ByVal blnIsQuickBook As Boolean)
        Dim ratePeriod As Double
        Dim serviceType As String = ""
        Try
            DatabaseModule.ShowCheckInDialog(dicVal, blnIsQuickBook, FieldValues, serviceType, ratePeriod)
            If Not serviceType = "" Then
                Dim planDays As Double
                Dim rangeDays As Integer
                Dim objGuestGrid As GuestGrid = New GuestGrid
                planDays = 0
                If Not serviceType = "" Then
                    cboPlanType.Text = serviceType
                End If
                SetFlag3(True)
                planDays = _bookingService.ComputeRoundedAmount(CInt(cboPlanType.SelectedValue))
                rangeDays = SalesHelpers.ResolveDateRangeDays(AppState.LastBusinessDate, CInt(planDays))
                ratePeriod *= rangeDays
                txtRatePeriod.Text = CStr(ratePeriod)
                SetFlag3(False)
                txtRatePeriod.Text = Format(ratePeriod, AppState.AmountFormat)
                SetFlag3(True)
                objGuestGrid.WriteAuditLog(ratePeriod, CInt(cboPlanType.SelectedValue), GetText3())

                objGuestGrid = Nothing

            End If

        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215720), exc.Message, "")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Only guest tab 0 is filled, and any tab ends with the address checkboxes refreshed. A
    ''' booking conflict on name fields 4, 5 and 6 clears the name and exits before the address is
    ''' touched. Card slots map as 1 street, 2 state, 3 city, 4 country (default when blank) and 5
    ''' zip.
    ''' </summary>
    Private Sub FillGuestFromCard(ByVal dicval As Dictionary(Of Integer, String), ByVal intGuestTabIndex As Integer)
        Try
            AddressFieldKey = 2
            If intGuestTabIndex = 0 Then
                txtFullName.Text = dicval(0)
                GuestFormModule.SplitNameField(FieldValues, txtFullName)
                ApplyFullNameHintColor()
                If Not ValidateBookingConflict(FieldValues(4), FieldValues(5), FieldValues(6)) Then
                    txtFullName.Text = ""
                    Exit Sub
                End If
                ApplyCardRate(dicval, True)
                btnAddress.Text = tsmHomeAdd.Text + ResourceStrings.StringTable.GetString(215724)
                txtStreet.Text = dicval(1)
                txtCity.Text = dicval(3)
                txtState.Text = dicval(2)
                txtZipCode.Text = dicval(5)
                If Trim(dicval(4)) <> "" Then
                    txtCountry.Text = dicval(4)
                Else
                    txtCountry.Text = AppSettings.DefaultCountry
                End If
                ' Slot 8 is stored in FieldValues(79) only when it parses as a date and its
                ' formatted form differs from a fixed resource value, otherwise it is stored
                ' empty. Slot 9 becomes an integer through Val, e.g. "7x" gives 7 and "" gives 0.
                If IsDate(dicval(8)) Then
                    If DateFormatting.FormatDate(dicval(8), False, True, True) = ResourceStrings.StringTable.GetString(215728) Then
                        FieldValues(79) = ""
                    Else
                        FieldValues(79) = CStr(CDate(dicval(8)))
                    End If
                Else
                    FieldValues(79) = ""
                End If
                FieldValues(78) = CStr(CInt(Val(dicval(9))))
                ' DoEvents lets the UI process pending messages before and after the guest fields
                ' are shown.
                Application.DoEvents()
                GuestFormModule.ShowGuestFields(FieldValues, AddressFieldKey, _
                                    txtStreet, _
                                    txtCity, _
                                    txtState, _
                                    txtZipCode, _
                                    txtCountry)
                Application.DoEvents()
                ' Each matching value of slot 13 (four resource strings in three branches) does
                ' the same three things: process the payment from slots 6, 10 and 13, refresh
                ' documents and set IsComplimentary. Any other value skips payment.
                If dicval(13) = ResourceStrings.StringTable.GetString(215732) Then
                    _bookingService.ProcessPayment(_reservationNo, dicval(6), dicval(10), dicval(13), txtFullName.Text, False)
                    RefreshDocumentList(False)
                    IsComplimentary = True
                ElseIf dicval(13) = ResourceStrings.StringTable.GetString(215736) Then
                    _bookingService.ProcessPayment(_reservationNo, dicval(6), dicval(10), dicval(13), txtFullName.Text, False)
                    RefreshDocumentList(False)
                    IsComplimentary = True
                ElseIf dicval(13) = ResourceStrings.StringTable.GetString(215740) Or dicval(13) = ResourceStrings.StringTable.GetString(215744) Then
                    _bookingService.ProcessPayment(_reservationNo, dicval(6), dicval(10), dicval(13), txtFullName.Text, False)
                    RefreshDocumentList(False)
                    IsComplimentary = True
                End If
            End If
            UpdateAddressCheckBoxes(0)
        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215748), exc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as FillGuestFromCard with a different slot layout: 2 city, 3 zip, 4 state, 5
    ''' country with no default. The conflict check uses name fields 8, 10 and 9, and the card rate
    ''' is applied without quick-book.
    ''' </summary>
    Private Sub FillGuestFromUserInfo(ByVal dicUserInfo As Dictionary(Of Integer, String))
        Dim dtBirthDate As Date
        Try
            AddressFieldKey = 2
            txtFullName.Text = dicUserInfo(0)
            GuestFormModule.SplitNameField(FieldValues, txtFullName)
            If ValidateBookingConflict(FieldValues(8), FieldValues(10), FieldValues(9)) = False Then
                txtFullName.Text = ""
                Exit Sub
            End If

            btnAddress.Text = tsmHomeAdd.Text + ResourceStrings.StringTable.GetString(215752)

            ApplyCardRate(dicUserInfo, False)

            txtStreet.Text = dicUserInfo(1)
            txtCity.Text = dicUserInfo(2)
            txtState.Text = dicUserInfo(4)
            txtZipCode.Text = dicUserInfo(3)
            txtCountry.Text = dicUserInfo(5)

            FieldValues(6) = CStr(CInt(Val(dicUserInfo(9))))

            Application.DoEvents()

            GuestFormModule.ShowGuestFields(FieldValues, AddressFieldKey, _
                                txtStreet, _
                                txtCity, _
                                txtState, _
                                txtZipCode, _
                                txtCountry)
            Application.DoEvents()
            ' Payment runs only when key 15 exists. If slot 14 is not a date, dtBirthDate stays at
            ' the Date default before CStr. Archiving uses slots 15 and 11.
            If (dicUserInfo.ContainsKey(15)) Then
                If IsDate(dicUserInfo(14)) = True Then
                    dtBirthDate = CType(dicUserInfo(14), Date)
                End If
                _bookingService.ProcessPaymentSimple(_reservationNo, dicUserInfo(11), CStr(dtBirthDate), dicUserInfo(15), txtFullName.Text, False)
                RefreshDocumentList(False)
                IsComplimentary = True
                FileArchiver.ArchiveVersionedFiles(_reservationNo, dicUserInfo(15), dicUserInfo(11))
            End If
        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215756), exc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The timer and the swipe box are disabled first, so a single tick handles the swiped text
    ''' once. Text that matches the fixed start, contains and end markers is rejected with a warning
    ''' and cleared.
    ''' </summary>
    Private Sub OnSwipeCardEntered(sender As Object, e As EventArgs) Handles timerSwipeCard.Tick
        Dim dic As Dictionary(Of Integer, String)
        Try
            timerSwipeCard.Enabled = False
            txtSwipeCard.Enabled = False
            Dim counter As Integer
            Dim str As String = txtSwipeCard.Text.TrimEnd()

            If (str.StartsWith(ResourceStrings.StringTable.GetString(215760))) And (str.Contains(ResourceStrings.StringTable.GetString(215764))) And (str.EndsWith(ResourceStrings.StringTable.GetString(215768))) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(648, ResourceStrings.StringTable.GetString(215772)) + ResourceStrings.StringTable.GetString(215776) + MessageCatalog.GetMessage(137, ResourceStrings.StringTable.GetString(215780)), AppState.AppTitle, MessageBoxIcon.Warning)
                txtSwipeCard.Text = ""
                Exit Sub
            End If

            ' Slots 0 to 16 are pre-filled with empty strings so every index read later exists.
            ' Empty text skips parsing through AndAlso and fills the guest from blanks. When the
            ' parser returns False the text is cleared with a warning.
            dic = New Dictionary(Of Integer, String)
            For counter = 0 To 16
                dic.Add(counter, "")
            Next
            If Not str = "" AndAlso Not RecordParser.ParseRecordLine(str, dic) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(136, ResourceStrings.StringTable.GetString(215784)) + ResourceStrings.StringTable.GetString(215788) + MessageCatalog.GetMessage(137, ResourceStrings.StringTable.GetString(215792)), AppState.AppTitle, MessageBoxIcon.Warning)
                txtSwipeCard.Text = ""
                Exit Sub
            End If
            FillGuestFromCard(dic, CInt(Val(tbGuestInfo.SelectedIndex)))
            ' When appending the raw text to the log file returns True, the method stops before
            ' moving focus to the name button.
            If RecordParser.AppendToLogFile(str) Then
                Exit Sub
            End If
            btnFullName.Focus()

        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215800), exc.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' A plain booking keeps the current _allowEdit and _allowCheckIn values, while the express and
    ''' complimentary items set them to opposite pairs before the same submit.
    ''' </summary>
    Private Sub tsBooking_Click(sender As Object, e As EventArgs) Handles tsBooking.Click
        Try
            SubmitBooking(sender, e)
        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215804), exc.Message, "")
        End Try
    End Sub

    Private Sub tsExpressBooking_Click(sender As Object, e As EventArgs) Handles tsExpressBooking.Click
        Try
            _allowEdit = True
            _allowCheckIn = False
            SubmitBooking(sender, e)
        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215808), exc.Message, "")
        End Try
    End Sub

    Private Sub tsComplimentaryBooking_Click(sender As Object, e As EventArgs) Handles tsComplimentaryBooking.Click
        Try
            _allowEdit = False
            _allowCheckIn = True
            SubmitBooking(sender, e)
        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215812), exc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The folio preview is keyed by all three rate and reservation ids.
    ''' </summary>
    Private Sub tsPreviewFolio_Click(sender As Object, e As EventArgs) Handles tsPreviewFolio.Click
        Try
            _dataAccess.PreviewFolio(_primaryRateId, _reservationId, _tertiaryRateId, False, False, 1)

        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215816), exc.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Booking types 0 and 1 update with the primary rate id and their own type. Type 2 uses the
    ''' reservation id with status 2, or the tertiary id with status 3 when that is positive and the
    ''' reservation id is negative. Type 3 is the mirror case. Other types write nothing but still
    ''' set IsLoaded.
    ''' </summary>
    Private Sub SaveReservationType(Optional ByVal blnWithAddGuest As Boolean = False)
        Try
            ' With a guest being added, the update depends only on a reservation-number query
            ' returning no rows. Without one, IsLoaded limits the update to the first call.
            If blnWithAddGuest Then
                If Not DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString(215820) & _reservationNo & ResourceStrings.StringTable.GetString(215824)) Then
                    If _bookingType = 1 Or _bookingType = 0 Then
                        _bookingService.UpdateRecordStatus(_reservationNo, _primaryRateId, _bookingType)
                    ElseIf _bookingType = 2 Then
                        If _tertiaryRateId > 0 And _reservationId < 0 Then
                            _bookingService.UpdateRecordStatus(_reservationNo, _tertiaryRateId, 3)
                        Else
                            _bookingService.UpdateRecordStatus(_reservationNo, _reservationId, 2)
                        End If
                    ElseIf _bookingType = 3 Then
                        If _reservationId > 0 And _tertiaryRateId < 0 Then
                            _bookingService.UpdateRecordStatus(_reservationNo, _reservationId, 2)
                        Else
                            _bookingService.UpdateRecordStatus(_reservationNo, _tertiaryRateId, 3)
                        End If
                    End If
                    IsLoaded = True
                End If
            Else
                If Not IsLoaded Then
                    If _bookingType = 1 Or _bookingType = 0 Then
                        _bookingService.UpdateRecordStatus(_reservationNo, _primaryRateId, _bookingType)
                    ElseIf _bookingType = 2 Then
                        If _tertiaryRateId > 0 And _reservationId < 0 Then
                            _bookingService.UpdateRecordStatus(_reservationNo, _tertiaryRateId, 3)
                        Else
                            _bookingService.UpdateRecordStatus(_reservationNo, _reservationId, 2)
                        End If
                    ElseIf _bookingType = 3 Then
                        If _reservationId > 0 And _tertiaryRateId < 0 Then
                            _bookingService.UpdateRecordStatus(_reservationNo, _reservationId, 2)
                        Else
                            _bookingService.UpdateRecordStatus(_reservationNo, _tertiaryRateId, 3)
                        End If
                    End If
                    IsLoaded = True
                End If
            End If
        Catch exc As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215828), exc.Message, "")
        End Try
    End Sub

End Class
