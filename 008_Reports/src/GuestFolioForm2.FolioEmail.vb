' Builds a guest's folio documents and delivers them by print or email, and also checks a changed
' stay length and saves the guest's identity record for the current booking. For the bulk email,
' the kcmEMailAllFolio click starts bkWorker, whose DoWork runs PrepareEmailFiles; that gathers
' each folio file that exists into a dictionary and passes it to SendFolioEmail. SendFolioEmail
' zips the files through ZipFolioFiles, sends the archive and records the outcome in _idNumber and
' _emailSent, which the click handler reads once the wait dialog closes. Most methods share
' _bookingId and the AppState settings, and report failures through AppState.HandleError.
Imports System.IO
Imports ComponentFactory.Krypton.Toolkit
Imports Ionic.Zip

Partial Public Class GuestFolioForm2
    Inherits KryptonForm

    ''' <summary>
    ''' Recipient address of the last successful SendFolioEmail; SendFolioEmail clears it before
    ''' each attempt and RunBackgroundTask reads it for its confirmation message.
    ''' </summary>
    Private _idNumber As String
    ''' <summary>
    ''' True only when the last SendFolioEmail attempt succeeded; SendFolioEmail resets it to False
    ''' before sending.
    ''' </summary>
    Private _emailSent As Boolean

    ''' <summary>
    ''' Emails a single FOLIO_&lt;bookingId&gt;.PDF from AppState.ServerHost once a recipient
    ''' resolves, deleting the file after a successful send.
    ''' </summary>
    Public Sub SendRegistrationEmail()
        Dim objEmail As ELTETIX.Libraries.Email
        Dim objFolio1 As SchedulerHost
        Dim strToaddress As String = ""
        objFolio1 = Nothing
        objEmail = Nothing
        Dim stremailbody As String = ""
        Try
            ' The body is built from the AppState contact fields, with empty ones skipped and each
            ' one kept followed by a line break; for example, headerText1 "A" and City "B" with
            ' the rest empty gives "A", CRLF, "B", CRLF.
            If AppState.headerText1 <> "" Then
                stremailbody = AppState.headerText1 & vbCrLf
            End If
            If AppState.AddressLine1 <> "" Then
                stremailbody = stremailbody & AppState.AddressLine1 & vbCrLf
            End If
            If AppState.AddressLine2 <> "" Then
                stremailbody = stremailbody & AppState.AddressLine2 & vbCrLf
            End If
            If AppState.City <> "" Then
                stremailbody = stremailbody & AppState.City & vbCrLf
            End If
            If AppState.PostalCode <> "" Then
                stremailbody = stremailbody & AppState.PostalCode & vbCrLf
            End If
            If AppState.Email <> "" Then
                stremailbody = stremailbody & "Phone:" & AppState.Email & vbCrLf
            End If
            ' This last entry gets no trailing line break, so the body ends right after it when it
            ' is present.
            If AppState.CultureName <> "" Then
                stremailbody = stremailbody & "Fax:" & AppState.CultureName
            End If
            ' TryResolveRecipient fills strToaddress by reference; when it returns False nothing
            ' further happens and no message is shown.
            If TryResolveRecipient(strToaddress) = True Then
                objFolio1 = New SchedulerHost
                objFolio1.DispatchAlert(_bookingId, Trim(txtGroupName.Text), Trim(txtFullName.Text), False, True)
                ' The existence check runs after DispatchAlert; with _bookingId 42 the path is
                ' ServerHost & "\FOLIO_42.PDF", and if that file is absent the method ends
                ' silently.
                If File.Exists(AppState.ServerHost & "\FOLIO_" & _bookingId & ".PDF") = True Then
                    objEmail = New ELTETIX.Libraries.Email()
                    With objEmail
                        .ApplicationName = AppState.AppTitle
                        .DatabaseConnection = AppState.DbConnection
                        .FromAddress = AppState.Email
                        .ToAddress = strToaddress
                        .Subject = AppState.headerText1 & ResourceStrings.StringTable.GetString2(149512) & ContactData(188) & ResourceStrings.StringTable.GetString2(149516) & ContactData(95) & ResourceStrings.StringTable.GetString2(149520)
                        .Body = stremailbody
                        .strDisplayName = AppState.headerText1
                        ' The PDF is deleted and the success message shown only when SendEmail
                        ' returns True, so after a failed send the file stays on disk.
                        If .SendEmail(AppState.ServerHost & "\FOLIO_" & _bookingId & ".PDF", Nothing) Then
                            File.Delete(AppState.ServerHost & "\FOLIO_" & _bookingId & ".PDF")
                            Application.DoEvents()
                            zaldetiaMsgBox.Show("The files are sent successfully to " & strToaddress & ResourceStrings.StringTable.GetString2(149544), AppState.AppTitle, MessageBoxIcon.Information)
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            ' Any exception, including one from DispatchAlert, is reported here and the method
            ' returns without rethrowing.
            AppState.HandleError(_errorPrefix & ": EmailAllFolio()", ex.Message, "")
        Finally
            objFolio1 = Nothing
            objEmail = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex back to -1 on every change means this control never keeps a selection;
    ''' the three handlers below work the same way for their controls.
    ''' </summary>
    Private Sub ClearFolio1Selection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmFolio1.SelectedIndexChanged
        kcmFolio1.SelectedIndex = -1
    End Sub

    Private Sub ClearFolio2Selection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmFolio2.SelectedIndexChanged
        kcmFolio2.SelectedIndex = -1
    End Sub

    Private Sub ClearRentalChargesSelection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmRentalCharges.SelectedIndexChanged
        kcmRentalCharges.SelectedIndex = -1
    End Sub

    Private Sub ClearRegistrationFormSelection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmRegistrationForm.SelectedIndexChanged
        kcmRegistrationForm.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Despite the name, this only passes the booking id, two text boxes and both dates to
    ''' GuestStatusForm and shows its report; nothing is saved here.
    ''' </summary>
    Private Sub SaveGuestRecord(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmGroupStatusReport.Click
        Try
            With My.Forms.GuestStatusForm
                .SetReportId(_bookingId)
                .SetGuestFirstName(txtGroupName.Text)
                .SetGuestLastName(txtFolioNumber.Text)
                .SetArrivalDate(dtpInDate.Value.Date)
                .SetDepartureDate(dtpOutDate.Value.Date)
                .ShowReport(False, False)
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(149552), ex.Message, "")
        Finally
            ' Setting the My.Forms default instance to Nothing discards it, so the next access
            ' creates a fresh GuestStatusForm with no values carried over.
            My.Forms.GuestStatusForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' RunWorkerAsync returns at once; the work runs on bkWorker's thread through
    ''' PrepareEmailFilesWork.
    ''' </summary>
    Private Sub RunBackgroundTask(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmEMailAllFolio.Click
        bkWorker.RunWorkerAsync()
        If bkWorker.IsBusy Then
            ' ShowDialog blocks this handler until OnPrepareCompleted closes fwind, so the flag
            ' check below sees the values SendFolioEmail left after the worker finished.
            My.Forms.fwind.ShowDialog()
        End If
        ' The confirmation appears only when the send succeeded and a recipient was recorded.
        If _emailSent And Not _idNumber = "" Then
            zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(149556) & _idNumber & ResourceStrings.StringTable.GetString2(149560), AppState.AppTitle, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub PrepareEmailFilesClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmPrintAllFolio.Click
        PrepareEmailFiles(True, False)
    End Sub

    ''' <summary>
    ''' Prints or emails every folio of the booking: each row from LoadRecordRows is passed to
    ''' FolioPrintForm, and when emailing the file produced for that row is collected and all of
    ''' them are sent in one call.
    ''' </summary>
    Private Sub PrepareEmailFiles(ByVal blnPrint As Boolean, ByVal blnEmail As Boolean)
        Dim dicEmailFiles As Dictionary(Of String, String)
        Dim drFolio As DataRow
        Dim dtFolios As DataTable = Nothing
        drFolio = Nothing
        dicEmailFiles = Nothing
        Dim intThirdID, intFirstID, intSecondID As Integer
        Dim strToAddress As String
        Dim strFilePath As String = ""
        strToAddress = ""
        Try
            Dim intIndex As Integer
            ' A booking id of zero or less means there is nothing to load, so the method leaves
            ' before any work.
            If _bookingId <= 0 Then
                Exit Sub
            End If
            ' Only the email path needs a recipient; print-only calls skip this check and leave
            ' strToAddress empty.
            If blnEmail AndAlso Not TryResolveRecipient(strToAddress) Then
                Exit Sub
            End If
            dtFolios = _planCalculator.LoadRecordRows(_bookingId)
            ' The file path is used as both key and value; Dictionary.Add throws on a repeated
            ' key, which the Catch below reports, and then nothing is emailed.
            dicEmailFiles = New Dictionary(Of String, String)
            dicEmailFiles.Clear()
            If dtFolios IsNot Nothing AndAlso dtFolios.Rows.Count > 0 Then
                For intIndex = 0 To dtFolios.Rows.Count - 1
                    drFolio = dtFolios.Rows(intIndex)
                    intFirstID = CInt(drFolio(ResourceStrings.StringTable.GetString2(149564)))
                    intSecondID = CInt(drFolio(ResourceStrings.StringTable.GetString2(149568)))
                    intThirdID = CInt(drFolio(ResourceStrings.StringTable.GetString2(149572)))
                    ' PrintFolioDocuments is called for every row in either mode; the blnPrint and
                    ' blnEmail flags are passed through to it.
                    My.Forms.FolioPrintForm.PrintFolioDocuments(intFirstID, intSecondID, intThirdID, blnPrint, blnEmail, 1)
                    If blnEmail Then
                        strFilePath = ""
                        ' The first positive id in the order first, second, third picks the file
                        ' name, and ShowParameters picks a layout that also includes
                        ' AppState.BranchName; for example, ids 0, 17 and 5 use 17 with the second
                        ' id's pattern.
                        If AppSettings.ShowParameters Then
                            If intFirstID > 0 Then
                                strFilePath = AppState.ServerHost & ResourceStrings.StringTable.GetString2(149576) & AppState.BranchName & ResourceStrings.StringTable.GetString2(149580) & CStr(intFirstID) & ResourceStrings.StringTable.GetString2(149584)
                            ElseIf intSecondID > 0 Then
                                strFilePath = AppState.ServerHost & ResourceStrings.StringTable.GetString2(149588) & AppState.BranchName & ResourceStrings.StringTable.GetString2(149592) & CStr(intSecondID) & ResourceStrings.StringTable.GetString2(149596)
                            ElseIf intThirdID > 0 Then
                                strFilePath = AppState.ServerHost & ResourceStrings.StringTable.GetString2(149600) & AppState.BranchName & ResourceStrings.StringTable.GetString2(149604) & CStr(intThirdID) & ResourceStrings.StringTable.GetString2(149608)
                            End If
                        ElseIf intFirstID > 0 Then
                            strFilePath = AppState.ServerHost & ResourceStrings.StringTable.GetString2(149612) & CStr(intFirstID) & ResourceStrings.StringTable.GetString2(149616)
                        ElseIf intSecondID > 0 Then
                            strFilePath = AppState.ServerHost & ResourceStrings.StringTable.GetString2(149620) & CStr(intSecondID) & ResourceStrings.StringTable.GetString2(149624)
                        ElseIf intThirdID > 0 Then
                            strFilePath = AppState.ServerHost & ResourceStrings.StringTable.GetString2(149628) & CStr(intThirdID) & ResourceStrings.StringTable.GetString2(149632)
                        End If
                        ' A row whose three ids are all zero leaves the path empty, and
                        ' File.Exists returns False for an empty string, so that row adds nothing.
                        If File.Exists(strFilePath) Then
                            dicEmailFiles.Add(strFilePath, strFilePath)
                        End If
                    End If
                Next
                ' Nothing is sent when no file was found, and in that case _emailSent and
                ' _idNumber keep their previous values.
                If dicEmailFiles.Count > 0 Then
                    SendFolioEmail(strToAddress, dicEmailFiles)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(149636), ex.Message, "")
        Finally
            dtFolios = Nothing
            drFolio = Nothing
            dicEmailFiles = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Zips the collected files, sends the archive to strToAddress with a resource-based message
    ''' plus the same contact block as SendRegistrationEmail, and records the outcome for
    ''' RunBackgroundTask.
    ''' </summary>
    Public Sub SendFolioEmail(ByVal strToAddress As String, ByVal dicEmailFiles As Dictionary(Of String, String))
        Dim objEmail As ELTETIX.Libraries.Email
        Dim strFoliosFilePaths As String
        Dim stremailbody As String = ""
        strFoliosFilePaths = ""
        objEmail = New ELTETIX.Libraries.Email()
        Dim stEmailFinalContent As String
        Try
            If AppState.headerText1 <> "" Then
                stremailbody = AppState.headerText1 & vbCrLf
            End If
            If AppState.AddressLine1 <> "" Then
                stremailbody = stremailbody & AppState.AddressLine1 & vbCrLf
            End If
            If AppState.AddressLine2 <> "" Then
                stremailbody = stremailbody & AppState.AddressLine2 & vbCrLf
            End If
            If AppState.City <> "" Then
                stremailbody = stremailbody & AppState.City & vbCrLf
            End If
            If AppState.PostalCode <> "" Then
                stremailbody = stremailbody & AppState.PostalCode & vbCrLf
            End If
            If AppState.Email <> "" Then
                stremailbody = stremailbody & "Phone:" & AppState.Email & vbCrLf
            End If
            If AppState.CultureName <> "" Then
                stremailbody = stremailbody & "Fax:" & AppState.CultureName
            End If
            ' ZipFolioFiles moves the source files into its own folder, so after this call they no
            ' longer exist at the paths held in the dictionary.
            strFoliosFilePaths = ZipFolioFiles(dicEmailFiles)
            With objEmail
                .ApplicationName = AppState.AppTitle
                .DatabaseConnection = AppState.DbConnection
                .FromAddress = AppState.Email
                .ToAddress = strToAddress
                .Subject = AppState.headerText1 & ResourceStrings.StringTable.GetString2(149672) & ContactData(188) & ResourceStrings.StringTable.GetString2(149676) & ContactData(95) & ResourceStrings.StringTable.GetString2(149680)
                stEmailFinalContent = ""
                stEmailFinalContent = ResourceStrings.StringTable.GetString2(149684)
                stEmailFinalContent = stEmailFinalContent & ResourceStrings.StringTable.GetString2(149688)
                ' The "%1" placeholder in the resource text is replaced by the archive's file name
                ' only, without its folder.
                stEmailFinalContent = stEmailFinalContent & ResourceStrings.StringTable.GetString2(149692).Replace("%1", Path.GetFileName(strFoliosFilePaths)) & ResourceStrings.StringTable.GetString2(149700)
                .Body = stEmailFinalContent & stremailbody
                .strDisplayName = AppState.headerText1
                ' Clearing both flags before sending makes a failed send or an exception leave
                ' them False and empty rather than holding an earlier result.
                _idNumber = ""
                _emailSent = False
                ' On success the recipient is recorded for the confirmation message and the
                ' archive is deleted; after a failed send the archive stays on disk.
                If .SendEmail(strFoliosFilePaths, Nothing) Then
                    System.Windows.Forms.Application.DoEvents()
                    _idNumber = strToAddress
                    _emailSent = True
                    If File.Exists(strFoliosFilePaths) Then
                        File.Delete(strFoliosFilePaths)
                        System.Windows.Forms.Application.DoEvents()
                    End If
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ": EmailFoliosToGuest()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and sends email only, without printing; PrepareEmailFiles handles
    ''' its own exceptions, so most failures never reach e.Error.
    ''' </summary>
    Private Sub PrepareEmailFilesWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkWorker.DoWork
        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        PrepareEmailFiles(False, True)
        ' Cancellation is checked only after all the preparation has finished, so it does not stop
        ' any work; it only marks the result for OnPrepareCompleted.
        If (worker.CancellationPending = True) Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Closing fwind first ends the ShowDialog wait in RunBackgroundTask, and after that a
    ''' cancellation or an error from the worker is reported.
    ''' </summary>
    Private Sub OnPrepareCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bkWorker.RunWorkerCompleted
        My.Forms.fwind.Close()
        If (e.Cancelled = True) Then
            zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(149708), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf Not (e.Error Is Nothing) Then
            zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(149712) & e.Error.Message.ToString(), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Moves the given files into a per-booking folder, zips that folder, deletes the folder and
    ''' returns the archive path, or "" on failure.
    ''' </summary>
    Private Function ZipFolioFiles(ByVal dicFolioFile As Dictionary(Of String, String)) As String
        Dim zip As ZipFile = Nothing
        Dim strBatchFilesFolder As String = ""
        Dim strfilename As String
        Try
            ' Any folder left from an earlier run is deleted and created again, so only the files
            ' in this batch end up in the archive.
            strBatchFilesFolder = AppState.ServerHost & "\RegistrationCard_" & _bookingId
            If Directory.Exists(strBatchFilesFolder) Then
                Directory.Delete(strBatchFilesFolder, True)
            End If
            Directory.CreateDirectory(strBatchFilesFolder)

            For Each strfilename In dicFolioFile.Keys
                ' Files are moved rather than copied; two source files with the same name would
                ' collide here, throw and make the function return "".
                File.Move(dicFolioFile.Item(strfilename), strBatchFilesFolder & "\" & Path.GetFileName(dicFolioFile.Item(strfilename)))
            Next

            zip = New ZipFile
            zip.AddDirectory(strBatchFilesFolder)
            ' The archive is saved beside the folder, not inside it, so deleting the folder below
            ' keeps the archive.
            zip.Save(strBatchFilesFolder & ResourceStrings.StringTable.GetString2(149724))
            ZipFolioFiles = strBatchFilesFolder & ResourceStrings.StringTable.GetString2(149728)
            ' Only the archive remains after this step; its path was already assigned to the
            ' return value above.
            If Directory.Exists(strBatchFilesFolder) Then
                Directory.Delete(strBatchFilesFolder, True)
            End If
        Catch ex As Exception
            ' Callers get an empty path on any failure, after the error has been reported.
            ZipFolioFiles = ""
            AppState.HandleError(_errorPrefix & ": CreateZipOfFolios()", ex.Message, "")
        Finally
            If zip IsNot Nothing Then
                zip.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the requested number of nights was rejected and reset, and False when it
    ''' was accepted or no check applied; an exception also returns True.
    ''' </summary>
    Private Function ValidateStayDates() As Boolean
        Dim dicFolioInfo As Dictionary(Of String, String)
        Dim dtCheckOutDate As Date?
        Dim intMinusNumberOfDays As Integer
        Dim strQuery As String = ""
        intMinusNumberOfDays = 0
        dicFolioInfo = Nothing
        Dim IsContinue As Boolean
        Try
            ' _isLoaded stays False for the whole check and is set back to True in the Finally
            ' block, whichever way the function exits.
            _isLoaded = False
            ' The proposed checkout date is the check-in picker date plus nduNoOfDays nights; for
            ' example, the 10th plus 3 nights gives the 13th.
            dtCheckOutDate = dtpInDate.Value.AddDays(Convert.ToDouble(nduNoOfDays.Value))
            ' The checks below run only when the proposed checkout falls before _checkInDate, as
            ' both are formatted by DateFormatting.FormatDate.
            If DateFormatting.FormatDate(CStr(dtCheckOutDate), False, True, True) < DateFormatting.FormatDate(CStr(_checkInDate), False, True, True) Then
                IsContinue = _planCalculator.TryLoadRecord(Me.nduNoOfDays.Value, DateFormatting.FormatDate(CStr(Me.dtpInDate.Value), False, True, True), DateFormatting.FormatDate(CStr(Me.dtpOutDate.Value), False, True, True), 1, False)
                If (IsContinue = False) Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessageByNumber(491, "Maximum number of nights can be stayed using Checkout date"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Resets the nights to the whole days from the picker's in date to
                    ' _checkInDate; for example, the 10th to the 15th gives 5.
                    nduNoOfDays.Value = DateDiff(DateInterval.Day, dtpInDate.Value.Date, _checkInDate.Date)
                    Return True
                End If
                strQuery = ResourceStrings.StringTable.GetString2(149740)
                strQuery = strQuery & ResourceStrings.StringTable.GetString2(149744)
                strQuery = strQuery & ResourceStrings.StringTable.GetString2(149748)
                strQuery = strQuery & ResourceStrings.StringTable.GetString2(149752)
                strQuery = strQuery & ResourceStrings.StringTable.GetString2(149756)

                ' The value passed to the query is _guestCount minus the requested nights; for
                ' example, 7 and 3 give 4.
                intMinusNumberOfDays = Convert.ToInt32(_guestCount - nduNoOfDays.Value)
                dicFolioInfo = New Dictionary(Of String, String)
                With dicFolioInfo
                    .Clear()
                    .Add(ResourceStrings.StringTable.GetString2(149760), CStr(_bookingId))
                    .Add(ResourceStrings.StringTable.GetString2(149764), CStr(intMinusNumberOfDays))
                    .Add(ResourceStrings.StringTable.GetString2(149768), DateFormatting.FormatDate(CStr(dtCheckOutDate), False, True, True))
                End With
                ' When the query finds any matching row, the change is rejected and the nights are
                ' reset the same way as above.
                If DatabaseModule.QueryHasRowsWithParameters(strQuery, dicFolioInfo) Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessageByNumber(491, "Checkout Date Rate is deleted and replace the Minimum Nights rate"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    nduNoOfDays.Value = DateDiff(DateInterval.Day, dtpInDate.Value.Date, _checkInDate.Date)
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " : IsNumberStayInDaysIsMoreThanConfiguration()", ex.Message, "")
            Return True
        Finally
            ' The out-date picker is always recomputed from the in date and the final night count,
            ' so it also follows any reset made above.
            dtpOutDate.Value = dtpInDate.Value.AddDays(Convert.ToDouble(nduNoOfDays.Value))
            _isLoaded = True
        End Try
    End Function

    ''' <summary>
    ''' Shows the guest's details on the form, writes an identity record for the booking through a
    ''' parameterised statement, then refreshes the document grid; returns True on success and False
    ''' on any exception.
    ''' </summary>
    Private Function LoadGuestData() As Boolean
        Dim cmd As SqlClient.SqlCommand
        Dim dicFields As Dictionary(Of String, String)
        Dim strSQLStmt As String = ""
        cmd = Nothing
        dicFields = Nothing
        Try
            txtFullName.Text = FirstName & " " & MiddleName & " " & LastName

            If IsDate(DateOfBirth) Then
                ' A date of birth that formats as "01/01/0001", the default Date value, is stored
                ' as empty, the same as a value that is not a date.
                If DateFormatting.FormatDate(CStr(CDate(DateOfBirth)), False, True, True) = "01/01/0001" Then
                    ContactData(79) = ""
                Else
                    ContactData(79) = CStr(CDate(DateOfBirth))
                End If
            Else
                ContactData(79) = ""
            End If

            ContactData(78) = CStr(CInt(Gender))

            ' The picture is loaded only when the file AppState.LastMessage & GuestId & "g.jpg"
            ' exists; otherwise _hasPicture is left unchanged.
            If File.Exists(AppState.LastMessage & GuestId & "g.jpg") Then
                picGuestPicture.ImageLocation = AppState.LastMessage & GuestId & "g.jpg"
                _hasPicture = True
            End If

            txtStreet.Text = StreetAddress
            txtCity.Text = City
            txtState.Text = State
            txtZipCode.Text = ZipCode
            txtCountry.Text = Country
            ' The default country goes only into Country, which is used for the saved record
            ' below, while txtCountry was already set and stays empty.
            If Country = "" Then
                Country = AppSettings.DefaultCountry
            End If

            ApplyAddressColors()

            ' Focus goes to txtStreet first and then to txtFullName, so txtFullName ends up with
            ' the focus.
            txtStreet.Focus()
            txtFullName.Focus()

            dicFields = New Dictionary(Of String, String)

            strSQLStmt = ResourceStrings.StringTable.GetString2(149800)
            With dicFields
                .Clear()
                .Add(ResourceStrings.StringTable.GetString2(149804), CStr(-1))
                .Add(ResourceStrings.StringTable.GetString2(149808), CStr(_bookingId))
                ' The id type parameter is 2 when IdSource equals that resource string, and 3
                ' otherwise.
                .Add(ResourceStrings.StringTable.GetString2(149812), CStr(IIf(IdSource = ResourceStrings.StringTable.GetString2(149816), 2, 3)))
                .Add(ResourceStrings.StringTable.GetString2(149820), IdNumber)
                .Add(ResourceStrings.StringTable.GetString2(149824), FirstName & ResourceStrings.StringTable.GetString2(149828) & MiddleName & ResourceStrings.StringTable.GetString2(149832) & LastName)
                .Add(ResourceStrings.StringTable.GetString2(149836), "")
                ' An expiry date is sent only when it parses and its year is after 2000; otherwise
                ' an empty string is sent under that parameter's key.
                If IsDate(IdExpireDate) Then
                    If CDate(IdExpireDate).Year > 2000 Then
                        .Add(ResourceStrings.StringTable.GetString2(149840), DateFormatting.FormatDate(CStr(CDate(IdExpireDate)), False, True, True))
                    Else
                        .Add(ResourceStrings.StringTable.GetString2(149844), "")
                    End If
                Else
                    .Add(ResourceStrings.StringTable.GetString2(149848), "")
                End If
                .Add(ResourceStrings.StringTable.GetString2(149852), "")
                ' A city equal to AppState.DeviceModel is sent as empty; any other value of
                ' txtCity is sent as it stands.
                .Add(ResourceStrings.StringTable.GetString2(149856), CStr(IIf(txtCity.Text = AppState.DeviceModel, "", txtCity.Text)))
                .Add(ResourceStrings.StringTable.GetString2(149860), Country)
                .Add(ResourceStrings.StringTable.GetString2(149864), "")
                .Add(ResourceStrings.StringTable.GetString2(149868), "")
                .Add(ResourceStrings.StringTable.GetString2(149872), ResourceStrings.StringTable.GetString2(149876))
                .Add(ResourceStrings.StringTable.GetString2(149880), GuestId)
                .Add(ResourceStrings.StringTable.GetString2(149884), CStr(IIf(BarcodeRawData = "", "", BarcodeRawData)))
            End With
            ''Execute Query
            DatabaseModule.ExecuteNonQueryWithParameters(strSQLStmt, dicFields)
            ' The grid is refreshed only after the statement runs without an exception; if it
            ' throws, the Catch returns False and the grid is left as it was.
            RefreshDocumentGrid(False)

            LoadGuestData = True

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & ": ShowGuestInformation()", ex.Message, "")
            LoadGuestData = False

        Finally
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
            dicFields = Nothing
        End Try
    End Function

End Class
