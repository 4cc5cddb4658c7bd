' Handles part of the guest folio form: group-member selection in the grid, rate and discount
' editing, group guest lookup, signature capture and ID card scanning. The two scan handlers share
' the module-level guest fields. Each scan first clears them, fills them from either a direct
' scanner object or a separate processing form, then passes IdNumber and IdSource to a
' duplicate-record check before the guest is loaded. The rate and discount editors both refuse to
' open when the arrival date or the number of nights differs from the values captured in
' _originalInDate and _originalNoOfDays. Grid check clicks and the select-all box coordinate
' through CheckUpdateDepth, so that setting one does not re-trigger the other.
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient
Partial Public Class GuestFolioForm2
    Inherits KryptonForm

#Region "     Module level declaration(s)        "

    ''' <summary>
    ''' Becomes True only after a scan, when the picture box points at an image file that exists on
    ''' disk; nothing in these handlers sets it back to False.
    ''' </summary>
    Private _hasPicture As Boolean

    ''' variable to hold guest picture type
    Private IdSource As String
    ''' variable to store the guest full name
    Private GuestFullName As String
    ''' variable to hold the date of birth
    Private DateOfBirth As String
    ''' <summary>
    ''' Holds the gender as text: the scanner path uses the object's Gender.ToString, and the
    ''' processing-form path uses a numeric code converted with CInt and then ToString.
    ''' </summary>
    Private Gender As String
    ''' variable to hold the street variable
    Private StreetAddress As String
    ''' variable to hold the City variable
    Private City As String
    ''' variable to hold the State variable
    Private State As String
    ''' variable to hold the Zip variables
    Private ZipCode As String
    ''' variable to hold the Country variable
    Private Country As String
    ''' variable to hold first name of the guest
    Private FirstName As String
    ''' variable to hold last name of the guest
    Private LastName As String
    ''' variable to hold middle name of the guest
    Private MiddleName As String
    ''' variable to hold the Id number entered.
    Private IdNumber As String
    ''' variable to hold ID expire date
    Private IdExpireDate As String
    ''' variable to hold raw data from barcode.
    Private BarcodeRawData As String

    ''' <summary>
    ''' Nonzero while the grid click handler sets chkAll itself; HandleSelectAllChanged returns
    ''' early in that case, so programmatic changes are not pushed to every row.
    ''' </summary>
    Private CheckUpdateDepth As Integer
    ''' <summary>
    ''' Passed unchanged to the discount dialog together with the totals read from the form's text
    ''' boxes.
    ''' </summary>
    Private FixedSurcharge As Double
    Private FixedFee As Double
    ''' <summary>
    ''' Passed to the discount dialog as its Quantity.
    ''' </summary>
    Private ReservationType As Integer
    ''' <summary>
    ''' Passed to the rate editor along with the occupancy-tax checkbox state.
    ''' </summary>
    Private TaxChargeIds() As Integer

#End Region


