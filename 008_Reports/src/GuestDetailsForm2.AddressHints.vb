' Partial form class that manages a guest's address entry with hint text, plus a modal entry point
' that can chain to a folio form. On Load, the flags, the key-indexed dictionary `_choicesByIndex`
' and the lookup table are set up before defaults are applied. Address text boxes are compared
' case-insensitively with AppState values: matching or empty boxes get that value back, and
' matching text is drawn in silver. Address types 1, 2 and 3 map to dictionary keys 9–13, 29–33
' and 54–58, which drive both the text boxes and the address menu checks. Each method reports
' exceptions through AppState.HandleError prefixed with `_errorPrefix`.
Partial Public Class GuestDetailsForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Event Handlers"

#Region "Button Events"

    ''' <summary>
    ''' Blocks in ShowDialog until this form closes, then reads `_isScanning`. Load resets it to
    ''' False, so the folio form opens only if something during this dialog session set it.
    ''' </summary>
    Public Function ShowSourceSelection() As Boolean
        Dim bCancel As Boolean = False

        Try

            ShowDialog()

            If _isScanning Then

                ' The My.Forms default instance is used and set to Nothing after its dialog
                ' closes, so the next access builds a fresh form rather than reusing one with
                ' stale values.
                Dim goTo_VerificationSource As GuestFolioForm2 = My.Forms.GuestFolioForm2

                goTo_VerificationSource.FolioNumber = Resources2.StringTable.GetString2(156544)
                goTo_VerificationSource.ClientName = _lastValue
                ' SelectedIndex is -1 when the combo has no selection, and that -1 is passed on as
                ' is.
                goTo_VerificationSource.GroupCount = cboBusinessSourceCategory.SelectedIndex
                goTo_VerificationSource.FolioNumber2 = _guestId

                goTo_VerificationSource.ShowDialog()

                My.Forms.GuestFolioForm2 = Nothing
                goTo_VerificationSource = Nothing

            End If

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156548), ex.Message, "")

        End Try

        Return bCancel

    End Function

#End Region

#Region "Form Events"

    ''' <summary>
    ''' `_isDirty` stays False while defaults are applied and becomes True only after ResetGuestForm
    ''' returns. An exception part-way through leaves it False.
    ''' </summary>
    Private Sub InitializeForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try

            Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.AllowFormChrome

            _isDirty = False

            _isScanning = False

            _guestRecord = New AvailabilityUpdater

            ' Starts empty; Item lookups on keys that are absent throw KeyNotFoundException, which
            ' the callers' Catch blocks report.
            _choicesByIndex = New Dictionary(Of Integer, String)

            SalesHelpers.LookupTable = New DataTable

            _isModified = True

            _isValid = True

            ' With no database file, the zip lookup button is disabled for the life of the form.
            If Not AppState.IsDatabaseFileFound Then
                btnGetZipData.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.[False]
            End If

            ' A new GUID string each load; ShowSourceSelection later passes it as the folio form's
            ' ClientName.
            _lastValue = Guid.NewGuid().ToString()

            HookFocusHandlers()
            ApplyFormDefaults()
            ResetGuestForm()

            _isDirty = True

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156552), ex.Message, "")

        End Try

    End Sub

#End Region

#Region "Textbox Events"

    ''' <summary>
    ''' Runs on every activation, not just the first, so focus returns to txtGroupName whenever the
    ''' form is reactivated.
    ''' </summary>
    Private Sub FocusGroupNameOnEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        txtGroupName.Focus()

        Me.BringToFront()

    End Sub

    ''' <summary>
    ''' The hint restore runs before the recolour so the colour reflects the text that ends up in
    ''' the box.
    ''' </summary>
    Private Sub ApplyFullNameDefault(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFullName.Click

        Try

            GuestFormModule.TransferGuestFields(_choicesByIndex, txtFullName, Resources2.StringTable.GetString2(156556))

            ResetFullNameIfDefault()
            ColorFullNameHint()

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156560), ex.Message, "")

        End Try

    End Sub

#End Region

#Region "Function Call Event"

    ''' <summary>
    ''' The two Ifs both run, and the second can override the first. With `_childCount` = 1, Back
    ''' ends disabled, Next enabled, with text from key 631 via the second branch. With 2, Back is
    ''' enabled and Next shows key 632 with its Enabled state untouched. With any other count, Back
    ''' and Next are enabled and Next shows key 631.
    ''' </summary>
    Private Sub UpdateNavigationButtons()

        Try

            If _childCount = 1 Then

                btnNext.Text = Localizer.GetText(631, Resources2.StringTable.GetString2(156564))
                btnBack.Enabled = False
                btnNext.Enabled = True
            Else
                btnBack.Enabled = True
            End If


            If _childCount = 2 Then

                btnNext.Text = Localizer.GetText(632, Resources2.StringTable.GetString2(156568))
                btnBack.Enabled = True
            Else

                btnNext.Enabled = True
                btnNext.Text = Localizer.GetText(631, Resources2.StringTable.GetString2(156572))
            End If

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156576), ex.Message, "")

        End Try

    End Sub

#End Region

