' Resets the guest-details form to a fresh entry state and sets control defaults that depend on
' application settings. ApplyFormDefaults sizes the form, applies character casing from AppState
' and then fills the business-source combo through LoadBusinessSources. ResetGuestForm rebuilds
' the shared _choicesByIndex dictionary, then resets buttons, pickers, text fields and cached
' address parts. SetEmailCheckStates and SetGroupCheckStates later read that dictionary to tick
' menu items, so they depend on ResetGuestForm having filled it first. Every method catches its
' own exceptions and reports them through AppState.HandleError with _errorPrefix.
Partial Public Class GuestDetailsForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Functions And Subs"
    'Variables

    Private Sub SetEmailCheckStates(Optional ByVal pVar_Num As Integer = 0)
        Try
            ' A zero argument means "use the current stage", so callers can omit the slot. After
            ' ResetGuestForm, _emailStage is 1, so a call with no argument refreshes slot 1.
            If pVar_Num = 0 Then pVar_Num = _emailStage
            ' Only slots 1 to 3 are handled. Any other value reads nothing and changes no menu
            ' check.
            Select Case pVar_Num
                Case 1
                    _emailOne = GuestFormModule.LoadDocumentNumber(_choicesByIndex, 1)

                    ' The menu item is ticked exactly when the loaded value is a non-empty string.
                    ' IIf evaluates both branches and returns Object, which is converted back to
                    ' Boolean on assignment.
                    Me.tsmEmail1.Checked = IIf(_emailOne <> "", True, False)
                Case 2
                    _emailTwo = GuestFormModule.LoadDocumentNumber(_choicesByIndex, 2)

                    Me.tsmEmail2.Checked = IIf(_emailTwo <> "", True, False)
                Case 3
                    _emailThree = GuestFormModule.LoadDocumentNumber(_choicesByIndex, 3)

                    Me.tsmEmail3.Checked = IIf(_emailThree <> "", True, False)
                Case Else
            End Select
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156608), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Works like SetEmailCheckStates, but reads through LoadComment into five slots and ticks five
    ''' different menu items.
    ''' </summary>
    Private Sub SetGroupCheckStates(Optional ByVal pVar_Num As Integer = 0)
        Try
            ' With no argument, _draftNoOfDays chooses the slot. Values outside 1 to 5 fall to
            ' Case Else and leave every check unchanged.
            If pVar_Num = 0 Then pVar_Num = _draftNoOfDays
            Select Case pVar_Num
                Case 1
                    _draftEmail = GuestFormModule.LoadComment(_choicesByIndex, 1)

                    Me.tsmGroup.Checked = IIf(_draftEmail <> "", True, False)
                Case 2
                    _checkInCode = GuestFormModule.LoadComment(_choicesByIndex, 2)

                    Me.tsmCheckIn.Checked = IIf(_checkInCode <> "", True, False)
                Case 3
                    _draftStreet = GuestFormModule.LoadComment(_choicesByIndex, 3)

                    Me.tsmInHouse.Checked = IIf(_draftStreet <> "", True, False)
                Case 4
                    _checkOutCode = GuestFormModule.LoadComment(_choicesByIndex, 4)

                    Me.tsmCheckOut.Checked = IIf(_checkOutCode <> "", True, False)
                Case 5
                    _draftGroupName = GuestFormModule.LoadComment(_choicesByIndex, 5)

                    Me.tsmPayment.Checked = IIf(_draftGroupName <> "", True, False)
                Case Else
            End Select
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156612), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' AddHandler does not check for duplicates, so each call attaches another handler to every
    ''' field. This should run once per form instance. Phone and email get the handler here, even
    ''' though ApplyFormDefaults leaves their casing alone.
    ''' </summary>
    Private Sub HookFocusHandlers()
        Try
            AddHandler Me.txtFullName.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler Me.txtStreet.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler Me.txtCity.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler Me.txtState.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler Me.txtZipCode.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler Me.txtCountry.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler Me.txtPhoneNumber.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler Me.txtEmail.GotFocus, AddressOf SalesHelpers.SelectAllText
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156616), ex.Message, "")
        End Try
    End Sub

    Private Sub ApplyFormDefaults()
        Try
            ' Fixed client size of 511 by 432. Both header groups are then docked to fill their
            ' containers.
            Me.Size = New Size With {.Width = 511, .Height = 432}

            Me.hgGuestInfo.Dock = DockStyle.Fill
            Me.hgStayInfo.Dock = DockStyle.Fill

            ' When KeepNameCasing is True, the group-name and full-name boxes keep their designer
            ' casing. Otherwise they follow UpperCaseInput, like the address fields below.
            If AppState.KeepNameCasing = True Then
            Else
                Me.txtGroupName.CharacterCasing = IIf(AppState.UpperCaseInput = True, CharacterCasing.Upper, CharacterCasing.Normal)
            End If
            If AppState.KeepNameCasing = True Then
            Else
                Me.txtFullName.CharacterCasing = IIf(AppState.UpperCaseInput = True, CharacterCasing.Upper, CharacterCasing.Normal)
            End If
            ' Street, city, state, zip and country always follow UpperCaseInput, whatever
            ' KeepNameCasing says.
            Me.txtStreet.CharacterCasing = IIf(AppState.UpperCaseInput = True, CharacterCasing.Upper, CharacterCasing.Normal)
            Me.txtCity.CharacterCasing = IIf(AppState.UpperCaseInput = True, CharacterCasing.Upper, CharacterCasing.Normal)
            Me.txtState.CharacterCasing = IIf(AppState.UpperCaseInput = True, CharacterCasing.Upper, CharacterCasing.Normal)
            Me.txtZipCode.CharacterCasing = IIf(AppState.UpperCaseInput = True, CharacterCasing.Upper, CharacterCasing.Normal)
            Me.txtCountry.CharacterCasing = IIf(AppState.UpperCaseInput = True, CharacterCasing.Upper, CharacterCasing.Normal)

            ' The business-source lookup is filled last, after the visual defaults are in place.
            LoadBusinessSources()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156620), ex.Message, "")
        End Try
    End Sub

    Private Sub LoadBusinessSources()
        Try
            Dim tVar_SQL As String

            ' The lookup query comes from the string table and is handed straight to
            ' DatabaseModule.BindLookupControl, which fills cboBusinessSourceCategory.
            tVar_SQL = Resources2.StringTable.GetString2(156624)

            DatabaseModule.BindLookupControl(tVar_SQL, Me.cboBusinessSourceCategory, True, False)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156628), ex.Message, "")
        End Try
    End Sub

    Private Sub ResetGuestForm()
        Try
            ' Swipe and signature start disabled, and both scan buttons start enabled. The
            ' CloudScannerType switch below then overrides the scan buttons. For a value outside
            ' -1 to 5 it matches nothing, so both scan buttons stay enabled.
            Me.btnGuestSwipe.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            Me.btnGuestScanID.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            Me.btnGuestScanPassport.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True

            Me.picGuestPicture.SizeMode = PictureBoxSizeMode.StretchImage
            ' An empty ImageLocation clears any picture loaded for the previous guest.
            Me.picGuestPicture.ImageLocation = ""
            Me.btnGuestSignature.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False

            Select Case AppState.CloudScannerType
                Case -1 'Off ID Scanner
                    Me.btnGuestScanID.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                    Me.btnGuestScanPassport.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                Case 0 'All Disabled
                    Me.btnGuestScanID.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                    Me.btnGuestScanPassport.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                Case 1
                    Me.btnGuestScanID.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                    Me.btnGuestScanPassport.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                Case 2
                    Me.btnGuestScanID.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                    Me.btnGuestScanPassport.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                Case 3
                    Me.btnGuestScanID.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                    Me.btnGuestScanPassport.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                Case 4
                    Me.btnGuestScanID.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                    Me.btnGuestScanPassport.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                Case 5
                    Me.btnGuestScanID.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                    Me.btnGuestScanPassport.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            End Select

            ' Clearing first is required because Dictionary.Add throws on an existing key. The
            ' loop then creates keys 0 to 217 (218 entries), each holding "", so later lookups by
            ' index always find a key.
            _choicesByIndex.Clear()
            For i As Integer = 0 To 217
                _choicesByIndex.Add(i, "")
            Next

            ' The list is cleared before the items are appended, so it always holds exactly three
            ' entries.
            With Me.cboPrimary
                .Items.Clear()
                .Items.Add(Localizer.Translate(372, Resources2.StringTable.GetString2(156632)))
                .Items.Add(Localizer.Translate(371, Resources2.StringTable.GetString2(156636)))
                .Items.Add(Localizer.Translate(369, Resources2.StringTable.GetString2(156640)))
                .SelectedIndex = 0
            End With
            ' _primaryIndex is always the selected combo index plus one. For example, ViewIndex 2
            ' selects item 0 and gives 1, and any other view selects item 1 and gives 2.
            ' _savedPrimaryIndex keeps that starting value.
            If AppState.ViewIndex = 2 Then
                Me.cboPrimary.SelectedIndex = 0
                _primaryIndex = 1
            Else
                Me.cboPrimary.SelectedIndex = 1
                _primaryIndex = 2
            End If
            _savedPrimaryIndex = _primaryIndex
            Me.chkPrimary.Checked = True

            With Me.dtpInDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' Value is set before MaxDate, and MinDate is set only at the end of the method.
                ' MinDate must not be later than MaxDate, which is LastBackupDate minus one day.
                ' If it is, the MinDate assignment throws, and the Catch skips the remaining reset
                ' steps.
                .Value = AppState.LastBusinessDate
                .Enabled = True
                .MaxDate = AppState.LastBackupDate.AddDays(-1)
            End With

            With Me.dtpInTime
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = Resources2.StringTable.GetString2(156644)
                If AppSettings.ShowParameters = True Then
                    ' The current date and short time are joined into a string with a separator
                    ' from the string table, converted implicitly to Date and then shifted by
                    ' ApplyTimeOffset. The shown time therefore follows the configured offset
                    ' rather than the raw clock.
                    Dim tVar_DateTime As Date = Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(156648) & Format(Now, AppState.ShortTimePattern)

                    tVar_DateTime = AppState.ApplyTimeOffset(tVar_DateTime)
                    .CustomFormat = AppState.TimeDisplayFormat
                    .Value = tVar_DateTime
                Else
                    .CustomFormat = AppState.ShortTimePattern
                    .Value = Now
                End If
            End With

            With Me.dtpOutDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
            End With

            With Me.dtpOutTime
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = Resources2.StringTable.GetString2(156652)
                If AppSettings.ShowParameters = True Then
                    Dim tVar_DateTime As Date = Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(156656) & Format(Now, AppState.ShortTimePattern)

                    tVar_DateTime = AppState.ApplyTimeOffset(tVar_DateTime)
                    .CustomFormat = AppState.TimeDisplayFormat
                    ' The date part comes from the offset-adjusted time, and the time part comes
                    ' from DefaultCheckOutTime. If the offset moves the clock past midnight, the
                    ' checkout default moves to that next day. Without ShowParameters, today's
                    ' date is used instead.
                    .Value = CDate(tVar_DateTime.ToShortDateString & Resources2.StringTable.GetString2(156660) & AppState.DefaultCheckOutTime.ToShortTimeString)
                Else
                    .CustomFormat = AppState.ShortTimePattern
                    .Value = CDate(Now.Date.ToShortDateString & Resources2.StringTable.GetString2(156664) & AppState.DefaultCheckOutTime.ToShortTimeString)
                End If
            End With

            With Me.dtpExpiryDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.LastBusinessDate
                ' The expiry picker starts unchecked, meaning no expiry has been entered. When
                ' ShowIdExpiry is False, the picker and its label are hidden together. When it is
                ' True, their visibility is left unchanged.
                .Checked = False
                If AppState.ShowIdExpiry = False Then
                    .Visible = False
                    Me.lblExpiryDate.Visible = .Visible
                End If
            End With

            Me.btnEmail.Text = Localizer.Translate(497, Resources2.StringTable.GetString2(156668))
            Me.txtFullName.Text = ""
            Me.chkPrimaryEmail.Checked = False
            _emailSelected = 0
            Me.txtEmail.Text = ""
            ' Setting _emailStage to 1 makes a later no-argument SetEmailCheckStates call target
            ' the first email slot.
            _emailStage = 1
            Me.chkPrimaryAddress.Checked = False
            ' The expiry year and month restart at 0 and 1. All nine cached address parts are
            ' emptied so nothing carries over from the previous guest.
            _expiryYear = 0
            _expiryMonth = 1
            _cachedAddressPartOne = ""
            _cachedAddressPartTwo = ""
            _cachedAddressPartThree = ""
            _cachedAddressPartFour = ""
            _cachedAddressPartFive = ""
            _cachedAddressPartSix = ""
            _cachedAddressPartSeven = ""
            _cachedAddressPartEight = ""
            _cachedAddressPartNine = ""
            Me.chkPrimaryPhoneNo.Checked = False
            _noOfHours = 0
            _noOfDays = 1
            Me.txtRemark.Text = ""
            Me.txtGroupName.Text = ""

            ' The hours spinner is limited to 1 to 24 and hidden, and day-based stays are shown by
            ' default.
            Me.nduNoOfHours.Minimum = 1
            Me.nduNoOfHours.Maximum = 24
            Me.nduNoOfHours.Visible = False
            Me.nduNoOfDays.Visible = True
            Me.lblNoofDays.Text = Localizer.Translate(93, Resources2.StringTable.GetString2(156672))
            ' Setting Minimum to 1 raises any lower current value to 1, so the stay is at least
            ' one day. With an in-date of the 10th and one day, the out-date becomes the 11th.
            Me.nduNoOfDays.Minimum = 1
            Me.dtpOutDate.Value = Me.dtpInDate.Value.AddDays(Me.nduNoOfDays.Value)

            ' These five keys are overwritten with the integer 0 instead of "", so they hold a
            ' numeric zero while every other key holds an empty string.
            _choicesByIndex(102) = 0
            _choicesByIndex(104) = 0
            _choicesByIndex(105) = 0
            _choicesByIndex(103) = 0
            _choicesByIndex(106) = 0

            ' This runs after dtpInDate.Value was already set to LastBusinessDate, so the current
            ' value is inside the new lower bound.
            Me.dtpInDate.MinDate = AppState.LastBusinessDate

            ' LoadGroupData, CaptureControlTags and SetActivePanel run only after every control
            ' holds its reset value. The panel index starts at 1 through _childCount.
            LoadGroupData()
            CaptureControlTags()

            _childCount = 1
            SetActivePanel(_childCount)

            If AppState.CurrentMode = Resources2.StringTable.GetString2(156676) Then
                ' In the first mode, ContactPriority 1 to 8 each load a different embedded image,
                ' and 9 to 11 share one. Any other priority leaves picLeft unchanged.
                Select Case AppState.ContactPriority
                    Case 1
                        _guestPhotoImage = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(156680)))
                        Me.picLeft.Image = _guestPhotoImage
                    Case 2
                        _guestPhotoImage = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(156684)))
                        Me.picLeft.Image = _guestPhotoImage
                    Case 3
                        _guestPhotoImage = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(156688)))
                        Me.picLeft.Image = _guestPhotoImage
                    Case 4
                        _guestPhotoImage = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(156692)))
                        Me.picLeft.Image = _guestPhotoImage
                    Case 5
                        _guestPhotoImage = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(156696)))
                        Me.picLeft.Image = _guestPhotoImage
                    Case 6
                        _guestPhotoImage = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(156700)))
                        Me.picLeft.Image = _guestPhotoImage
                    Case 7
                        _guestPhotoImage = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(156704)))
                        Me.picLeft.Image = _guestPhotoImage
                    Case 8
                        _guestPhotoImage = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(156708)))
                        Me.picLeft.Image = _guestPhotoImage
                    Case 9, 10, 11
                        _guestPhotoImage = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(156712)))
                        Me.picLeft.Image = _guestPhotoImage
                End Select
            ElseIf AppState.CurrentMode = Resources2.StringTable.GetString2(156716) Or AppState.CurrentMode = Resources2.StringTable.GetString2(156720) Or AppState.CurrentMode = Resources2.StringTable.GetString2(156724) Then
                _guestPhotoImage = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(156728) & AppState.CurrentMode & Resources2.StringTable.GetString2(156732)))
                Me.picLeft.Image = _guestPhotoImage
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156736), ex.Message, "")
        End Try
    End Sub
#End Region

End Class
