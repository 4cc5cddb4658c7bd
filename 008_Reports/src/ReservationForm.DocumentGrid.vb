' Handles the rate, address, contact and document-grid controls of the reservation form, along
' with the check-in menu entries. Rate edits flow from the rate-period box, or from changed field
' values, through the booking service's rate, statistics and quote calls, and then into the
' occupancy and discount recalculation. The flags SuppressRecalc, _isLoaded, _isLateCheckOut and
' IsCalculating are shared between handlers to stop programmatic changes from starting another
' round of recalculation. Document rows are added or edited through the default GuestDocumentForm
' instance, which is reset to Nothing afterwards. Every handler sends its exception message to
' AppState.HandleError with its own resource string.
Imports CrystalDecisions.CrystalReports.Engine

Imports PRITALOR
Imports ZALDETIA.Libraries
Imports ZALDETIA.Controls
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm

#Region " Header info "
    ''' <summary>
    ''' Pushes rate changes to the booking service only when one of FieldValues 102 to 106 differs
    ''' from its cached copy. The cache is written last, so a call that throws partway through
    ''' leaves the old values in place and the next call tries again.
    ''' </summary>
    Private Sub CommitRateChanges()
        Try
            ' Each of the five values must match its cached copy for the early return. If any
            ' single value differs, the full recalculation below runs.
            If (_cachedValue102 = FieldValues(102) And _cachedValue103 = FieldValues(103) And _cachedValue104 = FieldValues(104) And _cachedValue105 = FieldValues(105) And _cachedValue106 = FieldValues(106)) Then Return
            ComputeGuestDeltas(False)

            ' The last argument is True when the hourly-rental button is unchecked. The same
            ' comparison is passed wherever this file calls the booking service.
            _bookingService.ProcessRates(_reservationNo, _bookingType, btnHourlyRental.Checked = ButtonCheckState.Unchecked)
            SubmitBookingUpdate(True)
            ' SuppressRecalc is cleared before the discount is written into txtRatePeriod. As a
            ' result, RecalculateRental returns at its first guard and does not start a second,
            ' overlapping rate calculation.
            SuppressRecalc = False

            txtRatePeriod.Text = Format(_bookingService.Discount, AppState.AmountFormat)

            ' Setting the flag again lets a later edit by the user in txtRatePeriod trigger
            ' RecalculateRental.
            SuppressRecalc = True
            ' Statistics are built from the value just shown in the box, read back through Val.
            ' The dates are passed with the time of day removed, and the times are passed
            ' separately.
            _bookingService.BuildStatistics(_reservationNo, Val(txtRatePeriod.Text), dtpInDate.Value.Date, dtpInTime.Value, dtpOutDate.Value.Date, dtpOutTime.Value, chkOccupancyTaxCount.Checked,
                   btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, "", -1, False, DateTime.MinValue)
            _bookingService.ExportReport(_reservationNo, chkOccupancyTaxCount.Checked, btnHourlyRental.Checked = ButtonCheckState.Unchecked, "", -1, False, DateTime.MinValue)
            ' The occupancy amounts and the discount are recalculated only after the statistics
            ' and the report call, because they follow the service's updated figures.
            UpdateOccupancyAmounts()
            RecalculateDiscount(True)

            _cachedValue102 = FieldValues(102)
            _cachedValue103 = FieldValues(103)
            _cachedValue104 = FieldValues(104)
            _cachedValue105 = FieldValues(105)
            _cachedValue106 = FieldValues(106)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(214976), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reformats the rate period when the box loses focus. Val reads only the leading numeric part,
    ''' so "12abc" is shown as 12 and text with no leading digits becomes 0. Rewriting the text
    ''' fires TextChanged, so RecalculateRental runs if its guards allow it.
    ''' </summary>
    Private Sub FormatRatePeriod(ByVal e As Object, ByVal [as] As System.EventArgs) Handles txtRatePeriod.LostFocus
        Try
            txtRatePeriod.Text = Format(Val(txtRatePeriod.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(214980), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the rental after the user edits the rate period. It runs only when the form is
    ''' loaded, SuppressRecalc is True, the text is numeric, the stay has a nonzero number of days,
    ''' a plan-days label is present, and no calculation from below is already underway.
    ''' </summary>
    Private Sub RecalculateRental(ByVal e As Object, ByVal [as] As System.EventArgs) Handles txtRatePeriod.TextChanged
        Try
            If _isLoaded = False Or SuppressRecalc = False Then Return  'return when loading' return when text changed from header to down and want to avoid recalculation
            If Not IsNumeric(txtRatePeriod.Text) Then Return
            ' A zero day count or an empty plan label leaves nothing to divide the rate over, so
            ' the handler returns without calling the service.
            If nduNoOfDays.Value = 0 Or txtRatePeriod.Text = "" Or lblPlanDays.Text = "" Then Return
            If IsCalculating = True Then Return                                                               'avoid recalculation from bottom

            Dim org As Date = dtpInDate.Value

            ' The statistics receive the raw text, while RecordQuote receives Val of the same
            ' text.
            _bookingService.BuildStatistics(_reservationNo, txtRatePeriod.Text, org, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, chkOccupancyTaxCount.Checked, btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, "", -1, False, DateTime.MinValue)
            ' FieldValues(114) is passed as False when it is empty and otherwise as its own value.
            ' cboPlanType.SelectedValue supplies the plan.
            _bookingService.RecordQuote(_reservationNo, Val(txtRatePeriod.Text), _bookingType, dtpOutDate.Value, dtpOutTime.Value, btnHourlyRental.Checked = ButtonCheckState.Unchecked, dtpInDate.Value, dtpInTime.Value, IIf(FieldValues(114) = "", False, FieldValues(114)), cboPlanType.SelectedValue, Val(txtRatePeriod.Text))
            UpdateOccupancyAmounts()
            RecalculateDiscount(True)
            ' Clearing SuppressRecalc at the end makes later text changes in the box return early
            ' until other code sets the flag to True again.
            SuppressRecalc = False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(214984), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Both check-in menu entries go through OnCheckInClicked and differ only in _isEarlyCheckIn,
    ''' which is set before the call so it is in place while that handler runs.
    ''' </summary>
    Private Sub tsVacant_Click(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsVacant.Click
        Try
            _isEarlyCheckIn = True
            OnCheckInClicked(e, [as])
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(214988), ex.Message, "")
        End Try
    End Sub

    Private Sub tsClean_Click(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsClean.Click
        Try
            _isEarlyCheckIn = False
            OnCheckInClicked(e, [as])
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(214992), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the street box on focus when its text still equals AppState.DevicePort, ignoring
    ''' case. The text colour is then set to black. The four handlers that follow do the same for
    ''' city, state, zip code and country, each against its own AppState value.
    ''' </summary>
    Private Sub ClearStreetPlaceholder(ByVal e As Object, ByVal [as] As System.EventArgs) Handles txtStreet.GotFocus
        Try
            If UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then txtStreet.Text = ""
            txtStreet.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(214996), ex.Message, "")
        End Try
    End Sub
    Private Sub ClearCityPlaceholder(ByVal e As Object, ByVal [as] As System.EventArgs) Handles txtCity.GotFocus
        Try
            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then txtCity.Text = ""
            txtCity.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215000), ex.Message, "")
        End Try
    End Sub
    Private Sub ClearStatePlaceholder(ByVal e As Object, ByVal [as] As System.EventArgs) Handles txtState.GotFocus
        Try
            If UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then txtState.Text = ""
            txtState.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215004), ex.Message, "")
        End Try
    End Sub
    Private Sub ClearZipCodePlaceholder(ByVal e As Object, ByVal [as] As System.EventArgs) Handles txtZipCode.GotFocus
        Try
            If UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then txtZipCode.Text = ""
            txtZipCode.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215008), ex.Message, "")
        End Try
    End Sub
    Private Sub ClearCountryPlaceholder(ByVal e As Object, ByVal [as] As System.EventArgs) Handles txtCountry.GotFocus
        Try
            If UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then txtCountry.Text = ""
            txtCountry.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215012), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Records the primary-email choice in FieldValues(74), using EmailFieldKey when the box is
    ''' checked and 0 when it is not. Clicks during loading, or on a disabled box, are ignored.
    ''' </summary>
    Private Sub UpdatePrimaryEmail(ByVal e As Object, ByVal [as] As System.EventArgs) Handles chkPrimaryEmail.Click
        Try
            If _isLoaded = False Or chkPrimaryEmail.Enabled = False Then Return
            If chkPrimaryEmail.Checked = True Then
                _checkOutCount = EmailFieldKey
            Else
                _checkOutCount = 0
            End If
            FieldValues(74) = _checkOutCount
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215016), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Stores AddressFieldKey in FieldValues(69) when the address is marked primary, and 0
    ''' otherwise. It uses the same load and enabled guards as the email box.
    ''' </summary>
    Private Sub UpdatePrimaryAddress(ByVal e As Object, ByVal [as] As System.EventArgs) Handles chkPrimaryAddress.Click
        Try
            If _isLoaded = False Or chkPrimaryAddress.Enabled = False Then Return
            If chkPrimaryAddress.Checked = True Then
                _addressPrimaryResult = AddressFieldKey
            Else
                _addressPrimaryResult = 0
            End If
            FieldValues(69) = _addressPrimaryResult
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215020), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Normalises the discount text with Val and AppState.AmountFormat. Like the rate box,
    ''' non-numeric input becomes 0.
    ''' </summary>
    Private Sub FormatDiscountAmount(ByVal e As Object, ByVal [as] As System.EventArgs) Handles txtDiscountAmount.LostFocus
        Try
            txtDiscountAmount.Text = Format(Val(txtDiscountAmount.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215024), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the discount on every text change, except while an update or insert is pending.
    ''' This keeps in-progress saves from triggering it.
    ''' </summary>
    Private Sub RefreshIfNotEditing(ByVal e As Object, ByVal [as] As System.EventArgs) Handles txtDiscountAmount.TextChanged
        Try
            If _isLoaded = False Then Return
            If _hasPendingUpdate = False And _hasPendingInsert = False Then
                RecalculateDiscount(True)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215028), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes PhoneFieldKey or 0 into FieldValues(70) through _folioStatus, following the same
    ''' pattern as the email and address boxes.
    ''' </summary>
    Private Sub UpdatePrimaryPhone(ByVal e As Object, ByVal [as] As System.EventArgs) Handles chkPrimaryPhoneNo.Click
        Try
            If _isLoaded = False Or chkPrimaryPhoneNo.Enabled = False Then Return
            If chkPrimaryPhoneNo.Checked = True Then
                _folioStatus = PhoneFieldKey
            Else
                _folioStatus = 0
            End If
            FieldValues(70) = _folioStatus
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215032), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies the header box state into column 0 of every grid row. DocumentCellClick sets
    ''' _isLateCheckOut while it changes chkAll, so its programmatic change does not overwrite the
    ''' row ticks.
    ''' </summary>
    Private Sub ToggleAllDocuments(ByVal e As Object, ByVal [as] As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If _isLateCheckOut = True Then Return
            SalesHelpers.SetColumnChecked(dgDocumentType, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215036), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the header box in step with the column-0 ticks and then decides whether the card test
    ''' button is available. Clicks on the header row, whose index is -1, are ignored.
    ''' </summary>
    Private Sub DocumentCellClick(ByVal e As Object, ByVal [as] As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDocumentType.CellClick
        Try
            If _isLoaded = False Or [as].RowIndex = -1 Then Return
            Select Case [as].ColumnIndex
                Case 0
                    _isLateCheckOut = True
                    If dgDocumentType(0, [as].RowIndex).EditedFormattedValue = True Then  'End Edit value handle properly else this will not work
                        chkAll.Checked = False
                    Else
                        ' The clicked row counts as one more ticked row. For example, with 5 rows
                        ' and 4 counted, 4 + 1 >= 5 ticks the header; with 3 counted, it stays
                        ' clear.
                        If SalesHelpers.CountCheckedRows(dgDocumentType) + 1 >= dgDocumentType.RowCount Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    _isLateCheckOut = False
            End Select
            If dgDocumentType.SelectedRows.Count > 0 Then
                ' The card test is enabled only when cell 6 of the selected row equals 1, cell 9
                ' is a key in AppState.CodeNames, and a card gateway id above zero is configured.
                If CDbl(dgDocumentType.SelectedRows(0).Cells(6).Value.ToString) = 1 And AppState.CodeNames.ContainsKey(dgDocumentType.SelectedRows(0).Cells(9).Value) = True And AppState.CardGatewayId > 0 Then
                    btnTestCard.Enabled = ButtonEnabled.True
                Else
                    btnTestCard.Enabled = ButtonEnabled.False
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215040), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the document dialog for the current row on double-click. The dialog's mode and rate id
    ''' depend on _bookingType, and after the dialog closes the previously selected row is selected
    ''' again.
    ''' </summary>
    Private Sub SaveDocumentChanges(ByVal e As Object, ByVal [as] As System.EventArgs) Handles dgDocumentType.DoubleClick
        Try
            Dim intPickedCnt As Integer = 0
            ' Counts the rows whose named column equals 1 and passes the count to SetCardMode.
            ' This happens before the load and current-row checks.
            For i As Integer = 0 To dgDocumentType.RowCount - 1
                If dgDocumentType(Resources2.StringTable.GetString2(215044), i).Value = 1 Then
                    intPickedCnt = intPickedCnt + 1
                End If
            Next
            My.Forms.GuestDocumentForm.SetCardMode(intPickedCnt)
            If _isLoaded = False Or dgDocumentType.CurrentRow Is Nothing Then Return
            ' The selected row's index is kept in _confirmId so the same row can be selected again
            ' after the list reloads.
            If dgDocumentType.SelectedRows.Count > 0 Then _confirmId = dgDocumentType.SelectedRows(0).Index
            If _bookingType = 0 Or _bookingType = 1 Then  'edit reservation
                Dim intDailyRate As Integer = _primaryRateId
                My.Forms.GuestDocumentForm.SetDocumentTypeId(Val(dgDocumentType.SelectedRows(0).Cells(6).Value))
                ' Columns 1 and 4 of the current row supply the two numeric ids. Cell 6 was
                ' already set as the document type. A True result reloads the list and sets
                ' IsComplimentary.
                If My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, Resources2.StringTable.GetString2(215048), Val(dgDocumentType(1, dgDocumentType.CurrentRow.Index).Value.ToString), Val(dgDocumentType(4, dgDocumentType.CurrentRow.Index).Value.ToString),
                               intDailyRate, _bookingType, GuestCount2, _items, _checkedRows, _recordNames, 0) = True Then
                    RefreshDocumentList(False)
                    IsComplimentary = True
                End If
            ElseIf _bookingType = 2 Then  'view reservation only
                ' A positive tertiary id together with a negative reservation id selects mode 3
                ' with the tertiary id. Otherwise the reservation id is sent in mode 2 with no
                ' item lists.
                If _tertiaryRateId > 0 And _reservationId < 0 Then 'folio type 
                    Dim intDailyRate As Integer = _tertiaryRateId
                    My.Forms.GuestDocumentForm.SetDocumentTypeId(Val(dgDocumentType.SelectedRows(0).Cells(6).Value))
                    If My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, Resources2.StringTable.GetString2(215052), Val(dgDocumentType(1, dgDocumentType.CurrentRow.Index).Value.ToString), Val(dgDocumentType(4, dgDocumentType.CurrentRow.Index).Value.ToString),
                                   intDailyRate, 3, GuestCount2, _items, _checkedRows, _recordNames, 0) = True Then
                        RefreshDocumentList(False)
                        IsComplimentary = True
                    End If
                Else  'reservation type
                    My.Forms.GuestDocumentForm.SetDocumentTypeId(Val(dgDocumentType.SelectedRows(0).Cells(6).Value))
                    Dim intDailyRate As Integer = _reservationId
                    If My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, Resources2.StringTable.GetString2(215056), Val(dgDocumentType(1, dgDocumentType.CurrentRow.Index).Value.ToString), Val(dgDocumentType(4, dgDocumentType.CurrentRow.Index).Value.ToString),
                                   intDailyRate, 2, GuestCount2, Nothing, Nothing, Nothing, 0) = True Then
                        RefreshDocumentList(False)
                        IsComplimentary = True
                    End If
                End If
            ElseIf _bookingType = 3 Then
                ' Type 3 bookings return early when ConfirmationNo equals a fixed resource string.
                ' Because this return comes before the reset below, the dialog instance is kept in
                ' that case.
                If ConfirmationNo = Resources2.StringTable.GetString2(215060) Then Return
                Dim intDailyRate As Integer = _tertiaryRateId
                My.Forms.GuestDocumentForm.SetDocumentTypeId(Val(dgDocumentType.SelectedRows(0).Cells(6).Value))
                If My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, Resources2.StringTable.GetString2(215064), Val(dgDocumentType(1, dgDocumentType.CurrentRow.Index).Value.ToString), Val(dgDocumentType(4, dgDocumentType.CurrentRow.Index).Value.ToString),
                               intDailyRate, 3, GuestCount2, _items, _checkedRows, _recordNames, 0) = True Then
                    RefreshDocumentList(False)
                    IsComplimentary = True
                End If
            End If
            If dgDocumentType.RowCount > 0 Then SalesHelpers.SelectRowAndCell(dgDocumentType, _confirmId)
            ' Setting the My.Forms default instance to Nothing disposes it, so the next access
            ' creates a new dialog with fresh state.
            My.Forms.GuestDocumentForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215068), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds a document by opening the same dialog with 0 and -1 in place of row ids. After a
    ''' successful save, the list reloads and the last row is selected.
    ''' </summary>
    Private Sub btnDocumentAdd_Click(ByVal e As Object, ByVal [as] As System.EventArgs) Handles btnDocumentAdd.Click
        Try
            Dim intPickedCnt As Integer = 0
            For i As Integer = 0 To dgDocumentType.RowCount - 1
                If dgDocumentType(Resources2.StringTable.GetString2(215072), i).Value = 1 Then
                    intPickedCnt = intPickedCnt + 1
                End If
            Next
            My.Forms.GuestDocumentForm.SetCardMode(intPickedCnt)
            If _bookingType = 0 Or _bookingType = 1 Then
                Dim intDailyRate As Integer = _primaryRateId
                ' Types 0 and 1 pass _bookingType itself as the mode, as in the double-click
                ' handler.
                If My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, Resources2.StringTable.GetString2(215076), 0, -1, intDailyRate, _bookingType, 0, _items, _checkedRows, _recordNames, 0) = True Then
                    RefreshDocumentList(False)
                    If dgDocumentType.RowCount > 0 Then SalesHelpers.SelectRowAndCell(dgDocumentType, dgDocumentType.RowCount - 1)
                    IsComplimentary = True
                End If
            ElseIf _bookingType = 2 Then
                If _tertiaryRateId > 0 And _reservationId < 0 Then 'folio type 
                    Dim intDailyRate As Integer = _tertiaryRateId
                    If My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, Resources2.StringTable.GetString2(215080), 0, -1, intDailyRate, 3, 0, _items, _checkedRows, _recordNames, 0) = True Then
                        RefreshDocumentList(False)
                        If dgDocumentType.RowCount > 0 Then SalesHelpers.SelectRowAndCell(dgDocumentType, dgDocumentType.RowCount - 1)
                        IsComplimentary = True
                    End If
                Else  'reservation type
                    ' In this add path, the reservation-type branch still passes the item lists,
                    ' whereas type 3 below passes Nothing.
                    Dim intDailyRate As Integer = _reservationId
                    If My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, Resources2.StringTable.GetString2(215084), 0, -1, intDailyRate, 2, 0, _items, _checkedRows, _recordNames, 0) = True Then
                        RefreshDocumentList(False)
                        If dgDocumentType.RowCount > 0 Then SalesHelpers.SelectRowAndCell(dgDocumentType, dgDocumentType.RowCount - 1)
                        IsComplimentary = True
                    End If
                End If
            ElseIf _bookingType = 3 Then
                Dim intDailyRate As Integer = _tertiaryRateId
                If My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, Resources2.StringTable.GetString2(215088), 0, -1, intDailyRate, _bookingType, 0, Nothing, Nothing, Nothing, 0) = True Then
                    RefreshDocumentList(False)
                    If dgDocumentType.RowCount > 0 Then SalesHelpers.SelectRowAndCell(dgDocumentType, dgDocumentType.RowCount - 1)
                    IsComplimentary = True
                End If
            End If
            My.Forms.GuestDocumentForm = Nothing
            ' Runs the same card-test rule as DocumentCellClick, so the button matches whichever
            ' row is selected after the add.
            If dgDocumentType.SelectedRows.Count > 0 Then
                If CDbl(dgDocumentType.SelectedRows(0).Cells(6).Value.ToString) = 1 And AppState.CodeNames.ContainsKey(dgDocumentType.SelectedRows(0).Cells(9).Value) = True And AppState.CardGatewayId > 0 Then
                    btnTestCard.Enabled = ButtonEnabled.True
                Else
                    btnTestCard.Enabled = ButtonEnabled.False
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(215092), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
