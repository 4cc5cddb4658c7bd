' Fills the guest section of the reservation form in one of several ways: from a guest picked in a
' stay picker, from AppState device values, or from an ID card or passport scan. The search path
' reads the typed entry into the shared FieldValues array and refuses an empty search. It then
' lets the picker return a guest id and stay results, relinks the reservation to that guest,
' reloads FieldValues from a query, and refreshes the dependent files and grids. Both scan paths
' clear the TextSlot fields, fill them from either an IDScan object or the ProcessingForm,
' depending on AppSettings.ShowParameters, and archive files only when
' AppState.CheckDuplicateRecord returns True. The remaining handlers keep FieldValues(81) in step
' with the remark box and pass the _primaryRateId, _reservationId and _tertiaryRateId trio to
' report routines, and every handler routes exceptions to AppState.HandleError with _errorPrefix.
Imports PRITALOR
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace

Imports zaldetiaMessageBox

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions
Imports ELTETIX.Libraries.Enumerations

Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


    ''' <summary>
    ''' Acts only while tab 0 of tbGuestInfo is selected; on any other tab it just unchecks
    ''' KrypSearchGuest and returns.
    ''' </summary>
    Private Sub SearchGuestClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestSearch.Click

        Dim blnPlanChanged As Boolean
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim rowsAffected, intGuestID, intSurchargeStays, intStayID, intStayNights As Integer
        Dim strGuestNames, strDocumentList, strMsg As String
        Dim strsql As String = ""
        strMsg = ""
        intGuestID = 0
        strDocumentList = ""
        ' cmd and dr start as Nothing so the Finally block can test them, even when an exception
        ' is thrown before the query runs.
        cmd = Nothing
        dr = Nothing
        intStayID = 0
        intStayNights = 0
        intSurchargeStays = 0
        blnPlanChanged = False
        Try
            ' The toggle is reset first, so it ends unchecked even when the search is abandoned
            ' below.
            KrypSearchGuest.Checked = False
            If tbGuestInfo.SelectedIndex = 0 Then
                ' These parse calls receive FieldValues together with the entry text boxes, and
                ' they run before the emptiness check, which looks only at FieldValues and
                ' strDocumentList.
                GuestFormModule.SplitNameField(FieldValues, txtFullName)
                GuestFormModule.LoadGuestNotes(FieldValues, txtCompanyName)
                GuestFormModule.ParseGuestEntry(FieldValues, PhoneFieldKey, txtPhoneNumber)
                UpdatePhoneCheckBoxes(0)
                ' strDocumentList was set to empty above; after this call it is read by both the
                ' emptiness check and OpenStayPicker.
                BuildDocumentList(strDocumentList)
                ' DoEvents lets the form repaint between the parse steps, but it also dispatches
                ' any other pending events while this handler is still running.
                Application.DoEvents()

                GuestFormModule.ShowGuestFields(FieldValues, AddressFieldKey, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
                Application.DoEvents()
                UpdateAddressCheckBoxes(0)
                Application.DoEvents()

                ApplyAddressHintColors()
                Application.DoEvents()

            End If

            ' Same tab test again; this block depends on FieldValues having just been filled by
            ' the block above.
            If tbGuestInfo.SelectedIndex = 0 Then
                ' Refuses a search only when every listed FieldValues slot and the document list
                ' are all empty. For example, text in FieldValues(10) alone makes the condition
                ' False, and the picker opens. With And, every comparison is evaluated, but the
                ' result is the same as with AndAlso.
                If FieldValues(4) = "" _
                   And FieldValues(6) = "" _
                   And FieldValues(10) = "" _
                   And FieldValues(30) = "" _
                   And FieldValues(55) = "" _
                   And FieldValues(13) = "" _
                   And FieldValues(33) = "" _
                   And FieldValues(58) = "" _
                   And FieldValues(11) = "" _
                   And FieldValues(31) = "" _
                   And FieldValues(56) = "" _
                   And FieldValues(9) = "" _
                   And FieldValues(29) = "" _
                   And FieldValues(54) = "" _
                   And FieldValues(12) = "" _
                   And FieldValues(32) = "" _
                   And FieldValues(57) = "" _
                   And FieldValues(17) = "" _
                   And FieldValues(22) = "" _
                   And FieldValues(27) = "" _
                   And FieldValues(37) = "" _
                   And FieldValues(42) = "" _
                   And FieldValues(47) = "" _
                   And FieldValues(52) = "" _
                   And FieldValues(62) = "" _
                   And FieldValues(67) = "" _
                   And strDocumentList = "" Then

                    ' Exit Sub still runs the Finally block, so the picker form reference is
                    ' cleared even on this early return.
                    zaldetiaMsgBox.Show(MessageCatalog.Translate(646, ResourceStrings.StringTable.GetString2(216260)) & ResourceStrings.StringTable.GetString2(216264) & MessageCatalog.Translate(1121, ResourceStrings.StringTable.GetString2(216268)), AppState.AppTitle, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                ' The picker is the My.Forms default instance; its results are read through the
                ' getters after OpenStayPicker returns, and the instance is set to Nothing
                ' afterwards so the next search gets a fresh form.
                With My.Forms.StaySelectionForm
                    intGuestID = .OpenStayPicker(FieldValues, 0, strDocumentList, _primaryRateId)
                    intSurchargeStays = .GetResultSurchargeStays()
                    intStayNights = .GetResultStayNights()
                    intStayID = .GetResultStayId()
                    blnPlanChanged = .GetPlanChanged()
                End With

                ' A guest id of 0 or less means nothing was picked, and then none of the relinking
                ' or reloading below runs.
                If intGuestID > 0 Then
                    ' rowsAffected starts at 0 and is read by the Select Case below; the linking
                    ' steps run only when the returned names are non-empty.
                    strGuestNames = _bookingService.GetNamesByGroup(intGuestID, rowsAffected)
                    If strGuestNames <> "" Then
                        ' 2 blocks with an error and leaves; 1 asks Yes/No before relinking; 0
                        ' relinks silently. Any other count, or an empty name string, skips
                        ' relinking, but the guest record still loads below.
                        Select Case rowsAffected
                            Case 2
                                strMsg = MessageCatalog.Translate(1958, ResourceStrings.StringTable.GetString2(216272))
                                strMsg &= ResourceStrings.StringTable.GetString2(216276)
                                strMsg &= MessageCatalog.Translate(1959, ResourceStrings.StringTable.GetString2(216280))
                                ' The two placeholder strings from the string table are replaced
                                ' by AppState.MessageTokenOne and the group's names.
                                strMsg = Replace(strMsg, ResourceStrings.StringTable.GetString2(216284), AppState.MessageTokenOne)
                                strMsg = Replace(strMsg, ResourceStrings.StringTable.GetString2(216288), strGuestNames)
                                zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxIcon.Error)
                                Exit Sub
                            Case 1
                                strMsg = MessageCatalog.Translate(1958, ResourceStrings.StringTable.GetString2(216292))
                                strMsg &= ResourceStrings.StringTable.GetString2(216296)
                                strMsg &= MessageCatalog.Translate(1976, ResourceStrings.StringTable.GetString2(216300))
                                strMsg &= ResourceStrings.StringTable.GetString2(216304)
                                strMsg &= MessageCatalog.Translate(1072, ResourceStrings.StringTable.GetString2(216308))
                                strMsg = Replace(strMsg, ResourceStrings.StringTable.GetString2(216312), AppState.MessageTokenOne)
                                strMsg = Replace(strMsg, ResourceStrings.StringTable.GetString2(216316), strGuestNames)
                                ' Answering No leaves the reservation linked as it was and skips
                                ' the reload.
                                If zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                    Exit Sub
                                End If
                                ' Removes the reservation's current link, inserts the picked
                                ' guest, then reloads DnrGrid so the grid shows the new link; Case
                                ' 0 repeats these three calls.
                                _bookingService.DeleteByName(_reservationNo)
                                _bookingService.InsertRecord(_reservationNo, intGuestID)
                                _bookingService.LoadPaymentGrid(_reservationNo, DnrGrid)
                                rdbtnYesWarnning.Checked = True
                            Case 0
                                _bookingService.DeleteByName(_reservationNo)
                                _bookingService.InsertRecord(_reservationNo, intGuestID)
                                _bookingService.LoadPaymentGrid(_reservationNo, DnrGrid)
                                NoRadioButton.Checked = True
                        End Select
                    End If

                    ' The query text joins string-table pieces, AppState.TempFolder and the guest
                    ' id, which is a positive Integer here and so renders as plain digits.
                    strsql = ResourceStrings.StringTable.GetString2(216320) _
                    & AppState.TempFolder _
                    & ResourceStrings.StringTable.GetString2(216324) _
                    & CStr(intGuestID) _
                    & ResourceStrings.StringTable.GetString2(216328)

                    ' The command uses the shared AppState.DbConnection without opening it, so
                    ' ExecuteReader needs that connection to be open already.
                    cmd = New SqlCommand
                    With cmd

                        .CommandText = strsql
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .Parameters.Clear()

                        dr = .ExecuteReader()
                    End With

                    If dr.HasRows Then
                        While dr.Read()

                            ' Each row overwrites FieldValues, so if several rows come back, the
                            ' last one wins.
                            SalesHelpers.FillRowFields(FieldValues, dr, False, False)

                            ' FieldValues(2) is reset to the picked id after each fill, so later
                            ' calls that read CInt(Val(FieldValues(2))) get that id whenever at
                            ' least one row was read.
                            FieldValues(2) = CStr(intGuestID)
                            ' Strips every match of the string-table pattern from the remark slot;
                            ' SaveGuestRemark writes the same slot from txtRemarkGuest.
                            FieldValues(81) = Regex.Replace(FieldValues(81), ResourceStrings.StringTable.GetString2(216332), "")
                        End While
                    End If
                    ' The reader is closed before the service calls below, which may use the same
                    ' connection, and SqlClient allows only one open reader per connection unless
                    ' MARS is enabled.
                    dr.Close()

                    PopulateForm()
                    ' Any positive stay result chooses the archive path. For example, stay id 0
                    ' with 3 nights archives; all three at 0 copies instead, passing
                    ' _primaryRateId and _tertiaryRateId.
                    If intStayID > 0 Or intStayNights > 0 Or intSurchargeStays > 0 Then
                        _bookingService.ArchivePaymentFiles(_reservationNo, CInt(Val(FieldValues(2))), intStayID, intStayNights, intSurchargeStays, _checkedRows, _recordNames)
                    Else
                        _bookingService.CopyPaymentFiles(_reservationNo, CInt(Val(FieldValues(2))), _primaryRateId, intStayNights, _tertiaryRateId, _checkedRows, _recordNames, True)
                    End If
                    RefreshDocumentList(False)
                    ' IsComplimentary is set True on every successful load, as the swipe and scan
                    ' handlers also do.
                    IsComplimentary = True
                    LoadGuestPicture(intGuestID)
                    _bookingService.SaveScheduleRecord(_reservationNo, CInt(Val(FieldValues(2))), _primaryRateId, _reservationId, _tertiaryRateId)
                    LoadVehicles(False)
                    _bookingService.SaveArchivedRecord(_reservationNo, CInt(Val(FieldValues(2))), _primaryRateId, _reservationId, _tertiaryRateId)
                    _bookingService.ConfigureResultGrid(intGuestID, dgGuestHistory)
                    LoadNewsPapers(False)
                    _reportBuilder.PopulateGuestGrid(_reservationNo, dgShared, _primaryRateId)
                    ' Recalculation runs last, with the original sender and e, after all grids and
                    ' lists have been refreshed.
                    RecalculateRental(sender, e)

                End If
                My.Forms.StaySelectionForm = Nothing
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216336), ex.Message, "")
        Finally
            ' Clearing here covers the early Exit Sub paths and exceptions, not just the normal
            ' end of the Try block.
            My.Forms.StaySelectionForm = Nothing
            ' The reader is closed only if it was created and is still open, since the normal path
            ' already closed it.
            If dr IsNot Nothing AndAlso dr.IsClosed = False Then dr.Close()
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies the AppState device values into the name and address boxes and recolours the address
    ''' hints. It then shows, focuses and empties txtSwipeCard, so the next keyboard input goes to
    ''' that box.
    ''' </summary>
    Private Sub ResetGuestEntry(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestSwipe.Click

        Dim strMsgCaption As Object

        Try
            KrypSwipeCard.Checked = False
            txtFullName.Text = AppState.DeviceLocation
            txtStreet.Text = AppState.DevicePort
            txtCity.Text = AppState.DeviceModel
            txtState.Text = AppState.DeviceSerial
            txtZipCode.Text = AppState.DeviceFirmware
            txtCountry.Text = AppState.DeviceStatus
            ApplyAddressHintColors()
            RefreshDocumentList(False)

            'NOTES: Feb 6th 2012 
            IsComplimentary = True

            With txtSwipeCard
                .Visible = True
                .Enabled = True
                .Focus()
                .Text = String.Empty
            End With

        Catch ex As Exception
            strMsgCaption = ResourceStrings.StringTable.GetString2(216340)
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216344), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Clears the scan slots, fills them from a direct IDScan or from the ProcessingForm, then
    ''' checks for a duplicate before archiving the picture and versioned files.
    ''' </summary>
    Private Sub ScanIdCardClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestScanID.Click

        Dim blnInitial As Boolean = False
        Dim strIDFaceFilename As String
        Dim strIDFilename As String = ""
        strIDFaceFilename = ""
        Try
            Dim strPicFilename As String

            ' blnInitial is set True just before it is tested, so the block below always runs.
            blnInitial = True

            ' Slots 03 to 16 are emptied so values from an earlier scan cannot survive a scan that
            ' fills fewer of them; TextSlot02 is assigned inside each branch instead.
            TextSlot03 = ""
            TextSlot04 = ""
            TextSlot05 = ""
            TextSlot06 = ""
            TextSlot07 = ""
            TextSlot08 = ""
            TextSlot09 = ""
            TextSlot10 = ""
            TextSlot11 = ""
            TextSlot12 = ""
            TextSlot13 = ""
            TextSlot14 = ""
            TextSlot15 = ""
            TextSlot16 = ""

            If (blnInitial = True) Then

                ' ShowParameters False drives the IDScan object directly; True hands the scan to
                ' the ProcessingForm and reads its getters.
                If Not AppSettings.ShowParameters Then
                    Try
                        strIDFilename = _reservationNo & ResourceStrings.StringTable.GetString2(216348)
                        strIDFaceFilename = _reservationNo & ResourceStrings.StringTable.GetString2(216352)
                        Dim objIDScan As IDScan = New IDScan
                        With objIDScan
                            .ApplicationName = AppState.AppTitle
                            ' Scanner type 2 is replaced by gEnumScanShell.Passport, and any other
                            ' value is passed unchanged; for example, type 1 stays 1.
                            .CardScanner = CInt(IIf(AppState.CloudScannerType = 2, gEnumScanShell.Passport, AppState.CloudScannerType))
                            .CardScannerFolder = AppState.CardScannerFolder
                            .IDFileName = strIDFilename
                            .FaceScannerFolder = AppState.GuestImageFolder
                            .FaceFileName = strIDFaceFilename


                            ' The ProcessIDCard result only decides TextSlot14; the name, date and
                            ' address slots are copied from the object whether or not the call
                            ' succeeded.
                            If .ProcessIDCard("", "") Then
                                TextSlot14 = .IDNumber
                            Else
                                TextSlot14 = ResourceStrings.StringTable.GetString2(216356).Replace(ResourceStrings.StringTable.GetString2(216360), "")
                            End If

                            TextSlot03 = .FirstName & ResourceStrings.StringTable.GetString2(216364) & .MiddleName & ResourceStrings.StringTable.GetString2(216368) & .LastName
                            TextSlot11 = .FirstName
                            TextSlot13 = .MiddleName
                            TextSlot12 = .LastName
                            TextSlot15 = CStr(.IDExpireDate)
                            TextSlot04 = CStr(.DOB)
                            TextSlot05 = .Gender.ToString()
                            TextSlot06 = .Address
                            TextSlot07 = .City
                            TextSlot08 = .State
                            TextSlot09 = .Zip
                            TextSlot10 = .Country
                            ' TextSlot02 set here is later compared in the CheckDuplicateRecord
                            ' call to choose type 2 or 3.
                            TextSlot02 = ResourceStrings.StringTable.GetString2(216372)
                            TextSlot16 = .BarcodeRawData
                        End With

                    Catch ex As Exception
                        AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216376), ex.Message, "")
                    End Try
                Else
                    TextSlot02 = ResourceStrings.StringTable.GetString2(216380)
                    With My.Forms.ProcessingForm
                        .SetResultFile(AppState.ScanResultFolder & _reservationNo & ResourceStrings.StringTable.GetString2(216384))
                        .SetFileBase(_reservationNo)
                        .SetMode(TextSlot02)
                        .ShowProgress(ResourceStrings.StringTable.GetString2(216388))

                        ' A negative exit code leaves without the duplicate check; the Finally
                        ' block still clears ProcessingForm.
                        If .GetExitCode() < 0 Then
                            My.Forms.ProcessingForm = Nothing
                            Exit Sub
                        End If

                        ' Only exit code 1 fills the slots. Any other non-negative code leaves
                        ' them empty but still goes on to the duplicate check.
                        If .GetExitCode() = 1 Then

                            TextSlot03 = .GetSource() & ResourceStrings.StringTable.GetString2(216392) & .GetTarget() & ResourceStrings.StringTable.GetString2(216396) & .GetPath()
                            TextSlot11 = .GetSource()
                            TextSlot13 = .GetTarget()
                            TextSlot12 = .GetPath()
                            TextSlot15 = .GetDetail()
                            TextSlot04 = .GetRegion()
                            ' The code value is turned into an Integer and then into text, for
                            ' example "1".
                            TextSlot05 = CInt(.GetCode()).ToString()
                            TextSlot06 = .GetPublisher()
                            TextSlot07 = .GetCategory()
                            TextSlot08 = .GetSummary()
                            TextSlot09 = .GetAuthor()
                            TextSlot10 = .GetOrigin()
                            TextSlot16 = .GetNotes()
                            TextSlot14 = .GetSuffix()
                        End If
                    End With
                End If

                ' Archiving happens only when this returns True; the type is 2 when TextSlot02
                ' matches the string-table value and 3 otherwise, and TextSlot14 supplies the id.
                If AppState.CheckDuplicateRecord(GetText12(), CInt(IIf(TextSlot02 = ResourceStrings.StringTable.GetString2(216400), 2, 3)), TextSlot14, ResourceStrings.StringTable.GetString2(216404)) Then
                    If Not AppSettings.ShowParameters Then

                        strPicFilename = ""
                        ' The archived file path is used as the picture only when
                        ' AppState.GuestPictureAvailable is set, and the flag is reset so the next
                        ' scan must set it again.
                        strPicFilename = FileArchiver.MoveFileToArchive(_reservationNo)


                        If (AppState.GuestPictureAvailable = True) Then
                            picGuestPicture.ImageLocation = strPicFilename

                            blnGuestPictureUpdated = True
                            AppState.GuestPictureAvailable = False
                        End If

                        FileArchiver.ArchiveVersionedFiles(_reservationNo, ResourceStrings.StringTable.GetString2(216408), TextSlot14)
                        If (AppState.IsCodeEnabled = True) Then
                            EnabledSeePictureButton()

                        End If
                    Else
                        ' In ProcessingForm mode, a False from EnabledSeePictureButton leaves at
                        ' once, skipping both the file delete and the IsComplimentary update.
                        If EnabledSeePictureButton() Then

                        Else
                            Exit Sub
                        End If

                        ' Removes a file in ScanResultFolder named from _reservationNo once this
                        ' scan has been handled.
                        If (System.IO.File.Exists(AppState.ScanResultFolder & _reservationNo & ResourceStrings.StringTable.GetString2(216412)) = True) Then
                            System.IO.File.Delete(AppState.ScanResultFolder & _reservationNo & ResourceStrings.StringTable.GetString2(216416))
                        End If
                    End If
                End If

                'NOTES: Feb 6th 2012 
                IsComplimentary = True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216420), ex.Message, "")
        Finally
            My.Forms.ProcessingForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Follows the ID-card flow, but passes the scanner type unchanged and fills every slot,
    ''' TextSlot14 included, only when ProcessIDCard succeeds. EnabledSeePictureButton then gates
    ''' archiving in both modes.
    ''' </summary>
    Private Sub ScanIdPhotoClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestScanPassport.Click

        Dim blnInitial As Boolean = False

        Try
            Dim strIDFaceTempFilename, strIDPassportFilename, strErrMsg As String
            Dim objIDScan As IDScan

            blnInitial = True

            TextSlot03 = ""
            TextSlot04 = ""
            TextSlot05 = ""
            TextSlot06 = ""
            TextSlot07 = ""
            TextSlot08 = ""
            TextSlot09 = ""
            TextSlot10 = ""
            TextSlot11 = ""
            TextSlot12 = ""
            TextSlot13 = ""
            TextSlot14 = ""
            TextSlot15 = ""
            TextSlot16 = ""

            If (blnInitial = True) Then

                If Not AppSettings.ShowParameters Then
                    strErrMsg = ""
                    Try

                        strIDPassportFilename = _reservationNo & ResourceStrings.StringTable.GetString2(216424)
                        strIDFaceTempFilename = _reservationNo & ResourceStrings.StringTable.GetString2(216428)

                        objIDScan = New IDScan
                        With objIDScan
                            .ApplicationName = AppState.AppTitle
                            .CardScanner = AppState.CloudScannerType
                            .CardScannerFolder = AppState.CardScannerFolder
                            .IDFileName = strIDPassportFilename
                            .FaceScannerFolder = AppState.GuestImageFolder
                            .FaceFileName = strIDFaceTempFilename
                            ' On failure every slot stays empty and TextSlot02 keeps its earlier
                            ' value, so the duplicate check below still runs with an empty
                            ' TextSlot14.
                            If .ProcessIDCard("", "") Then
                                TextSlot03 = .FirstName & ResourceStrings.StringTable.GetString2(216432) & .MiddleName & ResourceStrings.StringTable.GetString2(216436) & .LastName
                                TextSlot11 = .FirstName
                                TextSlot13 = .MiddleName
                                TextSlot12 = .LastName
                                TextSlot14 = .IDNumber
                                TextSlot15 = CStr(.IDExpireDate)
                                TextSlot04 = CStr(.DOB)
                                TextSlot05 = .Gender.ToString()
                                TextSlot06 = .Address
                                TextSlot07 = .City
                                TextSlot08 = .State
                                TextSlot09 = .Zip
                                TextSlot10 = .Country
                                TextSlot02 = ResourceStrings.StringTable.GetString2(216440)
                                TextSlot16 = .BarcodeRawData

                            End If
                        End With
                        ' Reached only when no exception was thrown; otherwise the object is
                        ' simply dropped when the method returns.
                        objIDScan = Nothing
                    Catch ex As Exception
                        AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216444), ex.Message, "")
                    End Try
                Else
                    TextSlot02 = ResourceStrings.StringTable.GetString2(216448)

                    With My.Forms.ProcessingForm
                        .SetResultFile(AppState.ScanResultFolder & _reservationNo & ResourceStrings.StringTable.GetString2(216452))
                        .SetMode(TextSlot02)
                        .SetFileBase(_reservationNo)
                        .ShowProgress(ResourceStrings.StringTable.GetString2(216456))

                        ' A negative exit code leaves before the duplicate check, and the Finally
                        ' block clears the form.
                        If .GetExitCode() < 0 Then
                            My.Forms.ProcessingForm = Nothing
                            Exit Sub
                        End If

                        If .GetExitCode() = 1 Then

                            TextSlot03 = .GetSource() & ResourceStrings.StringTable.GetString2(216460) & .GetTarget() & ResourceStrings.StringTable.GetString2(216464) & .GetPath()
                            TextSlot11 = .GetSource()
                            TextSlot13 = .GetTarget()
                            TextSlot12 = .GetPath()
                            TextSlot15 = .GetDetail()
                            TextSlot04 = .GetRegion()
                            TextSlot05 = CInt(.GetCode()).ToString()
                            TextSlot06 = .GetPublisher()
                            TextSlot07 = .GetCategory()
                            TextSlot08 = .GetSummary()
                            TextSlot09 = .GetAuthor()
                            TextSlot10 = .GetOrigin()
                            TextSlot16 = .GetNotes()
                            TextSlot14 = .GetSuffix()

                        End If
                    End With
                End If

                ' TextSlot02 decides type 2 or 3 just as in the card scan; nothing is archived
                ' unless this returns True.
                If AppState.CheckDuplicateRecord(GetText12(), CInt(IIf(TextSlot02 = ResourceStrings.StringTable.GetString2(216468), 2, 3)), TextSlot14, ResourceStrings.StringTable.GetString2(216472)) Then
                    ' EnabledSeePictureButton is called in both modes. If it returns False,
                    ' ProcessingForm mode leaves, while direct mode skips archiving and still sets
                    ' IsComplimentary below.
                    If EnabledSeePictureButton() Then
                        If Not AppSettings.ShowParameters Then

                            picGuestPicture.ImageLocation = FileArchiver.MoveFileToArchive(_reservationNo)
                            FileArchiver.ArchiveVersionedFiles(_reservationNo, ResourceStrings.StringTable.GetString2(216476), TextSlot14)
                            IsComplimentary = True

                            ' blnGuestPictureUpdated is set only when the archived path is
                            ' non-blank and names an existing file.
                            If Trim(picGuestPicture.ImageLocation) <> "" Then
                                If File.Exists(picGuestPicture.ImageLocation) Then
                                    blnGuestPictureUpdated = True
                                End If
                            End If
                        ElseIf File.Exists(AppState.ScanResultFolder & _reservationNo & ResourceStrings.StringTable.GetString2(216480)) Then
                            File.Delete(AppState.ScanResultFolder & _reservationNo & ResourceStrings.StringTable.GetString2(216484))
                        End If
                    ElseIf AppSettings.ShowParameters Then
                        Exit Sub
                    End If
                End If

                'NOTES: Feb 6th 2012 
                IsComplimentary = True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216488), ex.Message, "")
        Finally
            My.Forms.ProcessingForm = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' The Boolean from TryDeleteRecord decides whether the signature form gets txtTotalAmt.Text as
    ''' SignerName or an empty name. Val reads the leading digits of FieldValues(91), so "12abc"
    ''' gives 12 and blank text gives 0.
    ''' </summary>
    Private Sub btnGuestSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestSignature.Click
        Try

            Dim objSignature As SignatureForm = New SignatureForm()
            If DatabaseModule.TryDeleteRecord(_primaryRateId, _reservationId, _tertiaryRateId, CInt(Val(FieldValues(91))), _reservationNo) Then
                objSignature.SignerName = txtTotalAmt.Text
            Else
                objSignature.SignerName = ""
            End If
            objSignature.ShowSignature(_reservationNo, _primaryRateId, "")
            objSignature = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216492), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Copies the remark into FieldValues(81) whenever the box validates; e.Cancel is never set, so
    ''' focus is never held in the box.
    ''' </summary>
    Private Sub SaveGuestRemark(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtRemarkGuest.Validating
        Try

            FieldValues(81) = txtRemarkGuest.Text

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216496), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing unless at least one of the three ids is positive.
    ''' </summary>
    Private Sub tsPreviewFolio2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsPreviewFolio2.Click
        Try
            If (_primaryRateId > 0) Or (_reservationId > 0) Or (_tertiaryRateId > 0) Then
                ' When hourly rental is checked, only the date parts are passed; otherwise each
                ' date is combined with its time picker through FormatDateRange and read back with
                ' CDate.
                If btnHourlyRental.Checked = ButtonCheckState.Checked Then
                    ' The ninth argument is True only when the hourly button is Unchecked, so in
                    ' this branch it is always False. Val turns "2.5 days" into 2.5, and CBool of
                    ' FieldValues(157) raises InvalidCastException for text that is neither
                    ' boolean nor numeric, which lands in the Catch.
                    _dataAccess.CalculatedCheckoutDate(_primaryRateId, _reservationId, _tertiaryRateId, dtpInDate.Value.Date, dtpOutDate.Value.Date,
                    Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), CBool(IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)), False, CBool(FieldValues(157)), False, False, 1)
                Else
                    _dataAccess.CalculatedCheckoutDate(_primaryRateId, _reservationId, _tertiaryRateId, CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)),
                    Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), CBool(IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)), False, CBool(FieldValues(157)), False, False, 1)
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216500), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Passes the three ids as they stand, with True and False flags and a final 1, just like the
    ''' preview call.
    ''' </summary>
    Private Sub tsPrintFolio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsPrintFolio.Click

        Try
            _dataAccess.Folio(_primaryRateId, _reservationId, _tertiaryRateId, True, False, 1)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216504), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Passes the selected cboMicroUnit text along with the three ids.
    ''' </summary>
    Private Sub tsPreviewRegistrationForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsPreviewRegistrationForm.Click
        Try

            _dataAccess.MicroProduct(_primaryRateId, _reservationId, _tertiaryRateId, _
                            cboMicroUnit.Text, False, False)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216508), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Passes the trimmed guest name; the next handler makes the same call against
    ''' OtherChargesSpecificID.
    ''' </summary>
    Private Sub tsPreviewAmountPaid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsPreviewAmountPaid.Click
        Try

            _dataAccess.OtherCharges(_primaryRateId, _reservationId, _tertiaryRateId, Trim(txtFullName.Text), False, False)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216512), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same arguments as the amount-paid preview but calls OtherChargesSpecificID.
    ''' </summary>
    Private Sub tsPreviewOtherCharges_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsPreviewOtherCharges.Click

        Try

            _dataAccess.OtherChargesSpecificID(_primaryRateId, _reservationId, _tertiaryRateId, Trim(txtFullName.Text), False, False)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(216516), ex.Message, "")
        End Try

    End Sub

End Class
