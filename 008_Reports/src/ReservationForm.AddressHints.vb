' Manages the guest-address and full-name text boxes of a reservation form, wires shared text-box
' events, and sets the address and phone menu check marks. The FillDefault methods put AppState
' values into empty boxes, and the Apply…HintColor methods grey a box out while its text still
' equals that value, ignoring case. Both act only while tab 0 of tbGuestInfo is selected.
' LoadAddressFromInfo and UpdateAddressCheckBoxes read the same three blocks of integer keys:
' 9–13, 29–33 and 54–58. Each method catches its own exceptions and reports them through
' AppState.HandleError, so a failure ends that method quietly.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm

    ''' <summary>
    ''' Colours each of the five address boxes Silver when its text matches its AppState value and
    ''' Black otherwise. For example, a street box holding "abc" against a DevicePort of "ABC"
    ''' compares "ABC" to "ABC" and turns Silver. Any other tab index matches no Case, so the
    ''' colours stay as they are.
    ''' </summary>
    Private Sub ApplyAddressHintColors()
        Try

            Dim selectedTab = tbGuestInfo.SelectedIndex
            Select Case selectedTab
                Case 0
                    ' UCase is applied to both sides, so the comparison ignores letter case but
                    ' not spaces.
                    If (UCase(txtStreet.Text) = UCase(AppState.DevicePort)) Then
                        Me.txtStreet.StateCommon.Content.Color1 = Color.Silver
                    Else
                        Me.txtStreet.StateCommon.Content.Color1 = Color.Black
                    End If

                    If (UCase(txtCity.Text) = UCase(AppState.DeviceModel)) Then
                        Me.txtCity.StateCommon.Content.Color1 = Color.Silver
                    Else
                        Me.txtCity.StateCommon.Content.Color1 = Color.Black
                    End If

                    If (UCase(txtState.Text) = UCase(AppState.DeviceSerial)) Then
                        Me.txtState.StateCommon.Content.Color1 = Color.Silver
                    Else
                        Me.txtState.StateCommon.Content.Color1 = Color.Black
                    End If

                    If (UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware)) Then
                        Me.txtZipCode.StateCommon.Content.Color1 = Color.Silver
                    Else
                        Me.txtZipCode.StateCommon.Content.Color1 = Color.Black
                    End If

                    If (UCase(txtCountry.Text) = UCase(AppState.DeviceStatus)) Then
                        Me.txtCountry.StateCommon.Content.Color1 = Color.Silver
                    Else
                        Me.txtCountry.StateCommon.Content.Color1 = Color.Black
                    End If
            End Select


        Catch ex As Exception

            AppState.HandleError(_errorPrefix & "tbGuestInfo_TextChanged : ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes each AppState value back into its box when the box is empty or already holds that
    ''' value in any case. Typed text that differs is kept, so this can run repeatedly without
    ''' overwriting real input.
    ''' </summary>
    Private Sub FillDefaultAddress()
        Try
            Dim selectedTab = tbGuestInfo.SelectedIndex
            Select Case selectedTab
                Case 0
                    ' Or evaluates both comparisons. An empty box or a case-only match both
                    ' trigger the rewrite, which also normalises the box to the exact casing of
                    ' the AppState value.
                    If txtStreet.Text = "" Or UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then
                        Me.txtStreet.Text = AppState.DevicePort
                    End If

                    If txtCity.Text = "" Or UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then
                        Me.txtCity.Text = AppState.DeviceModel
                    End If

                    If txtState.Text = "" Or UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                        Me.txtState.Text = AppState.DeviceSerial
                    End If

                    If txtZipCode.Text = "" Or UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then
                        Me.txtZipCode.Text = AppState.DeviceFirmware
                    End If

                    If txtCountry.Text = "" Or UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then
                        Me.txtCountry.Text = AppState.DeviceStatus
                    End If


            End Select


        Catch ex As Exception

            AppState.HandleError(_errorPrefix & "tbGuestInfo_SelectedIndexChanged : ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies one address block from the dictionary into the five boxes. Type 1 uses keys 9–13,
    ''' type 2 uses 29–33 and type 3 uses 54–58, in street, city, state, zip and country order. Any
    ''' other type changes nothing.
    ''' </summary>
    Private Sub LoadAddressFromInfo(ByVal dicCheckInInfo As Dictionary(Of Integer, String), ByVal addressType As Integer)
        Try
            Select Case addressType
                Case 1 'Business Address
                    ' Indexing a missing key throws, and the catch below ends the copy. For
                    ' example, if type 2 lacks key 31, street and city are already filled but
                    ' state, zip and country keep their old text.
                    txtStreet.Text = dicCheckInInfo(9)
                    txtCity.Text = dicCheckInInfo(10)
                    txtState.Text = dicCheckInInfo(11)
                    txtZipCode.Text = dicCheckInInfo(12)
                    txtCountry.Text = dicCheckInInfo(13)
                Case 2 'Home Address
                    txtStreet.Text = dicCheckInInfo(29)
                    txtCity.Text = dicCheckInInfo(30)
                    txtState.Text = dicCheckInInfo(31)
                    txtZipCode.Text = dicCheckInInfo(32)
                    txtCountry.Text = dicCheckInInfo(33)
                Case 3 'Other Address
                    txtStreet.Text = dicCheckInInfo(54)
                    txtCity.Text = dicCheckInInfo(55)
                    txtState.Text = dicCheckInInfo(56)
                    txtZipCode.Text = dicCheckInInfo(57)
                    txtCountry.Text = dicCheckInInfo(58)

            End Select

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & "UpdateAddressByMenu : ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The full-name counterpart of ApplyAddressHintColors: Silver when txtFullName equals
    ''' AppState.DeviceLocation ignoring case, Black otherwise, and only on tab 0.
    ''' </summary>
    Private Sub ApplyFullNameHintColor()
        Try
            Dim selectedTab = tbGuestInfo.SelectedIndex
            Select Case selectedTab
                Case 0
                    If (UCase(txtFullName.Text) = UCase(AppState.DeviceLocation)) Then
                        Me.txtFullName.StateCommon.Content.Color1 = Color.Silver
                    Else
                        Me.txtFullName.StateCommon.Content.Color1 = Color.Black
                    End If
            End Select


        Catch ex As Exception

            AppState.HandleError(_errorPrefix & "tbGuestInfo_TextChanged : ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Restores AppState.DeviceLocation into txtFullName when the box is empty or holds that text
    ''' in another case. Uses the same rule as FillDefaultAddress.
    ''' </summary>
    Private Sub FillDefaultFullName()
        Try
            Dim selectedTab = tbGuestInfo.SelectedIndex
            Select Case selectedTab
                Case 0
                    If txtFullName.Text = "" Or UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then
                        Me.txtFullName.Text = AppState.DeviceLocation
                    End If


            End Select


        Catch ex As Exception

            AppState.HandleError(_errorPrefix & "tbGuestInfo_SelectedIndexChanged : ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shared TextChanged handler for the amount boxes. It recomputes totals on every keystroke
    ''' unless _isSplitFolio is True. In that state, edits to these boxes leave the totals
    ''' untouched.
    ''' </summary>
    Private Sub OnAmountTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If _isSplitFolio = True Then
                Exit Sub
            End If

            RecalculateTotals()

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & "txtNumber_TextChanged : ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' AddHandler adds a new subscription on each call, so this must run once per form instance. A
    ''' second call would make each handler fire twice per event.
    ''' </summary>
    Private Sub WireUpEventHandlers()
        Try

            ' The TextChanged list includes txtRatePeriod but not txtTotalRentAmt, so editing the
            ' rent box does not trigger RecalculateTotals through this handler.
            AddHandler txtRatePeriod.TextChanged, AddressOf OnAmountTextChanged
            AddHandler txtTotalOccupancyChargeAmt.TextChanged, AddressOf OnAmountTextChanged
            AddHandler txtTotalOccupancyTaxAmt.TextChanged, AddressOf OnAmountTextChanged
            AddHandler txtTotalOtherChargesAmt.TextChanged, AddressOf OnAmountTextChanged
            AddHandler txtDiscountAmount.TextChanged, AddressOf OnAmountTextChanged
            AddHandler txtTotalAmt.TextChanged, AddressOf OnAmountTextChanged
            AddHandler txtTotalAmtPaid.TextChanged, AddressOf OnAmountTextChanged

            ' The numeric key filter covers txtTotalRentAmt but not txtRatePeriod or
            ' txtBalanceAmt, so those two accept any keystroke.
            AddHandler txtTotalOccupancyChargeAmt.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
            AddHandler txtTotalOccupancyTaxAmt.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
            AddHandler txtTotalRentAmt.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
            AddHandler txtTotalOtherChargesAmt.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
            AddHandler txtDiscountAmount.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
            AddHandler txtTotalAmt.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
            AddHandler txtTotalAmtPaid.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress

            ' Selecting all text on focus lets a typed value replace the whole contents, including
            ' greyed default text in the address and name boxes.
            AddHandler txtBalanceAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtDiscountAmount.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtFullName.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtCompanyName.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtStreet.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtCity.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtState.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtZipCode.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtCountry.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtPhoneNumber.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtEmail.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtRatePeriod.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtRemarkGuest.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtRemarkInHouse.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtRemarkCheckIn.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtRemarkCheckOut.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtRemarkPayment.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalAmtPaid.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalOccupancyChargeAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalOccupancyTaxAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalOtherChargesAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalRentAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtUnitComment.GotFocus, AddressOf SalesHelpers.SelectAllText

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & "AddTextBoxEvent : ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Ticks or unticks only the menu item for one address type. The item is ticked when any of
    ''' that type's five ContactMap entries is non-empty. The other two items are not touched.
    ''' </summary>
    Private Sub UpdateAddressCheckBoxes(Optional ByVal addressType As Integer = 0)
        Try
            ' A value of 0 means the caller gave no type, so the form's current AddressFieldKey is
            ' used instead.
            If addressType = 0 Then addressType = Me.AddressFieldKey

            ' Runs before ContactMap is read, so the check below works on whatever this call
            ' leaves in the map.
            CaptureGuestInfoOnTabSelect()

            Select Case addressType
                Case 1
                    ' One filled field is enough. For example, if only key 12 holds text, type 1
                    ' becomes ticked. A missing key throws and the menu state stays unchanged.
                    If ContactMap.Item(9) <> "" Or ContactMap.Item(10) <> "" Or ContactMap.Item(11) <> "" Or ContactMap.Item(12) <> "" Or ContactMap.Item(13) <> "" Then
                        Me.tsmBusinessAdd.Checked = True
                    Else
                        Me.tsmBusinessAdd.Checked = False
                    End If

                Case 2
                    If ContactMap.Item(29) <> "" Or ContactMap.Item(30) <> "" Or ContactMap.Item(31) <> "" Or ContactMap.Item(32) <> "" Or ContactMap.Item(33) <> "" Then
                        Me.tsmHomeAdd.Checked = True
                    Else
                        Me.tsmHomeAdd.Checked = False
                    End If

                Case 3
                    If ContactMap.Item(54) <> "" Or ContactMap.Item(55) <> "" Or ContactMap.Item(56) <> "" Or ContactMap.Item(57) <> "" Or ContactMap.Item(58) <> "" Then
                        Me.tsmOtherAdd.Checked = True
                    Else
                        Me.tsmOtherAdd.Checked = False
                    End If

            End Select

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & "ShowCheckedAddressMenu : ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' For phone types 1–9, builds the number from ContactMap, stores it in that type's form field,
    ''' and ticks the matching menu item when the result is non-empty. Other values change nothing.
    ''' </summary>
    Private Sub UpdatePhoneCheckBoxes(Optional ByVal phoneType As Integer = 0)
        Try
            ' As with addresses, 0 falls back to the form's current PhoneFieldKey.
            If phoneType = 0 Then phoneType = Me.PhoneFieldKey

            CaptureGuestInfoOnTabSelect()
            Select Case phoneType
                Case 1 'Business Phone Number 1
                    ' The built string is stored before the check so that other form code can read
                    ' the same value that decided the tick.
                    Me.TextSlot17 = GuestFormModule.BuildGuestPhone(ContactMap, 1)
                    ' IIf evaluates both branches and returns an Object, which is converted to
                    ' Boolean when assigned to Checked.
                    Me.tsmBusinessPhoneNo1.Checked = IIf(Me.TextSlot17 <> "", True, False)

                Case 2 'Business Phone Number 2
                    Me.TextSlot18 = GuestFormModule.BuildGuestPhone(ContactMap, 2)
                    Me.tsmBusinessPhoneNo2.Checked = IIf(Me.TextSlot18 <> "", True, False)

                Case 3 'Business Fax Number 
                    ' Fax, mobile and other numbers are stored in private fields rather than the
                    ' TextSlot properties used for types 1, 2, 4 and 5.
                    Me._businessFaxNo = GuestFormModule.BuildGuestPhone(ContactMap, 3)
                    Me.tsmBusinessFaxNo.Checked = IIf(Me._businessFaxNo <> "", True, False)

                Case 4 'Home Phone Number 1
                    Me.TextSlot20 = GuestFormModule.BuildGuestPhone(ContactMap, 4)
                    Me.tsmHomePhoneNo1.Checked = IIf(Me.TextSlot20 <> "", True, False)

                Case 5 'Home Phone Number 2
                    Me.TextSlot21 = GuestFormModule.BuildGuestPhone(ContactMap, 5)
                    Me.tsmHomePhoneNo2.Checked = IIf(Me.TextSlot21 <> "", True, False)

                Case 6 'Home Fax Number
                    Me._homeFaxNo = GuestFormModule.BuildGuestPhone(ContactMap, 6)
                    Me.tsmHomeFaxNo.Checked = IIf(Me._homeFaxNo <> "", True, False)

                Case 7 'Mobile Number
                    Me._mobileNo = GuestFormModule.BuildGuestPhone(ContactMap, 7)
                    Me.tsmMobileNo.Checked = IIf(Me._mobileNo <> "", True, False)
                Case 8 'Other Number
                    Me._otherPhoneNo = GuestFormModule.BuildGuestPhone(ContactMap, 8)
                    Me.tsmOtherPhoneNo.Checked = IIf(Me._otherPhoneNo <> "", True, False)
                Case 9 'Other Fax Number
                    Me._otherFaxNo = GuestFormModule.BuildGuestPhone(ContactMap, 9)
                    Me.tsmOtherFaxNo.Checked = IIf(Me._otherFaxNo <> "", True, False)


            End Select
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "ShowCheckedTelNumberMenu : ", ex.Message, "")
        End Try
    End Sub

End Class
