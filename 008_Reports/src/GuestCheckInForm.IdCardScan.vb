' Fills the contact section of the guest check-in form from the shared CheckInInfo array and
' captures guest identity data from a card scanner. LoadContactDetails picks which phone, address
' and email slot to show, checks the menu item of every filled slot, and writes a default primary
' slot back into CheckInInfo when no slot of that kind has data. The two scan handlers clear a
' common set of string fields and fill them either from an in-process IDScan object or from the
' external ProcessingForm. They then call CheckDuplicateRecord before SaveGuest and before
' archiving or deleting scan files. The email and address handlers keep CheckInInfo in step with
' the text boxes as the user edits, using the slot indexes (_buildingId, _addressFieldIndex) that
' LoadContactDetails chose.
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports PRITALOR
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32

Imports ELTETIX.Libraries.Enumerations
Imports ComponentFactory.Krypton.Toolkit
Imports System.ComponentModel

Partial Public Class GuestCheckInForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Shared Procedures "

#Region " Display Data to UI "

    ''' <summary>
    ''' Must run after CheckInInfo is populated. It reads name parts from indexes 3 to 7, the
    ''' company from 84, and the stored primary phone, address and email slots from 70, 69 and 74.
    ''' For each of these three kinds it shows the first filled slot and decides whether the primary
    ''' checkbox is ticked and enabled.
    ''' </summary>
    Private Sub LoadContactDetails()
        Try

            ' Joins the five name parts with separators from the string table. Trim removes only
            ' outer whitespace, so empty leading or trailing parts leave no spaces at the ends.
            txtFullName.Text = Trim(CheckInInfo(3) & _
                                    Resources2.StringTable.GetString2(224440) & CheckInInfo(4) & _
                                    Resources2.StringTable.GetString2(224444) & CheckInInfo(5) & _
                                    Resources2.StringTable.GetString2(224448) & CheckInInfo(6) & _
                                    Resources2.StringTable.GetString2(224452) & CheckInInfo(7))

            ' FillFullName and UpdateFullNameColor run after the box is set, so they see the
            ' loaded name rather than the previous one.
            FillFullName()

            UpdateFullNameColor()

            txtCompanyName.Text = CheckInInfo(84)

            ' Get Primary Phone
            _days = CInt(Val(CheckInInfo(70)))
            ' _days, read just above from CheckInInfo(70), is the stored primary phone slot; Val
            ' turns empty or non-numeric text into 0, meaning no primary. Each of the nine slots,
            ' 1 to 9, is built by BuildGuestPhone and its menu item is checked only when the built
            ' value is non-empty.
            _businessPhoneNo1Value = GuestFormModule.BuildGuestPhone(CheckInInfo, 1)
            tsmBusinessPhoneNo1.Checked = IIf(_businessPhoneNo1Value = "", False, True)
            _businessPhoneNo2Value = GuestFormModule.BuildGuestPhone(CheckInInfo, 2)
            tsmBusinessPhoneNo2.Checked = IIf(_businessPhoneNo2Value = "", False, True)
            _businessFaxNoValue = GuestFormModule.BuildGuestPhone(CheckInInfo, 3)
            tsmBusinessFaxNo.Checked = IIf(_businessFaxNoValue = "", False, True)
            _homePhoneNo1Value = GuestFormModule.BuildGuestPhone(CheckInInfo, 4)
            tsmHomePhoneNo1.Checked = IIf(_homePhoneNo1Value = "", False, True)
            _homePhoneNo2Value = GuestFormModule.BuildGuestPhone(CheckInInfo, 5)
            tsmHomePhoneNo2.Checked = IIf(_homePhoneNo2Value = "", False, True)
            _homeFaxNoValue = GuestFormModule.BuildGuestPhone(CheckInInfo, 6)
            tsmHomeFaxNo.Checked = IIf(_homeFaxNoValue = "", False, True)
            ' Slots 7, 8 and 9 are kept in _documentNo, _documentIssuer and _documentExpiry and
            ' drive the mobile, other-phone and other-fax menu items.
            _documentNo = GuestFormModule.BuildGuestPhone(CheckInInfo, 7)
            tsmMobileNo.Checked = IIf(_documentNo = "", False, True)
            _documentIssuer = GuestFormModule.BuildGuestPhone(CheckInInfo, 8)
            tsmOtherPhoneNo.Checked = IIf(_documentIssuer = "", False, True)
            _documentExpiry = GuestFormModule.BuildGuestPhone(CheckInInfo, 9)
            tsmOtherFaxNo.Checked = IIf(_documentExpiry = "", False, True)

            ' The first non-empty slot in order 1 to 9 is displayed, and _hours records its
            ' number. Example: slots 1 to 3 empty and slot 4 filled gives _hours = 4, the home
            ' phone 1 caption on btnPhone, and that number in txtPhoneNumber.
            If _businessPhoneNo1Value <> "" Then
                _hours = 1
                btnPhone.Text = tsmBusinessPhoneNo1.Text & Resources2.StringTable.GetString2(224456)
                txtPhoneNumber.Text = _businessPhoneNo1Value
            ElseIf _businessPhoneNo2Value <> "" Then
                _hours = 2
                btnPhone.Text = tsmBusinessPhoneNo2.Text & Resources2.StringTable.GetString2(224460)
                txtPhoneNumber.Text = _businessPhoneNo2Value
            ElseIf _businessFaxNoValue <> "" Then
                _hours = 3
                btnPhone.Text = tsmBusinessFaxNo.Text & Resources2.StringTable.GetString2(224464)
                txtPhoneNumber.Text = _businessFaxNoValue
            ElseIf _homePhoneNo1Value <> "" Then
                _hours = 4
                btnPhone.Text = tsmHomePhoneNo1.Text & Resources2.StringTable.GetString2(224468)
                txtPhoneNumber.Text = _homePhoneNo1Value
            ElseIf _homePhoneNo2Value <> "" Then
                _hours = 5
                btnPhone.Text = tsmHomePhoneNo2.Text & Resources2.StringTable.GetString2(224472)
                txtPhoneNumber.Text = _homePhoneNo2Value
            ElseIf _homeFaxNoValue <> "" Then
                _hours = 6
                btnPhone.Text = tsmHomeFaxNo.Text & Resources2.StringTable.GetString2(224476)
                txtPhoneNumber.Text = _homeFaxNoValue
            ElseIf _documentNo <> "" Then
                _hours = 7
                btnPhone.Text = tsmMobileNo.Text & Resources2.StringTable.GetString2(224480)
                txtPhoneNumber.Text = _documentNo
            ElseIf _documentIssuer <> "" Then
                _hours = 8
                btnPhone.Text = tsmOtherPhoneNo.Text & Resources2.StringTable.GetString2(224484)
                txtPhoneNumber.Text = _documentIssuer
            ElseIf _documentExpiry <> "" Then
                _hours = 9
                btnPhone.Text = tsmOtherFaxNo.Text & Resources2.StringTable.GetString2(224488)
                txtPhoneNumber.Text = _documentExpiry
            Else
                ' No phone slot has data. View 2 shows slot 1 and every other view shows slot 4,
                ' both with an empty text box. The shown slot is then made primary and written
                ' back to CheckInInfo(70), so later saves see a primary slot.
                If AppState.ViewIndex = 2 Then
                    _hours = 1
                    btnPhone.Text = tsmBusinessPhoneNo1.Text & Resources2.StringTable.GetString2(224492)
                    txtPhoneNumber.Text = _businessPhoneNo1Value
                Else
                    _hours = 4
                    btnPhone.Text = tsmHomePhoneNo1.Text & Resources2.StringTable.GetString2(224496)
                    txtPhoneNumber.Text = _homePhoneNo1Value
                End If
                chkPrimaryPhoneNo.Checked = True
                _days = _hours
                CheckInInfo(70) = _days
            End If
            ' The checkbox is ticked when the stored primary slot is the one on screen. The code
            ' never clears it here, so a mismatch leaves its earlier state.
            If _days = _hours Then
                chkPrimaryPhoneNo.Checked = True
            End If
            ' With no primary stored (0) the user may set one. Otherwise the box stays editable
            ' only while it shows the primary slot. Example: _days = 2 and _hours = 1 disables it
            ' unless it was already checked.
            If _days = 0 Then
                chkPrimaryPhoneNo.Enabled = True
            Else
                chkPrimaryPhoneNo.Enabled = chkPrimaryPhoneNo.Checked
            End If

            ' Get Primary Address
            _addressPrimaryValue = CInt(Val(CheckInInfo(69)))

            ' An address group counts as filled when any of its five fields is non-empty. Business
            ' uses CheckInInfo 9 to 13, home uses 29 to 33, and other uses 54 to 58.
            If CheckInInfo(9) <> "" Or CheckInInfo(10) <> "" _
                Or CheckInInfo(11) <> "" Or CheckInInfo(12) <> "" _
                Or CheckInInfo(13) <> "" Then
                tsmBusinessAdd.Checked = True
            Else
                tsmBusinessAdd.Checked = False
            End If
            If CheckInInfo(29) <> "" Or CheckInInfo(30) <> "" _
                Or CheckInInfo(31) <> "" Or CheckInInfo(32) <> "" _
                Or CheckInInfo(33) <> "" Then
                tsmHomeAdd.Checked = True
            Else
                tsmHomeAdd.Checked = False
            End If
            If CheckInInfo(54) <> "" Or CheckInInfo(55) <> "" _
                Or CheckInInfo(56) <> "" Or CheckInInfo(57) <> "" _
                Or CheckInInfo(58) <> "" Then
                tsmOtherAdd.Checked = True
            Else
                tsmOtherAdd.Checked = False
            End If

            ' The first filled group, checked in business, home, other order, becomes
            ' _addressFieldIndex (1, 2 or 3), and ShowAddressFields loads that group into the
            ' address boxes.
            If tsmBusinessAdd.Checked = True Then
                _addressFieldIndex = 1
                btnAddress.Text = tsmBusinessAdd.Text & Resources2.StringTable.GetString2(224500)
                ShowAddressFields(CheckInInfo, _addressFieldIndex)
            ElseIf tsmHomeAdd.Checked = True Then
                _addressFieldIndex = 2
                btnAddress.Text = tsmHomeAdd.Text & Resources2.StringTable.GetString2(224504)
                ShowAddressFields(CheckInInfo, _addressFieldIndex)
            ElseIf tsmOtherAdd.Checked = True Then
                _addressFieldIndex = 3
                btnAddress.Text = tsmOtherAdd.Text & Resources2.StringTable.GetString2(224508)
                ShowAddressFields(CheckInInfo, _addressFieldIndex)
            Else
                ' No group is filled, so the slot comes from the view: 2 picks business, and any
                ' other view picks home. That slot becomes primary in CheckInInfo(69), and
                ' FillEmptyAddressFields runs instead of ShowAddressFields.
                If AppState.ViewIndex = 2 Then
                    _addressFieldIndex = 1
                    btnAddress.Text = tsmBusinessAdd.Text & Resources2.StringTable.GetString2(224512)
                Else
                    _addressFieldIndex = 2
                    btnAddress.Text = tsmHomeAdd.Text & Resources2.StringTable.GetString2(224516)
                End If
                chkPrimaryAddress.Checked = True
                _addressPrimaryValue = _addressFieldIndex
                CheckInInfo(69) = _addressPrimaryValue
                FillEmptyAddressFields()
            End If

            ' Colors are updated before the checkbox logic. The checkbox then follows the same
            ' rule as the phone: ticked on a match, and enabled when there is no primary or it is
            ' already checked.
            UpdateAddressColors()
            If _addressPrimaryValue = _addressFieldIndex Then
                chkPrimaryAddress.Checked = True
            End If
            If _addressPrimaryValue = 0 Then
                chkPrimaryAddress.Enabled = True
            Else
                chkPrimaryAddress.Enabled = chkPrimaryAddress.Checked
            End If

            ' Get Primary Email
            _emailPrimaryValue = CInt(Val(CheckInInfo(74)))

            ' Email slots 1 to 3 come from LoadDocumentNumber and are held in _addressLine,
            ' _homeEmail and _faxNo. _buildingId records the displayed slot, and
            ' CommitEmailAddress later writes edits back to that slot.
            _addressLine = GuestFormModule.LoadDocumentNumber(CheckInInfo, 1)
            tsmBusinessEmail.Checked = IIf(_addressLine = "", False, True)
            _homeEmail = GuestFormModule.LoadDocumentNumber(CheckInInfo, 2)
            tsmHomeEmail.Checked = IIf(_homeEmail = "", False, True)
            _faxNo = GuestFormModule.LoadDocumentNumber(CheckInInfo, 3)
            tsmOtherEmail.Checked = IIf(_faxNo = "", False, True)

            If _addressLine <> "" Then
                _buildingId = 1
                btnEmail.Text = tsmBusinessEmail.Text & Resources2.StringTable.GetString2(224520)
                txtEmail.Text = _addressLine
            ElseIf _homeEmail <> "" Then
                _buildingId = 2
                btnEmail.Text = tsmHomeEmail.Text & Resources2.StringTable.GetString2(224524)
                txtEmail.Text = _homeEmail
            ElseIf _faxNo <> "" Then
                _buildingId = 3
                btnEmail.Text = tsmOtherEmail.Text & Resources2.StringTable.GetString2(224528)
                txtEmail.Text = _faxNo
            Else
                ' With no email in any slot, slot 1 is shown regardless of the view and becomes
                ' the primary written to CheckInInfo(74).
                _buildingId = 1
                btnEmail.Text = tsmBusinessEmail.Text & Resources2.StringTable.GetString2(224532)
                txtEmail.Text = _addressLine
                chkPrimaryEmail.Checked = True
                _emailPrimaryValue = _buildingId
                CheckInInfo(74) = _emailPrimaryValue
            End If

            If _emailPrimaryValue = _buildingId Then
                chkPrimaryEmail.Checked = True
            End If
            If _emailPrimaryValue = 0 Then
                chkPrimaryEmail.Enabled = True
            Else
                chkPrimaryEmail.Enabled = chkPrimaryEmail.Checked
            End If

        Catch ex As Exception
            ' Any exception is reported with the form's error context. Controls set before the
            ' failing step keep their new values.
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(224536), ex.Message, "")
        End Try
    End Sub

