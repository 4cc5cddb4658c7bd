' Fills the guest-detail controls from the indexed ContactData record, writes form values back
' into it, and sets the check-in and check-out time pickers. LoadGuestDetails does four passes,
' for phone, address, email and remark. Each pass marks every non-empty entry on its menu item and
' shows the first non-empty entry on its button and text box. For phone, address and email, an
' empty set falls back to a default key chosen by AppState.ViewIndex, and that key is written back
' into ContactData as the primary choice. SaveGuestDetails copies names, dates, times and counters
' into fixed ContactData slots, and ValidateExpiryDate passes the record to
' _planCalculator.SaveRecord. Each method catches its own exceptions and reports them through
' AppState.HandleError with _errorPrefix, so a failure skips only the rest of that method.
Partial Public Class GuestFolioForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Reads ContactData into the controls and the cached fields. The phone, address and email
    ''' passes may also write the chosen primary key back into ContactData slots 70, 69 and 74, so
    ''' loading can change the record.
    ''' </summary>
    Private Sub LoadGuestDetails()

        Dim objException As Exception
        Try

            ' View 2 selects cboPrimary index 0 and plan type 1, and any other view selects index
            ' 1 and plan type 2, so _planTypeIndex is always one more than the selected index.
            If AppState.ViewIndex = 2 Then
                cboPrimary.SelectedIndex = 0
                _planTypeIndex = 1
            Else
                cboPrimary.SelectedIndex = 1
                _planTypeIndex = 2
            End If
            ' For an existing booking (id above zero), chkPrimary follows stored slot 69 and is
            ' ticked only when it equals _planTypeIndex. Zero, -1 or any other id takes the
            ' new-booking branch below.
            If _bookingId > 0 Then
                _primaryChoice = Val(ContactData(69))
                ' Val returns 0 for empty or non-numeric text, so a missing slot 69 leaves
                ' chkPrimary unchanged.
                If _primaryChoice > 0 Then
                    If _primaryChoice = _planTypeIndex Then
                        chkPrimary.Checked = True
                    Else
                        chkPrimary.Checked = False
                    End If
                    If _primaryChoice = 0 Then
                        chkPrimary.Enabled = True
                    Else
                        chkPrimary.Enabled = chkPrimary.Checked
                    End If
                End If
            Else
                ' A new booking takes the current plan type as its primary choice and ticks the
                ' box.
                _primaryChoice = _planTypeIndex
                chkPrimary.Checked = True
            End If

            txtGroupName.Text = Trim$(ContactData(188))
            ' Joins name slots 3 to 7 with string-table text between them. Trim$ trims only the
            ' ends of the joined text, not blanks left inside it by empty parts.
            txtFullName.Text = Trim$(ContactData(3) & Resources2.StringTable.GetString2(145496) & ContactData(4) & Resources2.StringTable.GetString2(145500) & ContactData(5) & Resources2.StringTable.GetString2(145504) & ContactData(6) & Resources2.StringTable.GetString2(145508) & ContactData(7))
            ResetFullNameDefault()
            ApplyFullNameColor()
            txtRemark.Text = ContactData(81)
            ' Slot 70 holds the stored primary phone key, which is compared with PhoneFieldKey
            ' after the phone entry is chosen.
            _cardExpiryYear = Val(ContactData(70))

            ' BuildGuestPhone is called with keys 1 to 9, giving nine phone strings, and each one
            ' ticks its menu item only when it is non-empty.
            _receiptNo = GuestFormModule.BuildGuestPhone(ContactData, 1)
            tsmBusinessPhoneNo1.Checked = IIf(_receiptNo <> "", True, False)

            _confirmationNo = GuestFormModule.BuildGuestPhone(ContactData, 2)
            tsmBusinessPhoneNo2.Checked = IIf(_confirmationNo <> "", True, False)

            _bookingNo = GuestFormModule.BuildGuestPhone(ContactData, 3)
            tsmBusinessFaxNo.Checked = IIf(_bookingNo <> "", True, False)

            _operatorName = GuestFormModule.BuildGuestPhone(ContactData, 4)
            tsmHomePhoneNo1.Checked = IIf(_operatorName <> "", True, False)

            _cashierName = GuestFormModule.BuildGuestPhone(ContactData, 5)
            tsmHomePhoneNo2.Checked = IIf(_cashierName <> "", True, False)

            _paymentMethod = GuestFormModule.BuildGuestPhone(ContactData, 6)
            tsmHomeFaxNo.Checked = IIf(_paymentMethod <> "", True, False)

            _cardNumber = GuestFormModule.BuildGuestPhone(ContactData, 7)
            tsmMobileNo.Checked = IIf(_cardNumber <> "", True, False)

            _cardHolder = GuestFormModule.BuildGuestPhone(ContactData, 8)
            tsmOtherPhoneNo.Checked = IIf(_cardHolder <> "", True, False)

            _expiryText = GuestFormModule.BuildGuestPhone(ContactData, 9)
            tsmOtherFaxNo.Checked = IIf(_expiryText <> "", True, False)

            ' The first non-empty entry in key order wins. For example, if only entries 3 and 7
            ' are set, PhoneFieldKey becomes 3 and txtPhoneNumber shows entry 3.
            If _receiptNo <> "" Then
                PhoneFieldKey = 1
                btnPhone.Text = tsmBusinessPhoneNo1.Text & Resources2.StringTable.GetString2(145512)
                txtPhoneNumber.Text = _receiptNo
            ElseIf _confirmationNo <> "" Then
                PhoneFieldKey = 2
                btnPhone.Text = tsmBusinessPhoneNo2.Text & Resources2.StringTable.GetString2(145516)
                txtPhoneNumber.Text = _confirmationNo
            ElseIf _bookingNo <> "" Then
                PhoneFieldKey = 3
                btnPhone.Text = tsmBusinessFaxNo.Text & Resources2.StringTable.GetString2(145520)
                txtPhoneNumber.Text = _bookingNo

            ElseIf _operatorName <> "" Then
                PhoneFieldKey = 4
                btnPhone.Text = tsmHomePhoneNo1.Text & Resources2.StringTable.GetString2(145524)
                txtPhoneNumber.Text = _operatorName
            ElseIf _cashierName <> "" Then
                PhoneFieldKey = 5
                btnPhone.Text = tsmHomePhoneNo2.Text & Resources2.StringTable.GetString2(145528)
                txtPhoneNumber.Text = _cashierName
            ElseIf _paymentMethod <> "" Then
                PhoneFieldKey = 6
                btnPhone.Text = tsmHomeFaxNo.Text & Resources2.StringTable.GetString2(145532)
                txtPhoneNumber.Text = _paymentMethod

            ElseIf _cardNumber <> "" Then
                PhoneFieldKey = 7
                btnPhone.Text = tsmMobileNo.Text & Resources2.StringTable.GetString2(145536)
                txtPhoneNumber.Text = _cardNumber

            ElseIf _cardHolder <> "" Then
                PhoneFieldKey = 8
                btnPhone.Text = tsmOtherPhoneNo.Text & Resources2.StringTable.GetString2(145540)
                txtPhoneNumber.Text = _cardHolder
            ElseIf _expiryText <> "" Then
                PhoneFieldKey = 9
                btnPhone.Text = tsmOtherFaxNo.Text & Resources2.StringTable.GetString2(145544)
                txtPhoneNumber.Text = _expiryText
            Else
                ' With no phone at all, the default key is 1 in view 2 and 4 otherwise. The text
                ' box gets that entry's empty string, and the key is stored in slot 70 as the
                ' primary.
                If AppState.ViewIndex = 2 Then
                    PhoneFieldKey = 1
                    btnPhone.Text = tsmBusinessPhoneNo1.Text & Resources2.StringTable.GetString2(145548)
                    txtPhoneNumber.Text = _receiptNo
                Else
                    PhoneFieldKey = 4
                    btnPhone.Text = tsmHomePhoneNo1.Text & Resources2.StringTable.GetString2(145552)
                    txtPhoneNumber.Text = _operatorName
                End If
                chkPrimaryPhoneNo.Checked = True
                _cardExpiryYear = PhoneFieldKey
                ContactData(70) = CStr(_cardExpiryYear)
            End If
            ' The primary box is only ever set here, never cleared, so it stays ticked if an
            ' earlier step already ticked it.
            If _cardExpiryYear = PhoneFieldKey Then
                chkPrimaryPhoneNo.Checked = True
            End If
            ' With no stored primary (0) the box stays editable. Otherwise it is enabled only
            ' while ticked. For example, slot 70 = "2" with key 1 shown leaves it unticked and
            ' disabled.
            If _cardExpiryYear = 0 Then
                chkPrimaryPhoneNo.Enabled = True
            Else
                chkPrimaryPhoneNo.Enabled = chkPrimaryPhoneNo.Checked
            End If

            ' The stored primary address key is read from slot 69, the same slot read into
            ' _primaryChoice above.
            _pageSize = Val(ContactData(69))
            ' Slots 9 to 13, 29 to 33 and 54 to 58 are the three address groups. Any one non-empty
            ' slot in a group ticks that group's menu item.
            If ContactData(9) <> "" Or ContactData(10) <> "" Or ContactData(11) <> "" Or ContactData(12) <> "" Or ContactData(13) <> "" Then
                tsmBusinessAdd.Checked = True
            Else
                tsmBusinessAdd.Checked = False
            End If

            If ContactData(29) <> "" Or ContactData(30) <> "" Or ContactData(31) <> "" Or ContactData(32) <> "" Or ContactData(33) <> "" Then
                tsmHomeAdd.Checked = True
            Else
                tsmHomeAdd.Checked = False
            End If

            If ContactData(54) <> "" Or ContactData(55) <> "" Or ContactData(56) <> "" Or ContactData(57) <> "" Or ContactData(58) <> "" Then
                tsmOtherAdd.Checked = True
            Else
                tsmOtherAdd.Checked = False
            End If
            ' Business is preferred over home, and home over other. LoadAddressFields fills the
            ' address boxes from the chosen group.
            If tsmBusinessAdd.Checked = True Then
                AddressFieldKey = 1
                btnAddress.Text = tsmBusinessAdd.Text & Resources2.StringTable.GetString2(145556)
                LoadAddressFields(ContactData, AddressFieldKey)
            ElseIf tsmHomeAdd.Checked = True Then
                AddressFieldKey = 2
                btnAddress.Text = tsmHomeAdd.Text & Resources2.StringTable.GetString2(145560)
                LoadAddressFields(ContactData, AddressFieldKey)
            ElseIf tsmOtherAdd.Checked = True Then
                AddressFieldKey = 3
                btnAddress.Text = tsmOtherAdd.Text & Resources2.StringTable.GetString2(145564)
                LoadAddressFields(ContactData, AddressFieldKey)
            Else
                ' With no address, the country comes from a database query and is written into
                ' slot 13 (view 2) or slot 33 (other views). That makes the matching group
                ' non-empty, so the next load picks it.
                txtCountry.Text = DatabaseModule.QueryString(Resources2.StringTable.GetString2(145568))
                If AppState.ViewIndex = 2 Then
                    AddressFieldKey = 1
                    btnAddress.Text = tsmBusinessAdd.Text & Resources2.StringTable.GetString2(145572)
                    ContactData(13) = txtCountry.Text
                Else
                    AddressFieldKey = 2
                    btnAddress.Text = tsmHomeAdd.Text & Resources2.StringTable.GetString2(145576)
                    ContactData(33) = txtCountry.Text
                End If
                chkPrimaryAddress.Checked = True
                _pageSize = AddressFieldKey
                ' Writing the key into slot 69 also changes what _primaryChoice reads on the next
                ' load.
                ContactData(69) = CStr(_pageSize)
                ResetAddressDefaults()
            End If
            ApplyAddressColors()
            If _pageSize = AddressFieldKey Then
                chkPrimaryAddress.Checked = True
            End If
            If _pageSize = 0 Then
                chkPrimaryAddress.Enabled = True
            Else
                chkPrimaryAddress.Enabled = chkPrimaryAddress.Checked
            End If
            ' Slot 74 holds the stored primary email key, and LoadDocumentNumber with keys 1 to 3
            ' supplies the three email strings.
            _primaryEmailFlag = Val(ContactData(74))
            _sortField = GuestFormModule.LoadDocumentNumber(ContactData, 1)
            tsmBusinessEmail.Checked = IIf(_sortField <> "", True, False)
            _filterText = GuestFormModule.LoadDocumentNumber(ContactData, 2)
            tsmHomeEmail.Checked = IIf(_filterText <> "", True, False)
            _reportTitle = GuestFormModule.LoadDocumentNumber(ContactData, 3)
            tsmOtherEmail.Checked = IIf(_reportTitle <> "", True, False)
            ' The email pass uses the same order and primary-box rules as the phone pass, with
            ' keys 1 to 3.
            If _sortField <> "" Then
                _emailType = 1
                btnEmail.Text = tsmBusinessEmail.Text & Resources2.StringTable.GetString2(145580)
                txtEmail.Text = _sortField
            ElseIf _filterText <> "" Then
                _emailType = 2
                btnEmail.Text = tsmHomeEmail.Text & Resources2.StringTable.GetString2(145584)
                txtEmail.Text = _filterText
            ElseIf _reportTitle <> "" Then
                _emailType = 3
                btnEmail.Text = tsmOtherEmail.Text & Resources2.StringTable.GetString2(145588)
                txtEmail.Text = _reportTitle
            Else
                ' View 2 shows GuestFormModule.BusinessEmail in the box without writing it into
                ' ContactData. Other views show the empty home entry.
                If AppState.ViewIndex = 2 Then
                    _emailType = 1
                    btnEmail.Text = tsmBusinessEmail.Text & Resources2.StringTable.GetString2(145592)
                    txtEmail.Text = GuestFormModule.BusinessEmail
                Else
                    _emailType = 2
                    btnEmail.Text = tsmHomeEmail.Text & Resources2.StringTable.GetString2(145596)
                    txtEmail.Text = _filterText
                End If
                chkPrimaryEmail.Checked = True
                _primaryEmailFlag = _emailType
                ContactData(74) = CStr(_primaryEmailFlag)
            End If
            If _primaryEmailFlag = _emailType Then
                chkPrimaryEmail.Checked = True
            End If
            If _primaryEmailFlag = 0 Then
                chkPrimaryEmail.Enabled = True
            Else
                chkPrimaryEmail.Enabled = chkPrimaryEmail.Checked
            End If
            ' LoadComment with keys 1 to 5 supplies five remark strings. This overwrites txtRemark
            ' whichever branch runs.
            _nationality = GuestFormModule.LoadComment(ContactData, 1)
            tsmGroup.Checked = IIf(_nationality <> "", True, False)
            _guestTitle = GuestFormModule.LoadComment(ContactData, 2)
            tsmCheckIn.Checked = IIf(_guestTitle <> "", True, False)
            _purposeOfVisit = GuestFormModule.LoadComment(ContactData, 3)
            tsmInHouse.Checked = IIf(_purposeOfVisit <> "", True, False)
            _occupation = GuestFormModule.LoadComment(ContactData, 4)
            tsmCheckOut.Checked = IIf(_occupation <> "", True, False)
            _arrivalFlight = GuestFormModule.LoadComment(ContactData, 5)
            tsmPayment.Checked = IIf(_arrivalFlight <> "", True, False)
            If _nationality <> "" Then
                _remarkType = 1
                btnRemark.Text = tsmGroup.Text & Resources2.StringTable.GetString2(145600)
                txtRemark.Text = _nationality
            ElseIf _guestTitle <> "" Then
                _remarkType = 2
                btnRemark.Text = tsmCheckIn.Text & Resources2.StringTable.GetString2(145604)
                txtRemark.Text = _guestTitle
            ElseIf _purposeOfVisit <> "" Then
                _remarkType = 3
                btnRemark.Text = tsmInHouse.Text & Resources2.StringTable.GetString2(145608)
                txtRemark.Text = _purposeOfVisit
            ElseIf _occupation <> "" Then
                _remarkType = 4
                btnRemark.Text = tsmCheckOut.Text & Resources2.StringTable.GetString2(145612)
                txtRemark.Text = _occupation
            ElseIf _arrivalFlight <> "" Then
                _remarkType = 5
                btnRemark.Text = tsmPayment.Text & Resources2.StringTable.GetString2(145616)
                txtRemark.Text = _arrivalFlight
            Else
                ' With no remark, key 1 is used whatever the view, and no primary key is stored,
                ' unlike the passes above.
                _remarkType = 1
                btnRemark.Text = tsmGroup.Text & Resources2.StringTable.GetString2(145620)
                txtRemark.Text = _nationality
            End If

        Catch ex As Exception
            objException = ex
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(145624), objException.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Writes form values and fixed markers into ContactData slots. An exception part-way leaves
    ''' the earlier slots written and the later ones unchanged.
    ''' </summary>
    Private Sub SaveGuestDetails()

        Dim dtpMaxDate As DateTime
        Dim datPaidDate As DateTime
        Dim objException As Exception

        Try
            With ContactData
                .Item(188) = Trim$(txtGroupName.Text)


                ' Normalises slot 78 to whole-number text. Val then CInt rounds half to even, so
                ' "2.5" becomes "2", "3.5" becomes "4" and "abc" becomes "0".
                .Item(78) = CStr(CInt(Val(ContactData(78))))
                .Item(80) = ""

                .Item(1) = CStr(-1)
                .Item(89) = CStr(-1)
                .Item(90) = CStr(-1)
                .Item(91) = CStr(_bookingId)
                ' Only id -1 gets a date code in slot 95. Any other id leaves that slot as it is.
                If _bookingId = -1 Then .Item(95) = SalesHelpers.BuildDateCode(dtpInDate.Value)
                .Item(92) = CStr(AppState.ClientModuleId)
                .Item(93) = CStr(AppState.ClientModuleId)
                .Item(94) = CStr(-1)
                .Item(96) = dtpInDate.Value
                .Item(161) = DateFormatting.FormatTime(dtpInTime.Value, False)
                .Item(97) = ""
                .Item(98) = dtpOutDate.Value
                .Item(162) = DateFormatting.FormatTime(dtpOutTime.Value, False)
                .Item(99) = ""
                ' Stores the day count as text. Slots 96 and 98 above get the picker dates
                ' directly, while the times go to slots 161 and 162.
                .Item(100) = CStr(nduNoOfDays.Value)
                .Item(101) = CStr(-1)


                .Item(120) = CStr(1)

                ' Builds today's date in dateFormat plus the current time in ShortTimePattern, then
                ' parses it with CDate. The joined text must parse under the current culture, or
                ' the catch runs and the later items are not written.
                If AppSettings.ShowParameters Then
                    Dim datNewDate As DateTime
                    datNewDate = CDate(Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(145628) & Format(Now, AppState.ShortTimePattern))
                    datNewDate = AppState.ApplyTimeOffset(datNewDate)
                    .Item(130) = CStr(datNewDate)
                Else
                    .Item(130) = CStr(Date.Now)
                End If
                ' Slot 131 gets ReferenceDate converted by CStr, so its text follows the current
                ' culture.
                .Item(131) = CStr(AppState.ReferenceDate)
                .Item(134) = CStr(AppState.ClientModuleId)
                .Item(135) = CStr(AppState.ClientModuleId)
                If AppSettings.ShowParameters Then
                    ' Joins LastBusinessDate's text with the current time, parses it, then applies
                    ' the offset. Slot 136 then stores the formatted date followed by the time in
                    ' TimeDisplayFormat. A join that fails to parse ends the method here.
                    datPaidDate = CDate(CStr(AppState.LastBusinessDate) & Resources2.StringTable.GetString2(145632) & Format(Now, AppState.ShortTimePattern))
                    datPaidDate = AppState.ApplyTimeOffset(datPaidDate)
                    .Item(136) = DateFormatting.FormatDate(datPaidDate, False, True, True) & Resources2.StringTable.GetString2(145636) & Format$(datPaidDate, AppState.TimeDisplayFormat)
                Else
                    ' Without parameters, the current date text is joined with the current time in
                    ' a string-table format.
                    .Item(136) = AppState.CurrentDate & Resources2.StringTable.GetString2(145640) & Format(Now, Resources2.StringTable.GetString2(145644))
                End If

                ' CStr(False) stores the culture-independent text "False".
                .Item(137) = CStr(False)
                .Item(146) = ""
                .Item(145) = CStr(AppState.ClientModuleId)
                If AppSettings.ShowParameters Then
                    ' Uses the same join, parse and offset steps as slot 136, built from
                    ' ReferenceDate, and the result goes to slot 148.
                    dtpMaxDate = CDate(CStr(AppState.ReferenceDate) & Resources2.StringTable.GetString2(145648) & Format(Now, AppState.ShortTimePattern))
                    dtpMaxDate = AppState.ApplyTimeOffset(dtpMaxDate)
                    .Item(148) = DateFormatting.FormatDate(dtpMaxDate, False, True, True) & Resources2.StringTable.GetString2(145652) & Format$(dtpMaxDate, AppState.TimeDisplayFormat)
                Else
                    .Item(148) = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & Resources2.StringTable.GetString2(145656) & Format(Now, Resources2.StringTable.GetString2(145660))
                End If

                .Item(149) = CStr(False)
                ' Slots 166 and 167 combine each date picker with its time picker. Slots 168 and
                ' 169 keep the times alone.
                .Item(166) = DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)
                .Item(167) = DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)
                .Item(168) = Format(dtpInTime.Value, Resources2.StringTable.GetString2(145664))
                .Item(169) = Format(dtpOutTime.Value, Resources2.StringTable.GetString2(145668))
                ' Val reads the leading number of the text, so "12abc" stores "12" and a blank box
                ' stores "0".
                .Item(172) = CStr(Val(txtRatePeriod.Text))
                .Item(174) = CStr(0)

                ' This assignment follows the clearing of slot 146 above, so the slot ends up
                ' holding the trimmed folio text.
                .Item(146) = Trim$(txtFranchiseFolio.Text)
                .Item(117) = CStr(_businessSourceBefore)
                .Item(116) = CStr(_roomCount)
                .Item(180) = CStr(_isSwiping)
                .Item(209) = CStr(_isReturnTrip)
                .Item(170) = cboPlanType.SelectedValue
            End With
        Catch ex As Exception
            objException = ex
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(145672), objException.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns SaveRecord's result for the current record and GuestId, or False when anything
    ''' throws.
    ''' </summary>
    Private Function ValidateExpiryDate() As Boolean
        Dim objException As Exception
        Try
            With _planCalculator
                ' The expiry date counts only when the picker is both visible and ticked.
                ' Otherwise LastDate is Date.MinValue.
                If dtpExpiryDate.Visible = True And dtpExpiryDate.Checked = True Then
                    .LastDate = dtpExpiryDate.Value.Date
                Else
                    .LastDate = Date.MinValue
                End If
                ValidateExpiryDate = .SaveRecord(ContactData, GuestId)
            End With
        Catch ex As Exception
            objException = ex
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(145676), objException.Message, "")
            ValidateExpiryDate = False
        End Try
    End Function

    ''' <summary>
    ''' Sets dtpInTime from the current moment, with its time part taken from LastBackupTime when
    ''' the check-in date is after ReferenceDate.
    ''' </summary>
    Private Sub SetCheckInTime()
        Dim dtmNew As DateTime
        Dim dtmIn As DateTime
        Dim objException As Exception

        Try
            ' Once loaded, an existing booking keeps its stored check-in time. New bookings, and
            ' the first pass during load, are recomputed.
            If _isLoaded = True And _bookingId > 0 Then
                Exit Sub
            End If
            With dtpInTime
                ' The custom format shows only ShortTimePattern in the picker, though the value
                ' still carries a date.
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.ShortTimePattern
            End With

            ' Compares the two dates as formatted text, not as DateTime values.
            If DateFormatting.FormatDate(dtpInDate.Value, False, True, True) > DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                If AppSettings.ShowParameters Then
                    dtmNew = CDate(Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(145680) & Format(Now, AppState.ShortTimePattern))
                    dtmNew = AppState.ApplyTimeOffset(dtmNew)
                    ' Keeps the text of the moment up to the first string-table marker. If the
                    ' marker is absent, IndexOf gives -1 and Remove throws, and the catch reports
                    ' it.
                    _currencyCode = dtmNew.ToString.Remove(dtmNew.ToString.IndexOf(Resources2.StringTable.GetString2(145684)))
                Else
                    _currencyCode = Date.Now.ToString.Remove(Date.Now.ToString.IndexOf(Resources2.StringTable.GetString2(145688)))
                End If
                ' Appends LastBackupTime's text from the marker onward. Substring with -1 throws
                ' in the same way when the marker is missing.
                _currencyCode = _currencyCode & Resources2.StringTable.GetString2(145692) & AppState.LastBackupTime.ToString.Substring(AppState.LastBackupTime.ToString.IndexOf(Resources2.StringTable.GetString2(145696)))
            Else
                If AppSettings.ShowParameters Then
                    dtmIn = CDate(Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(145700) & Format(Now, AppState.ShortTimePattern))
                    dtmIn = AppState.ApplyTimeOffset(dtmIn)
                    ' On or before the reference date, the whole offset current moment is used
                    ' unchanged.
                    _currencyCode = dtmIn
                Else
                    _currencyCode = Date.Now.ToString
                End If
            End If

            ' CDate parses the built text under the current culture. A parse failure goes to the
            ' catch, and the picker keeps its old value.
            dtpInTime.Value = CDate(_currencyCode)
        Catch ex As Exception
            objException = ex
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(145704), objException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The check-out time always uses today's date with the time part of DefaultCheckOutTime, whatever
    ''' check-in date is chosen.
    ''' </summary>
    Private Sub SetCheckOutTime()
        Dim dtmOut As DateTime
        Dim objException As Exception
        Try
            ' Applies the same rule as check-in: once loaded, an existing booking keeps its stored
            ' check-out time.
            If _isLoaded = True And _bookingId > 0 Then
                Exit Sub
            End If
            With dtpOutTime
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.ShortTimePattern
            End With

            If AppSettings.ShowParameters Then
                dtmOut = CDate(Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(145708) & Format(Now, AppState.ShortTimePattern))
                dtmOut = AppState.ApplyTimeOffset(dtmOut)
                ' Cuts the current moment's text at the first string-table marker. A missing
                ' marker makes Remove throw, and the catch reports it.
                _bookingReference = dtmOut.ToString.Remove(dtmOut.ToString.IndexOf(Resources2.StringTable.GetString2(145712)))
            Else
                _bookingReference = Date.Now.ToString.Remove(Date.Now.ToString.IndexOf(Resources2.StringTable.GetString2(145716)))
            End If
            ' Appends DefaultCheckOutTime's text from its marker onward, and CDate then parses the
            ' joined text under the current culture.
            _bookingReference = _bookingReference & Resources2.StringTable.GetString2(145720) & AppState.DefaultCheckOutTime.ToString.Substring(AppState.DefaultCheckOutTime.ToString.IndexOf(Resources2.StringTable.GetString2(145724)))
            dtpOutTime.Value = CDate(_bookingReference)
        Catch ex As Exception
            objException = ex
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(145728), objException.Message, "")
        End Try
    End Sub
End Class
