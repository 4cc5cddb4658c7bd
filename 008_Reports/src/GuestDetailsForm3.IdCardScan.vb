' Loads and saves the guest picture, scans a passport or ID card into the form's shared guest
' fields, opens a signature form, copies an earlier stay into FieldValues, and reads card-swipe
' text. Both scan handlers first clear the same fourteen shared fields. They then fill those
' fields from the PRITALOR.IDScan component or from ProcessingForm, depending on
' AppSettings.ShowParameters, and write them through SaveGuestDetails only after
' AppState.CheckDuplicateRecord returns True. Swiping runs in order: ResetForm shows and focuses
' txtSwipeCard, its TextChanged handler starts timerSwipeCard, and the Tick handler stops the
' timer, parses the text and fills the form. Picture folders are AppState.AppDataFolder plus
' string table entries, with AppState.BranchName inserted between two entries when ShowParameters
' is set.
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Win32
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GuestDetailsForm3
    Inherits KryptonForm

#Region "Guest"
    ''' <summary>
    ''' Picks one key in priority order: RoomId, then _documentIndex, then _addressMode. Only the
    ''' first positive key is tried, even when its file is missing. For example, with RoomId 12 and
    ''' _documentIndex 3, only the room file is checked, and if it is absent the picture box is left
    ''' unchanged. _lastPhone keeps the chosen folder afterwards, and errors are reported rather
    ''' than rethrown.
    ''' </summary>
    Public Sub LoadGuestPicture()
        Try
            If RoomId > 0 Then
                If Not AppSettings.ShowParameters Then
                    _lastPhone = AppState.AppDataFolder & Resources2.StringTable.GetString2(159456)
                Else
                    _lastPhone = AppState.AppDataFolder & Resources2.StringTable.GetString2(159460) & AppState.BranchName & Resources2.StringTable.GetString2(159464)
                End If
                ' The room file name, "<folder><RoomId>-FrontDesk.jpg", matches the name
                ' SaveGuestPicture writes for a positive RoomId, so a picture saved there is found
                ' here.
                If File.Exists(_lastPhone & RoomId & "-FrontDesk.jpg") Then
                    picGuestPicture.ImageLocation = _lastPhone & RoomId & "-FrontDesk.jpg"
                    Exit Sub
                End If
            ElseIf _documentIndex > 0 Then
                If Not AppSettings.ShowParameters Then
                    _lastPhone = AppState.AppDataFolder & Resources2.StringTable.GetString2(159476)
                Else
                    _lastPhone = AppState.AppDataFolder & Resources2.StringTable.GetString2(159480) & AppState.BranchName & Resources2.StringTable.GetString2(159484)
                End If
                If File.Exists(_lastPhone & GetReference() & Resources2.StringTable.GetString2(159488) & _documentIndex & Resources2.StringTable.GetString2(159492)) Then
                    picGuestPicture.ImageLocation = _lastPhone & GetReference() & Resources2.StringTable.GetString2(159496) & _documentIndex & Resources2.StringTable.GetString2(159500)
                    Exit Sub
                End If
            ElseIf _addressMode > 0 Then
                If Not AppSettings.ShowParameters Then
                    _lastPhone = AppState.AppDataFolder & Resources2.StringTable.GetString2(159504)
                Else
                    _lastPhone = AppState.AppDataFolder & Resources2.StringTable.GetString2(159508) & AppState.BranchName & Resources2.StringTable.GetString2(159512)
                End If
                If File.Exists(_lastPhone & _addressMode & "-FrontDesk.jpg") Then
                    picGuestPicture.ImageLocation = _lastPhone & _addressMode & "-FrontDesk.jpg"
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159524), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Writes the picture box image to disk only when HasPicture is True. The target name comes
    ''' from RoomId when positive, otherwise from a visitor log id found in one of three ways chosen
    ''' by Action. When the last lookup finds no row, the method returns without writing anything.
    ''' </summary>
    Private Sub SaveGuestPicture()
        _guestImage = picGuestPicture.Image
        ' A missing image returns before the Try, so _guestImage is already Nothing and needs no
        ' clearing.
        If _guestImage Is Nothing Then Exit Sub
        Dim strPictureLocation As String = ""
        Dim strFolder As String = ""
        Dim intVisitorLogId As Integer
        Dim strQuery As String
        Dim parameters As Dictionary(Of String, String)
        Try
            If HasPicture Then
                If Not AppSettings.ShowParameters Then
                    strFolder = AppState.AppDataFolder & Resources2.StringTable.GetString2(159528)
                Else
                    strFolder = AppState.AppDataFolder & Resources2.StringTable.GetString2(159532) & AppState.BranchName & Resources2.StringTable.GetString2(159536)
                End If
                If RoomId > 0 Then
                    strPictureLocation = strFolder & RoomId & "-FrontDesk.jpg"
                ElseIf Action = Resources2.StringTable.GetString2(159544) Then
                    strQuery = Resources2.StringTable.GetString2(159548) & GetReference() & Resources2.StringTable.GetString2(159552)
                    ' CInt throws when the query result is not numeric. The Catch then reports the
                    ' error and no file is written.
                    intVisitorLogId = CInt(DatabaseModule.QueryString(strQuery))
                    strPictureLocation = strFolder & GetReference() & Resources2.StringTable.GetString2(159556) & intVisitorLogId & Resources2.StringTable.GetString2(159560)
                ElseIf Action = Resources2.StringTable.GetString2(159564) Then
                    ' Here the id is taken from _addressQueue.StatusCode rather than from a query.
                    intVisitorLogId = _addressQueue.StatusCode
                    strPictureLocation = strFolder & intVisitorLogId & "-FrontDesk.jpg"
                Else
                    ' The lookup is keyed on GuestCount and FieldValues 4, 5 and 6.
                    ' SaveGuestDetails sets those three keys to Title, FirstName and LastName when
                    ' Action is "2101", and they keep their earlier values for any other Action.
                    strQuery = Resources2.StringTable.GetString2(159572)
                    parameters = New Dictionary(Of String, String)
                    parameters.Clear()
                    With parameters
                        .Add(Resources2.StringTable.GetString2(159576), CStr(GuestCount))
                        .Add(Resources2.StringTable.GetString2(159580), FieldValues(4))
                        .Add(Resources2.StringTable.GetString2(159584), FieldValues(5))
                        .Add(Resources2.StringTable.GetString2(159588), FieldValues(6))
                    End With
                    ' The same query runs twice, once to test for rows and once to read the
                    ' scalar. Val turns non-numeric text into 0, so such a result gives the file
                    ' name "<folder>0-FrontDesk.jpg" instead of an error.
                    If DatabaseModule.QueryHasRowsWithParameters(strQuery, parameters) Then
                        intVisitorLogId = CInt(Val(DatabaseModule.ExecuteScalarString(strQuery, parameters)))
                    Else
                        Exit Sub
                    End If
                    strPictureLocation = strFolder & intVisitorLogId & "-FrontDesk.jpg"
                End If
                ' Image.Save fails when the target folder does not exist, so the folder is created
                ' first.
                If Not Directory.Exists(strFolder) Then
                    Directory.CreateDirectory(strFolder)
                End If
                ' Any earlier picture at the same path is removed before the new one is written.
                If File.Exists(strPictureLocation) Then
                    File.Delete(strPictureLocation)
                End If
                If _guestImage IsNot Nothing Then
                    _guestImage.Save(strPictureLocation)
                End If
            End If
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159596), ex.Message, "")
            Exit Sub
        Finally
            ' The Finally clears the image reference on every exit, including the early return for
            ' a missing row and any caught error.
            _guestImage = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Scanning is allowed only when the registry key exists, has the checked value, and the value
    ''' read through Val equals 1. For example, "1" enables scanning, while "0", text or a missing
    ''' key shows the error message at the end. The fourteen shared fields are cleared before
    ''' scanning, so a failed or cancelled scan never carries over a previous guest's values.
    ''' </summary>
    Private Sub ScanIdCard(ByVal sender As Object, ByVal e As EventArgs) Handles btnGuestScanPassport.Click
        Dim wasSuccessful As Boolean = False
        Dim strIDFileName As String
        Try
            Dim regKey As RegistryKey = Registry.LocalMachine.OpenSubKey(AppState.RegistryKeyPath, False)
            Dim values As New Dictionary(Of String, String)
            If regKey Is Nothing OrElse regKey.GetValue(Resources2.StringTable.GetString2(159600)) Is Nothing Then
            Else
                If Val(regKey.GetValue(Resources2.StringTable.GetString2(159604))) = 1 Then wasSuccessful = True
            End If
            ' The key is closed before any scanning starts, so it is not held open while the
            ' scanner runs.
            If regKey IsNot Nothing Then regKey.Close()
            FullName = ""
            BirthDateText = ""
            AgeText = ""
            Street = ""
            City = ""
            State = ""
            ZipCode = ""
            Country = ""
            Title = ""
            LastName = ""
            FirstName = ""
            Phone = ""
            DateOfBirth = ""
            Notes = ""
            If wasSuccessful Then
                If Not AppSettings.ShowParameters Then
                    Dim _FrontI As String = ""
                    Try
                        strIDFileName = GuestId & "\ID.jpg"
                        Dim _selectedImagePath As String = GuestId & "\face.jpg"
                        Dim _IDScan As New PRITALOR.IDScan
                        With _IDScan
                            .ApplicationName = AppState.AppTitle
                            .CardScanner = AppState.CloudScannerType
                            .CardScannerFolder = AppState.CardScannerFolder
                            .IDFileName = strIDFileName
                            .FaceScannerFolder = AppState.GuestImageFolder
                            .FaceFileName = _selectedImagePath
                            ' Fields are copied only when ProcessIDCard returns True, and Gender
                            ' becomes "Passport" only in that case. The card's ID number goes to
                            ' Phone, which later feeds both the duplicate check and the archive
                            ' call.
                            If .ProcessIDCard("", "") Then
                                FullName = .FirstName & " " & .MiddleName & " " & .LastName
                                BirthDateText = CStr(.DOB)
                                AgeText = .Gender.ToString
                                Street = .Address
                                Phone = .IDNumber
                                DateOfBirth = CStr(.IDExpireDate)
                                City = .City
                                State = .State
                                ZipCode = .Zip
                                Country = .Country
                                Gender = "Passport"
                                Notes = .BarcodeRawData
                            End If
                        End With
                        _IDScan = Nothing
                    Catch ex As Exception
                        ' An error inside the scanner component is reported, but the handler goes
                        ' on to the duplicate check with whatever fields were set, possibly all
                        ' empty.
                        AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159628), ex.ToString, "")
                    End Try
                Else
                    Gender = "Passport"
                    Dim objFrmScan As ProcessingForm = My.Forms.ProcessingForm
                    objFrmScan.SetResultFile(AppState.ScanResultFolder & GuestId & Resources2.StringTable.GetString2(159636))
                    objFrmScan.SetFileBase(GuestId)
                    objFrmScan.SetMode(Gender)
                    objFrmScan.ShowProgress(Resources2.StringTable.GetString2(159640))
                    ' A negative exit code ends the handler without saving, and the Finally clears
                    ' the form instance again. Exit code 1 fills the fields. Any other
                    ' non-negative code leaves them empty and still reaches the duplicate check.
                    If objFrmScan.GetExitCode() < 0 Then
                        My.Forms.ProcessingForm = Nothing
                        Exit Sub
                    End If
                    If objFrmScan.GetExitCode() = 1 Then
                        FullName = objFrmScan.GetSource() & " " & objFrmScan.GetTarget() & " " & objFrmScan.GetPath()
                        Title = objFrmScan.GetSource()
                        FirstName = objFrmScan.GetTarget()
                        LastName = objFrmScan.GetPath()
                        DateOfBirth = objFrmScan.GetDetail()
                        BirthDateText = objFrmScan.GetRegion()
                        ' CInt throws when GetCode returns non-numeric text, which sends control
                        ' to the outer Catch before anything is saved.
                        AgeText = CInt(objFrmScan.GetCode()).ToString
                        Street = objFrmScan.GetPublisher()
                        City = objFrmScan.GetCategory()
                        State = objFrmScan.GetSummary()
                        ZipCode = objFrmScan.GetAuthor()
                        Country = objFrmScan.GetOrigin()
                        Notes = objFrmScan.GetNotes()
                        Phone = objFrmScan.GetSuffix()
                    End If
                    objFrmScan = Nothing
                End If
                ' The prefix argument is 2 when Gender equals the string table entry and 3
                ' otherwise. Nothing is saved unless the duplicate check returns True.
                If AppState.CheckDuplicateRecord(GuestId, CInt(IIf(Gender = Resources2.StringTable.GetString2(159652), 2, 3)), Phone, Action) Then
                    If SaveGuestDetails(False) Then
                        If Not AppSettings.ShowParameters Then
                            ' After a successful save in component mode, the archived scan image
                            ' is shown. HasPicture is set only when the returned path is non-blank
                            ' and the file exists there.
                            picGuestPicture.ImageLocation = FileArchiver.MoveFileToArchive(GuestId)
                            FileArchiver.ArchiveVersionedFiles(GuestId, Resources2.StringTable.GetString2(159656), Phone)
                            If Trim(picGuestPicture.ImageLocation) <> "" Then
                                If File.Exists(picGuestPicture.ImageLocation) Then
                                    HasPicture = True
                                End If
                            End If
                        Else
                            ' In ProcessingForm mode the temporary ID.jpg under ScanResultFolder
                            ' is deleted only after a successful save, so a failed save leaves it
                            ' in place.
                            If File.Exists(AppState.ScanResultFolder & GuestId & "\ID.jpg") Then
                                File.Delete(AppState.ScanResultFolder & GuestId & "\ID.jpg")
                            End If
                        End If
                    Else
                        If AppSettings.ShowParameters Then
                            Exit Sub
                        End If
                    End If
                End If
            Else
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(159668), AppState.AppTitle, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159672), ex.ToString, "")
        Finally
            My.Forms.ProcessingForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Opens SignatureForm for the current GuestId and GuestCount with an empty signer name. Errors
    ''' are reported, not rethrown.
    ''' </summary>
    Private Sub ExportGuestData(ByVal sender As Object, ByVal e As EventArgs) Handles btnGuestSignature.Click
        Try
            Dim objVisitorSignature As New SignatureForm
            objVisitorSignature.SignerName = ""
            objVisitorSignature.ShowSignature(GuestId, GuestCount, "")
            objVisitorSignature = Nothing
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159676), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Unlike ScanIdCard, this handler skips the registry check, because wasSuccessful is forced to
    ''' True. In component mode it copies the component's values whether or not ProcessIDCard
    ''' succeeds; only Phone depends on that result. It saves only when AppState.IsCodeEnabled is
    ''' set, and it ignores the save result.
    ''' </summary>
    Private Sub ScanCardAndFill(ByVal sender As Object, ByVal e As EventArgs) Handles btnGuestScanID.Click
        Dim wasSuccessful As Boolean = False
        Try
            wasSuccessful = True
            FullName = ""
            BirthDateText = ""
            AgeText = ""
            Street = ""
            City = ""
            State = ""
            ZipCode = ""
            Country = ""
            Title = ""
            LastName = ""
            FirstName = ""
            Phone = ""
            DateOfBirth = ""
            Notes = ""
            Dim values As New Dictionary(Of String, String)
            If wasSuccessful Then
                If Not AppSettings.ShowParameters Then
                    Dim _FrontI As String = ""
                    Try
                        Dim _IDFrontPath As String = GuestId & "\ID.jpg"
                        Dim _selectedImagePath As String = GuestId & "\face.jpg"
                        Dim _IDScan As New PRITALOR.IDScan
                        With _IDScan
                            .ApplicationName = AppState.AppTitle
                            ' A scanner type of 2 is replaced by gEnumScanShell.Standard, and any
                            ' other value passes through unchanged.
                            .CardScanner = CInt(IIf(AppState.CloudScannerType = 2, ELTETIX.Libraries.Enumerations.gEnumScanShell.Standard, AppState.CloudScannerType))
                            .CardScannerFolder = AppState.CardScannerFolder
                            .IDFileName = _IDFrontPath
                            .FaceScannerFolder = AppState.GuestImageFolder
                            .FaceFileName = _selectedImagePath
                            ' FieldValues(79) is cleared before scanning. SaveGuestDetails refills
                            ' it from BirthDateText when that text parses as a date.
                            FieldValues(79) = ""
                            If .ProcessIDCard("", "") Then
                                Phone = .IDNumber
                            Else
                                ' Replacing "IDNumber" inside "IDNumber" yields an empty string,
                                ' so a failed scan leaves Phone empty.
                                Phone = ("IDNumber").Replace("IDNumber", "")
                            End If
                            ' Title, FirstName and LastName receive the component's first, middle
                            ' and last names in that order, while FullName joins all three with
                            ' spaces.
                            FullName = .FirstName & " " & .MiddleName & " " & .LastName
                            Title = .FirstName
                            FirstName = .MiddleName
                            LastName = .LastName
                            DateOfBirth = CStr(.IDExpireDate)
                            BirthDateText = CStr(.DOB)
                            AgeText = .Gender.ToString
                            Street = .Address
                            City = .City
                            State = .State
                            ZipCode = .Zip
                            Country = .Country
                            Gender = "ID"
                            Notes = .BarcodeRawData
                        End With
                        _IDScan = Nothing
                    Catch ex As Exception
                        AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159708), ex.ToString, "")
                    End Try
                Else
                    Gender = "ID"
                    Dim frmScan As ProcessingForm = My.Forms.ProcessingForm
                    frmScan.SetResultFile(AppState.ScanResultFolder & GuestId & Resources2.StringTable.GetString2(159716))
                    frmScan.SetMode(Gender)
                    frmScan.SetFileBase(GuestId)
                    frmScan.ShowProgress(Resources2.StringTable.GetString2(159720))
                    If frmScan.GetExitCode() < 0 Then
                        My.Forms.ProcessingForm = Nothing
                        Exit Sub
                    End If
                    If frmScan.GetExitCode() = 1 Then
                        FullName = frmScan.GetSource() & " " & frmScan.GetTarget() & " " & frmScan.GetPath()
                        Title = frmScan.GetSource()
                        FirstName = frmScan.GetTarget()
                        LastName = frmScan.GetPath()
                        DateOfBirth = frmScan.GetDetail()
                        BirthDateText = frmScan.GetRegion()
                        AgeText = CInt(frmScan.GetCode()).ToString
                        Street = frmScan.GetPublisher()
                        City = frmScan.GetCategory()
                        State = frmScan.GetSummary()
                        ZipCode = frmScan.GetAuthor()
                        Country = frmScan.GetOrigin()
                        Notes = frmScan.GetNotes()
                        Phone = frmScan.GetSuffix()
                    End If
                    frmScan = Nothing
                End If
                If AppState.CheckDuplicateRecord(GuestId, CInt(IIf(Gender = Resources2.StringTable.GetString2(159732), 2, 3)), Phone, Action) Then
                    If Not AppSettings.ShowParameters Then
                        Dim _currentVisitorPicture As String = ""
                        _currentVisitorPicture = FileArchiver.MoveFileToArchive(GuestId)
                        ' The archive move always runs, but the picture box shows its result only
                        ' when PreLoadVisitorPicture is set. Otherwise the HasPicture check below
                        ' looks at whatever ImageLocation already held.
                        If AppState.PreLoadVisitorPicture Then picGuestPicture.ImageLocation = _currentVisitorPicture
                        FileArchiver.ArchiveVersionedFiles(GuestId, Resources2.StringTable.GetString2(159736), Phone)
                        If AppState.IsCodeEnabled Then
                            SaveGuestDetails(False)
                        End If
                        If Trim(picGuestPicture.ImageLocation) <> "" Then
                            If File.Exists(picGuestPicture.ImageLocation) Then
                                HasPicture = True
                            End If
                        End If
                    Else
                        ' A failed save ends the handler before the temporary ID.jpg is deleted,
                        ' so the file stays.
                        If Not SaveGuestDetails(False) Then Exit Sub
                        If File.Exists(AppState.ScanResultFolder & GuestId & "\ID.jpg") Then
                            File.Delete(AppState.ScanResultFolder & GuestId & "\ID.jpg")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159748), ex.ToString, "")
        Finally
            My.Forms.ProcessingForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Passes FieldValues with the name, company, phone and address controls to the GuestFormModule
    ''' helpers, then refreshes the checkboxes and highlights. The Application.DoEvents calls let
    ''' the form repaint between steps. After a stay is picked and confirmed, that stay's rows are
    ''' read into FieldValues, a command keyed on the stay and GuestId is run, and documents and
    ''' contact details are reloaded.
    ''' </summary>
    Private Sub SearchAndSaveGuest(ByVal sender As Object, ByVal e As EventArgs) Handles btnGuestSearchShared.Click
        Dim sqlCommand As SqlCommand = Nothing
        Dim SqlReader As SqlDataReader = Nothing
        Dim strQuery As String = ""
        Dim strAddress As String = ""
        Dim VisitorID As Integer = 0
        Dim objCompleteAddress As CheckInInfoLoader
        Try
            GuestFormModule.SplitNameField(FieldValues, txtFullName)
            GuestFormModule.LoadGuestNotes(FieldValues, txtCompanyName)
            GuestFormModule.ParseGuestEntry(FieldValues, PrimaryPhoneChoice, txtPhoneNumber)
            UpdatePhoneCheckboxes()
            Application.DoEvents()
            GuestFormModule.ShowGuestFields(FieldValues, PrimaryAddressChoice, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
            Application.DoEvents()
            UpdateAddressCheckboxes()
            Application.DoEvents()
            HighlightAddressDefaults()
            Application.DoEvents()
            ' The search stops only when all three keys are empty. For example, a guest with just
            ' FieldValues(10) set still proceeds.
            If FieldValues(4) = "" And FieldValues(6) = "" And FieldValues(10) = "" Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(646, Resources2.StringTable.GetString2(159752)) & Resources2.StringTable.GetString2(159756) & Localizer.GetMessage(647, Resources2.StringTable.GetString2(159760)), AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If
            VisitorID = My.Forms.StaySelectionForm.OpenStayPicker(FieldValues, 2, "", -1)
            ' A picker result of 0 or less skips the copy entirely.
            If VisitorID > 0 Then
                objCompleteAddress = New CheckInInfoLoader
                Dim strReturnedAddress As String
                Dim intTypeOfReturnedAddress As Integer
                strReturnedAddress = objCompleteAddress.GetNamesByGroup(VisitorID, intTypeOfReturnedAddress)
                ' Type 2 shows the returned text and stops. Type 1 asks a Yes/No question and
                ' stops on No. Empty text or any other type continues straight to the copy.
                If strReturnedAddress <> "" Then
                    'populate address
                    If intTypeOfReturnedAddress = 2 Then
                        strAddress = Resources2.StringTable.GetString2(159764) & strReturnedAddress
                        ' Start 1 with count -1 replaces every occurrence, and
                        ' CompareMethod.Binary makes the match case-sensitive.
                        strAddress = Replace(strAddress, Resources2.StringTable.GetString2(159768), LCase(AppState.MessageTokenOne), 1, -1, CompareMethod.Binary)
                        zaldetiaMsgBox.Show(strAddress, AppState.AppTitle, MessageBoxIcon.Information)
                        Exit Sub
                    ElseIf intTypeOfReturnedAddress = 1 Then
                        strAddress = Resources2.StringTable.GetString2(159772) & strReturnedAddress & Resources2.StringTable.GetString2(159776)
                        strAddress = Replace(strAddress, Resources2.StringTable.GetString2(159780), LCase(AppState.MessageTokenOne), 1, -1, CompareMethod.Binary)
                        If zaldetiaMsgBox.Show(strAddress, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                End If
                strQuery = Resources2.StringTable.GetString2(159784) & AppState.TempFolder & Resources2.StringTable.GetString2(159788) & VisitorID & Resources2.StringTable.GetString2(159792)
                sqlCommand = New SqlCommand

                With sqlCommand
                    .Parameters.Clear()
                    ' The reader runs on the shared AppState.DbConnection. It is closed before
                    ' DatabaseModule.ExecuteCommand because an open SqlDataReader blocks other
                    ' commands on the same connection unless multiple active result sets are
                    ' enabled.
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strQuery
                    SqlReader = .ExecuteReader()
                End With

                If SqlReader.HasRows Then
                    While SqlReader.Read()
                        ' FillRowFields is called once per returned row, each time with the same
                        ' FieldValues.
                        SalesHelpers.FillRowFields(FieldValues, SqlReader, False, False)
                    End While
                End If
                SqlReader.Close()
                ' Keys 0 and 2 are set to -1 after the copy, overriding whatever the copied rows
                ' put there.
                FieldValues(0) = -1
                FieldValues(2) = -1
                strQuery = Resources2.StringTable.GetString2(159796) & VisitorID & Resources2.StringTable.GetString2(159800) & GuestId & Resources2.StringTable.GetString2(159804) & VisitorID & Resources2.StringTable.GetString2(159808)
                DatabaseModule.ExecuteCommand(strQuery)
                LoadDocuments(False)
                LoadContactDetails()
            End If
            My.Forms.StaySelectionForm = Nothing
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159812), ex.Message, "")
            Exit Sub
        Finally
            objCompleteAddress = Nothing
            ' Closes the reader when an exception left it open, so the shared connection can run
            ' later commands.
            If SqlReader IsNot Nothing AndAlso Not SqlReader.IsClosed Then
                SqlReader.Close()
            End If
            If sqlCommand IsNot Nothing Then
                sqlCommand.Parameters.Clear()
                sqlCommand = Nothing
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Fills the six text boxes with AppState device values, calls UpdatePayments for GuestId,
    ''' reloads documents, and readies the swipe box. With AcceptButton cleared, pressing Enter in
    ''' the swipe box no longer clicks a default button.
    ''' </summary>
    Private Sub ResetForm(ByVal sender As Object, ByVal e As EventArgs) Handles btnGuestSwipe.Click
        Dim obGuestLogInfo As CheckInInfoLoader
        Try
            Me.txtFullName.Text = AppState.DeviceLocation
            Me.txtStreet.Text = AppState.DevicePort
            Me.txtCity.Text = AppState.DeviceModel
            Me.txtState.Text = AppState.DeviceSerial
            Me.txtZipCode.Text = AppState.DeviceFirmware
            Me.txtCountry.Text = AppState.DeviceStatus
            obGuestLogInfo = New CheckInInfoLoader
            obGuestLogInfo.UpdatePayments(GuestId, 0, Nothing, Nothing)
            LoadDocuments(False)
            Me.AcceptButton = Nothing
            With Me.txtSwipeCard
                .Visible = True
                .Enabled = True
                .Focus()
                ' Emptying the box raises TextChanged with an empty string, which
                ' RestartSwipeTimer ignores, so no timer starts until real input arrives.
                .Text = ""
            End With
            Exit Sub
        Catch ex As Exception
            Dim str As Object = Resources2.StringTable.GetString2(159816)
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159820), ex.Message, "")
            Exit Sub
        Finally
            obGuestLogInfo = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' The timer starts on the first non-empty text. While it is enabled, further keystrokes do not
    ''' restart it, so Tick fires PollIntervalMs after the first character and reads whatever has
    ''' arrived by then.
    ''' </summary>
    Private Sub RestartSwipeTimer(ByVal sender As Object, ByVal e As EventArgs) Handles txtSwipeCard.TextChanged
        If Not (txtSwipeCard.Text = "") And Not timerSwipeCard.Enabled Then
            With timerSwipeCard
                .Dispose()
                .Interval = AppState.PollIntervalMs
                .Enabled = True
            End With
        End If
    End Sub
    ''' <summary>
    ''' The timer is stopped and the box disabled first, so the text cannot change while it is
    ''' parsed. The box stays disabled on every path through this handler until ResetForm enables it
    ''' again.
    ''' </summary>
    Private Sub ProcessSwipeInput(ByVal sender As Object, ByVal e As EventArgs) Handles timerSwipeCard.Tick
        Try
            timerSwipeCard.Enabled = False
            txtSwipeCard.Enabled = False
            Dim swipedCode As String = txtSwipeCard.Text.TrimEnd()
            Dim intIndex As Integer
            ' Text that starts with ";", contains "=" and ends with "?" is rejected and cleared.
            ' For example, ";123=45?" is rejected, while "ABC=1?" passes on because it lacks the
            ' leading ";". TrimEnd runs first, so trailing spaces do not hide the closing "?".
            If swipedCode.StartsWith(";") And swipedCode.Contains("=") And swipedCode.EndsWith("?") Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(648, Resources2.StringTable.GetString2(159836)) & Resources2.StringTable.GetString2(159840) & Localizer.GetMessage(137, Resources2.StringTable.GetString2(159844)), AppState.AppTitle, MessageBoxIcon.Error)
                txtSwipeCard.Text = ""
                Return
            End If
            ' Seventeen slots, keyed 0 to 16, start empty. Empty input skips parsing, so
            ' FillFromRecord receives all blanks.
            Dim lstSwipeInfo As New Dictionary(Of Integer, String)
            For intIndex = 0 To 16
                lstSwipeInfo.Add(intIndex, "")
            Next
            If swipedCode <> "" Then
                ' Parse failure shows an error and clears the box, and the form fields are left
                ' untouched.
                If Not RecordParser.ParseRecordLine(swipedCode, lstSwipeInfo) Then
                    zaldetiaMsgBox.Show(Localizer.GetMessage(136, Resources2.StringTable.GetString2(159848)) & Resources2.StringTable.GetString2(159852) & Localizer.GetMessage(137, Resources2.StringTable.GetString2(159856)), AppState.AppTitle, MessageBoxIcon.Error)
                    txtSwipeCard.Text = ""
                    Exit Sub
                End If
            End If
            FillFromRecord(lstSwipeInfo)
            ' When AppendToLogFile returns True the handler stops here, so focus does not move to
            ' btnFullName.
            If RecordParser.AppendToLogFile(swipedCode) Then
                Exit Sub
            End If
            btnFullName.Focus()
        Catch ex As Exception
            Dim str As Object = Resources2.StringTable.GetString2(159860)
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159864), ex.Message, "")
        End Try
    End Sub
End Class