#Region "SubFunctions"

    Private Sub ResetFullNameIfDefault()

        Try

            ' `Or` evaluates both sides. A case-only match is replaced by the exact AppState
            ' value, so typing the hint in other casing normalises it back.
            If txtFullName.Text = "" Or UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then

                txtFullName.Text = AppState.DeviceLocation
            End If

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156580), ex.Message, "")

        End Try

    End Sub

    Private Sub ColorFullNameHint()

        Try

            ' Silver marks the box as still showing hint text, and any other text is black. This
            ' must run after ResetFullNameIfDefault to see the final value.
            If UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then

                txtFullName.StateCommon.Content.Color1 = Color.Silver
            Else

                txtFullName.StateCommon.Content.Color1 = Color.Black
            End If

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156584), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' The box is checked when `_expiryYear` equals `_expiryMonth`. It stays editable only when
    ''' `_expiryYear` is 0 or it is checked. For example, year 0 and month 2 give unchecked and
    ''' enabled; 2 and 2 give checked and enabled; 1 and 2 give unchecked and disabled.
    ''' </summary>
    Private Sub UpdatePrimaryAddressCheck()

        Try

            If _expiryYear = _expiryMonth Then

                chkPrimaryAddress.Checked = True
            Else

                chkPrimaryAddress.Checked = False
            End If

            If _expiryYear = 0 Then

                chkPrimaryAddress.Enabled = True
            Else

                chkPrimaryAddress.Enabled = chkPrimaryAddress.Checked
            End If

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156588), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' An argument of 0 (the default) falls back to `_expiryMonth`. Types 1–3 tick their menu item
    ''' when any of the five keys for that type is non-empty, and other values change nothing.
    ''' </summary>
    Private Sub UpdateAddressTypeChecks(Optional ByVal intAdrType As Integer = 0)

        Try

            If intAdrType = 0 Then intAdrType = _expiryMonth

            Select Case intAdrType

                Case 1

                    ' `Or` evaluates all five lookups, so one missing key throws even if an
                    ' earlier one is non-empty.
                    If Not Me._choicesByIndex.Item(9) = "" Or Not Me._choicesByIndex.Item(10) = "" Or Not Me._choicesByIndex.Item(11) = "" Or Not Me._choicesByIndex.Item(12) = "" Or Not Me._choicesByIndex.Item(13) = "" Then

                        tsmBusinessAdd.Checked = True
                    Else

                        tsmBusinessAdd.Checked = False
                    End If

                Case 2

                    If Not Me._choicesByIndex.Item(29) = "" Or Not Me._choicesByIndex.Item(30) = "" Or Not Me._choicesByIndex.Item(31) = "" Or Not Me._choicesByIndex.Item(32) = "" Or Not Me._choicesByIndex.Item(33) = "" Then

                        tsmHomeAdd.Checked = True
                    Else

                        tsmHomeAdd.Checked = False
                    End If

                Case 3

                    If Not Me._choicesByIndex.Item(54) = "" Or Not Me._choicesByIndex.Item(55) = "" Or Not Me._choicesByIndex.Item(56) = "" Or Not Me._choicesByIndex.Item(57) = "" Or Not Me._choicesByIndex.Item(58) = "" Then

                        tsmOtherAdd.Checked = True
                    Else

                        tsmOtherAdd.Checked = False
                    End If

            End Select

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156592), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Each box is compared with its own AppState value: street with DevicePort, city with
    ''' DeviceModel, state with DeviceSerial, zip with DeviceFirmware, country with DeviceStatus.
    ''' Each box is coloured independently.
    ''' </summary>
    Private Sub ColorAddressHints()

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

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156596), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Same rule as ResetFullNameIfDefault for each address box: empty or case-insensitive matches
    ''' are set to the exact AppState value, and other text is kept.
    ''' </summary>
    Private Sub RestoreAddressHints()

        Try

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

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156600), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Copies the five values for the chosen type into the boxes in the same key order
    ''' UpdateAddressTypeChecks tests. A type outside 1–3 leaves the boxes unchanged. A missing key
    ''' throws after the earlier boxes are already assigned.
    ''' </summary>
    Private Sub FillAddressFields(ByVal dicCheckInInfo As Dictionary(Of Integer, String), ByVal intAddType As Integer)

        Try

            Select Case intAddType

                Case 1

                    txtStreet.Text = dicCheckInInfo.Item(9)
                    txtCity.Text = dicCheckInInfo.Item(10)
                    txtState.Text = dicCheckInInfo.Item(11)
                    txtZipCode.Text = dicCheckInInfo.Item(12)
                    txtCountry.Text = dicCheckInInfo.Item(13)
                    Exit Sub

                Case 2

                    txtStreet.Text = dicCheckInInfo.Item(29)
                    txtCity.Text = dicCheckInInfo.Item(30)
                    txtState.Text = dicCheckInInfo.Item(31)
                    txtZipCode.Text = dicCheckInInfo.Item(32)
                    txtCountry.Text = dicCheckInInfo.Item(33)
                    Exit Sub

                Case 3

                    txtStreet.Text = dicCheckInInfo.Item(54)
                    txtCity.Text = dicCheckInInfo.Item(55)
                    txtState.Text = dicCheckInInfo.Item(56)
                    txtZipCode.Text = dicCheckInInfo.Item(57)
                    txtCountry.Text = dicCheckInInfo.Item(58)
                    Exit Sub

            End Select

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156604), ex.Message, "")

        End Try

    End Sub

#End Region

#End Region

End Class
