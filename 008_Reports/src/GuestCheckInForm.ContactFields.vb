' Fills the check-in form's lookup combos and keeps its contact fields in step with form state.
' Unit types come from a SQL string built from the building and floor selections, and plan types
' from a parameterized query over the reference, check-in and check-out dates. Units and
' micro-units are loaded through _booking: LoadUnits stores the chosen unit in _bookingId2, which
' LoadMicroUnits then reads, so units must be loaded first. Address and full-name boxes are
' compared case-insensitively with default texts from AppState; a match is drawn in silver, and
' empty boxes are refilled with those defaults. Every method catches its own exceptions and passes
' them to AppState.HandleError with _errorContext as a prefix.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GuestCheckInForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Members"

#End Region

#Region "Methods"
    ''' <summary>
    ''' Builds the unit-type query from fixed string-table fragments plus the selected building and
    ''' floor ids, binds it to cboUnitType, and then selects the first row if any rows came back.
    ''' </summary>
    Private Sub LoadUnitTypes()
        Dim sSQL As String = ""
        Try
            sSQL = Resources2.StringTable.GetString2(223524)
            ' CInt turns the building's SelectedValue into a whole number before it is
            ' concatenated between two fragments.
            sSQL &= Resources2.StringTable.GetString2(223528) & CInt(cboBuilding.SelectedValue) & Resources2.StringTable.GetString2(223532)
            ' The floor clause depends on print-preview mode. In that mode a fragment is always
            ' appended: one carrying the floor id when a floor is chosen, another one otherwise.
            ' Outside that mode nothing is added when no floor is chosen.
            If AppState.IsPrintPreview Then
                If cboFloor.SelectedValue > 0 Then
                    sSQL &= Resources2.StringTable.GetString2(223536) & CInt(cboFloor.SelectedValue) & Resources2.StringTable.GetString2(223540)
                Else
                    sSQL &= Resources2.StringTable.GetString2(223544)
                End If
            Else
                If cboFloor.SelectedValue > 0 Then
                    sSQL &= Resources2.StringTable.GetString2(223548) & CInt(cboFloor.SelectedValue) & Resources2.StringTable.GetString2(223552)
                End If
            End If
            ' The closing fragment goes on last, so it must stay after the conditional floor
            ' clauses.
            sSQL &= Resources2.StringTable.GetString2(223556)

            DatabaseModule.BindLookupControl(sSQL, cboUnitType, False, False)
            ' Clearing the selection first makes the following assignment to index 0 a fresh
            ' selection, even if index 0 was already selected before the rebind.
            cboUnitType.SelectedIndex = -1
            If cboUnitType.Items.Count > 0 Then
                cboUnitType.SelectedIndex = 0
                _adultCount = cboUnitType.SelectedValue
            Else
                _bookingId2 = -1
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223560), ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Binds cboPlanType with a parameterized query instead of concatenated values. The dictionary
    ''' maps the parameter names to the three dates, each formatted with the same FormatDate flags.
    ''' </summary>
    Private Sub LoadPlanTypes()
        Dim _DicArr As Dictionary(Of String, String)
        Dim _sSQL As String = ""
        Try

            _DicArr = New Dictionary(Of String, String)
            _sSQL = Resources2.StringTable.GetString2(223564)
            _sSQL &= Resources2.StringTable.GetString2(223568)
            _DicArr.Add(Resources2.StringTable.GetString2(223572), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            _DicArr.Add(Resources2.StringTable.GetString2(223576), DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True))
            _DicArr.Add(Resources2.StringTable.GetString2(223580), DateFormatting.FormatDate(CStr(dtpOutDate.Value), False, True, True))
            DatabaseModule.BindLookupWithParameters(_sSQL, cboPlanType, _DicArr, False, False)
            ' After the rebind, the selection is set from AppState.CopyCount.
            cboPlanType.SelectedValue = AppState.CopyCount

        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223584), ex.Message, "")
        Finally
            ' Runs on both the success and the error path, so the dictionary reference is dropped
            ' either way.
            _DicArr = Nothing

        End Try
    End Sub


    ''' <summary>
    ''' Asks _booking to fill cboUnit for the chosen dates, times, unit type, building and floor,
    ''' then records the first unit so LoadMicroUnits has an id to work with.
    ''' </summary>
    Private Sub LoadUnits()
        Try
            ' The last flag is inverted: True is passed when btnHourlyRental is unchecked, and
            ' False when it is checked.
            _booking.BuildReportQuery(dtpInDate.Value, dtpOutDate.Value, cboUnitType.SelectedValue, _
                                      cboBuilding.SelectedValue, cboFloor.SelectedValue, cboUnit, _
                                      0, dtpInTime.Value, dtpOutTime.Value, -1, _
                                      Resources2.StringTable.GetString2(223588), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), "", 0)
            ' An empty result stores -1 in _bookingId2, and LoadMicroUnits then passes that value
            ' on unchanged.
            If cboUnit.Items.Count > 0 Then
                cboUnit.SelectedIndex = 0
                _bookingId2 = cboUnit.SelectedValue
            Else
                _bookingId2 = -1
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223592), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboMicroUnit for the unit id that LoadUnits left in _bookingId2, using the same dates,
    ''' times and inverted hourly flag.
    ''' </summary>
    Private Sub LoadMicroUnits()
        Try
            _booking.SubmitReportRequest(dtpInDate.Value, dtpOutDate.Value, _bookingId2, cboMicroUnit, _
                                         0, dtpInTime.Value, dtpOutTime.Value, 0, Resources2.StringTable.GetString2(223596), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False))

        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223600), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Both notices are sent for _bookingId every time, failure first and then success. Only when
    ''' LockState is True does it also call UpdatePayments with zero and two Nothing arguments,
    ''' followed by SendRequest.
    ''' </summary>
    Private Sub ProcessBooking(ByVal LockState As Boolean)
        Try
            _booking.SendFailureNotice(_bookingId)
            _booking.SendSuccessNotice(_bookingId)

            If LockState Then
                _booking.UpdatePayments(_bookingId, 0, Nothing, Nothing)
                _booking.SendRequest(_bookingId)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223604), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checks the primary box when the stored primary (_emailPrimaryValue) equals the current
    ''' selection (_buildingId). When no primary is stored (0), the box stays enabled. Otherwise
    ''' only the current primary can be unchecked. Example: primary 2, selection 1 gives unchecked
    ''' and disabled; selection 2 gives checked and enabled.
    ''' </summary>
    Private Sub UpdatePrimaryEmailCheck()
        Try
            If _emailPrimaryValue = _buildingId Then
                chkPrimaryEmail.Checked = True
            Else
                chkPrimaryEmail.Checked = False
            End If
            If _emailPrimaryValue = 0 Then
                chkPrimaryEmail.Enabled = True
            Else
                chkPrimaryEmail.Enabled = chkPrimaryEmail.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223608), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same rule as UpdatePrimaryEmailCheck, with _days as the stored primary and
    ''' _hours as the current selection.
    ''' </summary>
    Private Sub UpdatePrimaryPhoneCheck()
        Try
            If _days = _hours Then
                chkPrimaryPhoneNo.Checked = True
            Else
                chkPrimaryPhoneNo.Checked = False
            End If
            If _days = 0 Then
                chkPrimaryPhoneNo.Enabled = True
            Else
                chkPrimaryPhoneNo.Enabled = chkPrimaryPhoneNo.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223612), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each box is drawn in silver when its text equals its AppState default, ignoring case: "abc"
    ''' and "ABC" both match a default of "Abc". Any other text, including an empty box, is drawn in
    ''' black.
    ''' </summary>
    Private Sub UpdateAddressColors()
        Try
            If UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then
                txtStreet.StateCommon.Content.Color1 = Color.Silver
            Else
                txtStreet.StateCommon.Content.Color1 = Color.Black
            End If
            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then
                txtCity.StateCommon.Content.Color1 = Color.Silver
            Else
                txtCity.StateCommon.Content.Color1 = Color.Black
            End If
            If UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                txtState.StateCommon.Content.Color1 = Color.Silver
            Else
                txtState.StateCommon.Content.Color1 = Color.Black
            End If
            If UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then
                txtZipCode.StateCommon.Content.Color1 = Color.Silver
            Else
                txtZipCode.StateCommon.Content.Color1 = Color.Black
            End If
            If UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then
                txtCountry.StateCommon.Content.Color1 = Color.Silver
            Else
                txtCountry.StateCommon.Content.Color1 = Color.Black
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223616), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Puts each default back into an empty box. It also rewrites a text that differs from the
    ''' default only in case to the default's exact casing, which lets UpdateAddressColors show
    ''' these boxes in silver.
    ''' </summary>
    Private Sub FillEmptyAddressFields()
        Try
            ' Or evaluates both conditions; they are plain string comparisons, so nothing is
            ' skipped or guarded by the order.
            If txtStreet.Text = "" Or UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then
                txtStreet.Text = AppState.DevicePort
            End If
            If txtCity.Text = "" Or UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then
                txtCity.Text = AppState.DeviceModel
            End If
            If txtState.Text = "" Or UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                txtState.Text = AppState.DeviceSerial
            End If
            If txtZipCode.Text = "" Or UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then
                txtZipCode.Text = AppState.DeviceFirmware
            End If
            If txtCountry.Text = "" Or UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then
                txtCountry.Text = AppState.DeviceStatus
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223620), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same silver-or-black rule to the full-name box, using AppState.DeviceLocation as
    ''' its default.
    ''' </summary>
    Private Sub UpdateFullNameColor()
        Try

            If UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then
                txtFullName.StateCommon.Content.Color1 = Color.Silver
            Else
                txtFullName.StateCommon.Content.Color1 = Color.Black
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223624), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Refills an empty full-name box, or one that matches its default apart from case, with the
    ''' default text.
    ''' </summary>
    Private Sub FillFullName()
        Try
            If txtFullName.Text = "" Or UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then
                txtFullName.Text = AppState.DeviceLocation
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223628), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A zero argument falls back to _addressFieldIndex. Types 1, 2 and 3 read CheckInInfo entries
    ''' 9–13, 29–33 and 54–58. Their menu item is checked when any one of the five entries is
    ''' non-empty. Any other type value changes nothing.
    ''' </summary>
    Private Sub UpdateAddressMenuChecks(Optional ByVal nAddressTypeSelected As Integer = 0)

        Try
            If nAddressTypeSelected = 0 Then
                nAddressTypeSelected = _addressFieldIndex
            End If

            Select Case nAddressTypeSelected
                Case 1
                    If CheckInInfo(9) <> "" Or CheckInInfo(10) <> "" Or CheckInInfo(11) <> "" _
                        Or CheckInInfo(12) <> "" Or CheckInInfo(13) <> "" Then
                        tsmBusinessAdd.Checked = True
                    Else
                        tsmBusinessAdd.Checked = False
                    End If

                Case 2
                    If CheckInInfo(29) <> "" Or CheckInInfo(30) <> "" Or CheckInInfo(31) <> "" _
                       Or CheckInInfo(32) <> "" Or CheckInInfo(33) <> "" Then
                        tsmHomeAdd.Checked = True
                    Else
                        tsmHomeAdd.Checked = False
                    End If

                Case 3
                    If CheckInInfo(54) <> "" Or CheckInInfo(55) <> "" Or CheckInInfo(56) <> "" _
                      Or CheckInInfo(57) <> "" Or CheckInInfo(58) <> "" Then
                        tsmOtherAdd.Checked = True
                    Else
                        tsmOtherAdd.Checked = False
                    End If
            End Select
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223632), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies one address block into the five boxes, in the order street, city, state, zip and
    ''' country. It uses the same key ranges as UpdateAddressMenuChecks. If a key is missing from
    ''' the dictionary, the exception goes to the catch block. Type values outside 1–3 leave the
    ''' boxes as they were.
    ''' </summary>
    Private Sub ShowAddressFields(ByVal dicCheckInInfo As Dictionary(Of Integer, String), ByVal AddressTypeSelected As Integer)

        Try
            Select Case AddressTypeSelected
                Case 1
                    txtStreet.Text = dicCheckInInfo(9)
                    txtCity.Text = dicCheckInInfo(10)
                    txtState.Text = dicCheckInInfo(11)
                    txtZipCode.Text = dicCheckInInfo(12)
                    txtCountry.Text = dicCheckInInfo(13)
                Case 2
                    txtStreet.Text = dicCheckInInfo(29)
                    txtCity.Text = dicCheckInInfo(30)
                    txtState.Text = dicCheckInInfo(31)
                    txtZipCode.Text = dicCheckInInfo(32)
                    txtCountry.Text = dicCheckInInfo(33)
                Case 3
                    txtStreet.Text = dicCheckInInfo(54)
                    txtCity.Text = dicCheckInInfo(55)
                    txtState.Text = dicCheckInInfo(56)
                    txtZipCode.Text = dicCheckInInfo(57)
                    txtCountry.Text = dicCheckInInfo(58)
            End Select

        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223636), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' A zero argument falls back to _hours. For each type from 1 to 9, it rebuilds the number with
    ''' BuildGuestPhone, stores it in that type's field, and checks the matching menu item only when
    ''' the result is non-empty. Other type values change nothing.
    ''' </summary>
    Private Sub UpdatePhoneMenuChecks(Optional ByVal nPhoneTypeSelected As Integer = 0)
        Try
            If nPhoneTypeSelected = 0 Then
                nPhoneTypeSelected = _hours
            End If
            Select Case nPhoneTypeSelected
                Case 1
                    _businessPhoneNo1Value = GuestFormModule.BuildGuestPhone(CheckInInfo, 1)
                    tsmBusinessPhoneNo1.Checked = IIf(_businessPhoneNo1Value <> "", True, False)
                Case 2
                    _businessPhoneNo2Value = GuestFormModule.BuildGuestPhone(CheckInInfo, 2)
                    tsmBusinessPhoneNo2.Checked = IIf(_businessPhoneNo2Value <> "", True, False)
                Case 3
                    _businessFaxNoValue = GuestFormModule.BuildGuestPhone(CheckInInfo, 3)
                    tsmBusinessFaxNo.Checked = IIf(_businessFaxNoValue <> "", True, False)

                Case 4
                    _homePhoneNo1Value = GuestFormModule.BuildGuestPhone(CheckInInfo, 4)
                    tsmHomePhoneNo1.Checked = IIf(_homePhoneNo1Value <> "", True, False)

                Case 5
                    _homePhoneNo2Value = GuestFormModule.BuildGuestPhone(CheckInInfo, 5)
                    tsmHomePhoneNo2.Checked = IIf(_homePhoneNo2Value <> "", True, False)

                Case 6
                    _homeFaxNoValue = GuestFormModule.BuildGuestPhone(CheckInInfo, 6)
                    tsmHomeFaxNo.Checked = IIf(_homeFaxNoValue <> "", True, False)

                Case 7
                    _documentNo = GuestFormModule.BuildGuestPhone(CheckInInfo, 7)
                    tsmMobileNo.Checked = IIf(_documentNo <> "", True, False)
                Case 8
                    _documentIssuer = GuestFormModule.BuildGuestPhone(CheckInInfo, 8)
                    tsmOtherPhoneNo.Checked = IIf(_documentIssuer <> "", True, False)

                Case 9
                    _documentExpiry = GuestFormModule.BuildGuestPhone(CheckInInfo, 9)
                    tsmOtherFaxNo.Checked = IIf(_documentExpiry <> "", True, False)

            End Select


        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223640), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Applies the primary-checkbox rule to addresses: the box is checked when _addressPrimaryValue
    ''' equals _addressFieldIndex. It stays enabled when no primary is stored (0), or when the
    ''' current type is the primary.
    ''' </summary>
    Private Sub UpdatePrimaryAddressCheck()
        Try
            If _addressPrimaryValue = _addressFieldIndex Then
                chkPrimaryAddress.Checked = True
            Else
                chkPrimaryAddress.Checked = False
            End If
            If _addressPrimaryValue = 0 Then
                chkPrimaryAddress.Enabled = True
            Else
                chkPrimaryAddress.Enabled = chkPrimaryAddress.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223644), ex.Message, "")
        End Try
    End Sub


#End Region

End Class
