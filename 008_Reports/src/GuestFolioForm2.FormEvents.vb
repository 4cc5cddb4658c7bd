' Runs the load, close and field-level events of a guest folio form and keeps its state in the
' ContactData dictionary, which maps integer keys to string values. Load creates the availability
' helper, a new ContactData and a new lookup table, runs the setup routines in a fixed order, and
' only then sets _isLoaded, which the change handlers check. Field handlers copy values between
' text boxes and ContactData, and the business-source button sends commission values to
' CommissionForm and reads them back. On close, FormClosing saves pending changes and syncs pay
' ids before FormClosed deletes the guest's files, refreshes the tape chart and releases the
' helpers.
Imports ComponentFactory.Krypton.Toolkit
Imports zaldetiaMessageBox

Partial Public Class GuestFolioForm2
#Region "Form Properties and Variables"
    Inherits KryptonForm
#End Region

#Region "Form Procedures"
    ''' <summary>
    ''' Rebuilds the three derived totals, each from the one before it: rent is occupancy charge
    ''' plus occupancy tax, total is rent plus other charges minus discount, and balance is total
    ''' minus paid. For example, 100 + 12 = 112, then 112 + 20 - 10 = 122, then 122 - 50 = 72. Each
    ''' step reads a box the previous step has just rewritten, so these assignments must stay in
    ''' this order.
    ''' </summary>
    Private Sub RecalculateTotals()
        Try
            ' _isLocked stays True while the boxes are rewritten. If an exception is raised, the
            ' Catch path does not reset it.
            _isLocked = True
            txtTotalRentAmt.Text = Format(Val(txtTotalOccupancyChargeAmt.Text) + Val(txtTotalOccupancyTaxAmt.Text), AppState.AmountFormat)
            txtTotalAmt.Text = Format((Val(txtTotalRentAmt.Text) + Val(txtTotalOtherChargesAmt.Text)) - Val(txtDiscountAmount.Text), AppState.AmountFormat)
            txtBalanceAmt.Text = Format(Val(txtTotalAmt.Text) - Val(txtTotalAmtPaid.Text), AppState.AmountFormat)
            ' Val parses the formatted balance back into a number before it is stored, so
            ' ContactData(128) holds the plain numeric string, for example 72, rather than the
            ' display format.
            ContactData(128) = CStr(Val(txtBalanceAmt.Text))
            _isLocked = False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".FormButtonEnable()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Has no body. OnFormLoad calls it before any of the form's fields are initialized.
    ''' </summary>
    Private Sub PrepareFormState()

    End Sub


#End Region

