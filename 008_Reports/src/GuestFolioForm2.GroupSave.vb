' Saves a group booking from the form and keeps the form's contact controls in step with the
' ContactData dictionary. On save, the group name, the out date and plan availability are checked
' first. For an existing booking, date or day-count changes are then reconciled through
' _planCalculator, and the pickers are put back to _originalInDate and _originalNoOfDays whenever
' a check fails or the user declines. After that come the detail save, a file rename under
' AppState.ConfigFile, persistence, and either closing or reloading the record. The remaining
' helpers tick menu items when ContactData holds data for a type, set the primary checkboxes from
' a stored key, and show AppState device values as silver placeholder text when a box is empty.
Partial Public Class GuestFolioForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Functions - Sub Routines "

    ''' <summary>
    ''' Every check that fails before the reconciliation block exits before anything is saved. Later
    ''' failures may revert the controls but still continue to the save, except for the condense
    ''' branch, which exits.
    ''' </summary>
    Private Sub SaveGroupClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click


        ' askToClose stays True unless the user declines to keep dates that failed the
        ' availability check. When it is False, the confirm at 138 is skipped and _isPrinting
        ' becomes False, so the form reloads instead of closing.
        Dim isClosed As Boolean, askToClose As Boolean = True
        Dim isValid As Boolean = False
        ' dayStep starts at 1, a value for which the Mod tests at 67 and 92 always pass. These
        ' variables are handed to GetDefaultDates at 66 and read back in the comparisons that
        ' follow.
        Dim defaultDays As Integer, dayStep As Integer = 1, answer As MsgBoxResult, defaultInDate As String = "", criteria As String = "", message As String = ""

        Dim promptText As String, condenseText As String
        Try
            ' An empty name or a name of spaces is refused.
            If Trim(txtGroupName.Text) = "" Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(492, ResourceStrings.StringTable.GetString(145192)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Focus returns to the name box so the user can correct it; nothing has been
                ' written yet.
                txtGroupName.Focus() : Exit Sub
            End If

            ' Only the date part of the out picker is compared. An out date on the same day as
            ' AppState.LastBackupDate still passes, and any later day blocks the save.
            If dtpOutDate.Value.Date > AppState.LastBackupDate Then
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(145196), AppState.AppTitle, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' message is handed to ValidateBooking and CheckAvailability below and then shown to
            ' the user, so it starts empty here.
            message = ""

            'Check if Function Days between the default dates and the selected dates are available.
            If Not CheckPlanAvailability() Then
                message = MessageCatalog.GetMessage(1081, ResourceStrings.StringTable.GetString(145200))
                ' Two placeholder tokens from the string table are replaced in turn: one with the
                ' selected plan type text, the other with the contact email.
                message = Replace(message, ResourceStrings.StringTable.GetString(145204), cboPlanType.Text)
                message = Replace(message, ResourceStrings.StringTable.GetString(145208), AppState.ContactEmail)
                zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Only an existing booking goes through date reconciliation. A new booking skips it
            ' with isValid still False, so ApplyStayDateLimits at 125 does not run for it.
            If _bookingId > 0 Then
                'Because of the IN reports implementation as well as auditing:
                If _originalInDate.Date <> dtpInDate.Value.Date Then
                    ' The range checked runs from the new in date to the in date plus the day
                    ' count. For example, an in date of the 10th with 3 days checks the 10th to
                    ' the 13th. An unchanged in date counts as valid without a call.
                    isValid = ValidateBooking(message, 2, dtpInDate.Value, dtpInDate.Value.AddDays(Convert.ToDouble(nduNoOfDays.Value)))
                    If isValid Then
                        ' The change log gets the old in date and _expiryDate alongside the new in
                        ' and out dates, and is written only once validation has passed.
                        _planCalculator.AddDateChangeLog(_originalInDate.Date, _expiryDate, dtpInDate.Value.Date, dtpOutDate.Value.Date, _bookingId) 'Add record in LogDetails
                    End If
                Else
                    isValid = True
                End If

                'check if check-in was or is on an EOC date:
                If Not isValid Then
                    ' _isLoaded is held False while the pickers and day count are reset in code
                    ' and set True again at 57. Any code that tests the flag therefore sees the
                    ' form as not loaded during the reset.
                    _isLoaded = False
                    dtpInDate.Value = DateFormatting.FormatDate(DateFormatting.FormatDate(_originalInDate, False, True, True), True, True, True)
                    ' MinDate is moved before Value is assigned, because a DateTimePicker throws
                    ' when Value falls below MinDate. This keeps the out date at least one day
                    ' after the in date.
                    dtpOutDate.MinDate = dtpInDate.Value.Date.AddDays(1)
                    ' The out date is rebuilt from the original in date plus the original day
                    ' count. For example, the 1st plus 4 days gives the 5th.
                    dtpOutDate.Value = _originalInDate.Date.AddDays(_originalNoOfDays)
                    nduNoOfDays.Value = _originalNoOfDays
                    _guestCount = Convert.ToInt32(nduNoOfDays.Value)
                    _isLoaded = True
                    message = Replace(message, ResourceStrings.StringTable.GetString(145212), AppState.AppName)
                    zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                ' The closed state is read after any revert. A closed booking never reaches the
                ' day-count rework below.
                isClosed = _planCalculator.IsBookingClosed(_bookingId)
                'check if there is a difference with the no of days.
                If nduNoOfDays.Tag <> nduNoOfDays.Value And isValid And Not isClosed Then
                    _planCalculator.DeleteOtherEocDates(_bookingId) 'if OTHER EOC exists then delete it and then create the new ones.
                    ' isValid is overwritten here with GetDefaultDates' result, and that result
                    ' gates both branches that follow.
                    isValid = _planCalculator.GetDefaultDates(defaultDays, defaultInDate, criteria, dayStep, True)
                    ' The extend branch needs more days than the default, a positive default, a
                    ' defaultInDate string equal to the formatted in date, and a day count that is
                    ' a multiple of dayStep. For example, with defaultDays 3 and dayStep 1, 5 days
                    ' lands here, 2 days goes to 92, and exactly 3 goes to neither and straight on
                    ' to the save.
                    If nduNoOfDays.Value > defaultDays And defaultDays > 0 And defaultInDate = DateFormatting.FormatDate(dtpInDate.Value.Date, False, True, True) And isValid And (nduNoOfDays.Value Mod dayStep) = 0 Then
                        promptText = ""
                        promptText = ResourceStrings.StringTable.GetString(145216)
                        answer = zaldetiaMsgBox.Show(promptText, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        If answer = MsgBoxResult.Cancel Then
                            ' Cancel leaves the handler before anything further is saved. No
                            ' simply skips the availability check and continues to save.
                            Exit Sub
                        ElseIf answer = MsgBoxResult.Yes Then
                            ' isValid and message are read back after this call as its outcome.
                            CheckAvailability(isValid, message, dtpInDate.Value.Date, dtpOutDate.Value.Date)
                            If Not isValid Then
                                message = Replace(message, ResourceStrings.StringTable.GetString(145220), AppState.AppName)
                                ' Yes keeps the new dates and leaves askToClose True. Any other
                                ' answer restores the original dates and sets _checkInDate back to
                                ' _expiryDate.
                                If zaldetiaMsgBox.Show(message & ResourceStrings.StringTable.GetString(145224), AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                    askToClose = True
                                Else
                                    'convert dtp values to default dates and restore back the default values to tag.
                                    _isLoaded = False
                                    _checkInDate = _expiryDate.Date
                                    dtpInDate.Value = _originalInDate.Date
                                    dtpOutDate.MinDate = dtpInDate.Value.Date.AddDays(1)
                                    dtpOutDate.Value = _originalInDate.Date.AddDays(_originalNoOfDays)
                                    nduNoOfDays.Value = _originalNoOfDays
                                    _isLoaded = True
                                    ' With askToClose False the save still runs, but the form
                                    ' reloads rather than offering to close.
                                    askToClose = False
                                End If
                            End If
                        End If
                    ElseIf nduNoOfDays.Value < defaultDays And defaultDays > 0 And defaultInDate = DateFormatting.FormatDate(dtpInDate.Value.Date, False, True, True) And isValid And (nduNoOfDays.Value Mod dayStep) = 0 Then
                        condenseText = ""
                        condenseText = ResourceStrings.StringTable.GetString(145228)
                        answer = zaldetiaMsgBox.Show(condenseText, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        If answer = MsgBoxResult.Yes Then
                            CheckVacancy(isValid, message, dtpInDate.Value.Date, dtpOutDate.Value.Date)
                            ' A failed vacancy check reverts the controls but does not exit, so
                            ' the save continues with the original dates.
                            If Not isValid Then
                                'convert dtp values to default dates and restore back the default values to tag.
                                _isLoaded = False
                                dtpInDate.Value = DateFormatting.FormatDate(DateFormatting.FormatDate(_originalInDate, False, True, True), True, True, True)
                                dtpOutDate.MinDate = dtpInDate.Value.Date.AddDays(1)
                                _checkInDate = _expiryDate.Date
                                dtpOutDate.Value = _originalInDate.Date.AddDays(_originalNoOfDays)
                                nduNoOfDays.Value = _originalNoOfDays
                                _isLoaded = True
                                askToClose = False
                            End If
                        Else
                            'convert dtp values to default dates and restore back the default values to tag.
                            _isLoaded = False
                            dtpInDate.Value = DateFormatting.FormatDate(DateFormatting.FormatDate(_originalInDate, False, True, True), True, True, True)
                            dtpOutDate.MinDate = dtpInDate.Value.Date.AddDays(1)
                            _checkInDate = _expiryDate.Date
                            dtpOutDate.Value = _originalInDate.Date.AddDays(_originalNoOfDays)
                            nduNoOfDays.Value = _originalNoOfDays
                            _isLoaded = True
                            askToClose = False
                            ' Unlike the failed vacancy path, declining the condense prompt exits
                            ' after the revert and skips the save entirely.
                            Exit Sub
                        End If
                    End If
                End If
            End If

            If isValid Then ApplyStayDateLimits()
            ' Guest details are saved whether or not ValidateExpiryDate passes on the next line.
            SaveGuestDetails()
            If ValidateExpiryDate() Then
                If _bookingId > 0 Then
                    'Because of the IN reports implementation as well as auditing:
                    If AppState.IsConfigLoaded Then 'check if IN is active then AUDs folder should exist:
                        ' The folder and file paths are built by concatenating AppState.ConfigFile
                        ' with string-table entries, and the folder is created only when it is
                        ' missing.
                        If Not System.IO.Directory.Exists(AppState.ConfigFile & ResourceStrings.StringTable.GetString(145232)) Then System.IO.Directory.CreateDirectory(AppState.ConfigFile & ResourceStrings.StringTable.GetString(145236))
                        If System.IO.File.Exists(AppState.ConfigFile & ResourceStrings.StringTable.GetString(145240) & GuestId & ResourceStrings.StringTable.GetString(145244)) Then
                            ' Any existing file keyed by the booking id is deleted first, because
                            ' File.Move throws when the destination already exists. The file keyed
                            ' by GuestId is then renamed to the booking-keyed name.
                            If System.IO.File.Exists(AppState.ConfigFile & ResourceStrings.StringTable.GetString(145248) & _bookingId & ResourceStrings.StringTable.GetString(145252)) Then System.IO.File.Delete(AppState.ConfigFile & ResourceStrings.StringTable.GetString(145256) & _bookingId & ResourceStrings.StringTable.GetString(145260))
                            System.IO.File.Move(AppState.ConfigFile & ResourceStrings.StringTable.GetString(145264) & GuestId & ResourceStrings.StringTable.GetString(145268), AppState.ConfigFile & ResourceStrings.StringTable.GetString(145272) & _bookingId & ResourceStrings.StringTable.GetString(145276))
                        End If
                    End If
                    _planCalculator.PersistEntry(GuestId) : RefreshDocumentGrid(False)
                    ' ShowCustomConfirm's result becomes _isPrinting, which decides at 147 whether
                    ' the form closes.
                    If askToClose Then _isPrinting = ShowCustomConfirm(ResourceStrings.StringTable.GetString(145280)) Else _isPrinting = False 'if "NO" is clicked then this dialog will not appear.
                Else
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(493, ResourceStrings.StringTable.GetString(145284)) & ResourceStrings.StringTable.GetString(145288) & MessageCatalog.GetMessage(494, ResourceStrings.StringTable.GetString(145292)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' This path is reached when the expiry date validates but no booking id exists
                    ' yet. The user is warned and the save button text is changed.
                    btnSave.Text = MessageCatalog.GetMessage(495, ResourceStrings.StringTable.GetString(145296))
                End If
                ' The id is taken from _planCalculator.RecordId, so a newly saved booking gets its
                ' id here. For an existing booking, PersistEntry and the grid refresh run a second
                ' time on the next line.
                _bookingId = _planCalculator.RecordId
                ' In a single-line If, every colon-separated statement after Then is conditional,
                ' so the picture save, persistence and refresh all need a positive id.
                If _bookingId > 0 Then SaveGuestPicture() : _planCalculator.PersistEntry(GuestId) : RefreshDocumentGrid(False)
            End If
            ' SaveInputTags runs even when ValidateExpiryDate failed.
            SaveInputTags()
            ' _isPrinting is assigned only at 138, so on other paths it keeps its earlier value.
            ' The colon-chained reload calls belong to the inner If and run only for a positive
            ' id.
            If _isPrinting Then Me.Close() Else If _bookingId > 0 Then _planCalculator.LoadGroupInfo(ContactData) : LoadBookingIntoForm() : RefreshGroupMembers() 'Open the record again.

        Catch ex As Exception
            ' Any exception goes to HandleError with the form's prefix. Steps already completed,
            ' such as the file move or PersistEntry, are not undone.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145300), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' The checkbox is ticked when _primaryEmailFlag equals _emailType. A flag of 0 leaves it
    ''' freely enabled; otherwise it stays enabled only while ticked. For example, flag 2 with type
    ''' 2 gives ticked and enabled, while flag 2 with type 1 gives unticked and disabled.
    ''' </summary>
    Private Sub RefreshPrimaryEmailState()

        Try
            If _primaryEmailFlag = _emailType Then chkPrimaryEmail.Checked = True Else chkPrimaryEmail.Checked = False
            If _primaryEmailFlag = 0 Then chkPrimaryEmail.Enabled = True Else chkPrimaryEmail.Enabled = chkPrimaryEmail.Checked

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145304), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' This follows the same pattern as the email checkbox, comparing _cardExpiryYear with
    ''' PhoneFieldKey, where 0 means no primary has been set.
    ''' </summary>
    Private Sub RefreshPrimaryPhoneState()

        Try
            If _cardExpiryYear = PhoneFieldKey Then chkPrimaryPhoneNo.Checked = True Else chkPrimaryPhoneNo.Checked = False
            If _cardExpiryYear = 0 Then chkPrimaryPhoneNo.Enabled = True Else chkPrimaryPhoneNo.Enabled = chkPrimaryPhoneNo.Checked

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145308), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' A phoneType of 0 means the current PhoneFieldKey. The phone text built from ContactData for
    ''' that type is cached in a field, and its menu item is ticked only when the text is non-empty.
    ''' Values outside 1 to 9 change nothing.
    ''' </summary>
    Private Sub RefreshPhoneMenuItems(Optional ByVal phoneType As Integer = 0)

        Try
            If phoneType = 0 Then phoneType = PhoneFieldKey
            Select Case phoneType
                Case 1
                    _receiptNo = GuestFormModule.BuildGuestPhone(ContactData, 1)
                    tsmBusinessPhoneNo1.Checked = IIf(_receiptNo <> "", True, False)
                Case 2
                    _confirmationNo = GuestFormModule.BuildGuestPhone(ContactData, 2)
                    tsmBusinessPhoneNo2.Checked = IIf(_confirmationNo <> "", True, False)
                Case 3
                    _bookingNo = GuestFormModule.BuildGuestPhone(ContactData, 3)
                    tsmBusinessFaxNo.Checked = IIf(_bookingNo <> "", True, False)
                Case 4
                    _operatorName = GuestFormModule.BuildGuestPhone(ContactData, 4)
                    tsmHomePhoneNo1.Checked = IIf(_operatorName <> "", True, False)
                Case 5
                    _cashierName = GuestFormModule.BuildGuestPhone(ContactData, 5)
                    tsmHomePhoneNo2.Checked = IIf(_cashierName <> "", True, False)
                Case 6
                    _paymentMethod = GuestFormModule.BuildGuestPhone(ContactData, 6)
                    tsmHomeFaxNo.Checked = IIf(_paymentMethod <> "", True, False)
                Case 7
                    _cardNumber = GuestFormModule.BuildGuestPhone(ContactData, 7)
                    tsmMobileNo.Checked = IIf(_cardNumber <> "", True, False)
                Case 8
                    _cardHolder = GuestFormModule.BuildGuestPhone(ContactData, 8)
                    tsmOtherPhoneNo.Checked = IIf(_cardHolder <> "", True, False)
                Case 9
                    _expiryText = GuestFormModule.BuildGuestPhone(ContactData, 9)
                    tsmOtherFaxNo.Checked = IIf(_expiryText <> "", True, False)
            End Select

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145312), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' An empty name, or one equal to AppState.DeviceLocation ignoring case, is set to exactly that
    ''' value. ApplyFullNameColor then shows it in silver.
    ''' </summary>
    Private Sub ResetFullNameDefault()
        Try
            If txtFullName.Text = "" Or UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then txtFullName.Text = AppState.DeviceLocation
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145316), ex.Message, "")
        End Try
    End Sub

    Private Sub ApplyFullNameColor()
        Try
            ' The comparison ignores case, so "abc" against a location of "ABC" still turns
            ' silver. Any other text is shown in black.
            If UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then txtFullName.StateCommon.Content.Color1 = Color.Silver Else txtFullName.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145320), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' This follows the same pattern for addresses: _pageSize is compared with AddressFieldKey, and
    ''' 0 leaves the checkbox enabled.
    ''' </summary>
    Private Sub RefreshPrimaryAddressState()

        Try
            If _pageSize = AddressFieldKey Then chkPrimaryAddress.Checked = True Else chkPrimaryAddress.Checked = False
            If _pageSize = 0 Then chkPrimaryAddress.Enabled = True Else chkPrimaryAddress.Enabled = chkPrimaryAddress.Checked

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145324), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Each address type checks the same five ContactData keys that LoadAddressFields reads: 9 to
    ''' 13, 29 to 33 or 54 to 58. Any single non-empty field ticks the item. A missing key throws
    ''' KeyNotFoundException, which reaches HandleError.
    ''' </summary>
    Private Sub RefreshAddressMenuItems(Optional ByVal addressType As Integer = 0)

        Try
            If addressType = 0 Then addressType = AddressFieldKey
            Select Case addressType
                Case 1
                    If ContactData(9) <> "" Or ContactData(10) <> "" Or ContactData(11) <> "" Or ContactData(12) <> "" Or ContactData(13) <> "" Then tsmBusinessAdd.Checked = True Else tsmBusinessAdd.Checked = False
                Case 2
                    If ContactData(29) <> "" Or ContactData(30) <> "" Or ContactData(31) <> "" Or ContactData(32) <> "" Or ContactData(33) <> "" Then tsmHomeAdd.Checked = True Else tsmHomeAdd.Checked = False
                Case 3
                    If ContactData(54) <> "" Or ContactData(55) <> "" Or ContactData(56) <> "" Or ContactData(57) <> "" Or ContactData(58) <> "" Then tsmOtherAdd.Checked = True Else tsmOtherAdd.Checked = False
            End Select

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145328), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Each box is paired with the same AppState value used in ResetAddressDefaults. A box holding
    ''' that value, ignoring case, is shown in silver as a placeholder.
    ''' </summary>
    Private Sub ApplyAddressColors()

        Try
            If UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then txtStreet.StateCommon.Content.Color1 = Color.Silver Else txtStreet.StateCommon.Content.Color1 = Color.Black
            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then txtCity.StateCommon.Content.Color1 = Color.Silver Else txtCity.StateCommon.Content.Color1 = Color.Black
            If UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then txtState.StateCommon.Content.Color1 = Color.Silver Else txtState.StateCommon.Content.Color1 = Color.Black
            If UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then txtZipCode.StateCommon.Content.Color1 = Color.Silver Else txtZipCode.StateCommon.Content.Color1 = Color.Black
            If UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then txtCountry.StateCommon.Content.Color1 = Color.Silver Else txtCountry.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145332), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' An empty box, or one matching its placeholder ignoring case, is rewritten with the
    ''' placeholder's exact casing. This keeps the case-insensitive tests in ApplyAddressColors
    ''' true.
    ''' </summary>
    Private Sub ResetAddressDefaults()

        Try
            If txtStreet.Text = "" Or UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then txtStreet.Text = AppState.DevicePort
            If txtCity.Text = "" Or UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then txtCity.Text = AppState.DeviceModel
            If txtState.Text = "" Or UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then txtState.Text = AppState.DeviceSerial
            If txtZipCode.Text = "" Or UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then txtZipCode.Text = AppState.DeviceFirmware
            If txtCountry.Text = "" Or UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then txtCountry.Text = AppState.DeviceStatus
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145336), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fields are assigned one at a time, so if a key is missing, the boxes filled before it keep
    ''' their new text. Types outside 1 to 3 leave every box unchanged.
    ''' </summary>
    Private Sub LoadAddressFields(ByVal dicGroupInfo As Dictionary(Of Integer, String), ByVal addressType As Integer)
        Try
            Select Case addressType
                Case 1 'Business Address
                    txtStreet.Text = dicGroupInfo(9)
                    txtCity.Text = dicGroupInfo(10)
                    txtState.Text = dicGroupInfo(11)
                    txtZipCode.Text = dicGroupInfo(12)
                    txtCountry.Text = dicGroupInfo(13)
                Case 2 'Home Address
                    txtStreet.Text = dicGroupInfo(29)
                    txtCity.Text = dicGroupInfo(30)
                    txtState.Text = dicGroupInfo(31)
                    txtZipCode.Text = dicGroupInfo(32)
                    txtCountry.Text = dicGroupInfo(33)
                Case 3 'Other Address
                    txtStreet.Text = dicGroupInfo(54)
                    txtCity.Text = dicGroupInfo(55)
                    txtState.Text = dicGroupInfo(56)
                    txtZipCode.Text = dicGroupInfo(57)
                    txtCountry.Text = dicGroupInfo(58)
            End Select
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145340), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' An emailType of 0 means the current _emailType. The text from LoadDocumentNumber is cached
    ''' per type, and the item is ticked only when it is non-empty.
    ''' </summary>
    Private Sub RefreshEmailMenuItems(Optional ByVal emailType As Integer = 0)

        Try
            If emailType = 0 Then emailType = _emailType
            Select Case emailType
                Case 1
                    _sortField = GuestFormModule.LoadDocumentNumber(ContactData, 1)
                    tsmBusinessEmail.Checked = IIf(_sortField <> "", True, False)
                Case 2
                    _filterText = GuestFormModule.LoadDocumentNumber(ContactData, 2)
                    tsmHomeEmail.Checked = IIf(_filterText <> "", True, False)
                Case 3
                    _reportTitle = GuestFormModule.LoadDocumentNumber(ContactData, 3)
                    tsmOtherEmail.Checked = IIf(_reportTitle <> "", True, False)
            End Select

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145344), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' A commentType of 0 means the current _remarkType. Types 1 to 5 each cache LoadComment's text
    ''' in a field and tick their menu item when that text is non-empty.
    ''' </summary>
    Private Sub RefreshGroupMenuItems(Optional ByVal commentType As Integer = 0)

        Try

            If commentType = 0 Then commentType = _remarkType
            Select Case commentType
                Case 1
                    _nationality = GuestFormModule.LoadComment(ContactData, 1)
                    tsmGroup.Checked = IIf(_nationality <> "", True, False)
                Case 2
                    _guestTitle = GuestFormModule.LoadComment(ContactData, 2)
                    tsmCheckIn.Checked = IIf(_guestTitle <> "", True, False)
                Case 3
                    _purposeOfVisit = GuestFormModule.LoadComment(ContactData, 3)
                    tsmInHouse.Checked = IIf(_purposeOfVisit <> "", True, False)
                Case 4
                    _occupation = GuestFormModule.LoadComment(ContactData, 4)
                    tsmCheckOut.Checked = IIf(_occupation <> "", True, False)
                Case 5
                    _arrivalFlight = GuestFormModule.LoadComment(ContactData, 5)
                    tsmPayment.Checked = IIf(_arrivalFlight <> "", True, False)
            End Select

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(145348), ex.Message, "")
        End Try

    End Sub

#End Region

End Class
