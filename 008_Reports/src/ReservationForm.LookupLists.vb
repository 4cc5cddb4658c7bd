' Fills the form's lookup combo boxes from SQL text held in a string table, and wraps the shared
' _bookingService save and permission calls for the form. The unit lists cascade: floors are
' filtered by the building's selected value, and unit types by building and floor. LoadBuildings,
' LoadFloors and LoadUnitTypes must therefore run in that order, so each filter reads a current
' selection. Each save wrapper copies form state onto _bookingService before calling its save
' method, and on success clears the conflict and retry counters. SnapshotControlTags stores
' control values in their Tag properties, and the discount checks in the save wrappers compare
' against those stored values. Every method catches exceptions and reports them through
' AppState.HandleError with _errorPrefix instead of rethrowing.
Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm
#Region "Functions"
    ''' <summary>
    ''' Sets whether the unit check-in box is enabled, rebuilds the unit list through the booking
    ''' service, then locks or unlocks the four unit filter combos.
    ''' </summary>
    Private Sub RefreshUnitSelection(Optional ByVal mode As Integer = 0)
        Dim message As String = ""
        Try

            ' VB And evaluates both operands. An existing reservation without hourly rental
            ' disables check-in outright, and the Else branch covers new bookings or hourly
            ' rentals.
            If _reservationId > 0 And btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                chkUnitCheckIn.Enabled = False
            Else
                If AppState.ActiveRequestCount = 2 Then
                    chkUnitCheckIn.Enabled = False
                ElseIf _tertiaryRateId <= 0 And _reservationId <= 0 And _primaryRateId <= 0 Then
                    ' For a new booking with no rate ids set, check-in is allowed only when the in
                    ' date is not before AppState.ReferenceDate. For example, an in date one day
                    ' earlier than the reference date disables it.
                    If dtpInDate.Value.Date < AppState.ReferenceDate Then chkUnitCheckIn.Enabled = False Else chkUnitCheckIn.Enabled = True
                End If
                ' This If runs after the one above whatever it decided, so it can disable a box
                ' enabled there. Or does not short-circuit, so CBool runs even when Val gives 1,
                ' and text CBool cannot convert raises an exception that the Catch reports.
                If (_tertiaryRateId > 0 Or _reservationId > 0) And _primaryRateId <= 0 Then
                    If Val(FieldValues(138)) = 1 Or CBool(FieldValues(138)) Then
                        chkUnitCheckIn.Enabled = False
                    End If
                ElseIf _primaryRateId > 0 Then
                    chkUnitCheckIn.Enabled = False
                End If
            End If
            ' In the Else branch _babyOrder equals ChargeCodeA, so both calls pass the same last
            ' argument. The branches differ in that the Else branch sets CompanyId and skips the
            ' logging step.
            If _babyOrder <> ChargeCodeA Then
                _bookingService.BuildReportQuery(dtpInDate.Value, dtpOutDate.Value, cboUnitType.SelectedValue, cboBuilding.SelectedValue, cboFloor.SelectedValue, _
                cboUnit, _bookingType, dtpInTime.Value, dtpOutTime.Value, _reservationId, "", False, "", ChargeCodeA)
                If _bookingType <> 3 Then
                    ' Only with no default unit and a selected unit are HoverIndex and SortOrder
                    ' set. LogEntry is then called only when the count query built around
                    ' GetText12() returns 0.
                    If _defaultUnitId = 0 And Not IsNothing(cboUnit.SelectedValue) Then
                        _bookingService.HoverIndex = _reservationId : _bookingService.SortOrder = cboUnit.SelectedValue
                        If DatabaseModule.QueryInt(Resources2.StringTable.GetString2(210724), Resources2.StringTable.GetString2(210728) & GetText12() & Resources2.StringTable.GetString2(210732)) = 0 Then
                            ' The fourth argument is True exactly when hourly rental is unchecked.
                            _bookingService.LogEntry(GetText12(), _reservationId, _tertiaryRateId, CBool(IIf(btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, True, False)), dtpInDate.Value, dtpOutDate.Value, dtpInTime.Value, dtpOutTime.Value)
                        End If
                    End If
                End If
            Else
                _bookingService.CompanyId = _primaryRateId
                _bookingService.BuildReportQuery(dtpInDate.Value, dtpOutDate.Value, cboUnitType.SelectedValue, cboBuilding.SelectedValue, cboFloor.SelectedValue, _
                    cboUnit, _bookingType, dtpInTime.Value, dtpOutTime.Value, _reservationId, "", False, "", _babyOrder)
            End If
            ' The filters lock when the service reports records for GetText12() or a primary rate
            ' id is set. When they unlock, cboUnit stays as it is for booking type 3.
            If _bookingService.HasRecords(GetText12()) Or _primaryRateId > 0 Then
                cboUnit.Enabled = False : cboFloor.Enabled = False : cboBuilding.Enabled = False : cboUnitType.Enabled = False
            Else
                If _bookingType <> 3 Then cboUnit.Enabled = True
                cboFloor.Enabled = True : cboBuilding.Enabled = True : cboUnitType.Enabled = True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210736), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Modes 2 to 5 bind micro units directly from a parameterized query and disable the combo. Any
    ''' other mode, including the default 0, delegates the fill to SubmitReportRequest.
    ''' </summary>
    Private Sub ShowMicroUnitPicker(Optional ByVal mode As Integer = 0)
        Dim parameters As Dictionary(Of String, String)
        Try
            If mode <> 2 And mode <> 3 And mode <> 4 And mode <> 5 Then
                _bookingService.SubmitReportRequest(dtpInDate.Value, dtpOutDate.Value, ChargeCodeA, cboMicroUnit, _bookingType, dtpInTime.Value, dtpOutTime.Value, _reservationId, "", False)
            Else
                Dim sql As String = Resources2.StringTable.GetString2(210740)
                ' The extra filter clause, with ChargeCodeA concatenated into the text, is
                ' appended only when ChargeCodeA is positive.
                If ChargeCodeA > 0 Then sql &= Resources2.StringTable.GetString2(210744) & _
                    CStr(ChargeCodeA) & Resources2.StringTable.GetString2(210748)
                parameters = New Dictionary(Of String, String)
                parameters.Add(Resources2.StringTable.GetString2(210752), AppState.CurrentDateText)
                DatabaseModule.BindLookupWithParameters(sql, cboMicroUnit, parameters, False, False)
                cboMicroUnit.Enabled = False
            End If
        Catch ex As Exception : AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210756), ex.Message, "")
        Finally
            ' Reached even when an exception occurs before the dictionary is created, in which
            ' case it is already Nothing.
            parameters = Nothing
        End Try
    End Sub
    Private Sub LoadBuildings()
        Dim sql As String = ""
        Try
            sql = Resources2.StringTable.GetString2(210760)
            DatabaseModule.BindLookupControl(sql, cboBuilding, False, False)
        Catch ex As Exception : AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210764), ex.Message, "")
        End Try
    End Sub
    Private Sub LoadFloors()
        Dim sql As String = ""
        Try
            ' The building's selected value is concatenated straight into the SQL, so a building
            ' must be selected before this runs.
            sql = Resources2.StringTable.GetString2(210768) & cboBuilding.SelectedValue & Resources2.StringTable.GetString2(210772) & Resources2.StringTable.GetString2(210776)
            ' QueryInt runs even outside print preview because And does not short-circuit. Its
            ' integer result is treated as a Boolean, nonzero meaning True, and only then is the
            ' extra clause added and the placeholder replaced with AppState.AppName.
            If AppState.IsPrintPreview And DatabaseModule.QueryInt(Resources2.StringTable.GetString2(210780), Resources2.StringTable.GetString2(210784)) Then
                sql &= Resources2.StringTable.GetString2(210788)
                sql = Replace(sql, Resources2.StringTable.GetString2(210792), AppState.AppName)
            End If
            DatabaseModule.BindLookupControl(sql, cboFloor, False, False)
            ' Selecting the first floor gives LoadUnitTypes a floor value to filter on.
            If cboFloor.Items.Count > 0 Then cboFloor.SelectedIndex = 0
        Catch ex As Exception : AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210796), ex.Message, "")
        End Try
    End Sub
    Private Sub LoadUnitTypes()
        Dim sql As String = ""
        Dim sSelectedUnit As String = ""
        Dim nSelectedUnitID As Integer = 0
        Try
            ' The previous text and id are captured before rebinding, because binding replaces the
            ' items and the current selection.
            sSelectedUnit = cboUnitType.Text
            nSelectedUnitID = cboUnitType.SelectedValue
            sql = Resources2.StringTable.GetString2(210800) : sql &= Resources2.StringTable.GetString2(210804)
            sql &= Resources2.StringTable.GetString2(210808) & cboBuilding.SelectedValue & Resources2.StringTable.GetString2(210812)
            ' In print preview a clause is appended in both cases, with a different one when no
            ' floor is selected. Outside print preview, a floor value of 0 or less adds no floor
            ' filter.
            If AppState.IsPrintPreview Then
                If cboFloor.SelectedValue > 0 Then sql &= Resources2.StringTable.GetString2(210816) & cboFloor.SelectedValue & Resources2.StringTable.GetString2(210820) Else sql &= Resources2.StringTable.GetString2(210824)
            Else
                If cboFloor.SelectedValue > 0 Then sql &= Resources2.StringTable.GetString2(210828) & cboFloor.SelectedValue & Resources2.StringTable.GetString2(210832)
            End If
            sql &= Resources2.StringTable.GetString2(210836)
            DatabaseModule.BindLookupControl(sql, cboUnitType, False, False)
            ' The old selection is matched by its text but restored by its id. When it is missing,
            ' the combo text turns red, but only after the form has loaded, and the first item is
            ' selected.
            If cboUnitType.FindStringExact(sSelectedUnit) <> -1 Then
                cboUnitType.SelectedValue = nSelectedUnitID
                cboUnitType.StateCommon.ComboBox.Content.Color1 = Color.Black
            Else
                If _isLoaded Then cboUnitType.StateCommon.ComboBox.Content.Color1 = Color.Red
                If cboUnitType.Items.Count > 0 Then cboUnitType.SelectedIndex = 0
            End If
        Catch ex As Exception : AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210840), ex.Message, "")
        End Try
    End Sub
    Private Sub LoadPlanTypes(Optional ByVal dtDate As Date = Nothing)
        Dim parameters As Dictionary(Of String, String)
        Dim sql As String = ""
        Try
            parameters = New Dictionary(Of String, String)
            sql = Resources2.StringTable.GetString2(210844)
            If dtDate = Date.MinValue Then dtDate = AppState.LastBusinessDate
            sql &= Resources2.StringTable.GetString2(210848)
            parameters.Add(Resources2.StringTable.GetString2(210852), DateFormatting.FormatDate(dtDate, False, True, True))
            DatabaseModule.BindLookupWithParameters(sql, cboPlanType, parameters, False, False)
        Catch ex As Exception : AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210856), ex.Message, "")
        Finally
            parameters = Nothing
        End Try
    End Sub
    Private Sub LoadBusinessSourceCategories()
        Dim sql As String = ""
        Try
            sql = Resources2.StringTable.GetString2(210860)
            DatabaseModule.BindLookupControl(sql, cboBusinessSourceCategory, True, False)
        Catch ex As Exception : AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210864), ex.Message, "")
        End Try
    End Sub
    Public Sub LoadMohilNames()
        Dim sql As String = ""
        Try
            sql = Resources2.StringTable.GetString2(210868)
            ' _isLoaded is False while the list is bound, so code that checks it, such as the red
            ' marking in LoadUnitTypes, acts as not loaded. If binding throws, it stays False.
            _isLoaded = False
            DatabaseModule.BindLookupControl(sql, cboMohilName, True, False)
            _isLoaded = True
            If cboMohilName.Items.Count > 0 Then cboMohilName.SelectedIndex = 0
        Catch ex As Exception : AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210872), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' On a True result the service has saved the record and the form's conflict and retry counters
    ''' are zeroed. The Finally restores the cursor after either Return.
    ''' </summary>
    Private Function TrySaveReservation() As Boolean
        Dim discountConfirmed As Boolean = False
        Try
            Cursor = Cursors.WaitCursor
            ' FieldValues(201) is cleared when no tertiary rate id is set but it holds a positive
            ' number.
            If _tertiaryRateId <= 0 And Val(FieldValues(201)) > 0 Then FieldValues(201) = ""
            ' Payment confirmation is asked for only when the discount text differs from the value
            ' SnapshotControlTags stored, and both the reservation and tertiary rate ids are
            ' positive. Its result is passed to the service as IsSelected.
            If txtDiscountAmount.Text <> txtDiscountAmount.Tag And _reservationId > 0 And _tertiaryRateId > 0 Then discountConfirmed = SalesHelpers.ConfirmPaymentEntry(Val(txtDiscountAmount.Text), -1, _tertiaryRateId)
            With _bookingService
                .IsFavorite = _isFavorite : .Photo = picGuestPicture.Image : .Priority = ConflictCount
                .Sequence = ResultId : .IsLoaded = _isLoading : .IsSelected = discountConfirmed
                If .SaveCheckInRecord(FieldValues, _reservationNo, _dayCount) Then
                    ConflictFound = False : ConflictCount = 0 : _maxRetries = 0 : _errorCount = 0
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            Cursor = Cursors.Default
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210876), ex.Message, "")
            Return False
        Finally : Cursor = Cursors.Default
        End Try
    End Function

    Private Function IsCheckInAllowed() As Boolean
        Try
            With _bookingService
                ' Val then CInt turns non-numeric text into 0 rather than raising an error.
                .RetryCount = CInt(Val(FieldValues(2)))
                ' The result comes straight from ExportRecordByDate for the current reservation
                ' id. False is returned only through the Catch.
                Return .ExportRecordByDate(_reservationId)
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210880), ex.Message, "")
            Return False
        End Try
    End Function

    Private Function CanChangeStayDates() As Boolean
        Try
            With _bookingService
                ' Passes the in date, the reference date, the charge codes, the active row and
                ' FieldValues(91) as an integer. The service call alone decides the result.
                Return .InsertAuditEntry(_reservationId, AppState.ReferenceDate, dtpInDate.Value, ChargeCodeA, AppState.ClientModuleId, _activeRowIndex, ChargeCodeB, CInt(Val(FieldValues(91))))
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210884), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as TrySaveReservation but without the discount step or
    ''' FieldValues(201) handling. It sets IsReadOnly from _isClosing2 and saves through
    ''' SaveCheckIn.
    ''' </summary>
    Private Function TrySaveGuestInfo() As Boolean
        Try
            Cursor = Cursors.WaitCursor
            With _bookingService
                .IsFavorite = _isFavorite : .Photo = picGuestPicture.Image : .Priority = ConflictCount
                .Sequence = ResultId
                .IsReadOnly = _isClosing2
                If .SaveCheckIn(FieldValues, _reservationNo, _dayCount) Then
                    ConflictFound = False : ConflictCount = 0 : _maxRetries = 0 : _errorCount = 0
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            Cursor = Cursors.Default
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210888), ex.Message, "")
            Return False
        Finally : Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Mirrors IsCheckInAllowed, but keys the export on _tertiaryRateId and calls
    ''' ExportRecordToFiles.
    ''' </summary>
    Private Function CanCheckOut() As Boolean
        Try
            With _bookingService
                .RetryCount = CInt(Val(FieldValues(2)))
                Return .ExportRecordToFiles(_tertiaryRateId)
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210892), ex.Message, "")
            Return False
        End Try
    End Function

    Private Function CanExtendStay() As Boolean
        Try
            With _bookingService
                ' Passes the stay's in and out dates and ChargeCodeC. The boolean from SaveBooking
                ' is the answer.
                Return _bookingService.SaveBooking(_tertiaryRateId, _activeRowIndex, CInt(Val(FieldValues(91))), dtpInDate.Value, dtpOutDate.Value, ChargeCodeC)
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210896), ex.Message, "")
            Return False
        End Try
    End Function

    Private Function TryAuthorizePayment() As Boolean
        Dim discountConfirmed As Boolean = False
        Try
            Cursor = Cursors.WaitCursor
            ' Mirrors the discount check in TrySaveReservation, but is keyed on _primaryRateId and
            ' passes the reservation id with -1 in the other slot.
            If txtDiscountAmount.Text <> txtDiscountAmount.Tag And _primaryRateId > 0 And _reservationId > 0 Then discountConfirmed = SalesHelpers.ConfirmPaymentEntry(Val(txtDiscountAmount.Text), _reservationId, -1)
            With _bookingService
                .IsFavorite = _isFavorite : .Photo = picGuestPicture.Image : .Priority = ConflictCount
                .Sequence = ResultId
                .IsSelected = discountConfirmed
                If .SaveRecord(FieldValues, _reservationNo, _dayCount) Then
                    ' After the save, the shown amount comes from FieldValues(199) and is clamped
                    ' at zero. For example, -25 is displayed as 0 in AppState.AmountFormat.
                    txtAuthorizePayment.Text = Format(Val(FieldValues(199)), AppState.AmountFormat)
                    If Val(txtAuthorizePayment.Text) < 0 Then txtAuthorizePayment.Text = Format(0, AppState.AmountFormat)
                    ' The record dialog opens for the service's CompanyId when the booking has
                    ' changes or the booking type is 2.
                    If HasBookingChanges() Or _bookingType = 2 Then OpenRecordDialog(.CompanyId, 0)
                    ConflictFound = False : ConflictCount = 0 : _maxRetries = 0 : _errorCount = 0
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            Cursor = Cursors.Default
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210900), ex.Message, "")
            Return False
        Finally : Cursor = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Stores each control's current value in its Tag as a baseline. Guest text fields are trimmed,
    ''' other fields are stored as shown, and grids store only their row count.
    ''' </summary>
    Private Sub SnapshotControlTags()
        Try
            txtFullName.Tag = Trim(txtFullName.Text)
            txtStreet.Tag = Trim(txtStreet.Text)
            txtCity.Tag = Trim(txtCity.Text)
            txtState.Tag = Trim(txtState.Text)
            txtZipCode.Tag = Trim(txtZipCode.Text)
            txtCountry.Tag = Trim(txtCountry.Text)
            txtPhoneNumber.Tag = Trim(txtPhoneNumber.Text)
            txtEmail.Tag = Trim(txtEmail.Text)
            nduNoOfDays.Tag = nduNoOfDays.Value
            txtCompanyName.Tag = Trim(txtCompanyName.Text)
            cboPlanType.Tag = cboPlanType.Text
            chkOccupancyTaxCount.Tag = chkOccupancyTaxCount.CheckState
            lblPlanDays.Tag = lblPlanDays.Text
            cboBusinessSourceCategory.Tag = cboBusinessSourceCategory.Text
            txtDiscountAmount.Tag = txtDiscountAmount.Text
            txtRatePeriod.Tag = txtRatePeriod.Text
            nduNoofGuest.Tag = nduNoofGuest.Value
            dgDocumentType.Tag = dgDocumentType.RowCount
            txtTotalOccupancyTaxAmt.Tag = txtTotalOccupancyTaxAmt.Text
            txtTotalOccupancyChargeAmt.Tag = txtTotalOccupancyChargeAmt.Text
            txtBalanceAmt.Tag = txtBalanceAmt.Text
            txtTotalOtherChargesAmt.Tag = txtTotalOtherChargesAmt.Text
            txtTotalAmtPaid.Tag = txtTotalAmtPaid.Text
            txtTotalRentAmt.Tag = txtTotalRentAmt.Text
            txtTotalAmt.Tag = txtTotalAmt.Text
            chkPrimaryAddress.Tag = chkPrimaryAddress.CheckState
            chkPrimaryEmail.Tag = chkPrimaryEmail.CheckState
            chkPrimaryPhoneNo.Tag = chkPrimaryPhoneNo.CheckState
            cboConfirm.Tag = cboConfirm.Text
            cboBuilding.Tag = cboBuilding.Text
            cboFloor.Tag = cboFloor.Text
            cboUnitType.Tag = cboUnitType.Text
            cboUnit.Tag = cboUnit.Text
            dgVehicleDetail.Tag = dgVehicleDetail.RowCount
            dgNewsPaper.Tag = dgNewsPaper.RowCount
            txtRemarkCheckIn.Tag = txtRemarkCheckIn.Text
            txtRemarkCheckOut.Tag = txtRemarkCheckOut.Text
            txtRemarkGuest.Tag = txtRemarkGuest.Text
            txtRemarkPayment.Tag = txtRemarkPayment.Text
            txtRemarkInHouse.Tag = txtRemarkInHouse.Text
            DnrGrid.Tag = DnrGrid.RowCount
            dtpTurnDownTime.Tag = dtpTurnDownTime.Value
            txtTurnDownRemark.Tag = txtTurnDownRemark.Text
            txtRemarkSpecialRequest.Tag = txtRemarkSpecialRequest.Text
            lnkNoOfDays.Tag = FieldValues(192)
            ' The stay dates are taken from FieldValues(96) and FieldValues(98), not from the
            ' pickers. The times come from the pickers.
            dtpInDate.Tag = DateFormatting.FormatDate(FieldValues(96), False, True, True)
            dtpOutDate.Tag = DateFormatting.FormatDate(FieldValues(98), False, True, True)
            dtpInTime.Tag = DateFormatting.FormatTime(dtpInTime.Value, False)
            dtpOutTime.Tag = DateFormatting.FormatTime(dtpOutTime.Value, False)
            nduHouseKeepingfrequency.Tag = nduHouseKeepingfrequency.Value
            chkIssueReceipt.Tag = chkIssueReceipt.CheckState
            btnPrepaid.Tag = btnPrepaid.Checked
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210904), ex.Message, "")
        End Try
    End Sub
    Private Sub UpdatePrimaryEmailCheck()
        Try
            Select Case tbGuestInfo.SelectedIndex
                Case 0
                    ' Acts only on the first guest tab. For example, with _checkOutCount equal to
                    ' EmailFieldKey the box is checked and stays enabled. A different nonzero
                    ' count unchecks and disables it, and 0 always leaves it enabled.
                    If _checkOutCount = EmailFieldKey Then chkPrimaryEmail.Checked = True Else chkPrimaryEmail.Checked = False
                    If _checkOutCount = 0 Then chkPrimaryEmail.Enabled = True Else chkPrimaryEmail.Enabled = chkPrimaryEmail.Checked
            End Select
        Catch ex As Exception : AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210908), ex.Message, "")
        End Try
    End Sub
    Private Sub UpdatePrimaryPhoneCheck()
        Try
            Select Case tbGuestInfo.SelectedIndex
                Case 0
                    ' Uses the same rule as the email check, with _folioStatus compared against
                    ' PhoneFieldKey.
                    If _folioStatus = PhoneFieldKey Then chkPrimaryPhoneNo.Checked = True Else chkPrimaryPhoneNo.Checked = False
                    If _folioStatus = 0 Then chkPrimaryPhoneNo.Enabled = True Else chkPrimaryPhoneNo.Enabled = chkPrimaryPhoneNo.Checked
            End Select
        Catch ex As Exception : AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210912), ex.Message, "")
        End Try
    End Sub


#End Region
End Class