#Region "     Form Level Functions     "
    ''' when booking(s) are commited to reservation system.
    ''' <param name="intReservationID">Reservation ID</param>
    ''' <param name="intBookingType"></param>
    ''' <remarks></remarks>
    Private Sub SaveBookingSelection(ByVal intReservationID As Integer, Optional ByVal intBookingType As Integer = 0)
        Dim strLogEvent As String = ""

        Try
            ' The log wording depends on which toggle button is unchecked; booking is tested
            ' first, so when both are unchecked the booking wording is used.
            If btnBooking.Checked = ButtonCheckState.Unchecked Then
                strLogEvent = Resources2.StringTable.GetString2(146844) & GuestId & Resources2.StringTable.GetString2(146848) & intReservationID & Resources2.StringTable.GetString2(146852)

            ElseIf btnReservation.Checked = ButtonCheckState.Unchecked Then
                strLogEvent = Resources2.StringTable.GetString2(146856) & GuestId & Resources2.StringTable.GetString2(146860) & intReservationID & Resources2.StringTable.GetString2(146864)
            End If

            ' Runs the assembled text directly as a database command; it holds the guest id and
            ' the reservation id joined between string-table fragments.
            DatabaseModule.ExecuteCommand(strLogEvent)

            If btnBooking.Checked = ButtonCheckState.Unchecked Then
                Dim clsWork As New CheckInInfoLoader
                clsWork.IsActive = IIf(ContactData(180), True, False)
                clsWork.ChangeCount = ContactData(117)
                clsWork = Nothing
            End If

        Catch ex As Exception
            ' Errors are reported through AppState.HandleError with the form's prefix and are not
            ' rethrown.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(146868), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sub to handle all logic when select check box is checked/unchecked.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HandleSelectAllChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Suppresses propagation when the change came from HandleGridCellClick rather than
            ' from the user.
            If CheckUpdateDepth <> 0 Then Return

            ' Applies the select-all state to column 0, the grid's selection checkbox column,
            ' across the rows.
            SalesHelpers.SetColumnChecked(dgGroupMembers, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(146872), ex.Message, "")
        End Try
    End Sub

    Private Sub HandleGridCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgGroupMembers.CellClick
        Dim intColumnIndex As Integer
        Try
            ''constraining all code execution until form fully loaded.
            If _isLoaded = False Or e.RowIndex = -1 Then Return

            With dgGroupMembers
                intColumnIndex = e.ColumnIndex
                Select Case intColumnIndex
                    Case 0
                        ' Raised before chkAll is set and cleared to 0 afterwards, so
                        ' HandleSelectAllChanged does nothing in between.
                        CheckUpdateDepth = -1
                        ''Uncheck All Check box
                        If .Item(0, e.RowIndex).EditedFormattedValue = True Then
                            ' The code treats a True edited value as the row about to become
                            ' unchecked, so select-all can no longer hold.
                            chkAll.Checked = False
                        Else
                            ' The +1 counts the row now being checked; with 5 rows of which 4 are
                            ' checked, 4 + 1 >= 5 sets chkAll, while with 3 checked, 3 + 1 < 5
                            ' clears it.
                            If (SalesHelpers.CountCheckedRows(dgGroupMembers) + 1) >= .Rows.Count Then
                                chkAll.Checked = True
                            Else
                                chkAll.Checked = False
                            End If
                        End If
                        CheckUpdateDepth = 0

                End Select
            End With

            ' Edit is enabled after a click on any body cell, not only the checkbox column.
            btnEdit.Enabled = ButtonEnabled.True

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(146876), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' handles the rate period link click
    ''' </summary>
    ''' <param name="sender">Rate period link</param>
    ''' <param name="e"> </param>
    ''' <remarks></remarks>
    Private Sub HandleCalculateClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkRatePeriod.LinkClicked
        Try
            ' Val reads only the leading number, so an empty or non-numeric period gives 0 and
            ' passes this check.
            If Val(txtRatePeriod.Text) < 0 Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(580, Resources2.StringTable.GetString2(146880)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            ElseIf _originalInDate.Date <> dtpInDate.Value.Date Or nduNoOfDays.Value <> _originalNoOfDays Then
                ' Rates are only editable when the arrival date and the number of nights still
                ' match the values captured when the stay was loaded.
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(146884), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                ' Guest details are saved first, so the rate editor works on the stored record for
                ' GuestId.
                SaveGuestDetails()
                Dim clsWork As RateEditForm = My.Forms.RateEditForm
                With clsWork
                    .IncludeInactive = ReuseRoomFlag
                    .RatesByAge = DailyRates
                    .UnitsByAge = DailyCounts
                    ' The editor is given the daily rates and counts by age plus the tax-charge
                    ' ids; a True result means a change was made, so totals are recalculated
                    ' before the group grid is refreshed.
                    If .OpenForEdit(GuestId, ContactData, chkOccupancyTaxCount.Checked, TaxChargeIds) Then
                        CalculateTotals()
                        RefreshGroupMembers()
                    End If
                End With
                clsWork = Nothing
                ' Clearing the default instance makes the next use create a fresh editor.
                My.Forms.RateEditForm = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(146888), ex.Message, "")
        End Try
    End Sub


    Private Sub HandleSaveGroupClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestSearch.Click
        Dim strSQL As String
        Dim objCmd As SqlCommand = Nothing
        Dim objRdr As SqlDataReader = Nothing
        Dim intGuestID As Integer
        Try
            ' DoEvents after each step lets pending window messages such as repaints run between
            ' the field updates.
            Application.DoEvents()

            ' Name, phone and address state is synchronised between ContactData and the text
            ' boxes, and the related menus and colours are refreshed, before the group search.
            GuestFormModule.SplitNameField(ContactData, txtFullName)
            Application.DoEvents()

            GuestFormModule.ParseGuestEntry(ContactData, PhoneFieldKey, txtPhoneNumber)
            Application.DoEvents()

            RefreshPhoneMenuItems(0)
            Application.DoEvents()

            GuestFormModule.ShowGuestFields(ContactData, AddressFieldKey, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
            Application.DoEvents()

            RefreshAddressMenuItems(0)
            Application.DoEvents()

            ApplyAddressColors()
            Application.DoEvents()

            ' Slot 188 of ContactData holds the trimmed group name; an empty name stops the search
            ' with a warning.
            ContactData(188) = Trim(txtGroupName.Text)

            If ContactData(188) = "" Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(581, Resources2.StringTable.GetString2(146892)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            Else
                ' The dialog returns the chosen guest id; zero or less means nothing was selected
                ' and the form is left unchanged.
                intGuestID = My.Forms.StayHistoryDialog.ShowForGroups(ContactData)

                If intGuestID > 0 Then
                    ' The query text joins string-table fragments with the archive file name and
                    ' the integer guest id.
                    strSQL = Resources2.StringTable.GetString2(146896) & AppState.ArchiveFileName & Resources2.StringTable.GetString2(146900) & intGuestID & Resources2.StringTable.GetString2(146904)
                    ''populate guest information into the dictionary
                    objCmd = New SqlCommand
                    With objCmd
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strSQL
                        objRdr = .ExecuteReader
                    End With
                    If objRdr.HasRows = True Then
                        ' Every returned row is copied into ContactData, so when several rows come
                        ' back the last one wins for any field it fills.
                        While objRdr.Read
                            SalesHelpers.FillRowFields(ContactData, objRdr, True, False)
                        End While
                    End If
                    objRdr.Close()
                    ' The reader is closed before the loaders run, since they may issue their own
                    ' commands on the same shared connection.
                    LoadGuestDetails()
                    UpdateBookingStatus(intGuestID)
                    RefreshDocumentGrid(False)
                End If
            End If

            ' Not reached when the group name is empty, because Exit Sub leaves before this point.
            My.Forms.StayHistoryDialog = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(146908), ex.Message, "")
        Finally
            ' Closes the reader when an exception occurred between ExecuteReader and the normal
            ' Close.
            If objRdr IsNot Nothing AndAlso objRdr.IsClosed = False Then objRdr.Close()
            If objCmd IsNot Nothing Then
                objCmd.Parameters.Clear()
                objCmd = Nothing
            End If
        End Try
    End Sub

    Private Sub HandleHelpClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestSwipe.Click
        ' The swipe button only shows a warning message; no scanning is done here.
        zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(146912), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    Private Sub HandleScanIdCard(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestScanID.Click

        ' Stays False unless the registry marks this workstation as attached to a scanner.
        Dim isAttachedToDSPC As Boolean = False
        Try
            ''check if the workstation is attached to a scanner
            Dim objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(AppState.RegistryKeyPath, False)

            Dim dicIDScanDetails As New Dictionary(Of String, String)

            ' A missing key or a missing value leaves the flag False; the empty Then branch exists
            ' only to invert the test.
            If objKey Is Nothing OrElse objKey.GetValue(Resources2.StringTable.GetString2(146916)) Is Nothing Then
            Else
                ' A separate registry value must read as the number 1; Val turns any other text
                ' into another number or 0.
                If Val(objKey.GetValue(Resources2.StringTable.GetString2(146920))) = 1 Then
                    isAttachedToDSPC = True
                End If
            End If
            ' The key is closed on every path once its values have been read.
            If objKey IsNot Nothing Then objKey.Close()

            ' All scanned fields are cleared so that values from an earlier scan cannot leak into
            ' this one.
            GuestFullName = ""
            FirstName = ""
            MiddleName = ""
            LastName = ""
            DateOfBirth = ""
            Gender = ""
            StreetAddress = ""
            City = ""
            State = ""
            ZipCode = ""
            Country = ""
            IdNumber = ""
            IdExpireDate = ""
            BarcodeRawData = ""

            ' Unattached workstations skip straight to the warning at the end.
            If isAttachedToDSPC Then
                ''Work station is attached to DSPC scanner
                If AppSettings.ShowParameters = False Then
                    ''proceed with scanning
                    Dim strImageName As String = ""
                    Dim strFaceImageName As String
                    Dim strIDImageName As String
                    Dim objID As PRITALOR.IDScan

                    Try
                        ' The ID image and face image file names are built from GuestId plus a
                        ' suffix, so each guest's scan files are kept apart.
                        strIDImageName = GuestId & Resources2.StringTable.GetString2(146924)
                        strFaceImageName = GuestId & Resources2.StringTable.GetString2(146928)

                        objID = New PRITALOR.IDScan
                        With objID
                            .ApplicationName = AppState.AppTitle
                            ' Scanner type 2 is mapped to the Standard scan-shell value; any other
                            ' type is passed through as it is.
                            .CardScanner = CInt(IIf(AppState.CloudScannerType = 2, ELTETIX.Libraries.Enumerations.gEnumScanShell.Standard, AppState.CloudScannerType))
                            .CardScannerFolder = AppState.CardScannerFolder
                            .IDFileName = strIDImageName
                            .FaceScannerFolder = AppState.GuestImageFolder
                            .FaceFileName = strFaceImageName
                            ' On failure IdNumber gets a placeholder taken from the string table,
                            ' and the remaining fields are still copied from the scanner object.
                            If .ProcessIDCard("", "") Then
                                IdNumber = .IDNumber
                            Else
                                IdNumber = Resources2.StringTable.GetString2(146932).Replace(Resources2.StringTable.GetString2(146936), "")
                            End If
                            ' The full name joins first, middle and last names with separators
                            ' from the string table.
                            GuestFullName = .FirstName & Resources2.StringTable.GetString2(146940) & .MiddleName & Resources2.StringTable.GetString2(146944) & .LastName
                            FirstName = .FirstName
                            MiddleName = .MiddleName
                            LastName = .LastName
                            IdExpireDate = .IDExpireDate
                            DateOfBirth = .DOB
                            Gender = .Gender.ToString
                            StreetAddress = .Address
                            City = .City
                            State = .State
                            ZipCode = .Zip
                            Country = .Country
                            ' IdSource marks this scan as coming from the scanner object; the
                            ' duplicate check below turns that marker into type 2 or 3.
                            IdSource = Resources2.StringTable.GetString2(146948)
                            BarcodeRawData = .BarcodeRawData
                            ''the country field may be empty, so the default value is used
                            If Country = "" Then
                                Country = AppSettings.DefaultCountry
                            End If
                        End With
                        objID = Nothing
                    Catch ex As Exception
                        ' A scanner error is reported and the handler carries on to the duplicate
                        ' check with whatever fields were set before the error.
                        AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(146952), ex.ToString, "")
                    End Try
                Else
                    ' In this mode an external step runs through ProcessingForm and writes a
                    ' result file named after GuestId in the scan result folder.
                    IdSource = Resources2.StringTable.GetString2(146956)
                    Dim frmProcess As ProcessingForm = My.Forms.ProcessingForm
                    frmProcess.SetResultFile(AppState.ScanResultFolder & GuestId & Resources2.StringTable.GetString2(146960))
                    frmProcess.SetFileBase(GuestId)
                    frmProcess.SetMode(IdSource)
                    frmProcess.ShowProgress(Resources2.StringTable.GetString2(146964))
                    ' A negative exit code aborts the whole scan; any code other than 1 leaves the
                    ' fields empty but continues to the duplicate check.
                    If frmProcess.GetExitCode() < 0 Then
                        My.Forms.ProcessingForm = Nothing
                        Exit Sub
                    End If
                    If frmProcess.GetExitCode() = 1 Then
                        GuestFullName = frmProcess.GetSource() & Resources2.StringTable.GetString2(146968) & frmProcess.GetTarget() & Resources2.StringTable.GetString2(146972) & frmProcess.GetPath()
                        FirstName = frmProcess.GetSource()
                        MiddleName = frmProcess.GetTarget()
                        LastName = frmProcess.GetPath()
                        IdExpireDate = frmProcess.GetDetail()
                        DateOfBirth = frmProcess.GetRegion()
                        ' CInt requires a numeric code; a non-numeric value raises an exception
                        ' that the outer handler reports.
                        Gender = CInt(frmProcess.GetCode()).ToString
                        StreetAddress = frmProcess.GetPublisher()
                        City = frmProcess.GetCategory()
                        State = frmProcess.GetSummary()
                        ZipCode = frmProcess.GetAuthor()
                        Country = frmProcess.GetOrigin()
                        BarcodeRawData = frmProcess.GetNotes()
                        IdNumber = frmProcess.GetSuffix()
                    End If
                    frmProcess = Nothing
                End If

                ' Processing continues only when the check returns True; the record type passed is
                ' 2 when IdSource equals the string-table marker and 3 otherwise.
                If AppState.CheckDuplicateRecord(GuestId, CInt(IIf(IdSource = Resources2.StringTable.GetString2(146976), 2, 3)), IdNumber, Resources2.StringTable.GetString2(146980)) Then
                    ''working with the photo
                    If Not AppSettings.ShowParameters Then
                        Dim strImageLocation As String = ""
                        ' The scanned photo is moved into the archive and its new location is
                        ' returned for display.
                        strImageLocation = FileArchiver.MoveFileToArchive(GuestId)
                        ''if the photo exist in the default location, show it
                        If AppState.IsPhotoEnabled Then
                            picGuestPicture.ImageLocation = strImageLocation
                        End If
                        ''saving this copy for future usage
                        FileArchiver.ArchiveVersionedFiles(GuestId, Resources2.StringTable.GetString2(146984), IdNumber)
                        ' Guest data is loaded here only while IsCodeEnabled is set; finding a
                        ' photo below sets that flag, so later scans will load.
                        If AppState.IsCodeEnabled Then
                            LoadGuestData()
                        End If

                        ' The picture flag is set only when a location is present and the file
                        ' really exists.
                        If Trim(picGuestPicture.ImageLocation) <> "" Then
                            If System.IO.File.Exists(picGuestPicture.ImageLocation) = True Then
                                _hasPicture = True
                                AppState.IsCodeEnabled = True
                            End If
                        End If
                    Else
                        ' In processing-form mode a failed load ends the handler before the
                        ' temporary result file is removed.
                        If Not LoadGuestData() Then Exit Sub
                        ''Deleting the temporary file after the guest has been loaded.
                        If System.IO.File.Exists(AppState.ScanResultFolder & GuestId & Resources2.StringTable.GetString2(146988)) Then
                            System.IO.File.Delete(AppState.ScanResultFolder & GuestId & Resources2.StringTable.GetString2(146992))
                        End If
                    End If
                End If
            Else
                ' Shown when the registry does not mark a scanner as attached.
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(146996), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(147000), ex.ToString, "")
        Finally
            ' Releases the processing form on every exit path, including the early Exit Sub
            ' returns.
            My.Forms.ProcessingForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as HandleScanIdCard, with three differences: the scanner type is
    ''' passed without remapping, fields are copied only when the card is read successfully, and
    ''' guest data is loaded before the photo is handled.
    ''' </summary>
    Private Sub HandleRescanIdCard(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestScanPassport.Click
        Dim isAttachedToDSPC As Boolean = False

        Try
            ''check if the workstation is attached to a scanner
            Dim objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(AppState.RegistryKeyPath, False)
            Dim dicIDScanDetails As New Dictionary(Of String, String)

            If objKey Is Nothing OrElse objKey.GetValue(Resources2.StringTable.GetString2(147004)) Is Nothing Then
            Else
                If Val(objKey.GetValue(Resources2.StringTable.GetString2(147008))) = 1 Then
                    isAttachedToDSPC = True
                End If
            End If
            If objKey IsNot Nothing Then objKey.Close()


            ''prepare variables to hold data
            GuestFullName = ""
            FirstName = ""
            MiddleName = ""
            LastName = ""
            DateOfBirth = ""
            Gender = ""
            StreetAddress = ""
            City = ""
            State = ""
            ZipCode = ""
            Country = ""
            IdNumber = ""
            IdExpireDate = ""
            BarcodeRawData = ""

            If isAttachedToDSPC Then
                ''Work station is attached to DSPC scanner
                If AppSettings.ShowParameters = False Then
                    ''proceed with scanning
                    Dim strImageName As String = ""
                    Dim strFaceImageName As String
                    Dim strIDImageName As String
                    Dim objID As PRITALOR.IDScan

                    Try
                        strIDImageName = GuestId & Resources2.StringTable.GetString2(147012)
                        strFaceImageName = GuestId & Resources2.StringTable.GetString2(147016)

                        objID = New PRITALOR.IDScan
                        With objID
                            .ApplicationName = AppState.AppTitle
                            ' The configured type is used as it is, unlike the scan handler, which
                            ' maps type 2.
                            .CardScanner = AppState.CloudScannerType
                            .CardScannerFolder = AppState.CardScannerFolder
                            .IDFileName = strIDImageName
                            .FaceScannerFolder = AppState.GuestImageFolder
                            .FaceFileName = strFaceImageName
                            ' When the read fails, every field stays empty, including IdNumber.
                            If .ProcessIDCard("", "") Then
                                GuestFullName = .FirstName & Resources2.StringTable.GetString2(147020) & .MiddleName & Resources2.StringTable.GetString2(147024) & .LastName
                                FirstName = .FirstName
                                MiddleName = .MiddleName
                                LastName = .LastName
                                IdNumber = .IDNumber
                                IdExpireDate = .IDExpireDate
                                DateOfBirth = .DOB
                                Gender = .Gender.ToString
                                StreetAddress = .Address
                                City = .City
                                State = .State
                                ZipCode = .Zip
                                Country = .Country
                                IdSource = Resources2.StringTable.GetString2(147028)
                                BarcodeRawData = .BarcodeRawData
                                ''the country field may be empty, so the default value is used
                                If Country = "" Then
                                    Country = AppSettings.DefaultCountry
                                End If
                            End If
                        End With
                        objID = Nothing
                    Catch ex As Exception
                        AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(147032), ex.ToString, "")
                    End Try
                Else
                    IdSource = Resources2.StringTable.GetString2(147036)
                    Dim frmProcess As ProcessingForm = My.Forms.ProcessingForm
                    frmProcess.SetResultFile(AppState.ScanResultFolder & GuestId & Resources2.StringTable.GetString2(147040))
                    frmProcess.SetFileBase(GuestId)
                    frmProcess.SetMode(IdSource)
                    frmProcess.ShowProgress(Resources2.StringTable.GetString2(147044))
                    ' A negative exit code aborts; codes other than 1 continue with empty fields.
                    If frmProcess.GetExitCode() < 0 Then
                        My.Forms.ProcessingForm = Nothing
                        Exit Sub
                    End If
                    If frmProcess.GetExitCode() = 1 Then
                        GuestFullName = frmProcess.GetSource() & Resources2.StringTable.GetString2(147048) & frmProcess.GetTarget() & Resources2.StringTable.GetString2(147052) & frmProcess.GetPath()
                        FirstName = frmProcess.GetSource()
                        MiddleName = frmProcess.GetTarget()
                        LastName = frmProcess.GetPath()
                        IdExpireDate = frmProcess.GetDetail()
                        DateOfBirth = frmProcess.GetRegion()
                        Gender = CInt(frmProcess.GetCode()).ToString
                        StreetAddress = frmProcess.GetPublisher()
                        City = frmProcess.GetCategory()
                        State = frmProcess.GetSummary()
                        ZipCode = frmProcess.GetAuthor()
                        Country = frmProcess.GetOrigin()
                        BarcodeRawData = frmProcess.GetNotes()
                        IdNumber = frmProcess.GetSuffix()
                    End If
                    frmProcess = Nothing
                End If

                If AppState.CheckDuplicateRecord(GuestId, CInt(IIf(IdSource = Resources2.StringTable.GetString2(147056), 2, 3)), IdNumber, Resources2.StringTable.GetString2(147060)) Then
                    ' Photo work and temporary-file cleanup happen only after guest data loads
                    ' successfully.
                    If LoadGuestData() = True Then
                        ''working with the photo
                        If Not AppSettings.ShowParameters Then
                            ' The picture box is pointed at the archived photo regardless of
                            ' IsPhotoEnabled.
                            picGuestPicture.ImageLocation = FileArchiver.MoveFileToArchive(GuestId)
                            ''saving this copy for future usage
                            FileArchiver.ArchiveVersionedFiles(GuestId, Resources2.StringTable.GetString2(147064), IdNumber)

                            If Trim(picGuestPicture.ImageLocation) <> "" Then
                                If System.IO.File.Exists(picGuestPicture.ImageLocation) = True Then
                                    _hasPicture = True
                                    AppState.IsCodeEnabled = True
                                End If
                            End If
                        Else
                            ''Deleting the temporary file after the guest has been loaded.
                            If System.IO.File.Exists(AppState.ScanResultFolder & GuestId & Resources2.StringTable.GetString2(147068)) Then
                                ' The temporary scan result file is removed once the guest has
                                ' been loaded from it.
                                System.IO.File.Delete(AppState.ScanResultFolder & GuestId & Resources2.StringTable.GetString2(147072))
                            End If
                        End If
                    Else
                        If Not AppSettings.ShowParameters Then Exit Sub
                    End If
                End If
            Else
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(147076), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(147080), ex.ToString, "")
        Finally
            My.Forms.ProcessingForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opens a signature pad for the current guest and booking.
    ''' </summary>
    Private Sub HandleReceiptClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestSignature.Click
        Try
            Dim objSigPad As New SignatureForm
            ' The result of this call decides the signer name: the total-amount text when it
            ' returns True, and an empty name otherwise.
            If DatabaseModule.TryDeleteRecord(0, 0, 0, _bookingId, "") Then
                objSigPad.SignerName = txtTotalAmt.Text
            Else
                objSigPad.SignerName = ""
            End If
            ' The signature is saved against GuestId and _bookingId, with a string-table label.
            objSigPad.ShowSignature(GuestId, _bookingId, Resources2.StringTable.GetString2(147084))
            objSigPad = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(147088), ex.Message, "")
        End Try
    End Sub

    ''' <param name="sender">Discount link</param>
    Private Sub HandleSaveChargesClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkDiscount.LinkClicked
        Dim strSelectApplicationType As String = ""
        Try
            ' ValidateSelection returns True when it has already warned the user, so the handler
            ' leaves quietly.
            If ValidateSelection() Then Exit Sub ''User already been asked

            ' Val gives 0 for empty or non-numeric text, so a blank total is refused here as well.
            If Val(txtTotalAmt.Text) <= 0 Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(503, Resources2.StringTable.GetString2(147092)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            Else
                ' Same guard as the rate editor: discounts need the stay dates as loaded.
                If _originalInDate.Date <> dtpInDate.Value.Date Or nduNoOfDays.Value <> _originalNoOfDays Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(147096), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                Else
                    Dim clsWork As DiscountDialog = My.Forms.DiscountDialog
                    With clsWork
                        .DiscountType = Resources2.StringTable.GetString2(147100)
                        ' The dialog is keyed by booking id, with GuestId as its reference.
                        .RecordId = _bookingId
                        .Reference = GuestId
                        .Quantity = ReservationType
                        ' Each total comes from its text box through Val, so a non-numeric entry
                        ' counts as 0; a True result means a discount was applied.
                        If .ShowTotals(Val(txtTotalOccupancyChargeAmt.Text), Val(txtTotalOccupancyTaxAmt.Text), Val(txtTotalRentAmt.Text), FixedSurcharge, FixedFee, Val(txtTotalOtherChargesAmt.Text), Val(txtDiscountAmount.Text)) Then
                            ' Only the group grid is refreshed here; CalculateTotals is not
                            ' called, unlike after a rate edit.
                            RefreshGroupMembers()
                        End If
                    End With
                    clsWork = Nothing
                End If
            End If


        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(147104), ex.Message, "")
        End Try

    End Sub

#End Region
End Class
