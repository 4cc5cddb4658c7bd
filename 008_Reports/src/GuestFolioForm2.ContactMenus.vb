' Handles the contact and stay-date controls of the guest folio form. Menu items choose which
' phone, address, email or remark slot is shown, text boxes write their edits back into the shared
' ContactData dictionary, and check boxes record which slot is primary. Each slot handler sets its
' key field (PhoneFieldKey, AddressFieldKey, _emailType or _remarkType) before loading the box, so
' the later TextChanged and primary-flag handlers act on that slot. The day-count and check-in
' date handlers keep dtpOutDate equal to the check-in date plus nduNoOfDays, and undo a change the
' booking checks refuse. _isLoaded gates the handlers that test it, and it is cleared around
' programmatic value changes so the events those changes raise return at once.
Imports ELTETIX.Libraries
Imports zaldetiaMessageBox
Partial Public Class GuestFolioForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Text put in front of the handler name in every message passed to AppState.HandleError.
    ''' </summary>
    Private _errorPrefix As String
    ''' <summary>
    ''' Set only by the check-in date handler, as the new check-in date moved forward by
    ''' _selectedGroupIndex days.
    ''' </summary>
    Private _checkInDate As Date
    ''' <summary>
    ''' Check-in date the day-count handler compares against; a stay whose records exist may only
    ''' change its day count while dtpInDate still equals this date.
    ''' </summary>
    Private _originalInDate As Date
    ''' <summary>
    ''' End date of the DateDiff that gives _selectedGroupIndex, measured from _originalInDate.
    ''' </summary>
    Private _referenceDate As Date
    ''' <summary>
    ''' Day offset from _originalInDate to _referenceDate, e.g. 1st to 4th gives 3.
    ''' </summary>
    Private _selectedGroupIndex As Integer

    ''' <summary>
    ''' Contact values keyed by integer; the handlers below read and write fixed keys such as 69,
    ''' 71-74 and 81, 121-124.
    ''' </summary>
    Public ContactData As Dictionary(Of Integer, String)

    ''' <summary>
    ''' Source of the existing-record check and the plan amount used when the day count changes.
    ''' </summary>
    Private _planCalculator As AvailabilityUpdater

    ''' <summary>
    ''' Gate for the handlers below; while False they exit on their first check, which is how
    ''' programmatic value changes avoid re-running the logic.
    ''' </summary>
    Private _isLoaded As Boolean
    ''' <summary>
    ''' Booking key; a value above zero turns on the shortening and reservation checks.
    ''' </summary>
    Private _bookingId As Integer
    ''' <summary>
    ''' Last accepted day count, used to undo a refused change and to tell whether the count went
    ''' down.
    ''' </summary>
    Private _guestCount As Integer
    ''' <summary>
    ''' Phone slot now shown, 1 to 9, set by the phone menu handlers and passed to BuildGuestPhone.
    ''' </summary>
    Private PhoneFieldKey As Integer
    ''' <summary>
    ''' Address slot now shown, 1 to 3, set by the address menu handlers.
    ''' </summary>
    Private AddressFieldKey As Integer
    ''' <summary>
    ''' Primary address slot written to ContactData key 69: the shown AddressFieldKey when the box
    ''' is ticked, 0 when it is cleared.
    ''' </summary>
    Private _pageSize As Integer
    ''' <summary>
    ''' Email slot now shown, 1 to 3; it also selects where typed email text is stored.
    ''' </summary>
    Private _emailType As Integer
    ''' <summary>
    ''' Primary email slot written to ContactData key 74: the shown _emailType when ticked, 0 when
    ''' cleared.
    ''' </summary>
    Private _primaryEmailFlag As Integer
    ''' <summary>
    ''' Remark slot now shown, 1 to 5, passed to StoreComment when the remark text changes.
    ''' </summary>
    Private _remarkType As Integer

    ''' <summary>
    ''' If the control holds the default text then clear the text field so user can get a chance to input the data
    ''' </summary>
    Private Sub ClearDefaultCountry(ByVal e As Object, ByVal [as] As System.EventArgs) Handles txtCountry.GotFocus
        Try
            ' The match ignores case, so any casing of AppState.DeviceStatus is cleared; other
            ' text is kept.
            If UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then
                txtCountry.Text = ""
            End If

            ' The colour resets on every focus, whether or not the text was cleared.
            txtCountry.StateCommon.Content.Color1 = Color.Black

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "txtCountry_GotFocus - ", ex.Message, "")
        End Try
    End Sub

    Private Sub UpdatePrimaryEmailFlag(ByVal e As Object, ByVal [as] As System.EventArgs) Handles chkPrimaryEmail.Click
        Try
            ' Clicks before loading finishes, or on a disabled box, leave the stored flag as it
            ' was.
            If Not _isLoaded Or Not chkPrimaryEmail.Enabled Then
                Exit Sub
            End If


            ' Ticking records the email slot now shown, so the primary slot is whichever menu item
            ' was last chosen; e.g. home email (2) ticked stores 2.
            If chkPrimaryEmail.Checked = True Then
                _primaryEmailFlag = _emailType
            Else
                _primaryEmailFlag = 0
            End If

            ' The dictionary holds strings, so the integer flag is stored as its text form.
            ContactData.Item(74) = _primaryEmailFlag

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "chkPrimaryEmail_Click - ", ex.Message, "")
        End Try
    End Sub

    Private Sub UpdatePrimaryAddressFlag(ByVal e As Object, ByVal [as] As System.EventArgs) Handles chkPrimaryAddress.Click
        Try
            ' Same guard as the email flag: nothing is written before loading finishes or while
            ' the box is disabled.
            If Not _isLoaded Or Not chkPrimaryAddress.Enabled Then
                Exit Sub
            End If

            If chkPrimaryAddress.Checked = True Then
                _pageSize = AddressFieldKey
            Else
                _pageSize = 0
            End If

            ' Clearing the box writes 0, so no address slot is left marked primary.
            ContactData.Item(69) = _pageSize

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "chkPrimaryAddress_Click - ", ex.Message, "")
        End Try
    End Sub


