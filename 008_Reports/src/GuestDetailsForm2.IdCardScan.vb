' Event handlers for the guest details form: choosing which email slot or remark category the text
' boxes edit, loading a group's stored guest record, reading an identity card, and keeping the
' primary contact checks and the name and phone fields in step. Most handlers share the
' `_choicesByIndex` array. Menu handlers copy one entry of it into a text box and record the
' chosen slot in a stage field. The two scan handlers blank a fixed set of form fields and refill
' them from an `IDScan` object or from `ProcessingForm` results. `AppState.CheckDuplicateRecord`
' must return True before any archiving or `SaveGuestRecord` call. Handlers for the primary check
' are guarded by `_isDirty`, so they do nothing while the form is still loading.
Imports PRITALOR
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries.Enumerations
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.IO
Partial Public Class GuestDetailsForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Email Button Menu"
    ''' <summary>
    ''' Switches the email editor to slot 1. The menu item's text plus a resource suffix labels
    ''' `btnEmail`, and `_choicesByIndex(71)` is shown in `txtEmail`. If the slot is empty, the box
    ''' gets focus so the user can type straight away. The two sibling handlers differ only in stage
    ''' number (2, 3) and array index (72, 73). `PrimarySelectionChanged` also calls all three
    ''' directly.
    ''' </summary>
    Private Sub EmailOneClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmEmail1.Click
        Try
            ' The stage is set first, so it already holds the new slot when `SetEmailCheckStates`
            ' and `UpdatePrimaryEmailCheck` run below.
            _emailStage = 1
            btnEmail.Text = tsmEmail1.Text & ResourceStrings.StringTable.GetString2(157156)
            ' Slot n reads index 70 + n, so slot 1 reads 71, slot 2 reads 72 and slot 3 reads 73.
            txtEmail.Text = Me._choicesByIndex(71)
            If txtEmail.Text = "" Then
                txtEmail.Focus()
            End If
            ' Check states are refreshed after the text is loaded, and the primary email check
            ' after that, so both see the newly shown slot.
            SetEmailCheckStates(0)
            UpdatePrimaryEmailCheck()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157160), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Slot 2 of the email editor. `PrimarySelectionChanged` selects it when `cboPrimary` has index
    ''' 1.
    ''' </summary>
    Private Sub EmailTwoClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmEmail2.Click
        Try
            _emailStage = 2
            btnEmail.Text = tsmEmail2.Text & ResourceStrings.StringTable.GetString2(157164)
            txtEmail.Text = Me._choicesByIndex(72)
            If txtEmail.Text = "" Then
                txtEmail.Focus()
            End If
            SetEmailCheckStates(0)
            UpdatePrimaryEmailCheck()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157168), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Slot 3 of the email editor. `PrimarySelectionChanged` selects it for any `cboPrimary` index
    ''' other than 0 or 1, including -1 when nothing is selected.
    ''' </summary>
    Private Sub EmailThreeClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmEmail3.Click
        Try
            _emailStage = 3
            btnEmail.Text = tsmEmail3.Text & ResourceStrings.StringTable.GetString2(157172)
            txtEmail.Text = Me._choicesByIndex(73)
            If txtEmail.Text = "" Then
                txtEmail.Focus()
            End If
            SetEmailCheckStates(0)
            UpdatePrimaryEmailCheck()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157176), ex.Message, "")
        End Try
    End Sub
#End Region
#Region "Remark Button Menu"
    ''' <summary>
    ''' Each remark handler stores a category code in `_draftNoOfDays` and shows the matching
    ''' `_choicesByIndex` entry. The mapping is group 1→81, check-in 2→121, in-house 3→122,
    ''' check-out 4→123 and payment 5→124. The codes do not follow menu order: in-house is 3 and
    ''' check-out is 4.
    ''' </summary>
    Private Sub GroupRemarkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmGroup.Click
        Try
            _draftNoOfDays = 1
            btnRemark.Text = tsmGroup.Text & ResourceStrings.StringTable.GetString2(157180)
            txtRemark.Text = Me._choicesByIndex(81)
            If txtRemark.Text = "" Then
                txtRemark.Focus()
            End If
            ' Unlike the email handlers, remark handlers refresh only the group check states and
            ' touch no primary check.
            SetGroupCheckStates(0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157184), ex.Message, "")
        End Try
    End Sub
    Private Sub CheckInRemarkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCheckIn.Click
        Try
            _draftNoOfDays = 2
            btnRemark.Text = tsmCheckIn.Text & ResourceStrings.StringTable.GetString2(157188)
            ' For codes 2 to 5 the index is 119 + code, so check-in (2) reads 121. Only the group
            ' remark uses index 81.
            txtRemark.Text = Me._choicesByIndex(121)
            If txtRemark.Text = "" Then txtRemark.Focus()
            SetGroupCheckStates(0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157192), ex.Message, "")
        End Try
    End Sub
    Private Sub CheckOutRemarkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCheckOut.Click
        Try
            _draftNoOfDays = 4
            btnRemark.Text = tsmCheckOut.Text & ResourceStrings.StringTable.GetString2(157196)
            txtRemark.Text = Me._choicesByIndex(123)
            If txtRemark.Text = "" Then txtRemark.Focus()
            SetGroupCheckStates(0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157200), ex.Message, "")
        End Try
    End Sub
    Private Sub InHouseRemarkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmInHouse.Click
        Try
            _draftNoOfDays = 3
            btnRemark.Text = tsmInHouse.Text & ResourceStrings.StringTable.GetString2(157204)
            txtRemark.Text = Me._choicesByIndex(122)
            If txtRemark.Text = "" Then txtRemark.Focus()
            SetGroupCheckStates(0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157208), ex.Message, "")
        End Try
    End Sub
    Private Sub PaymentRemarkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmPayment.Click
        Try
            _draftNoOfDays = 5
            btnRemark.Text = tsmPayment.Text & ResourceStrings.StringTable.GetString2(157212)
            txtRemark.Text = Me._choicesByIndex(124)
            If txtRemark.Text = "" Then txtRemark.Focus()
            SetGroupCheckStates(0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157216), ex.Message, "")
        End Try
    End Sub
#End Region
#Region "Guest Search"
    ''' <summary>
    ''' Copies the current name, phone and address boxes into `_choicesByIndex` before anything
    ''' else, so `StayHistoryDialog` sees up-to-date values. A group name is required. The dialog's
    ''' return value drives a query, each returned row is merged into the array, and `LoadGroupData`
    ''' then refreshes the form.
    ''' </summary>
    Private Sub LoadGuestRecord(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestSearch.Click
        Dim oationalCommand As SqlClient.SqlCommand = Nothing
        Dim oationalReader As SqlClient.SqlDataReader = Nothing
        Dim ioGuestSearch As Integer
        Dim oQuery As String = ""
        Try
            ' `DoEvents` lets pending window messages be processed between each synchronisation
            ' step.
            System.Windows.Forms.Application.DoEvents()
            ' The order is name split, phone parse and flag refresh, then address fields and their
            ' checks and hint colours. Each step writes its part of `_choicesByIndex`.
            GuestFormModule.SplitNameField(Me._choicesByIndex, Me.txtFullName)
            System.Windows.Forms.Application.DoEvents()
            GuestFormModule.ParseGuestEntry(Me._choicesByIndex, Me._noOfDays, Me.txtPhoneNumber)
            System.Windows.Forms.Application.DoEvents()
            RefreshPhoneFlags(0)

            System.Windows.Forms.Application.DoEvents()
            ' `_expiryMonth` is passed in with the address boxes; `UpdatePrimaryAddressId` later
            ' copies that same field into index 69.
            GuestFormModule.ShowGuestFields(Me._choicesByIndex, Me._expiryMonth, Me.txtStreet, Me.txtCity, Me.txtState, Me.txtZipCode, Me.txtCountry)
            System.Windows.Forms.Application.DoEvents()
            UpdateAddressTypeChecks(0)

            System.Windows.Forms.Application.DoEvents()
            ColorAddressHints()

            System.Windows.Forms.Application.DoEvents()


            ' The group name is required; an empty value warns and leaves through Exit Try, so
            ' Finally still runs but the StayHistoryDialog reset below is skipped.
            Me._choicesByIndex(188) = Trim(txtGroupName.Text)             'Group Name
            If _choicesByIndex(188) = "" Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(633, ResourceStrings.StringTable.GetString2(157220)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Try
            End If
            ' Only a result above zero triggers the lookup. Zero or a negative value skips
            ' straight to clearing the dialog instance.
            ioGuestSearch = My.Forms.StayHistoryDialog.ShowForGroups(Me._choicesByIndex)
            If ioGuestSearch > 0 Then

                ' The query text is built by concatenation from resource fragments,
                ' `AppState.ArchiveFileName` and the returned number, and no parameters are added.
                ' For example, a return of 57 places "57" between the 157228 and 157232 fragments.
                oQuery = ResourceStrings.StringTable.GetString2(157224) & AppState.ArchiveFileName & ResourceStrings.StringTable.GetString2(157228) & CStr(ioGuestSearch) & ResourceStrings.StringTable.GetString2(157232)
                oationalCommand = New SqlClient.SqlCommand
                With oationalCommand
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = oQuery
                    ' The command runs on the shared `AppState.DbConnection`. `ExecuteReader`
                    ' needs that connection to be open already.
                    oationalReader = .ExecuteReader
                End With
                If oationalReader.HasRows Then
                    While oationalReader.Read
                        ' Each row is passed to `FillRowFields` in read order. With no rows,
                        ' `_choicesByIndex` keeps the values synced above.
                        SalesHelpers.FillRowFields(_choicesByIndex, oationalReader, True, False)
                    End While
                End If
                ' The reader is closed before `LoadGroupData` runs. Without MARS, a
                ' `SqlConnection` allows only one open reader, so the shared connection must be
                ' free again.
                oationalReader.Close()

                LoadGroupData()

            End If
            ' Setting a `My.Forms` default instance to `Nothing` disposes it, so the next access
            ' builds a fresh dialog.
            My.Forms.StayHistoryDialog = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157236), ex.Message, "")
        Finally
            ' These checks cover an exception thrown before the reader was closed normally. The
            ' shared connection itself is deliberately left open.
            If Not oationalReader Is Nothing Then
                If Not oationalReader.IsClosed Then
                    oationalReader.Close()
                End If
            End If
            If Not oationalCommand Is Nothing Then
                oationalCommand.Parameters.Clear()
                oationalCommand = Nothing
            End If

        End Try
    End Sub
    ''' <summary>
    ''' The swipe button only shows a warning message; no card data is read.
    ''' </summary>
    Private Sub ShowScannerNotice(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestSwipe.Click
        zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(157240), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub
    ''' <summary>
    ''' Identity-card scan. A registry flag decides whether a scanner is in use. Fourteen scan
    ''' fields are blanked, then filled by one of two paths: an `IDScan` object when
    ''' `AppSettings.ShowParameters` is False, otherwise `ProcessingForm`.
    ''' `AppState.CheckDuplicateRecord` must return True before files are archived or the record
    ''' saved. With no scanner, only a warning is shown.
    ''' </summary>
    Private Sub ScanIdentityCard(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestScanID.Click
        Dim ioChkCardScanner As Boolean = False
        Try
            ' If the key is absent OpenSubKey returns Nothing, and the scanner counts as not
            ' attached.
            Dim oDialogRegistry As RegistryKey = Registry.LocalMachine.OpenSubKey(AppState.RegistryKeyPath, False)


            ' The scanner counts as enabled only when the first named value exists and `Val` of
            ' the second parses to exactly 1. `Val` gives 0 for non-numeric text, so "1" enables
            ' it while "2" or "yes" do not.
            If oDialogRegistry Is Nothing OrElse oDialogRegistry.GetValue(ResourceStrings.StringTable.GetString2(157244)) Is Nothing Then
            Else
                If Val(oDialogRegistry.GetValue(ResourceStrings.StringTable.GetString2(157248))) = 1 Then
                    ioChkCardScanner = True
                End If
            End If
            ' The key is closed before any scanning starts, whether or not a scanner was found.
            If oDialogRegistry IsNot Nothing Then oDialogRegistry.Close()

            ' The fields are blanked before the scanner check, so they end up empty even when no
            ' scanner is configured. `_emailValue` is not reset here; each path sets it later.
            _phoneNumberValue = "" 'Reset the Full Name
            _checkInDateText = "" 'Reset the date of birth
            _countryValue = "" 'Reset the gender
            _streetValue = "" 'Reset the street
            _cityValue = "" 'Reset the city
            _cityValue2 = "" 'Reset the state
            _groupNameValue = "" 'Reset the Zipcode
            _countryValue2 = "" 'Reset the country
            _businessPhone1Value = "" 'Reset the First Name
            _businessPhone2Value = "" 'Reset the Last Name
            _businessFaxValue = "" 'Reset the Middle Name
            _groupName = "" 'Reset the Card Number/Lisence Number
            _dateOfBirthText = "" 'Reset the Expire Date
            _homeFaxValue = "" 'Reset the raw barcode data


            If ioChkCardScanner Then

                If Not AppSettings.ShowParameters Then
                    Try
                        ' Both image file names are `_lastValue` plus a fixed suffix.
                        ' `FileArchiver.MoveFileToArchive` later locates the files by the same
                        ' `_lastValue` base.
                        Dim oIDFileName As String = Me._lastValue & ResourceStrings.StringTable.GetString2(157252)
                        Dim oFaceFileName As String = Me._lastValue & ResourceStrings.StringTable.GetString2(157256)
                        Dim oIDScan As IDScan = New IDScan
                        With oIDScan
                            .ApplicationName = AppState.AppTitle
                            ' A `CloudScannerType` of 2 is replaced by
                            ' `gEnumScanShell.ScanShell800`; any other value passes through
                            ' unchanged. `ScanIdentityCardSimple` always passes the value
                            ' unchanged.
                            .CardScanner = IIf(AppState.CloudScannerType = 2, gEnumScanShell.ScanShell800, AppState.CloudScannerType)
                            .CardScannerFolder = AppState.CardScannerFolder
                            .IDFileName = oIDFileName
                            .FaceScannerFolder = AppState.GuestImageFolder
                            .FaceFileName = oFaceFileName
                            ' The `ProcessIDCard` result only decides what goes into `_groupName`.
                            ' The name, date and address fields below are copied from the `IDScan`
                            ' properties either way.
                            If .ProcessIDCard("", "") Then
                                _groupName = .IDNumber
                            Else
                                ' On a False result, `_groupName` gets resource string 157260 with
                                ' every occurrence of fragment 157264 removed.
                                _groupName = ResourceStrings.StringTable.GetString2(157260).Replace(ResourceStrings.StringTable.GetString2(157264), "")
                            End If
                            Me._phoneNumberValue = .FirstName & ResourceStrings.StringTable.GetString2(157268) & .MiddleName & ResourceStrings.StringTable.GetString2(157272) & .LastName               'Full Name
                            _businessPhone1Value = .FirstName                                    'First Name
                            _businessFaxValue = .MiddleName                                    'Middle Name
                            _businessPhone2Value = .LastName                                    'Last Name
                            _dateOfBirthText = CStr(.IDExpireDate)                                    'Expire Date
                            _checkInDateText = CStr(.DOB)                                    'DOB
                            Me._countryValue = .Gender.ToString                              'Gender
                            _streetValue = .Address                                    'Street
                            _cityValue = .City                                    'City
                            _cityValue2 = .State                                    'State
                            _groupNameValue = .Zip                                    'Zipcode
                            _countryValue2 = .Country                                    'Country
                            ' `_emailValue` records which path ran. The duplicate check compares
                            ' it with resource string 157304 to choose between arguments 2 and 3.
                            _emailValue = ResourceStrings.StringTable.GetString2(157276)
                            _homeFaxValue = .BarcodeRawData                                    'Barcode string 
                        End With
                        oIDScan = Nothing
                    Catch ex As Exception
                        ' An exception inside the scanner block is reported here. Execution then
                        ' continues to the duplicate check with whatever fields were already
                        ' filled.
                        AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157280), ex.ToString, "")
                    End Try
                Else
                    ' `ProcessingForm` path. The result file is `ScanResultFolder` + `_lastValue`
                    ' + a suffix. The mode passed to the form is the marker just stored in
                    ' `_emailValue`.
                    _emailValue = ResourceStrings.StringTable.GetString2(157284)
                    Dim ofDialogSelection As ProcessingForm = My.Forms.ProcessingForm
                    ofDialogSelection.SetResultFile(AppState.ScanResultFolder & Me._lastValue & ResourceStrings.StringTable.GetString2(157288))
                    ofDialogSelection.SetFileBase(Me._lastValue)
                    ofDialogSelection.SetMode(Me._emailValue)
                    ofDialogSelection.ShowProgress(ResourceStrings.StringTable.GetString2(157292))
                    ' A negative exit code abandons the scan, so both the duplicate check and
                    ' saving are skipped. The `Finally` block still runs on `Exit Sub`.
                    If ofDialogSelection.GetExitCode() < 0 Then
                        My.Forms.ProcessingForm = Nothing
                        Exit Sub
                    End If
                    ' Only exit code 1 copies results. Codes 0 or 2 and above leave the fields
                    ' blank from the reset but still reach the duplicate check.
                    If ofDialogSelection.GetExitCode() = 1 Then
                        Me._phoneNumberValue = ofDialogSelection.GetSource() & ResourceStrings.StringTable.GetString2(157296) & ofDialogSelection.GetTarget() & ResourceStrings.StringTable.GetString2(157300) & ofDialogSelection.GetPath()               'Full Name
                        _businessPhone1Value = ofDialogSelection.GetSource()                                    'First Name
                        _businessFaxValue = ofDialogSelection.GetTarget()                                    'Middle Name
                        _businessPhone2Value = ofDialogSelection.GetPath()                                    'Last Name
                        _dateOfBirthText = ofDialogSelection.GetDetail()                                    'Expire Date
                        _checkInDateText = ofDialogSelection.GetRegion()                                    'DOB
                        ' `CInt` throws if `GetCode` returns non-numeric text. The outer `Catch`
                        ' then reports it, and the remaining fields and the save are skipped.
                        Me._countryValue = CInt(ofDialogSelection.GetCode()).ToString                              'Gender
                        _streetValue = ofDialogSelection.GetPublisher()                                    'Street
                        _cityValue = ofDialogSelection.GetCategory()                                    'City
                        _cityValue2 = ofDialogSelection.GetSummary()                                    'State
                        _groupNameValue = ofDialogSelection.GetAuthor()                                    'Zipcode
                        _countryValue2 = ofDialogSelection.GetOrigin()                                    'Country
                        _homeFaxValue = ofDialogSelection.GetNotes()                                    'Barcode string 
                        _groupName = ofDialogSelection.GetSuffix()                                    'Card Number/Lisence Number
                    End If
                    ofDialogSelection = Nothing
                End If
                ' Saving proceeds only when `CheckDuplicateRecord` returns True. A False result
                ' ends the handler silently, leaving the scanned values in the fields.
                If AppState.CheckDuplicateRecord(Me._lastValue, IIf(Me._emailValue = ResourceStrings.StringTable.GetString2(157304), 2, 3), Me._groupName, ResourceStrings.StringTable.GetString2(157308)) Then
                    If AppSettings.ShowParameters = False Then
                        Dim oPicURL As String = ""
                        ' The archive move returns the picture path, but the picture box takes it
                        ' only when `AppState.HasNewPicture` is set. The flag is then cleared so a
                        ' later scan does not reuse it.
                        oPicURL = FileArchiver.MoveFileToArchive(Me._lastValue)
                        If AppState.HasNewPicture Then
                            picGuestPicture.ImageLocation = oPicURL
                            AppState.HasNewPicture = False
                        End If
                        FileArchiver.ArchiveVersionedFiles(Me._lastValue, ResourceStrings.StringTable.GetString2(157312), Me._groupName)
                        If AppState.IsCodeEnabled Then
                            SaveGuestRecord()
                        End If
                        If Trim(picGuestPicture.ImageLocation) <> "" Then
                            If File.Exists(picGuestPicture.ImageLocation) Then
                                _hasPicture = True
                                AppState.IsCodeEnabled = True
                            End If
                        End If
                    Else
                        ' In this mode the save comes first. If it fails, `Exit Try` leaves the
                        ' scan result file in place; if it succeeds, the result file is deleted
                        ' when present.
                        If SaveGuestRecord() Then
                        Else
                            Exit Try
                        End If
                        If File.Exists(AppState.ScanResultFolder & Me._lastValue & ResourceStrings.StringTable.GetString2(157316)) Then
                            File.Delete(AppState.ScanResultFolder & Me._lastValue & ResourceStrings.StringTable.GetString2(157320))
                        End If
                    End If
                End If
            Else
                ' No enabled scanner: the user is warned, and the 14 fields stay blank from the
                ' reset above.
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(157324), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157328), ex.ToString, "")
        Finally
            ' Runs on every exit, including the `IDScan` path and the early `Exit Sub`, so no
            ' `ProcessingForm` instance outlives the scan.
            My.Forms.ProcessingForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Passport variant with the same skeleton as `ScanIdentityCard`, with these differences.
    ''' `CloudScannerType` is passed unchanged. Fields are copied only when `ProcessIDCard`
    ''' succeeds. `SaveGuestRecord` runs in both modes straight after the duplicate check, and
    ''' archiving happens only after a successful save.
    ''' </summary>
    Private Sub ScanIdentityCardSimple(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestScanPassport.Click
        Dim ioChkCardScanner As Boolean = False
        Try
            Dim oDialogRegistry As RegistryKey = Registry.LocalMachine.OpenSubKey(AppState.RegistryKeyPath, False)


            If oDialogRegistry Is Nothing OrElse oDialogRegistry.GetValue(ResourceStrings.StringTable.GetString2(157332)) Is Nothing Then
            Else
                If Val(oDialogRegistry.GetValue(ResourceStrings.StringTable.GetString2(157336))) = 1 Then
                    ioChkCardScanner = True
                End If
            End If
            If oDialogRegistry IsNot Nothing Then oDialogRegistry.Close()

            _phoneNumberValue = "" 'Reset the Full Name
            _checkInDateText = "" 'Reset the date of birth
            _countryValue = "" 'Reset the gender
            _streetValue = "" 'Reset the street
            _cityValue = "" 'Reset the city
            _cityValue2 = "" 'Reset the state
            _groupNameValue = "" 'Reset the Zipcode
            _countryValue2 = "" 'Reset the country
            _businessPhone1Value = "" 'Reset the First Name
            _businessPhone2Value = "" 'Reset the Last Name
            _businessFaxValue = "" 'Reset the Middle Name
            _groupName = "" 'Reset the Card Number/Lisence Number
            _dateOfBirthText = "" 'Reset the Expire Date
            _homeFaxValue = "" 'Reset the raw barcode data

            If ioChkCardScanner Then
                If Not AppSettings.ShowParameters Then
                    Try
                        Dim oIDFileName As String = Me._lastValue & ResourceStrings.StringTable.GetString2(157340)
                        Dim oFaceFileName As String = Me._lastValue & ResourceStrings.StringTable.GetString2(157344)
                        Dim oIDScan As IDScan = New IDScan
                        With oIDScan
                            .ApplicationName = AppState.AppTitle
                            .CardScanner = AppState.CloudScannerType
                            .CardScannerFolder = AppState.CardScannerFolder
                            .IDFileName = oIDFileName
                            .FaceScannerFolder = AppState.GuestImageFolder
                            .FaceFileName = oFaceFileName
                            If .ProcessIDCard("", "") Then
                                Me._phoneNumberValue = .FirstName & ResourceStrings.StringTable.GetString2(157348) & .MiddleName & ResourceStrings.StringTable.GetString2(157352) & .LastName               'Full Name
                                _businessPhone1Value = .FirstName                                    'First Name
                                _businessFaxValue = .MiddleName                                    'Middle Name
                                _businessPhone2Value = .LastName                                    'Last Name
                                _groupName = .IDNumber                                    'Card Number/Lisence Number
                                _dateOfBirthText = CStr(.IDExpireDate)                                    'Expire Date
                                _checkInDateText = CStr(.DOB)                                    'DOB
                                Me._countryValue = .Gender.ToString                              'Gender
                                _streetValue = .Address                                    'Street
                                _cityValue = .City                                    'City
                                _cityValue2 = .State                                    'State
                                _groupNameValue = .Zip                                    'Zipcode
                                _countryValue2 = .Country                                    'Country
                                _emailValue = ResourceStrings.StringTable.GetString2(157356)
                                _homeFaxValue = .BarcodeRawData                                    'Barcode string 
                            End If
                        End With
                        oIDScan = Nothing
                    Catch ex As Exception
                        AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157360), ex.ToString, "")
                    End Try
                Else
                    _emailValue = ResourceStrings.StringTable.GetString2(157364)

                    Dim ofDialogSelection As ProcessingForm = My.Forms.ProcessingForm
                    ofDialogSelection.SetResultFile(AppState.ScanResultFolder & Me._lastValue & ResourceStrings.StringTable.GetString2(157368))
                    ofDialogSelection.SetFileBase(Me._lastValue)
                    ofDialogSelection.SetMode(Me._emailValue)
                    ofDialogSelection.ShowProgress(ResourceStrings.StringTable.GetString2(157372))
                    If ofDialogSelection.GetExitCode() < 0 Then
                        My.Forms.ProcessingForm = Nothing
                        Exit Sub
                    End If
                    If ofDialogSelection.GetExitCode() = 1 Then
                        Me._phoneNumberValue = ofDialogSelection.GetSource() & ResourceStrings.StringTable.GetString2(157376) & ofDialogSelection.GetTarget() & ResourceStrings.StringTable.GetString2(157380) & ofDialogSelection.GetPath()               'Full Name
                        _businessPhone1Value = ofDialogSelection.GetSource()                                    'First Name
                        _businessFaxValue = ofDialogSelection.GetTarget()                                    'Middle Name
                        _businessPhone2Value = ofDialogSelection.GetPath()                                    'Last Name
                        _dateOfBirthText = ofDialogSelection.GetDetail()                                    'Expire Date
                        _checkInDateText = ofDialogSelection.GetRegion()                                    'DOB
                        Me._countryValue = CInt(ofDialogSelection.GetCode()).ToString                              'Gender
                        _streetValue = ofDialogSelection.GetPublisher()                                    'Street
                        _cityValue = ofDialogSelection.GetCategory()                                    'City
                        _cityValue2 = ofDialogSelection.GetSummary()                                    'State
                        _groupNameValue = ofDialogSelection.GetAuthor()                                    'Zipcode
                        _countryValue2 = ofDialogSelection.GetOrigin()                                    'Country
                        _homeFaxValue = ofDialogSelection.GetNotes()                                    'Barcode string 
                        _groupName = ofDialogSelection.GetSuffix()                                    'Card Number/Lisence Number
                    End If
                    ofDialogSelection = Nothing
                End If

                ' The call takes the same arguments as the card scan, with different resource IDs
                ' for the marker and the final string.
                If AppState.CheckDuplicateRecord(Me._lastValue, IIf(Me._emailValue = ResourceStrings.StringTable.GetString2(157384), 2, 3), Me._groupName, ResourceStrings.StringTable.GetString2(157388)) Then
                    ' The save is gated first. Only a successful save moves the picture and
                    ' versioned files into the archive, or deletes the scan result file.
                    If SaveGuestRecord() Then
                        If AppSettings.ShowParameters = False Then
                            ' Unlike the card scan, the picture box always takes the archive path
                            ' here, without consulting `AppState.HasNewPicture`.
                            picGuestPicture.ImageLocation = FileArchiver.MoveFileToArchive(Me._lastValue)
                            FileArchiver.ArchiveVersionedFiles(Me._lastValue, ResourceStrings.StringTable.GetString2(157392), Me._groupName)
                            ' `_hasPicture` and `AppState.IsCodeEnabled` are set only when the
                            ' archived image path is non-blank and the file exists.
                            If Trim(picGuestPicture.ImageLocation) <> "" Then
                                If File.Exists(picGuestPicture.ImageLocation) Then
                                    _hasPicture = True
                                    AppState.IsCodeEnabled = True
                                End If
                            End If
                        Else
                            If File.Exists(AppState.ScanResultFolder & Me._lastValue & ResourceStrings.StringTable.GetString2(157396)) Then
                                File.Delete(AppState.ScanResultFolder & Me._lastValue & ResourceStrings.StringTable.GetString2(157400))
                            End If
                        End If
                    Else
                        ' A failed save leaves the archive and the scan result file untouched in
                        ' either mode.
                        If AppSettings.ShowParameters = True Then
                            Exit Try
                        End If
                    End If
                End If

            Else
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(157404), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157408), ex.ToString, "")
        Finally
            My.Forms.ProcessingForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' The signature button only shows a warning message.
    ''' </summary>
    Private Sub ShowCardReaderNotice(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestSignature.Click
        zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(157412), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub
#End Region
#Region "Primary Check"
    ''' <summary>
    ''' Maps `cboPrimary` index 0 → 1, 1 → 2 and anything else → 3 into `_primaryIndex`. It then
    ''' switches the phone, address and email editors to that slot. `chkPrimary` is ticked only when
    ''' the slot matches `_savedPrimaryIndex`. It stays enabled only when no primary is saved (0) or
    ''' this slot is the saved one.
    ''' </summary>
    Private Sub PrimarySelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPrimary.SelectedIndexChanged
        Try
            If Me._isDirty = False Then Exit Sub 'This is to avoid from the activation of the function upon initialization

            If cboPrimary.SelectedIndex = 0 Then
                _primaryIndex = 1
            ElseIf cboPrimary.SelectedIndex = 1 Then
                _primaryIndex = 2
            Else
                _primaryIndex = 3
            End If

            ' All three editors switch together, so phone, address and email always show the same
            ' slot number after a selection.
            If cboPrimary.SelectedIndex = 0 Then 'If the Primary selector is choose #1                    
                OnBusinessPhone1Click(sender, e)
                OnBusinessAddressClick(sender, e)
                EmailOneClicked(sender, e)
            ElseIf cboPrimary.SelectedIndex = 1 Then ' If the Primary selector is choose #2
                OnHomePhone1Click(sender, e)
                OnHomeAddressClick(sender, e)
                EmailTwoClicked(sender, e)
            Else ' If the Primary selector is choose #3
                OnOtherPhoneClick(sender, e)
                OnOtherAddressClick(sender, e)
                EmailThreeClicked(sender, e)
            End If

            If _savedPrimaryIndex = _primaryIndex Then
                chkPrimary.Checked = True
            Else
                chkPrimary.Checked = False
            End If

            ' `_savedPrimaryIndex` 0 means no slot is primary yet, so any slot may be ticked.
            If _savedPrimaryIndex = 0 Then
                chkPrimary.Enabled = True
            Else
                chkPrimary.Enabled = Me.chkPrimary.Checked
            End If
            ' Focus returns to the phone box after the switch.
            txtPhoneNumber.Focus()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157416), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' This is wired to `Click`, not `CheckedChanged`, so the programmatic `Checked` assignments in
    ''' `PrimarySelectionChanged` do not re-enter it. For the same reason, each per-field handler is
    ''' called directly after its box is set.
    ''' </summary>
    Private Sub PrimaryCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrimary.Click
        Try
            If Me._isDirty = False Or chkPrimary.Enabled = False Then Exit Sub 'This is to avoid from the activation of the function upon initialization
            chkPrimaryPhoneNo.Checked = Me.chkPrimary.Checked
            OnPrimaryPhoneCheckedChanged(sender, e)
            chkPrimaryAddress.Checked = Me.chkPrimary.Checked
            ' `UpdatePrimaryAddressId` returns early if `chkPrimaryAddress` is disabled. In that
            ' case index 69 keeps its previous value even though the box was just set.
            UpdatePrimaryAddressId(sender, e)
            chkPrimaryEmail.Checked = Me.chkPrimary.Checked
            OnPrimaryEmailCheckedChanged(sender, e)

            ' The saved slot is updated last, after the three per-field handlers have run with the
            ' old value.
            If chkPrimary.Checked Then
                _savedPrimaryIndex = _primaryIndex
            Else
                _savedPrimaryIndex = 0
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157420), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the primary address marker in `_choicesByIndex(69)`: `_expiryMonth` when the box is
    ''' ticked, 0 when it is not. For example, `_expiryMonth` 2 gives 69 = 2, and unticking resets
    ''' it to 0. `_expiryYear` keeps a copy of the value.
    ''' </summary>
    Private Sub UpdatePrimaryAddressId(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrimaryAddress.Click
        Try
            If Me._isDirty = False Or chkPrimaryAddress.Enabled = False Then Exit Sub 'This is to avoid from the activation of the function upon initialization
            If chkPrimaryAddress.Checked Then
                _expiryYear = _expiryMonth
            Else
                _expiryYear = 0
            End If
            _choicesByIndex(69) = _expiryYear
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157424), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Form Action"
    Private Sub FilterPhoneKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPhoneNumber.KeyPress
        ' Setting `Handled` to True in `KeyPress` discards the typed character, so any key
        ' `IsDelimiterChar` accepts never reaches the box.
        e.Handled = GuestFormModule.IsDelimiterChar(e.KeyChar, txtPhoneNumber)
    End Sub
    Private Sub ValidatePhoneNumber(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPhoneNumber.Validating
        Try
            ' Re-parses the phone box into `_choicesByIndex` with `_noOfDays` each time it loses
            ' focus. `e.Cancel` is never set, so validation never holds focus.
            GuestFormModule.ParseGuestEntry(Me._choicesByIndex, Me._noOfDays, Me.txtPhoneNumber)
            RefreshPhoneFlags(0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157428), ex.Message, "")
        End Try
    End Sub
    Private Sub ClearFullNamePlaceholder(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFullName.GotFocus
        Try
            ' Text equal to `AppState.DeviceLocation`, ignoring case, is treated as a placeholder
            ' and cleared. "lobby" and "LOBBY" both clear against "Lobby".
            If UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then
                txtFullName.Text = ""
            End If
            ' Resets the text colour to black; `ColorFullNameHint` sets it again after validation.
            txtFullName.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157432), ex.Message, "")
        End Try
    End Sub
    Private Sub ValidateFullName(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFullName.Validating
        Try

            If AppState.UseProperCase Then
                ' Proper case is applied before the split, so the name parts stored in
                ' `_choicesByIndex` get the converted text. For example, "mary ANNE smith" becomes
                ' "Mary Anne Smith".
                txtFullName.Text = StrConv(txtFullName.Text, VbStrConv.ProperCase)
            End If
            ' Splits the full name into its parts in `_choicesByIndex`, then recolours the hint
            ' for the updated text.
            GuestFormModule.SplitNameField(Me._choicesByIndex, Me.txtFullName)
            ColorFullNameHint()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(157436), ex.Message, "")
        End Try
    End Sub
#End Region
End Class
