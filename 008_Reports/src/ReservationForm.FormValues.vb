' Moves guest and booking data between the shared FieldValues array, the form's controls and the
' database. SnapshotValues stores four values as a baseline and HasChanges2 compares the live
' array against it, so SnapshotValues has to run first. PopulateForm fills the name, company,
' phone, address and email controls from FieldValues and picks which stored entry each button
' shows. In some empty cases it also writes a default key back into FieldValues(70), (69) or (74).
' PostCharges, RefreshAmountPaidLink and RefreshOtherCharges pick an id by _bookingType, and
' LoadStayRecords loads occupancy counts before calling ComputeGuestDeltas. Each method reports
' exceptions through AppState.HandleError with _errorPrefix.
Imports System.Data.SqlClient

Partial Class ReservationForm
  Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Builds the baseline that HasChanges2 reads. Keys 0 to 2 are first added as empty strings and
    ''' then filled from FieldValues(96), FieldValues(100) and ChargeCodeC. Key 3 gets
    ''' FieldValues(101), or "-1" when that field is empty. Example: FieldValues(101) = "" gives key
    ''' 3 = "-1", and FieldValues(101) = "7" gives "7".
    ''' </summary>
    Public Sub SnapshotValues()
        'Make a copy of Guest Array
        Try
            ' A new dictionary is made on every call, so calling again replaces the earlier
            ' baseline instead of adding to it.
            _editedValues = New Dictionary(Of Integer, String)
            For index As Integer = 0 To 2
                _editedValues.Add(index, "")
            Next

            _editedValues(0) = FieldValues(96)
            _editedValues(1) = FieldValues(100)
            ' The loop does not create key 3; the Dictionary indexer adds it on assignment. IIf
            ' evaluates both branches and returns Object, so CStr turns the -1 into the text "-1".
            _editedValues(3) = CStr(IIf(FieldValues(101) <> "", FieldValues(101), -1))
            _editedValues(2) = ChargeCodeC.ToString()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210216), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when any of the four baseline values differs from the live array. Field 101
    ''' gets the same empty-to-"-1" substitution as in SnapshotValues, so a field that was empty and
    ''' still is compares equal. Key 2 is compared with FieldValues(153). If _editedValues was never
    ''' built, the exception goes to HandleError and the function ends with no Return, giving the
    ''' Boolean default False.
    ''' </summary>
    Public Function HasChanges2() As Boolean 'Check if Guest array is different from source array
        Try
            ' Or does not short-circuit, so all four comparisons are evaluated even when the first
            ' one already differs.
            If _editedValues(0) <> FieldValues(96) Or _editedValues(1) <> FieldValues(100) Or _editedValues(3) <> CStr(IIf(FieldValues(101) <> "", FieldValues(101), -1)) Or _editedValues(2) <> FieldValues(153) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210220), ex.Message, "")
        End Try

    End Function
    ''' <summary>
    ''' Fills the form from FieldValues in a fixed order: primary type and chkPrimary, full name,
    ''' company, remark, then phones, addresses and emails. For phones, addresses and emails it
    ''' checks a menu item for each non-empty slot and shows one slot's value and label. Each
    ''' primary checkbox is then checked and enabled depending on whether the stored primary key
    ''' matches the key shown. The phone section reads cboPrimary.SelectedIndex, so the primary-type
    ''' step has to stay ahead of it.
    ''' </summary>
    Private Sub PopulateForm()
        Try
            Dim primaryType As Integer = 0
            ' FieldValues(70) selects cboPrimary and _maxDaysCount. A value of 1 gives index 0 and
            ' count 1; 0 or 4 gives index 1 and count 2; any other value gives index 2 and count
            ' 3. When AppState.ViewIndex is 2 the field is ignored and index 0 is used. Example:
            ' FieldValues(70) = "4" gives Val 4, index 1 and _maxDaysCount 2.
            If AppState.ViewIndex = 2 Then
                Me.cboPrimary.SelectedIndex = 0
                _maxDaysCount = 1
            Else

                ' Val returns 0 for empty or non-numeric text, so a blank field takes the index-1
                ' branch.
                primaryType = CInt(Val(FieldValues(70)))
                If primaryType = 1 Then
                    Me.cboPrimary.SelectedIndex = 0
                    _maxDaysCount = 1 ' Business type address is key
                ElseIf primaryType = 4 Or primaryType = 0 Then
                    Me.cboPrimary.SelectedIndex = 1
                    _maxDaysCount = 2 'Home Type address is key
                Else
                    Me.cboPrimary.SelectedIndex = 2
                    _maxDaysCount = 3 'Other Type address is key
                End If
            End If

            ' Unless _bookingStatus is 1, _maxGuestCount comes from FieldValues(69) and chkPrimary
            ' is checked only when it equals _maxDaysCount. The box stays enabled when the stored
            ' value is 0 or the box is checked. A non-zero value that does not match leaves it
            ' unchecked and disabled: FieldValues(69) = "2" with _maxDaysCount 3 gives exactly
            ' that. With _bookingStatus 1 the two counts are made equal and the box is checked,
            ' while its Enabled state is left as it was.
            If _bookingStatus <> 1 Then
                _maxGuestCount = CInt(Val(FieldValues(69)))
                If _maxGuestCount = _maxDaysCount Then
                    Me.chkPrimary.Checked = True
                Else
                    Me.chkPrimary.Checked = False
                End If

                If _maxGuestCount = 0 Then
                    Me.chkPrimary.Enabled = True
                Else
                    Me.chkPrimary.Enabled = Me.chkPrimary.Checked
                End If
            Else
                _maxGuestCount = _maxDaysCount
                Me.chkPrimary.Checked = True
            End If

            ' This runs after the rules above, so _isNoRoomCharge disables chkPrimary whatever
            ' they decided.
            If _isNoRoomCharge = True Then
                Me.chkPrimary.Enabled = False
            End If

            ' The five name parts from fields 3 to 7 are joined with separators from the string
            ' table, and Trim then drops spaces at either end of the joined text.
            Me.txtFullName.Text = Trim(FieldValues(3) & Resources2.StringTable.GetString2(210224) & FieldValues(4) & Resources2.StringTable.GetString2(210228) & FieldValues(5) & Resources2.StringTable.GetString2(210232) & FieldValues(6) & Resources2.StringTable.GetString2(210236) & FieldValues(7))

            FillDefaultFullName()
            ApplyFullNameHintColor()

            Me.txtCompanyName.Text = FieldValues(84)

            ' GuestCount2 is -1 when FieldValues(2) is empty and Val of the text otherwise. So "3"
            ' gives 3, and non-numeric text gives 0.
            GuestCount2 = CInt(IIf(FieldValues(2) <> "", Val(FieldValues(2)), -1))

            Me.txtRemarkGuest.Text = FieldValues(81) 'Guest Remak

            '#Region "Load Phone Number"
            _folioStatus = CInt(Val(FieldValues(70))) ' Load which is Primary Phone No
            ' GuestFormModule.BuildGuestPhone builds nine phone slots with keys 1 to 9, and
            ' PhoneFieldKey later takes the key of the slot shown. Each menu item is checked only
            ' when its slot text is not empty. _folioStatus, read from FieldValues(70) just above,
            ' is the stored primary phone key that is compared at the end of this section.
            TextSlot17 = GuestFormModule.BuildGuestPhone(FieldValues, 1)
            Me.tsmBusinessPhoneNo1.Checked = CBool(IIf(TextSlot17 <> "", True, False))
            TextSlot18 = GuestFormModule.BuildGuestPhone(FieldValues, 2)
            Me.tsmBusinessPhoneNo2.Checked = CBool(IIf(TextSlot18 <> "", True, False))
            _businessFaxNo = GuestFormModule.BuildGuestPhone(FieldValues, 3)
            Me.tsmBusinessFaxNo.Checked = CBool(IIf(_businessFaxNo <> "", True, False))
            TextSlot20 = GuestFormModule.BuildGuestPhone(FieldValues, 4)
            Me.tsmHomePhoneNo1.Checked = CBool(IIf(TextSlot20 <> "", True, False))
            TextSlot21 = GuestFormModule.BuildGuestPhone(FieldValues, 5)
            Me.tsmHomePhoneNo2.Checked = CBool(IIf(TextSlot21 <> "", True, False))
            _homeFaxNo = GuestFormModule.BuildGuestPhone(FieldValues, 6)
            Me.tsmHomeFaxNo.Checked = CBool(IIf(_homeFaxNo <> "", True, False))
            _mobileNo = GuestFormModule.BuildGuestPhone(FieldValues, 7)
            Me.tsmMobileNo.Checked = CBool(IIf(_mobileNo <> "", True, False))
            _otherPhoneNo = GuestFormModule.BuildGuestPhone(FieldValues, 8)
            Me.tsmOtherPhoneNo.Checked = CBool(IIf(_otherPhoneNo <> "", True, False))
            _otherFaxNo = GuestFormModule.BuildGuestPhone(FieldValues, 9)
            Me.tsmOtherFaxNo.Checked = CBool(IIf(_otherFaxNo <> "", True, False))

            ' Within the group that matches cboPrimary (keys 1–3, 4–6 or 7–9), the first non-empty
            ' slot in key order goes into txtPhoneNumber and labels btnPhone.
            If cboPrimary.SelectedIndex = 0 Then 'Primary Type is Business
                'select 1 of the phone no
                If TextSlot17 <> "" Then
                    PhoneFieldKey = 1
                    Me.btnPhone.Text = Me.tsmBusinessPhoneNo1.Text & Resources2.StringTable.GetString2(210240)
                    Me.txtPhoneNumber.Text = TextSlot17
                ElseIf TextSlot18 <> "" Then
                    PhoneFieldKey = 2
                    Me.btnPhone.Text = Me.tsmBusinessPhoneNo2.Text & Resources2.StringTable.GetString2(210244)
                    Me.txtPhoneNumber.Text = TextSlot18
                ElseIf _businessFaxNo <> "" Then
                    PhoneFieldKey = 3
                    Me.btnPhone.Text = Me.tsmBusinessFaxNo.Text & Resources2.StringTable.GetString2(210248)
                    Me.txtPhoneNumber.Text = _businessFaxNo
                End If

                ' When all three business slots are empty, only the button label is set.
                ' PhoneFieldKey and txtPhoneNumber keep whatever values they held before this
                ' call.
                If TextSlot17 = "" And TextSlot18 = "" And _businessFaxNo = "" Then
                    Me.btnPhone.Text = Me.tsmBusinessPhoneNo1.Text & Resources2.StringTable.GetString2(210252)
                End If

            ElseIf cboPrimary.SelectedIndex = 1 Then 'Primary Type is Home
                If TextSlot20 <> "" Then
                    PhoneFieldKey = 4
                    Me.btnPhone.Text = Me.tsmHomePhoneNo1.Text & Resources2.StringTable.GetString2(210256)
                    Me.txtPhoneNumber.Text = TextSlot20
                ElseIf TextSlot21 <> "" Then
                    PhoneFieldKey = 5
                    Me.btnPhone.Text = Me.tsmHomePhoneNo2.Text & Resources2.StringTable.GetString2(210260)
                    Me.txtPhoneNumber.Text = TextSlot21
                ElseIf _homeFaxNo <> "" Then
                    PhoneFieldKey = 6
                    Me.btnPhone.Text = Me.tsmHomeFaxNo.Text & Resources2.StringTable.GetString2(210264)
                    Me.txtPhoneNumber.Text = _homeFaxNo
                End If

                ' Unlike the business case, an empty home group also resets PhoneFieldKey to 4.
                If TextSlot20 = "" And TextSlot21 = "" And _homeFaxNo = "" Then
                    Me.btnPhone.Text = Me.tsmHomePhoneNo1.Text & Resources2.StringTable.GetString2(210268)
                    PhoneFieldKey = 4
                End If
            Else
                If _mobileNo <> "" Then
                    PhoneFieldKey = 7
                    Me.btnPhone.Text = Me.tsmMobileNo.Text & Resources2.StringTable.GetString2(210272)
                    Me.txtPhoneNumber.Text = _mobileNo
                ElseIf _otherPhoneNo <> "" Then
                    PhoneFieldKey = 8
                    Me.btnPhone.Text = Me.tsmOtherPhoneNo.Text & Resources2.StringTable.GetString2(210276)
                    Me.txtPhoneNumber.Text = _otherPhoneNo
                ElseIf _otherFaxNo <> "" Then
                    PhoneFieldKey = 9
                    Me.btnPhone.Text = Me.tsmOtherFaxNo.Text & Resources2.StringTable.GetString2(210280)
                    Me.txtPhoneNumber.Text = _otherFaxNo
                Else 'On New Guest
                    ' With slots 7 to 9 all empty, key 1 is chosen when ViewIndex is 2 and key 4
                    ' otherwise. That key is marked primary and written to FieldValues(70).
                    If AppState.ViewIndex = 2 Then
                        PhoneFieldKey = 1
                        Me.btnPhone.Text = Me.tsmBusinessPhoneNo1.Text & Resources2.StringTable.GetString2(210284)
                        Me.txtPhoneNumber.Text = TextSlot17
                    Else
                        PhoneFieldKey = 4
                        Me.btnPhone.Text = Me.tsmHomePhoneNo1.Text & Resources2.StringTable.GetString2(210288)
                        Me.txtPhoneNumber.Text = TextSlot20
                    End If
                    Me.chkPrimaryPhoneNo.Checked = True
                    _folioStatus = PhoneFieldKey
                    FieldValues(70) = _folioStatus
                End If

                ' This test is true whenever the Else branch above ran, so it replaces that
                ' choice. With slots 7, 8 and 9 empty, PhoneFieldKey ends as 8, txtPhoneNumber
                ' becomes empty and FieldValues(70) becomes 8, whatever ViewIndex was.
                If _mobileNo = "" And _otherPhoneNo = "" And _otherFaxNo = "" Then
                    Me.btnPhone.Text = Me.tsmOtherPhoneNo.Text & Resources2.StringTable.GetString2(210292)
                    PhoneFieldKey = 8
                    Me.txtPhoneNumber.Text = _otherPhoneNo
                    _folioStatus = PhoneFieldKey
                    FieldValues(70) = _folioStatus
                End If

            End If

            ' This step only ever checks the box. When the keys differ, the box keeps its earlier
            ' state.
            If _folioStatus = PhoneFieldKey Then
                Me.chkPrimaryPhoneNo.Checked = True
            End If

            ' This is the same enable rule as for chkPrimary: the box is editable while no primary
            ' key is stored (0), and otherwise only while it is checked.
            If _folioStatus = 0 Then
                Me.chkPrimaryPhoneNo.Enabled = True
            Else
                Me.chkPrimaryPhoneNo.Enabled = Me.chkPrimaryPhoneNo.Checked
            End If
            '#End Region

            '#Region "Load Address"
            _addressPrimaryResult = CInt(Val(FieldValues(69)))
            ' Each address group's menu item is checked when any of its five fields is set: fields
            ' 9–13 for tsmBusinessAdd, 29–33 for tsmHomeAdd and 54–58 for tsmOtherAdd.
            If FieldValues(9) <> "" Or FieldValues(10) <> "" Or FieldValues(11) <> "" Or FieldValues(12) <> "" Or FieldValues(13) <> "" Then

                Me.tsmBusinessAdd.Checked = True
            Else
                Me.tsmBusinessAdd.Checked = False
            End If

            If FieldValues(29) <> "" Or FieldValues(30) <> "" Or FieldValues(31) <> "" Or FieldValues(32) <> "" Or FieldValues(33) <> "" Then
                Me.tsmHomeAdd.Checked = True
            Else
                Me.tsmHomeAdd.Checked = False
            End If

            If FieldValues(54) <> "" Or FieldValues(55) <> "" Or FieldValues(56) <> "" Or FieldValues(57) <> "" Or FieldValues(58) <> "" Then
                Me.tsmOtherAdd.Checked = True
            Else
                Me.tsmOtherAdd.Checked = False
            End If


            ' FieldValues(69), read into _addressPrimaryResult above, picks the group passed to
            ' LoadAddressFromInfo. Any value other than 1, 2 or 3 takes the new-guest branch,
            ' which loads no address fields and only sets the country. The same field was read
            ' earlier for _maxGuestCount.
            If _addressPrimaryResult = 1 Then
                AddressFieldKey = 1
                Me.btnAddress.Text = Me.tsmBusinessAdd.Text & Resources2.StringTable.GetString2(210296)
                LoadAddressFromInfo(FieldValues, AddressFieldKey) 'Load
            ElseIf _addressPrimaryResult = 2 Then
                AddressFieldKey = 2
                Me.btnAddress.Text = Me.tsmHomeAdd.Text & Resources2.StringTable.GetString2(210300)
                LoadAddressFromInfo(FieldValues, AddressFieldKey) 'Load
            ElseIf _addressPrimaryResult = 3 Then
                AddressFieldKey = 3
                Me.btnAddress.Text = Me.tsmOtherAdd.Text & Resources2.StringTable.GetString2(210304)
                LoadAddressFromInfo(FieldValues, AddressFieldKey) 'Load
            Else
                'On New Guest
                Me.txtCountry.Text = AppSettings.DefaultCountry
                ' txtCountry starts as AppSettings.DefaultCountry and is replaced by
                ' AppState.ArchiveFolder when ShowParameters is True or IsRegistered is False.
                ' Either condition alone is enough.
                If AppSettings.ShowParameters = True Then Me.txtCountry.Text = AppState.ArchiveFolder
                If AppSettings.IsRegistered = False Then Me.txtCountry.Text = AppState.ArchiveFolder

                ' ViewIndex 2 selects the business address (key 1, with the country copied into
                ' field 13); any other view selects home (key 2, field 33). The key is then
                ' written to FieldValues(69), but chkPrimary already read that field at the top,
                ' so chkPrimary does not see the new value.
                If AppState.ViewIndex = 2 Then
                    AddressFieldKey = 1
                    Me.btnAddress.Text = Me.tsmBusinessAdd.Text & Resources2.StringTable.GetString2(210308)
                    FieldValues(13) = Me.txtCountry.Text

                Else 'lobby
                    AddressFieldKey = 2
                    Me.btnAddress.Text = Me.tsmHomeAdd.Text & Resources2.StringTable.GetString2(210312)
                    FieldValues(33) = Me.txtCountry.Text

                End If
                Me.chkPrimaryAddress.Checked = True
                _addressPrimaryResult = AddressFieldKey
                FieldValues(69) = _addressPrimaryResult
            End If

            ' These calls come after every branch has settled AddressFieldKey, the button text and
            ' the loaded address fields.
            FillDefaultAddress()
            ApplyAddressHintColors()

            If _addressPrimaryResult = AddressFieldKey Then 'Chk Prim. If the primary address is equal to the address type to be selected, then check the primary checkbox
                Me.chkPrimaryAddress.Checked = True
            End If
            '#End Region

            If _addressPrimaryResult = 0 Then
                Me.chkPrimaryAddress.Enabled = True
            Else
                Me.chkPrimaryAddress.Enabled = Me.chkPrimaryAddress.Checked
            End If

            '#Region "Load Email"
            _checkOutCount = CInt(Val(FieldValues(74)))

            ' GuestFormModule.LoadDocumentNumber supplies three email slots with keys 1 to 3.
            ' _checkOutCount, read from FieldValues(74) just above, holds the stored primary email
            ' key.
            BusinessEmail = GuestFormModule.LoadDocumentNumber(FieldValues, 1)
            Me.tsmBusinessEmail.Checked = CBool(IIf(BusinessEmail <> "", True, False))
            HomeEmail = GuestFormModule.LoadDocumentNumber(FieldValues, 2)
            Me.tsmHomeEmail.Checked = CBool(IIf(HomeEmail <> "", True, False))
            OtherEmail = GuestFormModule.LoadDocumentNumber(FieldValues, 3)
            Me.tsmOtherEmail.Checked = CBool(IIf(OtherEmail <> "", True, False))

            ' Unlike the phones, the email shown ignores cboPrimary: the first non-empty slot in
            ' the order business, home, other is used.
            If BusinessEmail <> "" Then
                EmailFieldKey = 1
                Me.btnEmail.Text = Me.tsmBusinessEmail.Text & Resources2.StringTable.GetString2(210316)
                Me.txtEmail.Text = BusinessEmail
            ElseIf HomeEmail <> "" Then
                EmailFieldKey = 2
                Me.btnEmail.Text = Me.tsmHomeEmail.Text & Resources2.StringTable.GetString2(210320)
                Me.txtEmail.Text = HomeEmail
            ElseIf OtherEmail <> "" Then
                EmailFieldKey = 3
                Me.btnEmail.Text = Me.tsmOtherEmail.Text & Resources2.StringTable.GetString2(210324)
                Me.txtEmail.Text = OtherEmail
            Else
                ' When all three emails are empty, key 1 is chosen when ViewIndex is 2 and key 2
                ' otherwise. txtEmail stays empty, and the key is stored in FieldValues(74) as the
                ' primary.
                If AppState.ViewIndex = 2 Then
                    EmailFieldKey = 1
                    Me.btnEmail.Text = Me.tsmBusinessEmail.Text & Resources2.StringTable.GetString2(210328)
                    Me.txtEmail.Text = BusinessEmail
                Else
                    EmailFieldKey = 2
                    Me.btnEmail.Text = Me.tsmHomeEmail.Text & Resources2.StringTable.GetString2(210332)
                    Me.txtEmail.Text = HomeEmail
                End If

                Me.chkPrimaryEmail.Checked = True
                _checkOutCount = EmailFieldKey
                FieldValues(74) = _checkOutCount
            End If

            ' This step only checks the box, never unchecks it. Example: a stored key of 2 while
            ' only a business email exists shows key 1, so the box is not checked here. If it was
            ' unchecked, the rule below then disables it because 2 is non-zero.
            If _checkOutCount = EmailFieldKey Then 'Chk Prim. If the primary email no is equal to the email type to be selected, then check the primary checkbox
                Me.chkPrimaryEmail.Checked = True
            End If

            If _checkOutCount = 0 Then
                Me.chkPrimaryEmail.Enabled = True
            Else
                Me.chkPrimaryEmail.Enabled = Me.chkPrimaryEmail.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210336), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Once _chargesPosted is set, later calls return immediately. The flag is set only after
    ''' SyncItems returns without an exception, so a failed call can be tried again. A _bookingType
    ''' outside 0–3 makes no call but still sets the flag.
    ''' </summary>
    Private Sub PostCharges()
        Try
            If _chargesPosted Then Exit Sub
            If _bookingType = 1 Or _bookingType = 0 Then

                _bookingService.SyncItems(_primaryRateId, _reservationNo, _bookingType)

            ElseIf _bookingType = 2 Then
                ' Type 2 uses the tertiary id with type code 3 only when a tertiary id exists and
                ' _reservationId is negative; otherwise it passes _reservationId with code 2.
                ' Example: _tertiaryRateId 5 and _reservationId -1 give SyncItems(5,
                ' _reservationNo, 3), while _reservationId 0 would take the second branch.
                If _tertiaryRateId > 0 And _reservationId < 0 Then
                    _bookingService.SyncItems(_tertiaryRateId, _reservationNo, 3)
                Else
                    _bookingService.SyncItems(_reservationId, _reservationNo, 2)
                End If

            ElseIf _bookingType = 3 Then
                _bookingService.SyncItems(_tertiaryRateId, _reservationNo, _bookingType)

            End If
            _chargesPosted = True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210340), ex.Message, "")
        End Try
        Return

    End Sub
    ''' <summary>
    ''' Sets lnkAmountPaid.LinkVisited to whether the query returns any rows. The query uses the id
    ''' for the booking type: _primaryRateId for 0 or 1, _reservationId for 2 and _tertiaryRateId
    ''' for 3. Unlike PostCharges, type 2 never switches to the tertiary id here.
    ''' </summary>
    Private Sub RefreshAmountPaidLink()
        Dim hasRows As Boolean
        Try
            Dim sql As String = ""
            If _bookingType = 1 Or _bookingType = 0 Then


                sql = Resources2.StringTable.GetString2(210344) & CStr(_primaryRateId) & Resources2.StringTable.GetString2(210348)

            ElseIf _bookingType = 2 Then
                sql = Resources2.StringTable.GetString2(210352) & CStr(_reservationId) & Resources2.StringTable.GetString2(210356)

            ElseIf _bookingType = 3 Then
                sql = Resources2.StringTable.GetString2(210360) & CStr(_tertiaryRateId) & Resources2.StringTable.GetString2(210364)

            End If

            If DatabaseModule.QueryHasRows(sql) Then
                hasRows = True
            End If
            If hasRows Then
                Me.lnkAmountPaid.LinkVisited = True
            Else
                Me.lnkAmountPaid.LinkVisited = False
            End If
            hasRows = False

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210368), ex.Message, "")
        End Try
        Return

    End Sub

    ''' <summary>
    ''' Charge records are posted through _bookingService first, so the total queried next includes
    ''' them. Val turns an empty or non-numeric result into 0, which is then shown in
    ''' AppState.AmountFormat.
    ''' </summary>
    Private Sub RefreshOtherCharges()
        Dim sql As String = ""
        Try
            _bookingService.PostChargeRecords(_reservationNo, _bookingType, Me.dtpInDate.Value)
            sql = Resources2.StringTable.GetString2(210372) & _reservationNo & Resources2.StringTable.GetString2(210376)
            Me.txtTotalOtherChargesAmt.Text = Format(Val(DatabaseModule.QueryString(sql)), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210380), ex.Message, "")
        End Try

    End Sub


    ''' <summary>
    ''' Loads five guest counts (_baseAdults, _baseInfants, _baseExtraAdults, _baseChildren,
    ''' _baseExtraChildren) from one of two query sets, then calls ComputeGuestDeltas with the same
    ''' flag. A first load can copy the counts into FieldValues 102–106 and then resets the cached
    ''' values, while a reload writes them into the _cachedValue fields instead. When there are
    ''' several rows, each Read overwrites the fields, so the last row's counts remain.
    ''' </summary>
    Private Sub LoadStayRecords(Optional ByVal isReload As Boolean = False)
        Dim sql As String
        Dim command As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing

        Try
            command = New SqlCommand
            ' A first load picks its source id by priority: ChargeCodeB when positive, then
            ' ChargeCodeA when positive, and ChargeCodeC otherwise.
            If Not isReload Then
                If ChargeCodeB > 0 Then
                    sql = Resources2.StringTable.GetString2(210384) & CStr(ChargeCodeB) & Resources2.StringTable.GetString2(210388)
                ElseIf ChargeCodeA > 0 Then
                    sql = Resources2.StringTable.GetString2(210392) & CStr(ChargeCodeA) & Resources2.StringTable.GetString2(210396)
                Else
                    sql = Resources2.StringTable.GetString2(210400) & CStr(ChargeCodeC) & Resources2.StringTable.GetString2(210404)
                End If

                With command
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    reader = .ExecuteReader
                End With

                If reader.HasRows Then
                    Do While reader.Read
                        _baseAdults = CInt(reader(Resources2.StringTable.GetString2(210408)))
                        _baseInfants = CInt(reader(Resources2.StringTable.GetString2(210412)))
                        _baseExtraAdults = CInt(reader(Resources2.StringTable.GetString2(210416)))
                        _baseChildren = CInt(reader(Resources2.StringTable.GetString2(210420)))
                        _baseExtraChildren = CInt(reader(Resources2.StringTable.GetString2(210424)))

                        ' The counts are copied into FieldValues only when none of the three
                        ' booking ids is positive and ChargeCodeC differs from _newsPaperCount.
                        If _primaryRateId <= 0 And _reservationId <= 0 And _tertiaryRateId <= 0 Then
                            If ChargeCodeC <> _newsPaperCount Then
                                FieldValues(102) = _baseAdults
                                FieldValues(104) = _baseInfants
                                FieldValues(105) = _baseExtraAdults
                                FieldValues(103) = _baseChildren
                                FieldValues(106) = _baseExtraChildren

                                ' nduNoofGuest is locked when any count other than adults is
                                ' positive. Example: infants 0, extra adults 1, children 0 and
                                ' extra children 0 sum to 1, so it is disabled.
                                If _baseInfants + _baseExtraAdults + _baseChildren + _baseExtraChildren > 0 Then Me.nduNoofGuest.Enabled = False Else Me.nduNoofGuest.Enabled = True

                            End If
                        End If
                    Loop
                End If
                ' The reader has to be closed before another command runs on
                ' AppState.DbConnection. SqlClient allows only one open reader per connection
                ' unless multiple active result sets are enabled.
                reader.Close()

                ' _cachedValue102 becomes 1 when FieldValues(102) is zero or blank and takes its
                ' value otherwise, so "2" gives 2. The other four cached values start at 0.
                _cachedValue102 = CInt(IIf(Val(FieldValues(102)) = 0, 1, Val(FieldValues(102))))
                _cachedValue105 = 0
                _cachedValue104 = 0
                _cachedValue103 = 0
                _cachedValue106 = 0
            Else
                ' A reload picks its id by priority: _parentRecordId when positive, then
                ' _defaultUnitId when positive, and _newsPaperCount otherwise.
                If _parentRecordId > 0 Then
                    sql = Resources2.StringTable.GetString2(210428) & CStr(_parentRecordId) & Resources2.StringTable.GetString2(210432)
                ElseIf _defaultUnitId > 0 Then
                    sql = Resources2.StringTable.GetString2(210436) & CStr(_defaultUnitId) & Resources2.StringTable.GetString2(210440)
                Else
                    sql = Resources2.StringTable.GetString2(210444) & CStr(_newsPaperCount) & Resources2.StringTable.GetString2(210448)
                End If

                With command
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    reader = .ExecuteReader
                End With

                If reader.HasRows Then
                    Do While reader.Read
                        _baseAdults = CInt(reader(Resources2.StringTable.GetString2(210452)))
                        _baseInfants = CInt(reader(Resources2.StringTable.GetString2(210456)))
                        _baseExtraAdults = CInt(reader(Resources2.StringTable.GetString2(210460)))
                        _baseChildren = CInt(reader(Resources2.StringTable.GetString2(210464)))
                        _baseExtraChildren = CInt(reader(Resources2.StringTable.GetString2(210468)))
                        ' The cached values change only when ChargeCodeC differs from
                        ' _newsPaperCount; otherwise they keep their previous values.
                        If ChargeCodeC <> _newsPaperCount Then
                            _cachedValue102 = _baseAdults
                            _cachedValue104 = _baseInfants
                            _cachedValue105 = _baseExtraAdults
                            _cachedValue103 = _baseChildren
                            _cachedValue106 = _baseExtraChildren
                        End If
                    Loop
                End If
                reader.Close()

            End If

            ComputeGuestDeltas(isReload)


        Catch ex As Exception
            ' If the failure happened after ExecuteReader, the reader is still open here, and
            ' closing it frees the shared connection.
            If reader IsNot Nothing Then reader.Close()
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(210472), ex.Message, "")
        Finally
            reader = Nothing
            command = Nothing
        End Try
        Return
    End Sub
End Class