#End Region

#End Region

#Region " Handlers Developer Mode "

    'Scan ID button click
    Private Sub ScanIdCard(ByVal e As System.Object, ByVal s As System.EventArgs) Handles btnGuestScanID.Click
        ' Handler for the scan-ID button. allowed is forced to True, so the scan always proceeds,
        ' unlike the passport handler, which reads it from the registry.
        Dim allowed As Boolean = False
        Dim ei As Dictionary(Of String, String)

        Try
            ei = New Dictionary(Of String, String)

            allowed = True

            ' Clears the scan result fields so that a scan filling nothing cannot carry values
            ' over from an earlier scan. _companyName is not in this list; each scan path sets it
            ' itself.
            _street = ""
            _birthDateText = ""
            _documentCountText = ""
            _streetAddress = ""
            _cityName = ""
            _email = ""
            _phoneNumber = ""
            _countryName = ""
            _firstName = ""
            _lastName = ""
            _building = ""
            _floor = ""
            _checkOutDateText = ""
            _contactInfo = ""


            If allowed Then
                Dim strIDImagePath As String
                Dim strFaceImagePath As String
                Dim strScanType As String

                ' Two capture paths: an in-process IDScan object when no external scanner is
                ' configured, or the ProcessingForm, which reads results from a file.
                If Not AppSettings.UseExternalScanner Then
                    strScanType = ""
                    Try
                        ' The ID and face image file names are built from _bookingId plus fixed
                        ' suffixes, which ties the captured images to this booking.
                        strIDImagePath = _bookingId & Resources2.StringTable.GetString2(224540)
                        strFaceImagePath = _bookingId & Resources2.StringTable.GetString2(224544)

                        Dim ids As New IDScan

                        With ids
                            .ApplicationName = AppState.AppTitle
                            ' A CloudScannerType of 2 is mapped to a specific gEnumScanShell
                            ' member, and any other value is passed through unchanged.
                            .CardScanner = CInt(IIf(AppState.CloudScannerType = 2, gEnumScanShell.ScanShell800, AppState.CloudScannerType))
                            .CardScannerFolder = AppState.CardScannerFolder
                            .IDFileName = strIDImagePath
                            .FaceScannerFolder = AppState.GuestImageFolder
                            .FaceFileName = strFaceImagePath

                            ' The only effect of the ProcessIDCard result is on _floor: on success
                            ' it takes the ID number, and on failure it takes a string-table text
                            ' with a substring removed. The other fields are copied from the
                            ' object either way.
                            If .ProcessIDCard("", "") Then
                                _floor = .IDNumber
                            Else
                                _floor = Resources2.StringTable.GetString2(224548).Replace(Resources2.StringTable.GetString2(224552), "")
                            End If
                            _street = .FirstName & Resources2.StringTable.GetString2(224556) & .MiddleName & Resources2.StringTable.GetString2(224560) & .LastName
                            _firstName = .FirstName
                            _building = .MiddleName
                            _lastName = .LastName
                            _checkOutDateText = .IDExpireDate
                            _birthDateText = .DOB
                            _documentCountText = .Gender.ToString
                            _streetAddress = .Address
                            _cityName = .City
                            _email = .State
                            _phoneNumber = .Zip
                            _countryName = .Country
                            ' _companyName marks which capture path ran. The duplicate check below
                            ' compares it with a string-table value to choose record type 2 or 3.
                            _companyName = Resources2.StringTable.GetString2(224564)
                            _contactInfo = .BarcodeRawData
                        End With
                        ids = Nothing
                    Catch ex As Exception
                        ' Scan errors are reported and swallowed here, so the duplicate check
                        ' still runs with whatever fields were filled.
                        AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(224568), ex.ToString, "")
                    End Try
                Else
                    ' The ProcessingForm is given the result file under ScanResultFolder, the
                    ' booking as file base, and the mode before ShowProgress. A negative exit code
                    ' abandons the scan before any save. An exit code of 1 copies every result
                    ' field. Any other non-negative code leaves the fields blank but still reaches
                    ' the duplicate check.
                    _companyName = Resources2.StringTable.GetString2(224572)
                    With My.Forms.ProcessingForm
                        .SetResultFile(AppState.ScanResultFolder & _bookingId & Resources2.StringTable.GetString2(224576))
                        .SetFileBase(_bookingId)
                        .SetMode(_companyName)
                        .ShowProgress(Resources2.StringTable.GetString2(224580))
                        If .GetExitCode() < 0 Then
                            My.Forms.ProcessingForm = Nothing
                            Return
                        Else
                            If .GetExitCode() = 1 Then
                                _street = .GetSource() & Resources2.StringTable.GetString2(224584) & .GetTarget() & Resources2.StringTable.GetString2(224588) & .GetPath()
                                _firstName = .GetSource()
                                _building = .GetTarget()
                                _lastName = .GetPath()
                                _checkOutDateText = .GetDetail()
                                _birthDateText = .GetRegion()
                                ' CInt throws if GetCode returns non-numeric text. The outer Catch
                                ' then reports it and nothing is saved.
                                _documentCountText = CInt(.GetCode()).ToString
                                _streetAddress = .GetPublisher()
                                _cityName = .GetCategory()
                                _email = .GetSummary()
                                _phoneNumber = .GetAuthor()
                                _countryName = .GetOrigin()
                                _contactInfo = .GetNotes()
                                _floor = .GetSuffix()
                            End If
                        End If
                    End With
                End If


                ' The record is saved only when CheckDuplicateRecord returns True. It receives the
                ' booking, record type 2 or 3, and the ID number held in _floor.
                If AppState.CheckDuplicateRecord(_bookingId, CInt(IIf(_companyName = Resources2.StringTable.GetString2(224592), 2, 3)), _floor, Resources2.StringTable.GetString2(224596)) Then
                    ' Internal path: the captured image is moved to the archive first. It is shown
                    ' in picGuestPicture only while AppState.LoadIdImage is set, and the flag is
                    ' then reset, so the picture loads once. SaveGuest runs only when
                    ' IsCodeEnabled is set, and its result is not checked.
                    If Not AppSettings.UseExternalScanner Then
                        Dim guestpic As String = ""
                        guestpic = FileArchiver.MoveFileToArchive(_bookingId)
                        If AppState.LoadIdImage Then
                            picGuestPicture.ImageLocation = guestpic
                            AppState.LoadIdImage = False
                        End If

                        FileArchiver.ArchiveVersionedFiles(_bookingId, Resources2.StringTable.GetString2(224600), _floor)
                        If AppState.IsCodeEnabled Then
                            SaveGuest(False)
                        End If
                    Else
                        ' External path: the guest is saved first. If SaveGuest fails the handler
                        ' leaves and the result file stays on disk. It is deleted only after a
                        ' successful save.
                        If SaveGuest(False) Then
                        Else
                            Exit Sub
                        End If

                        If System.IO.File.Exists(AppState.ScanResultFolder & _bookingId & Resources2.StringTable.GetString2(224604)) Then
                            System.IO.File.Delete(AppState.ScanResultFolder & _bookingId & Resources2.StringTable.GetString2(224608))
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(224612), ex.ToString, "")
        Finally
            ' Setting the My.Forms default instance to Nothing disposes it, so the next scan gets
            ' a fresh ProcessingForm with no leftover exit code or results. This also runs on the
            ' early Return and Exit Sub paths.
            My.Forms.ProcessingForm = Nothing
        End Try
    End Sub

    'Scan passport button click
    Private Sub ScanIdCardFromRegistry(ByVal e As System.Object, ByVal s As System.EventArgs) Handles btnGuestScanPassport.Click
        ' Handler for the passport button. Scanning is allowed only when a value under
        ' AppState.RegistryKeyPath in HKLM evaluates to 1. A missing key or value, or any other
        ' number, leaves allowed False and shows a warning.
        Dim allowed As Boolean = False
        Dim ei As Dictionary(Of String, String)


        Try
            Dim regKey As RegistryKey

            ' The key is opened read-only and closed right after the check, before any scanning
            ' starts.
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(AppState.RegistryKeyPath, False)
            ei = New Dictionary(Of String, String)

            If regKey Is Nothing OrElse regKey.GetValue(Resources2.StringTable.GetString2(224616)) Is Nothing Then
            Else
                If Val(regKey.GetValue(Resources2.StringTable.GetString2(224620))) = 1 Then
                    allowed = True
                End If
            End If
            If regKey IsNot Nothing Then
                regKey.Close()
            End If


            _street = ""
            _birthDateText = ""
            _documentCountText = ""
            _streetAddress = ""
            _cityName = ""
            _email = ""
            _phoneNumber = ""
            _countryName = ""
            _firstName = ""
            _lastName = ""
            _building = ""
            _floor = ""
            _checkOutDateText = ""
            _contactInfo = ""
            ' The fields are cleared before the allowed test, so a refused attempt still blanks
            ' them.
            If allowed Then
                Dim strIDImagePath As String
                Dim strFaceImagePath As String
                Dim strScanType As String

                If Not AppSettings.UseExternalScanner Then
                    strScanType = ""

                    Try
                        strIDImagePath = _bookingId & Resources2.StringTable.GetString2(224624)
                        strFaceImagePath = _bookingId & Resources2.StringTable.GetString2(224628)

                        Dim ids As New IDScan

                        With ids
                            .ApplicationName = AppState.AppTitle
                            ' Unlike the ID handler, CloudScannerType is passed unchanged,
                            ' including the value 2.
                            .CardScanner = AppState.CloudScannerType
                            .CardScannerFolder = AppState.CardScannerFolder
                            .IDFileName = strIDImagePath
                            .FaceScannerFolder = AppState.GuestImageFolder
                            .FaceFileName = strFaceImagePath

                            ' Fields are copied only when ProcessIDCard succeeds. On failure they
                            ' stay blank, and _companyName keeps whatever value it already had
                            ' because it is not cleared above.
                            If .ProcessIDCard("", "") Then
                                _street = .FirstName & Resources2.StringTable.GetString2(224632) & .MiddleName & Resources2.StringTable.GetString2(224636) & .LastName
                                _firstName = .FirstName
                                _building = .MiddleName
                                _lastName = .LastName
                                _floor = .IDNumber
                                _checkOutDateText = .IDExpireDate
                                _birthDateText = .DOB
                                _documentCountText = .Gender.ToString
                                _streetAddress = .Address
                                _cityName = .City
                                _email = .State
                                _phoneNumber = .Zip
                                _countryName = .Country
                                _companyName = Resources2.StringTable.GetString2(224640)
                                ' This path always leaves _contactInfo empty. The ID-card path
                                ' stores the raw barcode data there instead.
                                _contactInfo = ""
                            End If
                        End With
                        ids = Nothing
                    Catch ex As Exception
                        AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(224644), ex.ToString, "")
                    End Try

                Else
                    ' Same ProcessingForm protocol as the ID handler: a negative exit code returns
                    ' before saving, and exit code 1 copies the fields.
                    _companyName = Resources2.StringTable.GetString2(224648)
                    With My.Forms.ProcessingForm
                        .SetResultFile(AppState.ScanResultFolder & _bookingId & Resources2.StringTable.GetString2(224652))
                        .SetMode(_companyName)
                        .SetFileBase(_bookingId)
                        .ShowProgress(Resources2.StringTable.GetString2(224656))
                        If .GetExitCode() < 0 Then
                            My.Forms.ProcessingForm = Nothing
                            Return
                        Else
                            If .GetExitCode() = 1 Then
                                _street = .GetSource() & Resources2.StringTable.GetString2(224660) & .GetTarget() & Resources2.StringTable.GetString2(224664) & .GetPath()
                                _firstName = .GetSource()
                                _building = .GetTarget()
                                _lastName = .GetPath()
                                _checkOutDateText = .GetDetail()
                                _birthDateText = .GetRegion()
                                _documentCountText = CInt(.GetCode()).ToString
                                _streetAddress = .GetPublisher()
                                _cityName = .GetCategory()
                                _email = .GetSummary()
                                _phoneNumber = .GetAuthor()
                                _countryName = .GetOrigin()
                                _contactInfo = .GetNotes()
                                _floor = .GetSuffix()
                            End If
                        End If
                    End With
                End If

                ' Here SaveGuest runs before any archiving for both paths. Images are moved and
                ' versioned files archived, or the result file deleted, only after a successful
                ' save.
                If AppState.CheckDuplicateRecord(_bookingId, CInt(IIf(_companyName = Resources2.StringTable.GetString2(224668), 2, 3)), _floor, Resources2.StringTable.GetString2(224672)) Then
                    If SaveGuest(False) Then
                        If Not AppSettings.UseExternalScanner Then
                            picGuestPicture.ImageLocation = FileArchiver.MoveFileToArchive(_bookingId)
                            FileArchiver.ArchiveVersionedFiles(_bookingId, Resources2.StringTable.GetString2(224676), _floor)
                        Else
                            If System.IO.File.Exists(AppState.ScanResultFolder & _bookingId & Resources2.StringTable.GetString2(224680)) Then
                                System.IO.File.Delete(AppState.ScanResultFolder & _bookingId & Resources2.StringTable.GetString2(224684))
                            End If
                        End If
                    Else
                        If AppSettings.UseExternalScanner Then
                            Exit Sub
                        End If
                    End If

                End If

            Else
                ' Shown when the registry does not allow passport scanning. No scanner is called
                ' in that case.
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(224688), AppState.AppTitle, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(224692), ex.ToString, "")
        Finally
            My.Forms.ProcessingForm = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Applies guest data from a dictionary keyed 0 to 6. Key 0 is the full name, 1 the street, 2
    ''' the city, 3 the zip, 4 the state, 5 the country, and 6 a number stored in CheckInInfo(6). A
    ''' missing key throws and is reported by the Catch, leaving later boxes unchanged.
    ''' </summary>
    Private Sub ApplyUserInfo(ByVal dicUserInfo As Dictionary(Of Integer, String))
        Try


            ' Forces the home address slot, so the fields below are treated as the home address.
            _addressFieldIndex = 2  ' tsmHomeAdd.text

            ' The booking payment update and request are sent before the name is checked, so they
            ' happen even when the duplicate check below stops the method.
            _booking.UpdatePayments(_bookingId, 0, Nothing, Nothing)
            _booking.SendRequest(_bookingId)

            txtFullName.Text = dicUserInfo(0)
            ' SplitNameField fills the CheckInInfo name parts from the box, and
            ' CheckDuplicateGuest then receives parts 4, 6 and 5 in that order.
            GuestFormModule.SplitNameField(CheckInInfo, txtFullName)

            ' A rejected guest clears only the name box and stops. The address boxes keep their
            ' previous contents.
            If Not CheckDuplicateGuest(CheckInInfo(4), CheckInInfo(6), CheckInInfo(5)) Then
                txtFullName.Text = ""
                Exit Sub
            End If

            btnAddress.Text = tsmHomeAdd.Text & Resources2.StringTable.GetString2(224696)

            txtStreet.Text = dicUserInfo(1)
            txtCity.Text = dicUserInfo(2)
            txtState.Text = dicUserInfo(4)
            txtZipCode.Text = dicUserInfo(3)
            txtCountry.Text = dicUserInfo(5)
            ' After the duplicate check, CheckInInfo(6) is overwritten with the numeric value of
            ' key 6. Val gives 0 for non-numeric text.
            CheckInInfo(6) = CInt(Val(dicUserInfo(6)))

            ' DoEvents lets queued events from the text changes above run before ShowGuestFields
            ' receives the home slot and the five address boxes.
            System.Windows.Forms.Application.DoEvents()
            GuestFormModule.ShowGuestFields(CheckInInfo, _addressFieldIndex, txtStreet, txtCity, txtState, txtZipCode, txtCountry)

            ' The check-in dialog receives both the raw dictionary and the updated CheckInInfo,
            ' together with _title and _amountDue.
            DatabaseModule.ShowCheckInDialog(dicUserInfo, False, CheckInInfo, _title, _amountDue)

            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(224700), ex.Message, "")
        End Try
    End Sub

#Region "Email textbox"
    ''' <summary>
    ''' Runs on every text change and stores the box into the email slot chosen by
    ''' LoadContactDetails (_buildingId), so CheckInInfo always matches what is typed.
    ''' </summary>
    Private Sub CommitEmailAddress(ByVal e As System.Object, ByVal s As System.EventArgs) Handles txtEmail.TextChanged
        Try
            GuestFormModule.StoreDocumentNumber(CheckInInfo, _buildingId, txtEmail)
            ShowEmailAddress(0)
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(224704), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Blank input passes, so an email remains optional. Text that fails the library check shows a
    ''' localized message (id 225, with a string-table fallback), and setting Cancel keeps focus in
    ''' the box until the user corrects it.
    ''' </summary>
    Private Sub ValidateEmailAddress(ByVal e As System.Object, ByVal s As System.ComponentModel.CancelEventArgs) Handles txtEmail.Validating
        Dim validEmail As ELTETIX.Libraries.Email

        Try
            If Len(Trim(txtEmail.Text)) = 0 Then
                Exit Sub
            End If

            validEmail = New ELTETIX.Libraries.Email

            If validEmail.isEmailAddressValid(txtEmail.Text.ToString.Trim) = False Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(225, Resources2.StringTable.GetString2(224708)), AppState.AppTitle, MessageBoxIcon.Warning)
                s.Cancel = True
            End If

        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(224712), ex.Message, "")
        Finally
            validEmail = Nothing
        End Try
    End Sub
#End Region

#Region "Address Fields Validating"
    ''' <summary>
    ''' Shared by all five address boxes. It never cancels, so focus always moves on. It passes the
    ''' current slot and the boxes to ShowGuestFields, then refreshes the address menu checks and
    ''' colors in that order, with DoEvents between steps so each change can repaint before the
    ''' next.
    ''' </summary>
    Private Sub ValidateAddressFields(ByVal e As System.Object, ByVal s As System.ComponentModel.CancelEventArgs) Handles txtStreet.Validating,
                                                                                                     txtCity.Validating,
                                                                                                     txtState.Validating,
                                                                                                     txtZipCode.Validating,
                                                                                                     txtCountry.Validating
        Try
            System.Windows.Forms.Application.DoEvents()

            GuestFormModule.ShowGuestFields(CheckInInfo, _addressFieldIndex, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
            System.Windows.Forms.Application.DoEvents()

            UpdateAddressMenuChecks(0)

            System.Windows.Forms.Application.DoEvents()
            UpdateAddressColors()
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(224716), ex.Message, "")
        End Try
    End Sub
#End Region

#End Region

End Class
