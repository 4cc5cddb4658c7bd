' Loads a booking record held in the shared _choicesByIndex array into the guest and group form,
' writes the form back into that array, and saves it through _guestRecord. LoadGroupData handles
' phones, addresses, emails and remarks the same way: it shows the first filled slot of each
' group, and when none is filled it shows a default slot, which for phones, addresses and emails
' it also writes back into the array as the primary. SaveGroupBooking runs the save path in a
' fixed order: name check, StoreFormValues, ValidateEntries (which calls SaveRecord), then
' CaptureControlTags. Every routine here catches its own exceptions and passes them to
' AppState.HandleError; ValidateEntries then returns False.
Option Explicit On

Imports ZALDETIA.Libraries
Imports PRITALOR

Imports System.IO.Directory

Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports zaldetiaMessageBox
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Workspace
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Docking
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Management

Partial Public Class GuestDetailsForm2
    Inherits KryptonForm

    'BOOKING FORM---------------------------------------------------

    Private Sub LoadGroupData()
        ' Everything is read from _choicesByIndex, which must be filled before this runs. Each
        ' slot group follows one pattern: build each slot's text, tick its menu item when the text
        ' is non-empty, show the first non-empty slot on the button and text box, and keep that
        ' slot's number in a field. Because defaults are written back, the array can change during
        ' a load. An exception skips the remaining steps and is reported through HandleError.
        Try

            txtGroupName.Text = Trim(_choicesByIndex(188))
            ' The name parts at indexes 3 to 7 are joined with separator strings from the string
            ' table, and Trim applies to the joined result, not to each part.
            txtFullName.Text = Trim(_choicesByIndex(3) _
                                             & Resources2.StringTable.GetString2(156740) & _choicesByIndex(4) _
                                             & Resources2.StringTable.GetString2(156744) & _choicesByIndex(5) _
                                             & Resources2.StringTable.GetString2(156748) & _choicesByIndex(6) _
                                             & Resources2.StringTable.GetString2(156752) & _choicesByIndex(7))
            Call ResetFullNameIfDefault()
            Call ColorFullNameHint()
            txtRemark.Text = _choicesByIndex(81)
            ' Val turns the stored value into a number, so an empty or non-numeric entry gives 0,
            ' which the checks below treat as having no primary yet.
            _noOfHours = Val(_choicesByIndex(70)) 'primary Phone No
            _cachedAddressPartOne = GuestFormModule.BuildGuestPhone(_choicesByIndex, 1) 'business Phone No 1
            ' The slots run from 1 to 9 in a fixed order. The number passed to BuildGuestPhone is
            ' the same slot number that _noOfDays keeps and that RefreshPhoneFlags accepts.
            tsmBusinessPhoneNo1.Checked = IIf(_cachedAddressPartOne <> "", True, False)
            _cachedAddressPartTwo = GuestFormModule.BuildGuestPhone(_choicesByIndex, 2) 'business Phone No 2
            tsmBusinessPhoneNo2.Checked = IIf(_cachedAddressPartTwo <> "", True, False)
            _cachedAddressPartThree = GuestFormModule.BuildGuestPhone(_choicesByIndex, 3) 'business Fax No 1
            tsmBusinessFaxNo.Checked = IIf(_cachedAddressPartThree <> "", True, False)
            _cachedAddressPartFour = GuestFormModule.BuildGuestPhone(_choicesByIndex, 4) 'home Phone No 1
            tsmHomePhoneNo1.Checked = IIf(_cachedAddressPartFour <> "", True, False)
            _cachedAddressPartFive = GuestFormModule.BuildGuestPhone(_choicesByIndex, 5) 'home Phone No 2
            tsmHomePhoneNo2.Checked = IIf(_cachedAddressPartFive <> "", True, False)
            _cachedAddressPartSix = GuestFormModule.BuildGuestPhone(_choicesByIndex, 6) 'home Fax No
            tsmHomeFaxNo.Checked = IIf(_cachedAddressPartSix <> "", True, False)
            _cachedAddressPartSeven = GuestFormModule.BuildGuestPhone(_choicesByIndex, 7) 'mobile No
            tsmMobileNo.Checked = IIf(_cachedAddressPartSeven <> "", True, False)
            _cachedAddressPartEight = GuestFormModule.BuildGuestPhone(_choicesByIndex, 8) 'other Phone No
            tsmOtherPhoneNo.Checked = IIf(_cachedAddressPartEight <> "", True, False)
            _cachedAddressPartNine = GuestFormModule.BuildGuestPhone(_choicesByIndex, 9) 'other Fax No
            tsmOtherFaxNo.Checked = IIf(_cachedAddressPartNine <> "", True, False)

            ' The first non-empty slot, checked from 1 to 9, is the one displayed, and _noOfDays
            ' records which one it is. Example: slots 1 and 2 are empty and slot 3 is filled, so
            ' _noOfDays = 3 and the button shows the business fax label.
            If _cachedAddressPartOne <> "" Then
                _noOfDays = 1
                btnPhone.Text = tsmBusinessPhoneNo1.Text & ": "
                txtPhoneNumber.Text = _cachedAddressPartOne
            ElseIf _cachedAddressPartTwo <> "" Then
                _noOfDays = 2
                btnPhone.Text = tsmBusinessPhoneNo2.Text & ": "
                txtPhoneNumber.Text = _cachedAddressPartTwo
            ElseIf _cachedAddressPartThree <> "" Then
                _noOfDays = 3
                btnPhone.Text = tsmBusinessFaxNo.Text & ": "
                txtPhoneNumber.Text = _cachedAddressPartThree
            ElseIf _cachedAddressPartFour <> "" Then
                _noOfDays = 4
                btnPhone.Text = tsmHomePhoneNo1.Text & ": "
                txtPhoneNumber.Text = _cachedAddressPartFour
            ElseIf _cachedAddressPartFive <> "" Then
                _noOfDays = 5
                btnPhone.Text = tsmHomePhoneNo2.Text & ": "
                txtPhoneNumber.Text = _cachedAddressPartFive
            ElseIf _cachedAddressPartSix <> "" Then
                _noOfDays = 6
                btnPhone.Text = tsmHomeFaxNo.Text & ": "
                txtPhoneNumber.Text = _cachedAddressPartSix
            ElseIf _cachedAddressPartSeven <> "" Then
                _noOfDays = 7
                btnPhone.Text = tsmMobileNo.Text & ": "
                txtPhoneNumber.Text = _cachedAddressPartSeven
            ElseIf _cachedAddressPartEight <> "" Then
                _noOfDays = 8
                btnPhone.Text = tsmOtherPhoneNo.Text & ": "
                txtPhoneNumber.Text = _cachedAddressPartEight
            ElseIf _cachedAddressPartNine <> "" Then
                _noOfDays = 9
                btnPhone.Text = tsmOtherFaxNo.Text & ": "
                txtPhoneNumber.Text = _cachedAddressPartNine
            Else
                ' No phone is stored at all. AppState.ViewIndex 2 selects business phone 1 (slot
                ' 1), and any other view selects home phone 1 (slot 4). The text box receives that
                ' slot's cached value, which is empty here.
                If AppState.ViewIndex = 2 Then
                    _noOfDays = 1
                    btnPhone.Text = tsmBusinessPhoneNo1.Text & ": "
                    txtPhoneNumber.Text = _cachedAddressPartOne
                Else
                    _noOfDays = 4
                    btnPhone.Text = tsmHomePhoneNo1.Text & ": "
                    txtPhoneNumber.Text = _cachedAddressPartFour
                End If
                ' The default slot becomes the primary and is written back to index 70, so after
                ' this load the record carries a primary phone even though no number was entered.
                chkPrimaryPhoneNo.Checked = True
                _noOfHours = _noOfDays
                _choicesByIndex(70) = _noOfHours
            End If

            ' The primary box is ticked when the shown slot is the stored primary. Otherwise it
            ' keeps whatever checked state it already had.
            If _noOfHours = _noOfDays Then
                chkPrimaryPhoneNo.Checked = True
            End If

            ' With no primary (0) the box can always be used. Once a primary exists, the box stays
            ' enabled only while it is ticked. Example: index 70 holds 4 while slot 2 is shown and
            ' the box is unticked, so the box is disabled.
            If _noOfHours = 0 Then
                chkPrimaryPhoneNo.Enabled = True
            Else
                chkPrimaryPhoneNo.Enabled = chkPrimaryPhoneNo.Checked
            End If

            ' Addresses follow the same scheme. _expiryYear holds the stored primary address type
            ' and _expiryMonth holds the type shown: 1 business, 2 home, 3 other.
            _expiryYear = Val(_choicesByIndex(69)) 'primary Address

            ' An address type counts as present when any of its five fields has text. Business
            ' uses indexes 9 to 13, home 29 to 33, and other 54 to 58.
            If _choicesByIndex(9) <> "" Or _choicesByIndex(10) <> "" Or _choicesByIndex(11) <> "" Or _choicesByIndex(12) <> "" Or _choicesByIndex(13) <> "" Then
                tsmBusinessAdd.Checked = True
            Else
                tsmBusinessAdd.Checked = False
            End If

            If _choicesByIndex(29) <> "" Or _choicesByIndex(30) <> "" Or _choicesByIndex(31) <> "" Or _choicesByIndex(32) <> "" Or _choicesByIndex(33) <> "" Then
                tsmHomeAdd.Checked = True
            Else
                tsmHomeAdd.Checked = False
            End If

            If _choicesByIndex(54) <> "" Or _choicesByIndex(55) <> "" Or _choicesByIndex(56) <> "" Or _choicesByIndex(57) <> "" Or _choicesByIndex(58) <> "" Then
                tsmOtherAdd.Checked = True
            Else
                tsmOtherAdd.Checked = False
            End If
            ' Business is preferred over home, and home over other. FillAddressFields receives the
            ' chosen type number.
            If tsmBusinessAdd.Checked Then
                _expiryMonth = 1 '  business
                btnAddress.Text = tsmBusinessAdd.Text & ": "
                FillAddressFields(_choicesByIndex, _expiryMonth)
            ElseIf tsmHomeAdd.Checked Then
                _expiryMonth = 2 '  home
                btnAddress.Text = tsmHomeAdd.Text & ": "
                FillAddressFields(_choicesByIndex, _expiryMonth)
            ElseIf tsmOtherAdd.Checked Then
                _expiryMonth = 3 '  other
                btnAddress.Text = tsmOtherAdd.Text & ": "
                FillAddressFields(_choicesByIndex, _expiryMonth)
            Else
                ' No address of any type is stored. The country box is filled by a database query,
                ' and that text is also written into index 13 (business) or 33 (home), so a later
                ' load finds that type non-empty.
                txtCountry.Text = DatabaseModule.QueryString(Resources2.StringTable.GetString2(156812)) 'default country
                If AppState.ViewIndex = 2 Then
                    _expiryMonth = 1
                    btnAddress.Text = tsmBusinessAdd.Text & ": "
                    _choicesByIndex(13) = txtCountry.Text
                Else
                    _expiryMonth = 2
                    btnAddress.Text = tsmHomeAdd.Text & ": "
                    _choicesByIndex(33) = txtCountry.Text
                End If
                chkPrimaryAddress.Checked = True
                ' As with phones, the default type becomes the primary and is written back to
                ' index 69.
                _expiryYear = _expiryMonth
                _choicesByIndex(69) = _expiryYear

                Call RestoreAddressHints()
            End If

            ' This runs after every branch, so hint colouring applies to filled and defaulted
            ' addresses alike.
            Call ColorAddressHints()

            If _expiryYear = _expiryMonth Then
                chkPrimaryAddress.Checked = True
            End If

            ' The enable rule matches the phone box: free when no primary is stored, otherwise
            ' enabled only while ticked.
            If _expiryYear = 0 Then
                chkPrimaryAddress.Enabled = True
            Else
                chkPrimaryAddress.Enabled = chkPrimaryAddress.Checked
            End If

            ' Emails use three slots read by LoadDocumentNumber. Index 74 holds the primary slot,
            ' and an empty or non-numeric entry gives 0.
            _emailSelected = Val(_choicesByIndex(74)) 'Primary Email
            _emailOne = GuestFormModule.LoadDocumentNumber(_choicesByIndex, 1) 'Email 1
            tsmEmail1.Checked = IIf(_emailOne <> "", True, False)
            _emailTwo = GuestFormModule.LoadDocumentNumber(_choicesByIndex, 2) 'Email 2
            tsmEmail2.Checked = IIf(_emailTwo <> "", True, False)
            _emailThree = GuestFormModule.LoadDocumentNumber(_choicesByIndex, 3) 'Email 3
            tsmEmail3.Checked = IIf(_emailThree <> "", True, False)

            If _emailOne <> "" Then
                _emailStage = 1
                btnEmail.Text = tsmEmail1.Text & ": "
                txtEmail.Text = _emailOne
            ElseIf _emailTwo <> "" Then
                _emailStage = 2
                btnEmail.Text = tsmEmail2.Text & ": "
                txtEmail.Text = _emailTwo
            ElseIf _emailThree <> "" Then
                _emailStage = 3
                btnEmail.Text = tsmEmail3.Text & ": "
                txtEmail.Text = _emailThree

            Else
                ' With no email stored, slot 1 is shown empty and stored as the primary at index
                ' 74. Unlike phones and addresses, this default does not depend on ViewIndex.
                _emailStage = 1
                btnEmail.Text = tsmEmail1.Text & ": "
                txtEmail.Text = _emailOne
                chkPrimaryEmail.Checked = True
                _emailSelected = _emailStage
                _choicesByIndex(74) = _emailSelected
            End If

            If _emailSelected = _emailStage Then
                chkPrimaryEmail.Checked = True
            End If

            If _emailSelected = 0 Then
                chkPrimaryEmail.Enabled = True
            Else
                chkPrimaryEmail.Enabled = chkPrimaryEmail.Checked
            End If

            ' Five remark slots are read in this order: group, check in, in house, check out,
            ' payment. Each ticks its menu item when non-empty.
            _draftEmail = GuestFormModule.LoadComment(_choicesByIndex, 1) 'group
            tsmGroup.Checked = IIf(_draftEmail <> "", True, False)
            _checkInCode = GuestFormModule.LoadComment(_choicesByIndex, 2) 'check in
            tsmCheckIn.Checked = IIf(_checkInCode <> "", True, False)
            _draftStreet = GuestFormModule.LoadComment(_choicesByIndex, 3) 'in house
            tsmInHouse.Checked = IIf(_draftStreet <> "", True, False)
            _checkOutCode = GuestFormModule.LoadComment(_choicesByIndex, 4) 'check out
            tsmCheckOut.Checked = IIf(_checkOutCode <> "", True, False)
            _draftGroupName = GuestFormModule.LoadComment(_choicesByIndex, 5) 'payment
            tsmPayment.Checked = IIf(_draftGroupName <> "", True, False)

            ' The first non-empty remark wins, and _draftNoOfDays keeps its slot number (1 to 5).
            ' No primary flag is kept for remarks.
            If _draftEmail <> "" Then
                _draftNoOfDays = 1 'group
                btnRemark.Text = tsmGroup.Text & ": "
                txtRemark.Text = _draftEmail
            ElseIf _checkInCode <> "" Then
                _draftNoOfDays = 2 'check in
                btnRemark.Text = tsmCheckIn.Text & ": "
                txtRemark.Text = _checkInCode
            ElseIf _draftStreet <> "" Then
                _draftNoOfDays = 3 'in house
                btnRemark.Text = tsmInHouse.Text & ": "
                txtRemark.Text = _draftStreet
            ElseIf _checkOutCode <> "" Then
                _draftNoOfDays = 4 'check out
                btnRemark.Text = tsmCheckOut.Text & ": "
                txtRemark.Text = _checkOutCode
            ElseIf _draftGroupName <> "" Then
                _draftNoOfDays = 5 'payment
                btnRemark.Text = tsmPayment.Text & ": "
                txtRemark.Text = _draftGroupName
            Else
                ' No remark is stored, so slot 1 is chosen. Because _draftEmail is empty in this
                ' branch, the remark box is left blank.
                _draftNoOfDays = 1
                btnRemark.Text = tsmGroup.Text & ": "
                txtRemark.Text = _draftEmail
            End If

        Catch ex As Exception
            ' The prefix plus a string-table text identifies this routine in the error report, and
            ' ex.Message supplies the detail.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156864), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Records each edited control's current value in its own Tag at the moment this runs. Text
    ''' values are trimmed, the in date is stored as formatted text rather than a Date, the day
    ''' count as the spinner value, and check boxes as their CheckState. SaveGroupBooking calls this
    ''' after every save attempt.
    ''' </summary>
    Private Sub CaptureControlTags()
        Try

            dtpInDate.Tag = DateFormatting.FormatDate(dtpInDate.Value, False, True, True)
            nduNoOfDays.Tag = nduNoOfDays.Value
            txtFullName.Tag = Trim(txtFullName.Text)
            txtStreet.Tag = Trim(txtStreet.Text)
            txtCity.Tag = Trim(txtCity.Text)
            txtState.Tag = Trim(txtState.Text)
            txtZipCode.Tag = Trim(txtZipCode.Text)
            txtCountry.Tag = Trim(txtCountry.Text)
            txtPhoneNumber.Tag = Trim(txtPhoneNumber.Text)
            txtEmail.Tag = Trim(txtEmail.Text)
            cboBusinessSourceCategory.Tag = cboBusinessSourceCategory.Text
            chkPrimaryAddress.Tag = chkPrimaryAddress.CheckState 'chkPrimaryAddress Checkbox
            chkPrimaryEmail.Tag = chkPrimaryEmail.CheckState 'chkPrimaryEmail Checkbox
            chkPrimaryPhoneNo.Tag = chkPrimaryPhoneNo.CheckState 'chkPrimaryPhoneNo Checkbox

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156868), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows one of two panels filling the form: 1 for guest info, 2 for stay info. Both panels are
    ''' hidden first, so any other index leaves neither visible.
    ''' </summary>
    Private Sub SetActivePanel(ByVal panelIndex As Integer)
        Try

            hgGuestInfo.Visible = False
            hgStayInfo.Visible = False

            If panelIndex = 2 Then
                hgStayInfo.Visible = True
                hgStayInfo.Dock = DockStyle.Fill
            ElseIf panelIndex = 1 Then
                hgGuestInfo.Visible = True
                hgGuestInfo.Dock = DockStyle.Fill
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156872), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies form values and fixed defaults into _choicesByIndex ahead of the save. Phone, address
    ''' and email values are not written here.
    ''' </summary>
    Private Sub StoreFormValues()
        Try

            ' SelectedIndex is what gets stored, so -1 is saved when nothing is selected.
            _choicesByIndex(116) = cboBusinessSourceCategory.SelectedIndex 'business source category
            _choicesByIndex(188) = Trim(txtGroupName.Text)
            ' Val followed by CInt normalises whatever index 78 holds to a whole number. Empty or
            ' non-numeric text becomes 0, and "3.6" becomes 4 because CInt rounds.
            _choicesByIndex(78) = CInt(Val(_choicesByIndex(78)))
            _choicesByIndex(80) = ""

            ' Indexes 1 and 89 to 91 are reset to -1 on every save.
            _choicesByIndex(1) = -1
            _choicesByIndex(89) = -1
            _choicesByIndex(90) = -1
            _choicesByIndex(91) = -1

            ' The date code at index 95 is built from the in date only when _guestId is -1.
            ' Otherwise index 95 keeps the value already in the array.
            If _guestId = -1 Then _choicesByIndex(95) = SalesHelpers.BuildDateCode(dtpInDate.Value)

            ' Indexes 92, 93, 134, 135 and 145 all receive AppState.ClientModuleId.
            _choicesByIndex(92) = AppState.ClientModuleId
            _choicesByIndex(93) = AppState.ClientModuleId
            _choicesByIndex(94) = -1

            _choicesByIndex(96) = dtpInDate.Value 'in date
            ' Dates are stored as Date values at indexes 96 and 98. The times are stored
            ' separately, as formatted text, at 161 and 162.
            _choicesByIndex(161) = DateFormatting.FormatTime(dtpInTime.Value, False)
            _choicesByIndex(97) = ""
            _choicesByIndex(98) = dtpOutDate.Value 'out date
            _choicesByIndex(162) = DateFormatting.FormatTime(dtpOutTime.Value, False)
            _choicesByIndex(99) = ""
            _choicesByIndex(100) = nduNoOfDays.Value 'number of days

            _choicesByIndex(101) = -1

            _choicesByIndex(120) = 1
            ' With AppSettings.ShowParameters set, the timestamp at index 130 is the current time
            ' passed through ApplyTimeOffset. Otherwise it is the plain current time.
            If AppSettings.ShowParameters Then
                Dim offsetNow As Date
                offsetNow = DateTime.Now
                offsetNow = AppState.ApplyTimeOffset(offsetNow)
                _choicesByIndex(130) = offsetNow
            Else
                _choicesByIndex(130) = DateTime.Now
            End If

            _choicesByIndex(131) = AppState.ReferenceDate
            _choicesByIndex(134) = AppState.ClientModuleId
            _choicesByIndex(135) = AppState.ClientModuleId
            _choicesByIndex(136) = AppState.ReferenceDate
            _choicesByIndex(137) = False
            _choicesByIndex(146) = ""
            _choicesByIndex(145) = AppState.ClientModuleId

            If AppSettings.ShowParameters Then
                Dim stampDate As Date
                ' Joins the reference date with the current time of day, in the ShortTimePattern format,
                ' into one value. This is parsed by CDate, so the result depends on the current
                ' culture's date parsing.
                stampDate = CDate(AppState.ReferenceDate & ": " & Format(DateAndTime.Now, AppState.ShortTimePattern))
                stampDate = AppState.ApplyTimeOffset(stampDate)
                ' This is stored as text: the formatted date, " - ", then the time in
                ' AppState.TimeDisplayFormat, both taken from the offset value.
                _choicesByIndex(148) = DateFormatting.FormatDate(stampDate, False, True, True) & " - " & Format(stampDate, AppState.TimeDisplayFormat)
            Else
                ' Without ShowParameters, the date part is the reference date and the time part is
                ' the current clock time, with no offset applied.
                _choicesByIndex(148) = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & " - " & Format(DateAndTime.Now, Resources2.StringTable.GetString2(156888))
            End If
            _choicesByIndex(149) = False

            ' Indexes 166 and 167 combine each date picker with its time picker through
            ' FormatDateRange. Indexes 168 and 169 hold the times alone, in a format from the
            ' string table.
            _choicesByIndex(166) = DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)
            _choicesByIndex(167) = DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)
            _choicesByIndex(168) = Format(dtpInTime.Value, Resources2.StringTable.GetString2(156892))
            _choicesByIndex(169) = Format(dtpOutTime.Value, Resources2.StringTable.GetString2(156896))

            _choicesByIndex(172) = 0
            _choicesByIndex(174) = 0

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156900), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets LastDate on _guestRecord, then saves through SaveRecord and returns its result.
    ''' LastDate comes from the expiry picker only when the picker is both visible and ticked;
    ''' otherwise it is DateTime.MinValue. An exception makes this return False.
    ''' </summary>
    Private Function ValidateEntries() As Boolean
        Try

            With _guestRecord
                If dtpExpiryDate.Visible And dtpExpiryDate.Checked Then
                    .LastDate = dtpExpiryDate.Value.Date
                Else
                    .LastDate = DateTime.MinValue
                End If

                ' SaveRecord receives the whole array and _lastValue. Its Boolean result decides
                ' whether SaveGroupBooking takes the new _guestId.
                Return .SaveRecord(_choicesByIndex, _lastValue)
            End With

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156904), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Re-reads one phone slot from the array and updates that slot's cached text and menu tick.
    ''' Passing 0, or omitting the argument, uses the slot currently shown (_noOfDays). A value
    ''' outside 1 to 9 changes nothing.
    ''' </summary>
    Private Sub RefreshPhoneFlags(Optional phoneIndex As Integer = 0)

        Try

            If phoneIndex = 0 Then phoneIndex = _noOfDays
            Select Case phoneIndex

                Case 1 'business Phone No 1
                    _cachedAddressPartOne = GuestFormModule.BuildGuestPhone(_choicesByIndex, 1) 'business Phone No 1
                    tsmBusinessPhoneNo1.Checked = IIf(_cachedAddressPartOne <> "", True, False)
                Case 2 'business Phone No 2
                    _cachedAddressPartTwo = GuestFormModule.BuildGuestPhone(_choicesByIndex, 2) 'business Phone No 2
                    tsmBusinessPhoneNo2.Checked = IIf(_cachedAddressPartTwo <> "", True, False)
                Case 3 'business Fax No 1
                    _cachedAddressPartThree = GuestFormModule.BuildGuestPhone(_choicesByIndex, 3) 'business Fax No 1
                    tsmBusinessFaxNo.Checked = IIf(_cachedAddressPartThree <> "", True, False)
                Case 4 'home Phone No 1
                    _cachedAddressPartFour = GuestFormModule.BuildGuestPhone(_choicesByIndex, 4) 'home Phone No 1
                    tsmHomePhoneNo1.Checked = IIf(_cachedAddressPartFour <> "", True, False)
                Case 5 'home Phone No 2
                    _cachedAddressPartFive = GuestFormModule.BuildGuestPhone(_choicesByIndex, 5) 'home Phone No 2
                    tsmHomePhoneNo2.Checked = IIf(_cachedAddressPartFive <> "", True, False)
                Case 6 'home Fax No
                    _cachedAddressPartSix = GuestFormModule.BuildGuestPhone(_choicesByIndex, 6) 'home Fax No
                    tsmHomeFaxNo.Checked = IIf(_cachedAddressPartSix <> "", True, False)
                Case 7 'mobile No
                    _cachedAddressPartSeven = GuestFormModule.BuildGuestPhone(_choicesByIndex, 7) 'mobile No
                    tsmMobileNo.Checked = IIf(_cachedAddressPartSeven <> "", True, False)
                Case 8 'other Phone No
                    _cachedAddressPartEight = GuestFormModule.BuildGuestPhone(_choicesByIndex, 8) 'other Phone No
                    tsmOtherPhoneNo.Checked = IIf(_cachedAddressPartEight <> "", True, False)
                Case 9 'other Fax No
                    _cachedAddressPartNine = GuestFormModule.BuildGuestPhone(_choicesByIndex, 9) 'other Fax No
                    tsmOtherFaxNo.Checked = IIf(_cachedAddressPartNine <> "", True, False)

            End Select

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156908), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Saves the group booking in a fixed order: name check, StoreFormValues, ValidateEntries, then
    ''' CaptureControlTags.
    ''' </summary>
    Private Sub SaveGroupBooking()
        Try
            ' The test is on the trimmed text, so an empty or blank box stops the save. Nothing
            ' is stored before this return.
            If Trim(txtGroupName.Text) = "" Then
                zaldetiaMsgBox.Show(Localizer.GetText(492, Resources2.StringTable.GetString2(156912)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning) : txtGroupName.Focus() : Return
            End If

            ' StoreFormValues handles its own errors, so if it fails, the save still runs with
            ' whatever the array holds.
            Call StoreFormValues() 'update information

            If ValidateEntries() Then

                ' This test reads _guestId before the next line replaces it, so the message
                ' appears only when the booking had no positive id when the save began.
                If _guestId <= 0 Then
                    zaldetiaMsgBox.Show(Localizer.GetText(493, Resources2.StringTable.GetString2(156916)) & vbCrLf & Localizer.GetText(494, Resources2.StringTable.GetString2(156924)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                ' After a successful save, _guestId takes the record's id. StoreFormValues
                ' compares that id with -1 on the next save to decide whether to rebuild the date
                ' code.
                _guestId = _guestRecord.RecordId

            End If

            ' This runs whether or not the save succeeded, so the Tags take the current control
            ' values even after a failed save.
            Call CaptureControlTags() 'tag all textbox

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(156928), ex.Message, "")
        End Try
    End Sub

    'End---------------------------------------------------

End Class