#Region " Form Control Procedures "
    ''' <summary>
    ''' Runs after OnFormClosingSave has already run. Clears the current folio file, deletes files
    ''' for this GuestId from the picture folder when IsCodeEnabled is set and from the guest image
    ''' folder when UseNotesFolder is set, and then refreshes the tape chart. An exception from any
    ''' delete jumps to the Catch, so the remaining cleanup and the tape chart refresh are skipped.
    ''' </summary>
    Private Sub OnFormClosedCleanup(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim tempDBPath As String = ""
        Dim tempDBPath2 As String = ""
        Try
            ' ShowParameters chooses between a single fixed subfolder and a path that inserts
            ' AppState.BranchName between two resource fragments.
            If Not AppSettings.ShowParameters = True Then
                tempDBPath = AppState.PictureFolder & ResourceStrings.StringTable.GetString(144768)
            Else
                tempDBPath = AppState.PictureFolder & ResourceStrings.StringTable.GetString(144772) & AppState.BranchName & ResourceStrings.StringTable.GetString(144776)
            End If
            AppState.CurrentFolioFile = ""
            If AppState.IsCodeEnabled Then
                'this prevents a possible leak of one guest's information to the next guest
                If Not Trim(Dir(tempDBPath & ResourceStrings.StringTable.GetString(144780) & GuestId & ResourceStrings.StringTable.GetString(144784), FileAttribute.Normal)) = "" Then
                    ' First deletes the one file whose full path is built directly from GuestId,
                    ' if that file exists.
                    tempDBPath2 = tempDBPath & ResourceStrings.StringTable.GetString(144788) & GuestId & ResourceStrings.StringTable.GetString(144792)
                    If System.IO.File.Exists(tempDBPath2) Then
                        System.IO.File.Delete(tempDBPath2)
                    End If
                    ' Each Dir call with the pattern returns one matching name, or an empty string
                    ' when nothing matches. Every match is deleted before the next call, so
                    ' repeated calls walk through all remaining matching files until none are
                    ' left.
                    Do
                        tempDBPath2 = Trim(Dir(tempDBPath & ResourceStrings.StringTable.GetString(144796) & GuestId & ResourceStrings.StringTable.GetString(144800), FileAttribute.Normal))
                        If tempDBPath2 = "" Then Exit Do
                        ' Dir returns only the file name, so the folder and separator fragment are
                        ' put back in front of it before deleting.
                        System.IO.File.Delete(tempDBPath & ResourceStrings.StringTable.GetString(144804) & tempDBPath2)
                    Loop
                End If
            End If

            If AppState.UseNotesFolder Then
                Dim tempDBPath3 As String = ""
                ' Same folder rule as above, with GuestImageFolder as the root.
                If AppSettings.ShowParameters = True Then
                    tempDBPath3 = AppState.GuestImageFolder & ResourceStrings.StringTable.GetString(144808) & AppState.BranchName & ResourceStrings.StringTable.GetString(144812)
                Else
                    tempDBPath3 = AppState.GuestImageFolder & ResourceStrings.StringTable.GetString(144816)
                End If
                ' Uses the same single-file delete followed by the pattern loop as the picture
                ' folder, but rooted at tempDBPath3.
                If Not Trim(Dir(tempDBPath3 & ResourceStrings.StringTable.GetString(144820) & GuestId & ResourceStrings.StringTable.GetString(144824), FileAttribute.Normal)) = "" Then
                    tempDBPath2 = tempDBPath3 & ResourceStrings.StringTable.GetString(144828) & GuestId & ResourceStrings.StringTable.GetString(144832)
                    If System.IO.File.Exists(tempDBPath2) Then
                        System.IO.File.Delete(tempDBPath2)
                    End If
                    Do
                        'build 4083 081814
                        tempDBPath2 = Trim(Dir(tempDBPath3 & ResourceStrings.StringTable.GetString(144836) & GuestId & ResourceStrings.StringTable.GetString(144840), FileAttribute.Normal))
                        If tempDBPath2 = "" Then Exit Do
                        System.IO.File.Delete(tempDBPath3 & ResourceStrings.StringTable.GetString(144844) & tempDBPath2)
                    Loop
                End If
            End If
            'build 4163
            If AppState.ConfigValue102 = 3 Then
                My.Forms.TapeChartForm.ApplyPendingUpdates()
            Else
                My.Forms.TapeChartForm.RefreshFloorView()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".frmGroup_FormClosed()", ex.ToString, "")
        Finally
            ' The Finally block releases both helpers even when cleanup failed. OnFormClosingSave
            ' has already used _planCalculator by this point, because FormClosing fires before
            ' FormClosed.
            _planCalculator = Nothing
            _bookingOperations = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs each time the form becomes active, so focus goes back to txtGroupName whenever the user
    ''' switches back to the form.
    ''' </summary>
    Private Sub OnFormActivatedFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtGroupName.Focus()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' A CheckUnsavedChanges result of 1 runs the same save path as the save button; any other
    ''' result closes without saving. SyncPayIds runs in both cases and depends on _planCalculator
    ''' having been created in OnFormLoad.
    ''' </summary>
    Private Sub OnFormClosingSave(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim RecordStatus As Integer = CheckUnsavedChanges()
        If RecordStatus = 1 Then
            SaveGroupClick(sender, e)
        End If
        _planCalculator.SyncPayIds(GuestId, 0, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' _isLoaded is held False during setup so that handlers such as OnBusinessSourceChanged and
    ''' OnPrimaryPhoneCheckedChanged exit early. It is set True only after the context menus are
    ''' configured, and a default plan type is then chosen for new bookings.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome
            Call PrepareFormState()
            _isLoaded = False
            ' _hasDeposit and _isTaxExempt both start True. OnSaveBusinessSource refuses to open
            ' the commission dialog only when both are False.
            _hasDeposit = True
            _isTaxExempt = True

            _planCalculator = New AvailabilityUpdater

            ' The helper is bound to this booking's id before any other step or handler uses it.
            _planCalculator.RecordId = _bookingId
            ' A new, empty dictionary is created on each load. OnSaveBusinessSource reads keys
            ' such as 117, 180 and 119 directly, so those keys must have been written before the
            ' button is used, because the Dictionary indexer throws on a missing key.
            ContactData = New System.Collections.Generic.Dictionary(Of Integer, String)

            SalesHelpers.LookupTable = New DataTable

            'start build 2072 121310
            If AppState.IsDatabaseFileFound = False Then btnGetZipData.Enabled = ButtonEnabled.False
            'finish build 2072 121310
            If FolioNumber <> ResourceStrings.StringTable.GetString(144852) Then GuestId = Guid.NewGuid.ToString

            ' These setup routines run in a fixed order: handler wiring, control initialization,
            ' translations, the guest picture, the new-booking reset, and finally the context
            ' menus.
            WireEventHandlers()

            InitializeControls()

            ApplyTranslations()

            LoadGuestPicture()

            ResetFormForNewBooking()

            ConfigureContextMenus()

            _isLoaded = True

            ' Only new bookings (_bookingId of 0 or less) get the default plan type, taken from
            ' AppState.CopyCount. Tag keeps the trimmed display text, which OnSaveBusinessSource
            ' also refreshes when a rate tier comes back.
            If _bookingId <= 0 Then
                cboPlanType.SelectedValue = AppState.CopyCount
                cboPlanType.Tag = Trim(cboPlanType.Text)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".frmGroup_Load()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Gives all eight Krypton context menus the same toolbar image list, image index range 0 to 2
    ''' and a LineItems value of 3. It then hides two folio menus with their headings, plus three
    ''' further items.
    ''' </summary>
    Private Sub ConfigureContextMenus()
        Try
            With kcmFolio
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmFolio1
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmFolio2
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmFolioConfirmation
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmRegistrationForm
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmPayment
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmOtherCharges
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmRentalCharges
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            ' Hidden items keep the settings applied above, so showing them later needs no further
            ' setup.
            kcmFolio1.Visible = False
            kcmFolio1Heading.Visible = False
            kcmFolio2.Visible = False
            kcmFolio2Heading.Visible = False
            kcmRegistrationFormParent.Visible = False
            kcmRentalChargesParent.Visible = False
            kcmAmountPaidReceiptNo.Visible = False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".contextMenuConfig()", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Full Name Handlers"
    ''' <summary>
    ''' Bound to the full-name button's Click event. It transfers guest fields between ContactData
    ''' and txtFullName for this folio, then resets the default text and reapplies the name colour.
    ''' </summary>
    Private Sub OnFullNameValidating(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFullName.Click
        Try
            GuestFormModule.TransferGuestFields(ContactData, txtFullName, FolioNumber)
            'start build 3079 060812
            ResetFullNameDefault()
            ApplyFullNameColor()
            'end build 3079 060812
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".txtFullName_Click()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Proper casing, when enabled, happens before the split, so ContactData receives the converted
    ''' parts. For example, "mary ann lee" becomes "Mary Ann Lee" before it is split.
    ''' </summary>
    Private Sub OnFullNameValidatingProperCase(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFullName.Validating
        Try
            If AppState.UseProperCaseNames Then txtFullName.Text = StrConv(txtFullName.Text, VbStrConv.ProperCase)
            GuestFormModule.SplitNameField(ContactData, txtFullName)
            ApplyFullNameColor()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".txtFullName_Validating()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Text equal to AppState.DeviceLocation, compared case-insensitively, is cleared on focus, and
    ''' the text colour is set to black either way. The street, city, state and zip boxes below
    ''' follow the same pattern, each with its own AppState value.
    ''' </summary>
    Private Sub OnFullNameEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFullName.GotFocus
        Try
            If UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then
                txtFullName.Text = ""
            End If
            txtFullName.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".txtFullName_GotFocus()", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Business Source Handlers"
    ''' <summary>
    ''' Opens CommissionForm for the selected business-source category. It stops with a message when
    ''' both _hasDeposit and _isTaxExempt are False, or when the query built from the category id
    ''' returns no rows. Otherwise it loads the current commission values into the dialog and, if
    ''' the user accepts, copies the edited values back into ContactData and the rate fields.
    ''' </summary>
    Private Sub OnSaveBusinessSource(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBusinessSource.Click
        Dim bsWasSet As Boolean
        Dim tempTitle As String = ""
        Try
            'start build 3592 081013
            If _hasDeposit = False And _isTaxExempt = False Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(488, ResourceStrings.StringTable.GetString(144876)) & vbNewLine & vbNewLine & MessageCatalog.GetMessage(489, ResourceStrings.StringTable.GetString(144884)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Nothing happens while the first entry, at index 0, is selected.
            If cboBusinessSourceCategory.SelectedIndex > 0 Then
                'finish build 3592 081013
                If Not DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString(144888) & CStr(CInt(cboBusinessSourceCategory.SelectedValue)) & ResourceStrings.StringTable.GetString(144892)) Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(490, ResourceStrings.StringTable.GetString(144896)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                'start build 3592 081013
                My.Forms.CommissionForm.SetOwnerId(CInt(cboBusinessSourceCategory.SelectedValue))
                My.Forms.CommissionForm.SetBusinessSourceId(CInt(Val(ContactData(117))))
                My.Forms.CommissionForm.SetPrepaidRent(CBool(ContactData(180)))
                My.Forms.CommissionForm.SetEditMode(_discountPercent)
                My.Forms.CommissionForm.SetOtherMode(_taxPercent)
                ' A ContactData(117) value above zero means a business source is already set, so
                ' its stored commission settings are loaded into the dialog. Otherwise the dialog
                ' receives only the ids, flags and modes set around this block.
                If Val(ContactData(117)) > 0 Then
                    My.Forms.CommissionForm.SetCommissionOnIndex(CShort(Val(ContactData(182))))
                    My.Forms.CommissionForm.SetCommissionAmount(Val(ContactData(118)))
                    My.Forms.CommissionForm.SetRentPercent(Val(ContactData(184)))
                    My.Forms.CommissionForm.SetOtherChargePercent(Val(ContactData(186)))
                    My.Forms.CommissionForm.SetOccupancyTaxPercent(Val(ContactData(185)))
                    My.Forms.CommissionForm.SetSalesTaxPercent(Val(ContactData(187)))
                    My.Forms.CommissionForm.SetDueDays(CInt(Val(ContactData(183))))
                    ' ContactData(181) holds 1 or 0. Anything other than 1, including a blank
                    ' value (which Val reads as 0), becomes False.
                    My.Forms.CommissionForm.SetCommissionEnabled(CBool(IIf(CInt(Val(ContactData(181))) = 1, True, False)))
                    ' An empty due-date entry falls back to AppState.LastBusinessDate, formatted
                    ' by DateFormatting.FormatDate.
                    My.Forms.CommissionForm.SetDueDateText(CStr(IIf(ContactData(119) = "", DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True), ContactData(119))))
                End If
                My.Forms.CommissionForm.SetUserName(GuestId)
                My.Forms.CommissionForm.SetUniqueId(-1)
                My.Forms.CommissionForm.SetInvoiceId(_bookingId)
                My.Forms.CommissionForm.SetActionMode(ResourceStrings.StringTable.GetString(144900))
                My.Forms.CommissionForm.SetPrepaidRent(_isSwiping)
                My.Forms.CommissionForm.SetIsTaxExempt(_isReturnTrip)
                'finish build 3592 081013
                If My.Forms.CommissionForm.OpenForEdit(0, 0, 0, dtpInDate.Value.Date, dtpOutDate.Value.Date) Then
                    bsWasSet = My.Forms.CommissionForm.GetPrepaidRent()
                    ContactData(182) = CStr(CInt(My.Forms.CommissionForm.GetCommissionOnIndex()))
                    ContactData(118) = CStr(My.Forms.CommissionForm.GetCommissionAmount())
                    ContactData(184) = CStr(My.Forms.CommissionForm.GetRentPercent())
                    ContactData(186) = CStr(My.Forms.CommissionForm.GetOtherChargePercent())
                    ContactData(185) = CStr(My.Forms.CommissionForm.GetOccupancyTaxPercent())
                    ContactData(187) = CStr(My.Forms.CommissionForm.GetSalesTaxPercent())
                    ContactData(183) = CStr(My.Forms.CommissionForm.GetDueDays())
                    ' The flag is stored as 1 or 0 so that it matches the 1-or-0 test used when
                    ' the dialog is next filled.
                    ContactData(181) = CStr(IIf(My.Forms.CommissionForm.GetCommissionEnabled(), 1, 0))
                    ContactData(119) = My.Forms.CommissionForm.GetDueDateText()
                    ContactData(117) = CStr(My.Forms.CommissionForm.GetBusinessSourceId())
                    If bsWasSet Then
                        ContactData(180) = CStr(1)
                    Else
                        ContactData(180) = CStr(0)
                    End If
                    ' The returned rate data replaces the form's flag, daily amounts and daily
                    ' counts.
                    ReuseRoomFlag = My.Forms.CommissionForm.GetApplyRate()
                    DailyRates = My.Forms.CommissionForm.GetLevelAmounts()
                    DailyCounts = My.Forms.CommissionForm.GetLevelCounts()
                    ' The returned rate tier becomes the selected plan type, and _memberCount
                    ' takes that selected value as an integer.
                    cboPlanType.SelectedValue = My.Forms.CommissionForm.GetRateTier()
                    _memberCount = CInt(cboPlanType.SelectedValue)
                    cboPlanType.Tag = Trim(cboPlanType.Text)
                End If
                ' Assigning Nothing to a My.Forms entry disposes the default instance. The next
                ' click then builds a new CommissionForm with none of these values left over.
                ' This runs whether or not InsertReservation returned True.
                My.Forms.CommissionForm = Nothing
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(144904), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' _rowIndex holds the last accepted category value. Selecting that same value again does
    ''' nothing. Moving away from a nonzero value asks the user to confirm, and answering No exits
    ''' before anything is cleared.
    ''' </summary>
    Private Sub OnBusinessSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBusinessSourceCategory.SelectedIndexChanged
        Try
            If _isLoaded = False Or AppState.SuppressEvents Then Exit Sub
            'start build 3798 020914
            If _rowIndex = cboBusinessSourceCategory.SelectedValue Then Exit Sub
            'end build 3798 020914
            If _rowIndex <> cboBusinessSourceCategory.SelectedValue And _rowIndex > 0 Then
                If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(144908) & cboBusinessSourceCategory.Text & ResourceStrings.StringTable.GetString(144912), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
            End If
            'start build 3486 071713
            ContactData(116) = cboBusinessSourceCategory.SelectedValue
            ContactData(117) = 0
            ContactData(180) = 0
            ContactData(182) = 0
            ContactData(118) = 0
            ContactData(184) = 0
            ContactData(186) = 0
            ContactData(185) = 0
            ContactData(187) = 0
            ContactData(183) = 0
            ContactData(181) = 0
            ContactData(119) = ""
            ContactData(209) = False
            _isSwiping = False
            _isReturnTrip = False
            ReuseRoomFlag = False
            DailyRates = Nothing
            DailyCounts = Nothing
            _businessSourceBefore = 0
            _roomCount = cboBusinessSourceCategory.SelectedValue
            _isSwiping = False
            ' _rowIndex is updated last, and it is the value the next selection change compares
            ' against.
            _rowIndex = cboBusinessSourceCategory.SelectedValue
            'end build 3486 071713
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".cboBusinessSource_SelectedIndexChanged()", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Phone Handlers"
    ''' <summary>
    ''' Saves the phone entry under PhoneFieldKey using the button text, then refreshes phone menu
    ''' items 1 through 9.
    ''' </summary>
    Private Sub OnPhoneButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPhone.Click
        Try
            GuestFormModule.SaveGuestDetails(ContactData, PhoneFieldKey, btnPhone.Text, txtPhoneNumber)
            For i = 1 To 9
                RefreshPhoneMenuItems(i)
            Next
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(144924), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' IsDelimiterChar decides whether the keystroke is swallowed. A True result sets e.Handled,
    ''' which keeps the character out of txtPhoneNumber.
    ''' </summary>
    Private Sub OnPhoneKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPhoneNumber.KeyPress
        'start build 3345 012213
        e.Handled = GuestFormModule.IsDelimiterChar(e.KeyChar, txtPhoneNumber)
        'end build 3345 012213
    End Sub

    ''' <summary>
    ''' When the box is left, the typed text is parsed into ContactData under PhoneFieldKey, and
    ''' only menu item 0 is refreshed.
    ''' </summary>
    Private Sub OnPhoneNumberValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPhoneNumber.Validating
        Try
            GuestFormModule.ParseGuestEntry(ContactData, PhoneFieldKey, txtPhoneNumber)
            RefreshPhoneMenuItems(0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(144920), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Ignored during load and while the check box is disabled. When checked, PhoneFieldKey is
    ''' stored through _cardExpiryYear as ContactData(70); when unchecked, Nothing is stored there.
    ''' </summary>
    Private Sub OnPrimaryPhoneCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPrimaryPhoneNo.Click
        Try
            If _isLoaded = False Or chkPrimaryPhoneNo.Enabled = False Then Exit Sub
            If chkPrimaryPhoneNo.Checked Then
                _cardExpiryYear = PhoneFieldKey
            Else
                _cardExpiryYear = Nothing
            End If
            ContactData(70) = _cardExpiryYear
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(144928), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Address and Zip Handlers"
    ''' <summary>
    ''' Saves the address under AddressFieldKey and reloads the fields from ContactData before
    ''' resetting defaults and colours, so the boxes show what was stored. It then refreshes address
    ''' menu items 1 to 3.
    ''' </summary>
    Private Sub OnAddressButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddress.Click
        Try
            GuestFormModule.SaveGuestContact(ContactData, AddressFieldKey, btnAddress)
            LoadAddressFields(ContactData, AddressFieldKey)
            ResetAddressDefaults()
            ApplyAddressColors()
            For hi = 1 To 3
                RefreshAddressMenuItems(hi)
            Next
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".btnAddress_Click()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the zip code passes validation. A lookup happens only when the zip database
    ''' exists and the city or state box still holds its AppState value, the same text the focus
    ''' handlers clear. Both city and state must come back non-empty to be applied. Country is
    ''' written only when it differs from AppSettings.DefaultCountry, so a default-country result
    ''' leaves txtCountry unchanged.
    ''' </summary>
    Private Sub OnZipCodeLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZipCode.Validated
        Dim CityField As String = ""
        Dim StateField As String = ""
        Dim CountryField As String = ""
        Try
            If AppState.IsDatabaseFileFound = False Then Exit Sub
            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Or UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                SalesHelpers.GetDatabaseInfo(txtZipCode.Text, CityField, StateField, CountryField)
                If Not StateField = "" And Not CityField = "" Then
                    txtCity.Text = CityField
                    txtState.Text = StateField
                    If Not CountryField = AppSettings.DefaultCountry Then
                        txtCountry.Text = CountryField
                    End If
                    txtCity.StateCommon.Content.Color1 = Color.Black
                    txtState.StateCommon.Content.Color1 = Color.Black
                    txtCountry.StateCommon.Content.Color1 = Color.Black
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".txtZipCode_Validated()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all five address boxes. Each DoEvents call processes queued window messages before
    ''' the next step runs, so other events can fire between storing the fields, refreshing item 0
    ''' and recolouring.
    ''' </summary>
    Private Sub OnAddressValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCountry.Validating, txtZipCode.Validating, txtState.Validating, txtCity.Validating, txtStreet.Validating
        Try
            System.Windows.Forms.Application.DoEvents()
            GuestFormModule.ShowGuestFields(ContactData, AddressFieldKey, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
            System.Windows.Forms.Application.DoEvents()
            RefreshAddressMenuItems(0)
            System.Windows.Forms.Application.DoEvents()
            ApplyAddressColors()
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".txtCountry_Validating()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the street box when it holds AppState.DevicePort, compared case-insensitively.
    ''' </summary>
    Private Sub OnStreetEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStreet.GotFocus
        Try
            If UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then
                txtStreet.Text = ""
            End If
            txtStreet.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".txtStreet_GotFocus()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the city box when it holds AppState.DeviceModel, the same value OnZipCodeLeave checks
    ''' before its lookup.
    ''' </summary>
    Private Sub OnCityEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCity.GotFocus
        Try
            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then
                txtCity.Text = ""
            End If
            txtCity.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".txtCity_GotFocus()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the state box when it holds AppState.DeviceSerial, the same value OnZipCodeLeave
    ''' checks before its lookup.
    ''' </summary>
    Private Sub OnStateEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtState.GotFocus
        Try
            If UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                txtState.Text = ""
            End If
            txtState.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".txtState_GotFocus()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the zip box when it holds AppState.DeviceFirmware, compared case-insensitively.
    ''' </summary>
    Private Sub OnZipCodeEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZipCode.GotFocus
        Try
            If UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then
                txtZipCode.Text = ""
            End If
            txtZipCode.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".txtZipCode_GotFocus()", ex.Message, "")
        End Try
    End Sub
#End Region

End Class
