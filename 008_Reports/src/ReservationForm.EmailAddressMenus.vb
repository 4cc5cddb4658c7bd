' Menu and link handlers for the reservation form's guest contact editors and its charge dialogs.
' Each contact menu item first sets a shared key: EmailFieldKey and AddressFieldKey take 1 to 3,
' and PhoneFieldKey takes 8 or 9. Only when the first guest-info tab is selected does the handler
' relabel the drop button and reload the editor from FieldValues; after that, check marks and
' primary indicators are refreshed. The link handlers build reservation values and open the rate,
' payment or other-charges dialog through its My.Forms default instance, then release it. Some
' paths briefly swap AppState.CurrentDateStringFormat while a dialog is open.
Imports ComponentFactory.Krypton.Toolkit
Imports zaldetiaMessageBox

Partial Public Class ReservationForm
    Inherits KryptonForm

#Region "Class Declarations"

#End Region

#Region "Class Events"

#Region "zaldetiaComboBox'Click Methods"

    ''' <summary>
    ''' EmailFieldKey is set to 2 first, so the later RefreshEmailChecks(0) call resolves to the
    ''' home entry. On any tab other than index 0, only the key and the check marks change.
    ''' </summary>
    Private Sub OnHomeEmailClick(ByVal sender As Object, ByVal e As EventArgs) Handles tsmHomeEmail.Click
        Try
            EmailFieldKey = 2

            Select Case tbGuestInfo.SelectedIndex
                Case 0
                    btnEmail.Text = tsmHomeEmail.Text & ResourceStrings.StringTable.GetString(213348)
                    ' FieldValues(72) supplies the home email text. If it is empty, focus moves to
                    ' the textbox so the user can type one straight away.
                    txtEmail.Text = FieldValues(72)

                    If txtEmail.Text = "" Then
                        txtEmail.Focus()
                    End If
            End Select

            RefreshEmailChecks(0)

            UpdatePrimaryEmailCheck()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(213352), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same flow as the home email handler, but uses key 3 and FieldValues(73).
    ''' </summary>
    Private Sub OnOtherEmailClick _
        (ByVal sender As Object, ByVal e As EventArgs) Handles tsmOtherEmail.Click
        Try
            EmailFieldKey = 3

            Select Case tbGuestInfo.SelectedIndex
                Case 0
                    btnEmail.Text = tsmOtherEmail.Text & ResourceStrings.StringTable.GetString(213356)
                    txtEmail.Text = FieldValues(73)

                    If txtEmail.Text = "" Then
                        txtEmail.Focus()
                    End If
            End Select

            RefreshEmailChecks(0)

            UpdatePrimaryEmailCheck()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(213360), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' A value of 0 means "use the current EmailFieldKey"; 1, 2 and 3 select business, home and
    ''' other. For example, with EmailFieldKey = 3 and no argument, emailType becomes 3, so
    ''' OtherEmail is reloaded and tsmOtherEmail is checked only if that value is non-empty. Any
    ''' other value still runs CaptureGuestInfoOnTabSelect but updates no field.
    ''' </summary>
    Private Sub RefreshEmailChecks(Optional ByVal emailType As Integer = 0)
        Try
            If emailType = 0 Then
                emailType = EmailFieldKey
            End If

            ' Runs before the lookups below, so anything it captures is already in place when
            ' LoadDocumentNumber reads Me.ContactMap.
            CaptureGuestInfoOnTabSelect()

            Select Case emailType
                Case 1
                    Me.BusinessEmail = GuestFormModule.LoadDocumentNumber(Me.ContactMap, 1)

                    ' The menu check mark shows whether the reloaded value is non-empty. IIf
                    ' returns an Object, which is then converted to Boolean for Checked.
                    tsmBusinessEmail.Checked = IIf(Me.BusinessEmail <> "", True, False)
                Case 2
                    Me.HomeEmail = GuestFormModule.LoadDocumentNumber(Me.ContactMap, 2)

                    tsmHomeEmail.Checked = IIf(Me.HomeEmail <> "", True, False)
                Case 3
                    Me.OtherEmail = GuestFormModule.LoadDocumentNumber(Me.ContactMap, 3)

                    tsmOtherEmail.Checked = IIf(Me.OtherEmail <> "", True, False)
            End Select
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(213364), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' PhoneFieldKey 8 is used here. Unlike the email handlers, the phone text is not a single
    ''' FieldValues entry; BuildGuestPhone builds it from FieldValues and the key.
    ''' </summary>
    Private Sub OnOtherPhoneClick(ByVal sender As Object, ByVal e As EventArgs) Handles tsmOtherPhoneNo.Click
        Try
            PhoneFieldKey = 8

            Select Case tbGuestInfo.SelectedIndex
                Case 0
                    btnPhone.Text = tsmOtherPhoneNo.Text & ResourceStrings.StringTable.GetString(213368)
                    txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(FieldValues, PhoneFieldKey)
            End Select

            UpdatePhoneCheckBoxes(0)

            UpdatePrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(213372), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fax uses PhoneFieldKey 9 and otherwise follows the same steps as the other-phone handler.
    ''' </summary>
    Private Sub OnFaxClick _
        (ByVal sender As Object, ByVal e As EventArgs) Handles tsmOtherFaxNo.Click
        Try
            PhoneFieldKey = 9

            Select Case tbGuestInfo.SelectedIndex
                Case 0
                    btnPhone.Text = tsmOtherFaxNo.Text & ResourceStrings.StringTable.GetString(213376)
                    txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(FieldValues, PhoneFieldKey)
            End Select

            UpdatePhoneCheckBoxes(0)

            UpdatePrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(213380), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' AddressFieldKey 1 selects the business address. On tab 0 the address controls are loaded
    ''' from FieldValues. The four calls after the Select run on every tab, in this fixed order:
    ''' default filling, check boxes, hint colors, then primary state.
    ''' </summary>
    Private Sub OnBusinessAddressClick _
        (ByVal sender As Object, ByVal e As EventArgs) Handles tsmBusinessAdd.Click
        Try
            AddressFieldKey = 1

            Select Case tbGuestInfo.SelectedIndex
                Case 0
                    btnAddress.Text = tsmBusinessAdd.Text & ResourceStrings.StringTable.GetString(213384)
                    LoadAddressFromInfo(FieldValues, AddressFieldKey)
            End Select

            FillDefaultAddress()
            UpdateAddressCheckBoxes(0)
            ApplyAddressHintColors()
            RefreshPrimaryAddressState()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(213388), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as the business address handler, with AddressFieldKey 2.
    ''' </summary>
    Private Sub OnHomeAddressClick _
        (ByVal sender As Object, ByVal e As EventArgs) Handles tsmHomeAdd.Click
        Try
            AddressFieldKey = 2

            Select Case tbGuestInfo.SelectedIndex
                Case 0
                    btnAddress.Text = tsmHomeAdd.Text & ResourceStrings.StringTable.GetString(213392)
                    LoadAddressFromInfo(FieldValues, AddressFieldKey)
            End Select

            FillDefaultAddress()
            UpdateAddressCheckBoxes(0)
            ApplyAddressHintColors()
            RefreshPrimaryAddressState()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(213396), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as the business address handler, with AddressFieldKey 3.
    ''' </summary>
    Private Sub OnOtherAddressClick _
        (ByVal sender As Object, ByVal e As EventArgs) Handles tsmOtherAdd.Click
        Try
            AddressFieldKey = 3

            Select Case tbGuestInfo.SelectedIndex
                Case 0
                    btnAddress.Text = tsmOtherAdd.Text & ResourceStrings.StringTable.GetString(213400)
                    LoadAddressFromInfo(FieldValues, AddressFieldKey)
            End Select

            FillDefaultAddress()
            UpdateAddressCheckBoxes(0)
            ApplyAddressHintColors()
            RefreshPrimaryAddressState()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(213404), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The edited address is first written back into FieldValues under the current AddressFieldKey.
    ''' The same slot is then reloaded and recolored. Unlike the menu handlers, this one refreshes
    ''' the check boxes for every slot, 1 through 3, instead of passing 0.
    ''' </summary>
    Private Sub OnAddressDropClick _
        (ByVal sender As Object, ByVal e As EventArgs) Handles btnAddress.Click
        Try
            GuestFormModule.SaveGuestContact(FieldValues, AddressFieldKey, btnAddress)
            LoadAddressFromInfo(FieldValues, AddressFieldKey)
            FillDefaultAddress()
            ApplyAddressHintColors()

            For nCounter As Integer = 1 To 3
                UpdateAddressCheckBoxes(nCounter)
            Next
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(213408), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Buttons Click Methods"

    ''' <summary>
    ''' Val reads the leading number, so "-2" gives -2 and shows the warning, while non-numeric text
    ''' gives 0 and is allowed through.
    ''' </summary>
    Private Sub lnkRatePeriod_LinkClicked(ByVal sender As Object, ByVal e As EventArgs) Handles lnkRatePeriod.LinkClicked
        Try
            If Val(txtRatePeriod.Text) < 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(298, ResourceStrings.StringTable.GetString(213412)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Warning)

                Exit Sub
            End If

            ' Runs before the dialog is configured and before FieldValues is handed to EditRates.
            BuildReservationValues()

            Dim oRateEntry As RateEntryDialog = My.Forms.RateEntryDialog

            ' The blocked flag, per-row amounts and per-row quantities all come from
            ' _bookingService and are set before EditRates is called.
            oRateEntry.SetIncludeExtras(_bookingService.IsBlocked)
            oRateEntry.SetChargeByRow(_bookingService.Amounts)
            oRateEntry.SetCountByRow(_bookingService.Quantities)

            ' The hourly argument is True when btnHourlyRental is unchecked. The FieldValues(114)
            ' argument is False when that entry is empty, and otherwise the entry itself. Totals
            ' are copied back only when EditRates returns True.
            If oRateEntry.EditRates(Me._reservationNo, Me._bookingType, Me.FieldValues, Me.IsFlagged, chkOccupancyTaxCount.Checked, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), IIf(FieldValues.Item(114) = "", False, FieldValues.Item(114)), SelectedRoomIds, ResourceStrings.StringTable.GetString(213416)) Then
                txtTotalOccupancyChargeAmt.Text = Format(oRateEntry.GetTotalCharge(), AppState.AmountFormat)
                txtTotalOccupancyTaxAmt.Text = Format(oRateEntry.GetTotalTax(), AppState.AmountFormat)

                ' While the plan type is reset, IsFlagged is re-read and the plan-day limits are
                ' updated, these two flags are flipped. Afterwards they always end as
                ' SuppressRecalc True and IsCalculating False, whatever they were before.
                SuppressRecalc = False
                IsCalculating = True

                cboPlanType.Text = DefaultPlanType

                ' SelectedValue is Nothing when the text matches no list item; in that case
                ' PlanTypeId keeps its earlier value.
                If Not IsNothing(cboPlanType.SelectedValue) Then
                    PlanTypeId = CInt(cboPlanType.SelectedValue)
                End If

                IsFlagged = _bookingService.HasRecordAbove(_reservationNo, _bookingType)

                UpdatePlanDaysLimits()

                SuppressRecalc = True
                IsCalculating = False
            End If

            oRateEntry = Nothing

            ' The accepted state is read through the default instance before that instance is
            ' reset below. A discount recalculation follows only when the dialog was accepted.
            If My.Forms.RateEntryDialog.GetIsAccepted() Then
                RecalculateDiscount(True)
            End If

            ' Assigning Nothing to a My.Forms default instance disposes it, so the next click gets
            ' a new dialog.
            My.Forms.RateEntryDialog = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(213420), ex.Message, BuildBookingStateKey() & ResourceStrings.StringTable.GetString(213424) & CStr(Erl()))
        End Try
    End Sub
    Private Sub lnkAmountPaid_LinkClicked(ByVal sender As Object, ByVal e As EventArgs) _
        Handles lnkAmountPaid.LinkClicked

        Try
            ' With no booking service, the click does nothing.
            If _bookingService Is Nothing Then
                Exit Sub
            End If

            ' RatesApplied makes this logging happen once: the first click logs and sets the flag.
            ' Types 0 and 1 log the primary rate id. Type 2 logs the tertiary id as kind 3 only
            ' when it is positive and _reservationId is negative; otherwise it logs _reservationId
            ' as kind 2. Type 3 prefers the reservation id in the mirrored case. For example, type
            ' 2 with tertiary 5 and reservation -1 calls LogEvent(no, 5, 3).
            If Not RatesApplied Then
                If _bookingType = 1 Or _bookingType = 0 Then
                    _bookingService.LogEvent(_reservationNo, _primaryRateId, _bookingType)
                ElseIf _bookingType = 2 Then
                    If _tertiaryRateId > 0 And _reservationId < 0 Then
                        _bookingService.LogEvent(_reservationNo, _tertiaryRateId, 3)
                    Else
                        _bookingService.LogEvent(_reservationNo, _reservationId, 2)
                    End If
                ElseIf _bookingType = 3 Then
                    If _reservationId > 0 And _tertiaryRateId < 0 Then
                        _bookingService.LogEvent(_reservationNo, _reservationId, 2)
                    Else
                        _bookingService.LogEvent(_reservationNo, _tertiaryRateId, 3)
                    End If
                End If

                RatesApplied = True
            End If

            Dim oPayment As PaymentEntryForm3 = My.Forms.PaymentEntryForm3

            ' Reservation values are rebuilt only when AppState reports a non-empty collection.
            If AppState.NumberOfValuesInCollection > 0 Then
                BuildReservationValues()
            End If

            oPayment.SetCodeMap(FieldValues)
            oPayment._guestName = ResourceStrings.StringTable.GetString(213428)
            oPayment.SetAmountPaid(Val(txtTotalAmt.Text))
            oPayment.SetSelectedRowId(CInt(Val(FieldValues(117))))

            ' When HourlyRental is set, the first-load flag is True. Otherwise it depends on
            ' FieldValues(216) equalling 1; CDbl throws on non-numeric text, which ends up in the
            ' Catch.
            If HourlyRental Then
                oPayment.SetFirstLoad(HourlyRental)
            Else
                oPayment.SetFirstLoad(IIf(CDbl(FieldValues(216)) = 1, True, False))
            End If

            oPayment.SetReservationId(CInt(Val(FieldValues(91))))

            If _bookingType = 1 Or _bookingType = 0 Then
                ' For types 0 and 1, the global date string format is swapped for one derived from
                ' the out date while the dialog is open, then restored. The Finally block restores
                ' it again.
                If UseDateFormat Then
                    SavedDateFormat = AppState.CurrentDateStringFormat
                    AppState.CurrentDateStringFormat = DateFormatting.FormatDate(CStr(dtpOutDate.Value), False, True, True)
                End If

                oPayment.ShowPaymentDialog(_reservationNo, _bookingType, _primaryRateId, GuestCount2, ChargeCodeA, ChargeCodeB, txtFullName.Text, dtpOutDate.Value.Date, ConflictFound, ConflictCount, dtpInDate.Value, System.DateTime.MinValue, System.DateTime.MinValue)

                If UseDateFormat Then
                    AppState.CurrentDateStringFormat = SavedDateFormat
                End If
            ElseIf _bookingType = 2 Then
                ' The kind and id choice repeats the logging branches above. Kind-2 calls on type
                ' 2 pass LastCheckIn; the other type 2 and 3 calls pass LastCheckOut as the last
                ' argument. These paths pass -1 for the second charge code.
                If _tertiaryRateId > 0 And _reservationId < 0 Then
                    oPayment.ShowPaymentDialog(_reservationNo, 3, _tertiaryRateId, GuestCount2, ChargeCodeA, -1, txtFullName.Text, dtpOutDate.Value.Date, ConflictFound, ConflictCount, dtpInDate.Value.Date, System.DateTime.MinValue, LastCheckOut)
                Else
                    oPayment.ShowPaymentDialog(_reservationNo, 2, _reservationId, GuestCount2, ChargeCodeA, -1, txtFullName.Text, dtpOutDate.Value.Date, ConflictFound, ConflictCount, dtpInDate.Value.Date, LastCheckIn, System.DateTime.MinValue)
                End If
            ElseIf _bookingType = 3 Then
                If _reservationId > 0 And _tertiaryRateId < 0 Then
                    oPayment.ShowPaymentDialog(_reservationNo, 2, _reservationId, GuestCount2, ChargeCodeC, -1, txtFullName.Text, dtpOutDate.Value.Date, ConflictFound, ConflictCount, dtpInDate.Value.Date, System.DateTime.MinValue, LastCheckOut)
                Else
                    oPayment.ShowPaymentDialog(_reservationNo, 3, _tertiaryRateId, GuestCount2, ChargeCodeC, -1, txtFullName.Text, dtpOutDate.Value.Date, ConflictFound, ConflictCount, dtpInDate.Value.Date, System.DateTime.MinValue, LastCheckOut)
                End If
            End If

            ' The currency id is read before the default instance is released.
            ResultId = oPayment.GetCurrencyId()

            My.Forms.PaymentEntryForm3 = Nothing
            oPayment = Nothing

            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(213432), ex.Message, "")
        Finally
            If UseDateFormat Then
                AppState.CurrentDateStringFormat = SavedDateFormat
            End If
        End Try
    End Sub

    Private Sub lnkOtherCharges_LinkClicked _
        (ByVal sender As Object, ByVal e As EventArgs) Handles lnkOtherCharges.LinkClicked
        Try
            ' When the form is not yet loaded, the reservation type is saved (argument False)
            ' before the charges dialog opens.
            If Not IsLoaded Then
                SaveReservationType(False)
            End If

            Dim oOtherCharges As OtherChargesForm = My.Forms.OtherChargesForm

            oOtherCharges.ClosingAction = ResourceStrings.StringTable.GetString(213436)

            ' Hide-on-folio is True when the reservation is tax exempt. Otherwise it depends on
            ' FieldValues(216) equalling 1, just as the payment dialog's first-load flag does.
            If TaxExempt Then
                oOtherCharges.SetHideOnFolio(TaxExempt)
            Else
                oOtherCharges.SetHideOnFolio(IIf(CDbl(FieldValues(216)) = 1, True, False))
            End If

            ' The same kind and id selection as the payment handler is used here. Unlike the
            ' payment handler, however, every branch passes ChargeCodeB, along with both dates and
            ' the hourly flag.
            If _bookingType = 1 Or _bookingType = 0 Then
                If UseDateFormat Then
                    SavedDateFormat = AppState.CurrentDateStringFormat
                    AppState.CurrentDateStringFormat = DateFormatting.FormatDate(CStr(dtpOutDate.Value), False, True, True)
                End If

                oOtherCharges.OpenForCharge(_reservationNo, _bookingType, _primaryRateId, GuestCount2, ChargeCodeA, ChargeCodeB, txtFullName.Text, dtpInDate.Value.Date, dtpOutDate.Value.Date, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False))
            ElseIf _bookingType = 2 Then
                If _tertiaryRateId > 0 And _reservationId < 0 Then
                    oOtherCharges.OpenForCharge(_reservationNo, 3, _tertiaryRateId, GuestCount2, ChargeCodeA, ChargeCodeB, txtFullName.Text, dtpInDate.Value.Date, dtpOutDate.Value.Date, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False))
                Else
                    oOtherCharges.OpenForCharge(_reservationNo, 2, _reservationId, GuestCount2, ChargeCodeA, ChargeCodeB, txtFullName.Text, dtpInDate.Value.Date, dtpOutDate.Value.Date, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False))
                End If
            ElseIf _bookingType = 3 Then
                If _reservationId > 0 And _tertiaryRateId < 0 Then
                    oOtherCharges.OpenForCharge(_reservationNo, 2, _reservationId, GuestCount2, ChargeCodeC, ChargeCodeB, txtFullName.Text, dtpInDate.Value.Date, dtpOutDate.Value.Date, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False))
                Else
                    oOtherCharges.OpenForCharge(_reservationNo, 3, _tertiaryRateId, GuestCount2, ChargeCodeC, ChargeCodeB, txtFullName.Text, dtpInDate.Value.Date, dtpOutDate.Value.Date, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False))
                End If
            End If

            My.Forms.OtherChargesForm = Nothing
            oOtherCharges = Nothing

            If UseDateFormat Then
                AppState.CurrentDateStringFormat = SavedDateFormat
            End If

            ' The discount is recalculated after the dialog closes on every path that reaches this
            ' point, unlike the rate handler, which checks for acceptance first.
            RecalculateDiscount(True)

            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(213440), ex.Message, "")
        Finally
            If UseDateFormat Then
                AppState.CurrentDateStringFormat = SavedDateFormat
            End If
        End Try
    End Sub

#End Region

#End Region

End Class
