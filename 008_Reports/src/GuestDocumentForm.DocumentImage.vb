' Handles the document image and document fields of a guest document form: scanning an ID card,
' browsing for, clearing, printing, saving and flipping the image, and spotting unsaved edits.
' ScanDocument resets the form's scan fields and fills them along one of two paths. The
' PRITALOR.IDScan path runs when AppSettings.ShowParameters is False. The ProcessingForm path runs
' when it is True and works through a result file. Both paths then call ApplyStoredValues, which
' copies those fields into the controls. Image changes set _isDirty and AppState.IsCodeEnabled.
' FlipImage toggles _isCopyShared, and SaveImageAs reads that flag to pick its source file from
' _cityValue.
Imports ZALDETIA.Controls
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIAPaymentGateway
Imports System.Drawing.Printing

Partial Public Class GuestDocumentForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Scan ID Card"

    ''' <summary>
    ''' Forces the document type to index 2, then empties every document control and scan field
    ''' before either scan path runs, so a scan that fails or is cancelled cannot leave the previous
    ''' guest's values in place.
    ''' </summary>
    Private Sub ScanDocument(sender As System.Object, e As System.EventArgs) Handles btnGuestScanPassport.Click

        Try

            Me.cboDocumentType.SelectedIndex = 2
            ' Processes pending window messages, such as the repaint and handlers triggered by the
            ' type change, before the fields are reset.
            Application.DoEvents()

            '-- Initialize
            Me.txtDocumentNo.Text = ""
            Me.txtName.Text = ""
            Me.txtIssuePlace.Text = ""
            Me.txtCountry.Text = ""
            Me.txtIssueBy.Text = ""
            Me.dtpIssueDate.Checked = False
            Me.dtpExpireDate.Checked = False
            Me.dtpValidFrom.Checked = False
            Me.dtpValidTill.Checked = False
            Me.txtRemark.Text = ""
            Me.picDocumentImage.Image = Nothing
            Application.DoEvents()


            ' ApplyStoredValues reads these fields. On the scanner path the name parts stay empty
            ' here, because only _fullName is filled from the scan.
            Me._fullName = ""
            Me._dateOfBirth = ""
            Me._gender = ""
            Me._address = ""
            Me._city = ""
            Me._state = ""
            Me._ccValidTillValue = ""
            Me._country = ""
            Me._firstName = ""
            Me._lastName = ""
            Me._middleName = ""
            Me._idNumber = ""
            Me._ccvNoValue = ""
            Me._barcodeRawData = ""

            '-- Call Scan Function
            Dim bScanRet As Boolean

            bScanRet = False


            bScanRet = True


            If bScanRet = True Then

                ' False takes the PRITALOR.IDScan route below; True takes the ProcessingForm route
                ' in the Else branch.
                If AppSettings.ShowParameters = False Then
                    Dim strBarcodeString As String = ""
                    Dim strLocalFaceFilename As String = ""

                    Try
                        ' Both image paths are built from ScanFileBaseName and handed to the
                        ' scanner as IDFileName and FaceFileName.
                        Dim strLocalIDFilename As String = Me.ScanFileBaseName & "\" & "DriverLicence.Jpg"
                        strLocalFaceFilename = Me.ScanFileBaseName & "\" & "Face.Jpg"

                        Dim scanner As New PRITALOR.IDScan

                        With scanner

                            .ApplicationName = AppState.AppTitle
                            .CardScanner = AppState.CloudScannerType
                            .CardScannerFolder = AppState.CardScannerFolder
                            .IDFileName = strLocalIDFilename
                            .FaceFileName = strLocalFaceFilename

                            If .ProcessIDCard("", "") Then
                                ' The full name is first, middle and last joined with separators
                                ' from the string table. _ccvNoValue receives the expiry date, and
                                ' _ccValidTillValue receives the Zip.
                                Me._fullName = .FirstName & ResourceStrings.StringTable.GetString2(135040) & .MiddleName & ResourceStrings.StringTable.GetString2(135044) & .LastName
                                Me._idNumber = .IDNumber
                                Me._ccvNoValue = .IDExpireDate
                                Me._dateOfBirth = DateFormatting.FormatDate(.DOB, False, True, True)
                                Me._gender = .Gender.ToString
                                Me._address = .Address
                                Me._city = .City
                                Me._state = .State
                                Me._ccValidTillValue = .Zip
                                Me._country = .Country
                                ' _cardSide is "PP" here and "TW" on the other path.
                                ' ApplyStoredValues compares it with a string-table value to
                                ' choose 2 or 3 in the image file name.
                                Me._cardSide = "PP"
                                Me._barcodeRawData = .BarcodeRawData

                                ' An empty scanned country falls back to
                                ' AppSettings.DefaultCountry, so txtCountry is not left blank.
                                If Me._country = "" Then
                                    Me._country = AppSettings.DefaultCountry
                                End If


                                ' AndAlso evaluates ApplyStoredValues first, so the controls are
                                ' filled whenever the scan succeeds. The face image is archived
                                ' (versioned by _idNumber) and shown only if that call returned
                                ' True and the face file exists.
                                If Me.ApplyStoredValues() = True AndAlso IO.File.Exists(AppState.CardScannerFolder & Me.ScanFileBaseName & "\" & "Face.Jpg") = True Then
                                    Me.picDocumentImage.ImageLocation = FileArchiver.ArchiveVersionedFiles(Me.ScanFileBaseName, "Face", Me._idNumber)
                                    Me._isDirty = True
                                    AppState.IsCodeEnabled = True
                                End If

                            End If
                        End With

                        scanner = Nothing

                    Catch ex As Exception
                        ' Scanner errors are reported here and do not reach the outer handler; the
                        ' Finally block still runs.
                        AppState.HandleError(Me.ErrorTitlePrefix & "btnGuestScanPassport_Click", ex.Message, "")
                    End Try
                Else
                    Me._cardSide = "TW"

                    ' The folder must exist before the FileStream below can create the result file
                    ' in it.
                    If Not IO.Directory.Exists(AppState.ScanResultFolder) Then
                        IO.Directory.CreateDirectory(AppState.ScanResultFolder)
                    End If

                    ' Creates an empty result file if none exists; its path is then passed to
                    ' ProcessingForm through SetResultFile.
                    If Not IO.File.Exists(AppState.ScanResultFolder & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString2(135068)) Then
                        Dim fsResult As New IO.FileStream(AppState.ScanResultFolder & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString2(135072), IO.FileMode.Create)
                        fsResult.Close()
                    End If

                    ' Uses the My.Forms default instance, configured with the result file, the
                    ' file base and the mode. GetExitCode is read only after ShowProgress returns.
                    With My.Forms.ProcessingForm
                        .SetResultFile(AppState.ScanResultFolder & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString2(135076))
                        .SetFileBase(Me.ScanFileBaseName)
                        .SetMode(Me._cardSide)
                        .ShowProgress(ResourceStrings.StringTable.GetString2(135080))

                        ' A negative exit code leaves at once, which skips the result-file
                        ' deletion below; Finally still clears the form instance.
                        If .GetExitCode() < 0 Then
                            My.Forms.ProcessingForm = Nothing
                            Exit Sub

                        ElseIf .GetExitCode() = 1 Then

                            ' The getters map in order: source, target and path become first,
                            ' middle and last name; detail is the expiry; region is the birth
                            ' date; and so on down to suffix, which is the ID number.
                            Me._fullName = .GetSource() & ResourceStrings.StringTable.GetString2(135084) & .GetTarget() & ResourceStrings.StringTable.GetString2(135088) & .GetPath()
                            Me._firstName = .GetSource()
                            Me._middleName = .GetTarget()
                            Me._lastName = .GetPath()

                            Me._ccvNoValue = .GetDetail()
                            Me._dateOfBirth = .GetRegion()
                            ' CInt throws if the code is not numeric, and that exception lands in
                            ' the outer Catch.
                            Me._gender = CInt(.GetCode()).ToString
                            Me._address = .GetPublisher()
                            Me._city = .GetCategory()
                            Me._state = .GetSummary()
                            Me._ccValidTillValue = .GetAuthor()
                            Me._country = .GetOrigin()

                            Me._barcodeRawData = .GetNotes()
                            Me._idNumber = .GetSuffix()


                            ' If ApplyStoredValues fails, the method exits and the result file is
                            ' kept. Exit codes other than negative values and 1 fall through to
                            ' the deletion without copying anything.
                            If Me.ApplyStoredValues() = False Then
                                Exit Sub
                            End If

                        End If
                    End With


                    If IO.File.Exists(AppState.ScanResultFolder & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString2(135092)) = True Then
                        IO.File.Delete(AppState.ScanResultFolder & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString2(135096))
                    End If
                End If

            End If


        Catch ex As Exception
            AppState.HandleError(Me.ErrorTitlePrefix & "btnGuestScanPassport_Click", ex.Message, "")

        Finally
            ' Assigning Nothing to a My.Forms property disposes the default instance. This runs on
            ' every exit, including Exit Sub, so the next scan gets a fresh form.
            My.Forms.ProcessingForm = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Text fields are filled only when the IDNumber key is present. The other keys are then
    ''' indexed directly, so a missing one raises KeyNotFoundException, which is reported through
    ''' HandleError. The face image is loaded whether or not that key exists.
    ''' </summary>
    Private Sub FillFromUserInfo(dicUserInfo As Dictionary(Of Integer, String))

        Try
            If dicUserInfo.ContainsKey(ScanInfo.IDNumber) Then
                Me.txtDocumentNo.Text = dicUserInfo(ScanInfo.IDNumber)
                Me.txtName.Text = dicUserInfo(ScanInfo.FullName)
                ' IsDate guards the implicit String-to-Date conversion in the assignment below.
                If IsDate(dicUserInfo(ScanInfo.ExpireDate)) Then
                    Me.dtpExpireDate.Value = dicUserInfo(ScanInfo.ExpireDate)
                End If
                Me.txtCountry.Text = dicUserInfo(ScanInfo.Country)
                ' The issue place is the city and state joined by a string-table separator.
                Me.txtIssuePlace.Text = dicUserInfo(ScanInfo.City) & ResourceStrings.StringTable.GetString2(135104) & dicUserInfo(ScanInfo.State)
            End If

            If IO.File.Exists(AppState.CardScannerFolder & Me.ScanFileBaseName & "\" & "Face.Jpg") = True Then
                Me.picDocumentImage.Image = System.Drawing.Image.FromFile(AppState.CardScannerFolder & Me.ScanFileBaseName & "\" & "Face.Jpg")
            End If

        Catch ex As Exception
            AppState.HandleError(Me.ErrorTitlePrefix & "UpdateScanUserInfo", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Document Information"

    Private Sub RestartSwipeTimer(sender As Object, e As System.EventArgs) Handles txtSwipeCard.TextChanged
        ' Starts the timer only when text is present and the timer is idle, so later keystrokes
        ' during one swipe do not restart it. And evaluates both operands.
        If Me.txtSwipeCard.Text <> "" And timerSwipeCard.Enabled = False Then

            With timerSwipeCard
                .Dispose()
                .Interval = AppState.PollIntervalMs
                .Enabled = True
            End With

        End If
    End Sub

    ''' <summary>
    ''' Shows the chosen JPG, then copies it under PictureFolder with a name built from
    ''' ScanFileBaseName, the document type value and the document number. The branch name is added
    ''' to the path only when ShowParameters is True.
    ''' </summary>
    Private Sub BrowseImage(sender As System.Object, e As System.EventArgs) Handles btnAddImage.Click

        Try

            With Me.OpenFileDialog1

                .InitialDirectory = "C"
                .Filter = "JPG Files|*.JPG||"
                .FilterIndex = 2
                .FileName = ""
                .Title = MessageCatalog.GetText(390, ResourceStrings.StringTable.GetString2(135128))

            End With

            If Me.OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Me.picDocumentImage.Image = System.Drawing.Image.FromFile(Me.OpenFileDialog1.FileName)
                Dim strTarget As String = ""
                Dim strThumbnailTarget As String = ""

                If AppSettings.ShowParameters = True Then

                    ' For example, with type value 3 and document number "A123", the name segment
                    ' becomes 3_A123 followed by a string-table suffix.
                    strTarget = AppState.PictureFolder & ResourceStrings.StringTable.GetString2(135132) & AppState.BranchName & ResourceStrings.StringTable.GetString2(135136) & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString2(135140) & Me.cboDocumentType.SelectedValue & "_" & Me.txtDocumentNo.Text & ResourceStrings.StringTable.GetString2(135148)
                    strThumbnailTarget = AppState.PictureFolder & ResourceStrings.StringTable.GetString2(135152) & AppState.BranchName & ResourceStrings.StringTable.GetString2(135156) & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString2(135160) & Me.cboDocumentType.SelectedValue & "_" & Me.txtDocumentNo.Text & ResourceStrings.StringTable.GetString2(135168)


                Else
                    strTarget = AppState.PictureFolder & ResourceStrings.StringTable.GetString2(135172) & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString2(135176) & Me.cboDocumentType.SelectedValue & "_" & Me.txtDocumentNo.Text & ResourceStrings.StringTable.GetString2(135184)
                    strThumbnailTarget = AppState.PictureFolder & ResourceStrings.StringTable.GetString2(135188) & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString2(135192) & Me.cboDocumentType.SelectedValue & "_" & Me.txtDocumentNo.Text & ResourceStrings.StringTable.GetString2(135200)

                End If

                ' Any existing file at either target path is removed first; Copy also overwrites
                ' because its third argument is True.
                If IO.File.Exists(strTarget) Then
                    IO.File.Delete(strTarget)
                End If

                If IO.File.Exists(strThumbnailTarget) Then
                    IO.File.Delete(strThumbnailTarget)
                End If

                IO.File.Copy(Me.OpenFileDialog1.FileName(), strTarget, True)

                ' FlipImage reloads the picture from _paymentRecord, which would replace the
                ' browsed image, so flipping is disabled.
                Me.btnFlipImage.Enabled = ButtonEnabled.False

                Me._isDirty = True
                AppState.IsCodeEnabled = True


            End If

        Catch ex As Exception
            AppState.HandleError(Me.ErrorTitlePrefix & "btnAddImage_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub ClearImage(sender As System.Object, e As System.EventArgs) Handles btnRemoveImage.Click
        Try

            ' With no image loaded, nothing changes, not even the dirty flag. Answering No to the
            ' prompt also leaves everything untouched.
            If Not Me.picDocumentImage.Image Is Nothing Then
                If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(135208), AppState.AppTitle, zaldetiaMsgBox.Buttons.YesNo, zaldetiaMsgBox.Icons.Warning) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If

                Me.picDocumentImage.Image = Nothing
                Me._isDirty = True
                AppState.IsCodeEnabled = True
                ' Both Save As and Flip read the current image, so they are disabled once it is
                ' cleared.
                Me.btnSavaAsImage.Enabled = ButtonEnabled.False
                Me.btnFlipImage.Enabled = ButtonEnabled.False

            End If

        Catch ex As Exception
            AppState.HandleError(Me.ErrorTitlePrefix & "btnRemoveImage_Click", ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Each copy-address link passes its own selector, 1, 2 or 3, to FillBillingFields.
    ''' </summary>
    Private Sub ShowPageOne(sender As Object, e As System.EventArgs) Handles lnkCopyBusinessAddress.LinkClicked
        FillBillingFields(1)
    End Sub

    Private Sub ShowPageTwo(sender As Object, e As System.EventArgs) Handles lnkCopyHomeAddress.LinkClicked
        FillBillingFields(2)
    End Sub

    Private Sub ShowPageThree(sender As Object, e As System.EventArgs) Handles lnkCopyOtherAddress.LinkClicked
        FillBillingFields(3)
    End Sub

    ''' <summary>
    ''' Runs only when ConfigValue07 is 1, at least one card reader is counted and the amount is
    ''' positive. And evaluates both operands, so _paymentRecord must exist even when the count is
    ''' zero.
    ''' </summary>
    Private Sub ReleaseCardReader(sender As Object, e As System.EventArgs) Handles txtDocumentNoCC.DoubleClick
        If AppState.ConfigValue07 = 1 Then
            If Me.CardReaderCount > 0 And Me._paymentRecord.GetAmount() > 0 Then
                ' Passes the current amount and 0, then clears the GatewayForm default instance so
                ' it is rebuilt on next use.
                My.Forms.GatewayForm.DeleteCreditCard(Me._paymentRecord.GetAmount(), 0)
                My.Forms.GatewayForm = Nothing
            End If
        End If
    End Sub


#End Region


#Region "Document"

    ''' <summary>
    ''' Print the document image
    ''' </summary>
    Private Sub PrintImage(sender As System.Object, e As System.EventArgs) Handles btnPrintImage.Click
        ' Printing starts only when an image is loaded; DrawPrintPage does the drawing.
        Try

            If Not Me.picDocumentImage.Image Is Nothing Then

                Me.printImageDocument.Print()
            End If
        Catch ex As Exception
            AppState.HandleError(Me.ErrorTitlePrefix & "btnPrintImage_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub DrawPrintPage(sender As System.Object, ev As System.Drawing.Printing.PrintPageEventArgs) Handles printImageDocument.PrintPage
        ' Draws one page at offset 50,25 in page units, scaled to a third of the image size. For
        ' example, a 1500×900 image is drawn at 500×300. CInt rounds any fractional result.
        ev.Graphics.DrawImage(Me.picDocumentImage.Image, 50, 25, CInt(Me.picDocumentImage.Image.Size.Width / 3), CInt(Me.picDocumentImage.Image.Size.Height / 3))
    End Sub

    ''' <summary>
    ''' Returns True only when a change is detected and the user answers No. It returns False when
    ''' nothing changed or the user answers Yes.
    ''' </summary>
    Private Function ConfirmDiscardChanges() As Boolean
        Dim bDocumentCheck As Boolean = False

        ' Document type value 1 is checked by whether any card field has content. The mask is
        ' removed first so its literal characters do not count toward txtCCValidTill.TextLength,
        ' then it is restored.
        If Me.cboDocumentType.SelectedValue = 1 Then
            Me.txtCCValidTill.Mask = ""
            bDocumentCheck = Me.txtDocumentNoCC.TextLength > 0 Or Me.txtCCBillingAddress.Text <> "" Or _
                             Me.txtCCCity.Text <> "" Or Me.txtCCState.Text <> "" Or Me.CardZipTextBox.Text <> "" Or Me.txtCCCountry.Text <> "" Or _
                             Me.txtCCRemark.Text <> "" Or Me.txtRemark.Tag <> Trim(Me.txtRemark.Text) Or Me.txtCCValidTill.TextLength > 0
            Me.txtCCValidTill.Mask = "##/##"

        Else
            ' Other types compare each trimmed value against the control's Tag. For example, Tag
            ' "A123" and text " A123 " count as unchanged. Dates are compared as strings of their
            ' Value.
            bDocumentCheck = Trim(Me.txtName.Text) <> Me.txtName.Tag Or _
                                             Me.txtIssuePlace.Tag <> Trim(Me.txtIssuePlace.Text) Or _
                                             Me.txtCountry.Tag <> Trim(Me.txtCountry.Text) Or _
                                             Me.txtRemark.Tag <> Trim(Me.txtRemark.Text) Or _
                                             Me.txtIssueBy.Tag <> Trim(Me.txtIssueBy.Text) Or _
                                             Me.cboDocumentType.Tag <> Me.cboDocumentType.SelectedValue Or _
                                             Me.txtDocumentNo.Tag <> Trim(Me.txtDocumentNo.Text) Or _
                                             Me.dtpIssueDate.Tag <> Trim(Me.dtpIssueDate.Value) Or _
                                             Me.dtpExpireDate.Tag <> Trim(Me.dtpExpireDate.Value) Or _
                                             Me.dtpValidFrom.Tag <> Trim(Me.dtpValidFrom.Value) Or _
                                             Me.dtpValidTill.Tag <> Trim(Me.dtpValidTill.Value)
        End If


        ' Button2 is the default, so pressing Enter answers No.
        If bDocumentCheck = True Then
            If zaldetiaMsgBox.Show(MessageCatalog.GetText(391, ResourceStrings.StringTable.GetString2(135224)) & " " & MessageCatalog.GetText(392, ResourceStrings.StringTable.GetString2(135232)), _
                              AppState.AppTitle, zaldetiaMsgBox.Buttons.YesNo, zaldetiaMsgBox.Icons.Warning, zaldetiaMsgBox.DefaultButtons.Button2) = Windows.Forms.DialogResult.No Then
                Return True
            End If
        End If

        Return False
    End Function

    Private Sub ReplaceFormTitle()
        Try
            ' Replace swaps every occurrence of the string-table token in the title for
            ' AppState.MessageTokenOne.
            Me.Text = Replace(Me.Text, ResourceStrings.StringTable.GetString2(135236), AppState.MessageTokenOne)
        Catch ex As Exception
            AppState.HandleError(Me.ErrorTitlePrefix & "WindowTitle", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Booking Image"

    Private Sub SaveImageAs(sender As System.Object, e As System.EventArgs) Handles btnSavaAsImage.Click

        ' Does nothing at all when ShowParameters is True.
        If AppSettings.ShowParameters = True Then Exit Sub

        Dim strFileName As String = ""
        Dim intResult As Integer
        Dim strGSImagePath As String = ""

        Try

            Me.SaveFileDialog1.Filter = ResourceStrings.StringTable.GetString2(135244)

            intResult = Me.SaveFileDialog1.ShowDialog()

            If intResult = System.Windows.Forms.DialogResult.OK Then
                If Me.SaveFileDialog1.FileName <> "" Then

                    strFileName = Me.SaveFileDialog1.FileName

                    ' When the shared-copy flag is set, the last four characters of _cityValue are
                    ' replaced with "L.jpg". For example, "...\123.jpg" becomes "...\123L.jpg".
                    ' Replace changes every match of those four characters, and a path shorter
                    ' than four characters makes Mid throw.
                    If Me._isCopyShared = True Then
                        strGSImagePath = Me._cityValue.Replace(Mid(Me._cityValue, Len(Me._cityValue) - 3, 4), "L.jpg")
                    Else
                        strGSImagePath = Me._cityValue
                    End If

                    Dim myImage As Bitmap = Nothing
                    Dim myThumbnail As Bitmap = Nothing
                    Dim gr As Graphics = Nothing
                    Try
                        myImage = New System.Drawing.Bitmap(strGSImagePath)

                        ' The output is sized to the image currently shown, not to the source
                        ' file, so the source is scaled into those dimensions and saved as JPEG.
                        myThumbnail = New Bitmap(Me.picDocumentImage.Image.Width, Me.picDocumentImage.Image.Height)
                        gr = Graphics.FromImage(myThumbnail)

                        gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

                        gr.DrawImage(myImage, New Rectangle(0, 0, Me.picDocumentImage.Image.Width, Me.picDocumentImage.Image.Height),
                            New Rectangle(0, 0, myImage.Width, myImage.Height), GraphicsUnit.Pixel)

                        ' Save thumbnail
                        myThumbnail.Save(strFileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                    Finally
                        ' These are disposed whether or not drawing or saving failed; any error
                        ' then reaches the outer Catch.
                        If gr IsNot Nothing Then gr.Dispose()
                        If myImage IsNot Nothing Then myImage.Dispose()
                        If myThumbnail IsNot Nothing Then myThumbnail.Dispose()
                    End Try

                End If
            ElseIf intResult = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

        Catch ex As Exception
            AppState.HandleError(Me.ErrorTitlePrefix & "btnSavaAsImage_Click", ex.Message, "")
        End Try


    End Sub

#End Region

#Region "Flip/Zoom Image"
    Private Sub FlipImage(sender As System.Object, e As System.EventArgs) Handles btnFlipImage.Click

        Try


            ' Each click flips the flag, so a second click returns to the first side.
            If Me._isCopyShared = False Then
                Me._isCopyShared = True
            Else
                Me._isCopyShared = False
            End If


            ' Type and number are pushed into _paymentRecord before LoadCardImage, which receives
            ' the index, the slot, _cityValue and the new flag.
            Me._paymentRecord.SetPaymentType(Me.cboDocumentType.SelectedValue)
            Me._paymentRecord.SetCardNumber(Me.txtDocumentNo.Text)


            Me._paymentRecord.LoadCardImage(Me._imageIndex, Me._imageSlot, Me._cityValue, Me._isCopyShared)


            '-- Check and fill
            If Not Me._paymentRecord.GetCardImage() Is Nothing Then
                Me.picDocumentImage.Image = Me._paymentRecord.GetCardImage()
            End If


        Catch ex As Exception
            AppState.HandleError(Me.ErrorTitlePrefix & "btnFlipImage_Click", ex.Message, "")
        End Try


    End Sub
#End Region

    ''' <summary>
    ''' Copies the scan fields into the controls and shows a matching stored image if one exists. It
    ''' returns False only when an exception was reported, and both scan paths depend on that
    ''' result.
    ''' </summary>
    Private Function ApplyStoredValues() As Boolean

        Dim ret As Boolean

        Try
            Me.txtDocumentNo.Text = Me._idNumber
            Me.txtName.Text = Me._fullName

            ' The expiry is set only if it parses and its year is after 2000. For example,
            ' "03/15/2027" is applied, while a 1999 date leaves dtpExpireDate unchanged. CDate
            ' parses using the current culture.
            If IsDate(Me._ccvNoValue) Then
                If CDate(Me._ccvNoValue).Year > 2000 Then
                    Me.dtpExpireDate.Value = CDate(Me._ccvNoValue)
                End If
            End If

            ' The issue place receives the city alone here, without the state.
            Me.txtIssuePlace.Text = Me._city
            Me.txtCountry.Text = Me._country

            ' The image path combines StatusText, ScanFileBaseName, 2 or 3 chosen from _cardSide,
            ' and _idNumber. Finding the file shows it and marks the form dirty.
            If IO.File.Exists(AppState.StatusText & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString2(135260) & IIf(Me._cardSide = ResourceStrings.StringTable.GetString2(135264), 2, 3) & ResourceStrings.StringTable.GetString2(135268) & Me._idNumber & ResourceStrings.StringTable.GetString2(135272)) Then
                Me.picDocumentImage.ImageLocation = AppState.StatusText & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString2(135276) & IIf(Me._cardSide = ResourceStrings.StringTable.GetString2(135280), 2, 3) & ResourceStrings.StringTable.GetString2(135284) & Me._idNumber & ResourceStrings.StringTable.GetString2(135288)
                Me._isDirty = True
                AppState.IsCodeEnabled = True
            End If

            ' True is returned even when no stored image was found.
            ret = True

        Catch ex As Exception
            AppState.HandleError(Me.ErrorTitlePrefix & ResourceStrings.StringTable.GetString2(135292), ex.Message, "")
            ret = False
        End Try

        Return ret

    End Function

End Class