#Region "Email Validation"
    ''' <summary>
    ''' Store the email address as it is typed
    ''' </summary>
    Private Sub FormatEmailField(ByVal e As Object, ByVal [as] As System.EventArgs) Handles txtEmail.TextChanged
        Try
            ' Runs on every keystroke and on programmatic loads too, because it does not test
            ' _isLoaded; the email menu handlers set _emailType before filling the box so the text
            ' is stored against the new slot.
            GuestFormModule.StoreDocumentNumber(ContactData, _emailType, txtEmail)
            RefreshEmailMenuItems(0)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "txtEmail_TextChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' we check to validate the user input the email or was just in the right format
    ''' </summary>
    Private Sub ValidateEmail(ByVal e As Object, ByVal [as] As System.ComponentModel.CancelEventArgs) Handles txtEmail.Validating
        Try
            ' Blank or whitespace-only text passes, so an email slot may be left empty.
            If Len(Trim(txtEmail.Text)) = 0 Then
                Exit Sub
            End If

            Dim validator As New Email

            'Check the format of inputted email to determine whether the format is correct
            If validator.isEmailAddressValid(txtEmail.Text.ToString.Trim) = False Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(225, "fail email format"), AppState.AppTitle, MessageBoxIcon.Warning)
                ' Cancelling the Validating event keeps focus in the email box until the address
                ' passes or is cleared.
                [as].Cancel = True

            End If

            validator = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "txtEmail_Validating", ex.Message, "")

        End Try
    End Sub
#End Region

#Region "Contact Details button click event"
    Private Sub SelectBusinessPhone1(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmBusinessPhoneNo1.Click
        Try
            ' Phone keys 1 to 9 match the menu items in this region; the key is set before the box
            ' is filled so the refresh calls below see the new slot.
            PhoneFieldKey = 1
            ' The button caption shows the chosen menu text plus " : " as a label for the box.
            btnPhone.Text = tsmBusinessPhoneNo1.Text & " : "
            ' The box is rebuilt from ContactData for this key, replacing whatever the previous
            ' slot showed.
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(ContactData, PhoneFieldKey)
            RefreshPhoneMenuItems(0)

            RefreshPrimaryPhoneState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmBusinessPhoneNo1_Click - ", ex.Message, "")
        End Try
    End Sub

    Private Sub SelectBusinessPhone2(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmBusinessPhoneNo2.Click
        Try
            ' Key 2; otherwise the same steps as key 1.
            PhoneFieldKey = 2
            btnPhone.Text = tsmBusinessPhoneNo2.Text & " : "
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(ContactData, PhoneFieldKey)
            RefreshPhoneMenuItems(0)

            RefreshPrimaryPhoneState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmBusinessPhoneNo2_Click - ", ex.Message, "")
        End Try
    End Sub
    Private Sub SelectBusinessFax(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmBusinessFaxNo.Click
        Try
            ' Key 3; same load and refresh order as the other phone slots.
            PhoneFieldKey = 3
            btnPhone.Text = tsmBusinessFaxNo.Text & " : "
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(ContactData, PhoneFieldKey)
            RefreshPhoneMenuItems(0)

            RefreshPrimaryPhoneState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmBusinessFaxNo_Click - ", ex.Message, "")
        End Try
    End Sub

    Private Sub SelectHomePhone1(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmHomePhoneNo1.Click
        Try
            ' Key 4.
            PhoneFieldKey = 4
            btnPhone.Text = tsmHomePhoneNo1.Text & " : "
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(ContactData, PhoneFieldKey)
            RefreshPhoneMenuItems(0)

            RefreshPrimaryPhoneState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmHomePhoneNo1_Click - ", ex.Message, "")
        End Try
    End Sub
    Private Sub SelectHomePhone2(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmHomePhoneNo2.Click
        Try
            ' Key 5.
            PhoneFieldKey = 5
            btnPhone.Text = tsmHomePhoneNo2.Text & " : "
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(ContactData, PhoneFieldKey)
            RefreshPhoneMenuItems(0)

            RefreshPrimaryPhoneState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmHomePhoneNo2_Click - ", ex.Message, "")
        End Try
    End Sub

    Private Sub SelectHomeFax(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmHomeFaxNo.Click
        Try
            ' Key 6.
            PhoneFieldKey = 6
            btnPhone.Text = tsmHomeFaxNo.Text & " : "
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(ContactData, PhoneFieldKey)
            RefreshPhoneMenuItems(0)

            RefreshPrimaryPhoneState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmHomeFaxNo_Click - ", ex.Message, "")
        End Try
    End Sub
    Private Sub SelectMobilePhone(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmMobileNo.Click
        Try
            ' Key 7.
            PhoneFieldKey = 7
            btnPhone.Text = tsmMobileNo.Text & " : "
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(ContactData, PhoneFieldKey)
            RefreshPhoneMenuItems(0)

            RefreshPrimaryPhoneState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmMobileNo_Click - ", ex.Message, "")
        End Try
    End Sub
    Private Sub SelectOtherPhone(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmOtherPhoneNo.Click
        Try
            ' Key 8.
            PhoneFieldKey = 8
            btnPhone.Text = tsmOtherPhoneNo.Text & " : "
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(ContactData, PhoneFieldKey)
            RefreshPhoneMenuItems(0)

            RefreshPrimaryPhoneState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmOtherPhoneNo_Click - ", ex.Message, "")
        End Try
    End Sub
    Private Sub SelectOtherFax(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmOtherFaxNo.Click
        Try
            ' Key 9, the last phone slot.
            PhoneFieldKey = 9
            btnPhone.Text = tsmOtherFaxNo.Text & " : "
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(ContactData, PhoneFieldKey)
            RefreshPhoneMenuItems(0)

            RefreshPrimaryPhoneState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmOtherFaxNo_Click - ", ex.Message, "")
        End Try
    End Sub

    Private Sub SelectBusinessAddress(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmBusinessAdd.Click
        Try
            ' Address keys are 1 to 3; the key is set first because LoadAddressFields and the
            ' primary-address state both read the shown slot.
            AddressFieldKey = 1
            btnAddress.Text = tsmBusinessAdd.Text & " : "
            LoadAddressFields(ContactData, AddressFieldKey)
            ' Defaults are reset after the fields load and before colours are applied, so the
            ' colours reflect the loaded values.
            ResetAddressDefaults()
            RefreshAddressMenuItems(0)

            ApplyAddressColors()
            RefreshPrimaryAddressState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmBusinessAdd_Click - ", ex.Message, "")
        End Try
    End Sub
    Private Sub SelectHomeAddress(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmHomeAdd.Click
        Try
            ' Key 2, same order of loading, resetting, colouring and primary refresh.
            AddressFieldKey = 2
            btnAddress.Text = tsmHomeAdd.Text & " : "
            LoadAddressFields(ContactData, AddressFieldKey)
            ResetAddressDefaults()
            RefreshAddressMenuItems(0)

            ApplyAddressColors()
            RefreshPrimaryAddressState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmHomeAdd_Click - ", ex.Message, "")
        End Try
    End Sub
    Private Sub SelectOtherAddress(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmOtherAdd.Click
        Try
            ' Key 3.
            AddressFieldKey = 3
            btnAddress.Text = tsmOtherAdd.Text & " : "
            LoadAddressFields(ContactData, AddressFieldKey)
            ResetAddressDefaults()
            RefreshAddressMenuItems(0)

            ApplyAddressColors()
            RefreshPrimaryAddressState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmOtherAdd_Click - ", ex.Message, "")
        End Try
    End Sub

    Private Sub SelectBusinessEmail(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmBusinessEmail.Click
        Try
            ' Set before the box is filled: assigning txtEmail.Text raises TextChanged, which
            ' stores the text under _emailType, so the new slot must already be current.
            _emailType = 1
            btnEmail.Text = tsmBusinessEmail.Text & " : "
            ' Business email is read from key 71, home from 72 and other from 73.
            txtEmail.Text = ContactData.Item(71)
            ' An empty slot puts the cursor in the box, ready for input.
            If txtEmail.Text = "" Then
                txtEmail.Focus()
            End If
            RefreshEmailMenuItems(0)

            RefreshPrimaryEmailState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmEmail_Click - ", ex.Message, "")
        End Try
    End Sub
    Private Sub SelectHomeEmail(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmHomeEmail.Click
        Try
            ' Key 72 pairs with type 2.
            _emailType = 2
            btnEmail.Text = tsmHomeEmail.Text & " : "
            txtEmail.Text = ContactData.Item(72)
            If txtEmail.Text = "" Then
                txtEmail.Focus()
            End If
            RefreshEmailMenuItems(0)

            RefreshPrimaryEmailState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmHomeEmail_Click - ", ex.Message, "")
        End Try
    End Sub
    Private Sub SelectOtherEmail(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmOtherEmail.Click
        Try
            ' Key 73 pairs with type 3.
            _emailType = 3
            btnEmail.Text = tsmOtherEmail.Text & " : "
            txtEmail.Text = ContactData.Item(73)
            If txtEmail.Text = "" Then
                txtEmail.Focus()
            End If
            RefreshEmailMenuItems(0)

            RefreshPrimaryEmailState()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmOtherEmail_Click - ", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "dtpInDate"
    ''' <summary>
    ''' When the number of days changes, update the checkout date
    ''' </summary>
    Private Sub HandleInDateChanged(ByVal e As Object, ByVal [as] As System.EventArgs) Handles nduNoOfDays.ValueChanged
        ' NoOfday receives the plan amount; Day is computed from it but not read afterwards.
        Dim NoOfday As Integer = 0

        Dim Day As Integer = 0

        Try
            If Not _isLoaded Then
                Exit Sub
            End If

            ' With records present for this booking, the count may not change once the check-in
            ' date differs from _originalInDate.
            If _planCalculator.HasExistingRecords(_bookingId) And Not (dtpInDate.Value.Date = _originalInDate.Date) Then

                zaldetiaMsgBox.Show("Alter day disabled - " & AppState.AppName & " Exists. Cannot reduce day ", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                ' Cleared so that resetting nduNoOfDays below re-enters this handler only to exit
                ' at the guard.
                _isLoaded = False

                ' Restores the last accepted count and rebuilds the end date from it, e.g. in on
                ' the 10th with 3 days gives the 13th.
                nduNoOfDays.Value = _guestCount

                'Change Date
                dtpOutDate.Value = dtpInDate.Value.AddDays(_guestCount)

                _isLoaded = True

                Exit Sub
            End If

            ' Shortening an existing booking must pass ValidateStayDates; a True result exits here
            ' without moving the end date or updating _guestCount.
            If _bookingId > 0 And nduNoOfDays.Value < _guestCount Then
                If ValidateStayDates() Then
                    Exit Sub
                End If

            End If

            NoOfday = CInt(_planCalculator.ReadAmount(CInt(cboPlanType.SelectedValue)))

            Day = CInt(Val(SalesHelpers.ResolveDateRangeDays(dtpInDate.Value, NoOfday)))

            ' For the plan amounts -3 and -4 the count is rebuilt from the last accepted count and
            ' ResolveDateRangeDays, not taken as entered.
            If (NoOfday = -3 Or NoOfday = -4) Then

                _isLoaded = False

                'if the value inputted is lesser than the current use
                If _guestCount > nduNoOfDays.Value Then
                    nduNoOfDays.Value = _guestCount - SalesHelpers.ResolveDateRangeDays(dtpOutDate.Value.AddMonths(-1), NoOfday)
                Else
                    nduNoOfDays.Value = _guestCount + SalesHelpers.ResolveDateRangeDays(dtpOutDate.Value, NoOfday)
                End If

                _isLoaded = True

            End If

            ' The end date always follows the check-in date plus the count, e.g. in on the 10th
            ' with 5 days gives the 15th.
            dtpOutDate.Value = dtpInDate.Value.AddDays(nduNoOfDays.Value)
            'keep the new number of days for the next change
            _guestCount = nduNoOfDays.Value

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "nduNoOfDays_ValueChanged - ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' check whether the changed checkin date is allowed; if not, restore the previous checkin date
    ''' </summary>
    Private Sub HandleOutDateChanged(ByVal e As Object, ByVal [as] As System.EventArgs) Handles dtpInDate.ValueChanged
        ' Message text shown when the date change is refused, with two tokens replaced before
        ' display.
        Dim message As String = ""

        Dim previousDate As String = ""

        Dim actionId As Integer = -1
        Dim isValid As Boolean = False
        Try
            If Not _isLoaded Then
                Exit Sub
            End If

            SetCheckInTime()
            SetCheckOutTime()

            message = Resources2.StringTable.GetString2(145116)

            ' Because the end date equals the old check-in date plus the count, this recovers the
            ' check-in date before the change, e.g. out on the 13th with 3 days gives the 10th.
            previousDate = dtpOutDate.Value.Date.AddDays(-nduNoOfDays.Value)

            'here we check whether the checkin date is lesser than the minimum value
            If DateFormatting.FormatDate(CStr(dtpInDate.Value.AddDays(nduNoOfDays.Value)), False, True, True) < DateFormatting.FormatDate(CStr(dtpOutDate.MinDate), False, True, True) Then

                actionId = -1
                isValid = False

                'Reservation
                If btnReservation.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                    actionId = 2
                ElseIf btnBooking.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                    actionId = 3
                Else
                    actionId = 1
                End If

                ' A False result from HasOutstandingPayment resets actionId to -1, which skips
                ' ValidateReservation below.
                If HasOutstandingPayment() Then
                Else
                    actionId = -1
                End If

                If Not actionId = -1 And _bookingId > 0 Then
                    'the validation function will return whether if true it passes else false 
                    isValid = ValidateReservation(message)
                End If

                ' In this case isValid stays False when validation was skipped, so the change is
                ' refused whenever validation did not run or did not pass.
                If isValid = False Then

                    message = Replace(message, "checking", AppState.AppName)
                    message = Replace(message, "check  ", AppState.MessageTokenOne)

                    zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    ' Sends Escape to the focused control before the date is restored.
                    SendKeys.Send("{Escape}")

                    _isLoaded = False

                    ' The check-in date is written back only if it differs, and with _isLoaded
                    ' cleared this handler exits at its guard when that write raises ValueChanged
                    ' again.
                    If DateFormatting.FormatDate(previousDate, False, True, True) <> DateFormatting.FormatDate(CStr(dtpInDate.Value.Date), False, True, True) Then
                        dtpInDate.Value = CDate(previousDate)
                    End If

                    _isLoaded = True

                    Exit Sub
                End If

                'when checkin date is later than the checkout date less the number of days
            ElseIf DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True) > DateFormatting.FormatDate(CStr(dtpOutDate.Value.Date.AddDays(-nduNoOfDays.Value)), False, True, True) Then

                actionId = -1
                isValid = False

                'Reservation
                If btnReservation.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                    actionId = 2
                ElseIf btnBooking.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                    actionId = 3
                Else
                    actionId = 1
                End If

                If HasOutstandingPayment() Then
                Else
                    actionId = -1
                End If

                If Not actionId = -1 And _bookingId > 0 Then
                    'the validation function will return whether if true it passes else false 
                    isValid = ValidateReservation(message)
                End If


                ' Unlike the first case, a skipped validation (actionId -1) lets the change stand.
                If isValid = False And Not actionId = -1 Then
                    'if failed, show an error message

                    message = Replace(message, "checking", AppState.AppName)
                    message = Replace(message, "check  ", AppState.MessageTokenOne)

                    zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    SendKeys.Send("{Escape}")

                    'prevent any changes
                    _isLoaded = False

                    If DateFormatting.FormatDate(previousDate, False, True, True) <> DateFormatting.FormatDate(CStr(dtpInDate.Value.Date), False, True, True) Then
                        dtpInDate.Value = CDate(previousDate)
                    End If

                    _isLoaded = True

                    Exit Sub
                End If


            End If

            ' Runs only when a case above chose an action and the change was accepted; otherwise
            ' actionId keeps its starting -1.
            If Not (actionId = -1) Then
                _selectedGroupIndex = CInt(DateDiff(DateInterval.Day, _originalInDate, _referenceDate))
                ' The end date may then be no earlier than the day after the new check-in date.
                dtpOutDate.MinDate = dtpInDate.Value.Date.AddDays(1)
                ' Shifts the new check-in date by the offset between _originalInDate and
                ' _referenceDate, e.g. 3 days gives the 13th for a check-in on the 10th.
                _checkInDate = dtpInDate.Value.Date.AddDays(_selectedGroupIndex)
            End If



            'when checkin date has changed then checkout date will change in similar fashion
            dtpOutDate.Value = dtpInDate.Value.Date.AddDays(nduNoOfDays.Value)

            ' Plan types are reloaded after the dates settle, and the expiry picker may not go
            ' past the new check-in date.
            LoadPlanTypes()
            dtpExpiryDate.MaxDate = dtpInDate.Value
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "nduNoOfDays_ValueChanged - ", ex.Message, "")
        End Try
    End Sub
#End Region


#Region "Remark"
    Private Sub FormatRemarkField(ByVal e As Object, ByVal [as] As System.EventArgs) Handles txtRemark.TextChanged
        Try

            ' Runs on every text change, including loads from the remark menu items, so
            ' _remarkType must be set before txtRemark.Text is assigned.
            GuestFormModule.StoreComment(ContactData, _remarkType, txtRemark)
            RefreshGroupMenuItems(0)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "txtRemark_TextChanged - ", ex.Message, "")
        End Try
    End Sub

    '-------------------------------- Types ------------------------------------ '

    Private Sub SelectGroupRemark(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmGroup.Click
        Try
            ' Remark types map to keys: 1 to 81, 2 to 121, 3 to 122, 4 to 123 and 5 to 124.
            _remarkType = 1

            btnRemark.Text = tsmGroup.Text & " : "


            ' Assigning the text raises TextChanged, so FormatRemarkField stores it back under the
            ' type just set.
            txtRemark.Text = ContactData.Item(81)

            ' An empty remark puts the cursor in the box.
            If txtRemark.Text = "" Then
                txtRemark.Focus()
            End If


            RefreshGroupMenuItems(0)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmGroup_Click - ", ex.Message, "")
        End Try
    End Sub

    Private Sub SelectCheckInRemark(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmCheckIn.Click
        Try
            ' Type 2 reads key 121.
            _remarkType = 2

            btnRemark.Text = tsmCheckIn.Text & " : "


            txtRemark.Text = ContactData.Item(121)

            If txtRemark.Text = "" Then
                txtRemark.Focus()
            End If


            RefreshGroupMenuItems(0)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmCheckIn_Click - ", ex.Message, "")
        End Try
    End Sub
    Private Sub SelectCheckOutRemark(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmCheckOut.Click
        Try
            ' Check-out is type 4 with key 123, while in-house below is type 3 with key 122.
            _remarkType = 4

            btnRemark.Text = tsmCheckOut.Text & " : "


            txtRemark.Text = ContactData.Item(123)

            If txtRemark.Text = "" Then
                txtRemark.Focus()
            End If


            RefreshGroupMenuItems(0)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmCheckOut_Click - ", ex.Message, "")
        End Try
    End Sub

    Private Sub SelectInHouseRemark(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmInHouse.Click
        Try
            ' Type 3 reads key 122.
            _remarkType = 3

            btnRemark.Text = tsmInHouse.Text & " : "


            txtRemark.Text = ContactData.Item(122)

            If txtRemark.Text = "" Then
                txtRemark.Focus()
            End If


            RefreshGroupMenuItems(0)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmInHouse_Click - ", ex.Message, "")
        End Try
    End Sub


    Private Sub SelectPaymentRemark(ByVal e As Object, ByVal [as] As System.EventArgs) Handles tsmPayment.Click
        Try
            ' Type 5 reads key 124, the last remark slot.
            _remarkType = 5

            btnRemark.Text = tsmPayment.Text & " : "


            txtRemark.Text = ContactData.Item(124)

            If txtRemark.Text = "" Then
                txtRemark.Focus()
            End If


            RefreshGroupMenuItems(0)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tsmPayment_Click - ", ex.Message, "")
        End Try
    End Sub

#End Region


End Class
