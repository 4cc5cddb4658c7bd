' Handles the document and card-entry part of a guest document form. It copies billing address
' fields from other guest-detail forms and saves through two buttons. It switches the layout
' between card entry and document entry when the document type changes, and checks masked document
' numbers on validation. It also parses swiped text on a timer tick and reads ID data from a scan
' component or a processing form. A swipe starts with ResetSwipeInput, which clears fields,
' removes the accept button and opens the swipe box; ParseSwipeCardData later fills fields and
' restores btnSave as the accept button. Every handler catches exceptions and reports them through
' AppState.HandleError with a resource-string title.
Imports System.Windows.Forms
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GuestDocumentForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


#Region "Variable Declcration"

#End Region


#Region "Procedure"
    ''' <summary>
    ''' Copies address, city, state, zip and country into the billing fields from another form's
    ''' DocumentDetail array. newVal selects the index block: 1 uses 9-13, 2 uses 29-33 and 3 uses
    ''' 54-58, in that field order. Any other value leaves the fields untouched. For example, newVal
    ''' 2 with _swipeSourceIndex 0 and DocumentCountry equal to the second string of that case reads
    ''' GuestDetailState.DocumentDetail(29) into txtCCBillingAddress.
    ''' </summary>
    Private Sub FillBillingFields(ByVal newVal As Integer)
        Try
            Select Case newVal
                Case 1  'Drivers License
                    ' A positive _swipeSourceIndex always takes the values from
                    ' GuestDetailKeyWise, whatever DocumentCountry holds.
                    If Me._swipeSourceIndex > 0 Then
                        Me.txtCCBillingAddress.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(9)
                        Me.txtCCCity.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(10)
                        Me.txtCCState.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(11)
                        Me.CardZipTextBox.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(12)
                        Me.txtCCCountry.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(13)
                    Else
                        ' Otherwise DocumentCountry picks the source form: the first and third
                        ' strings use GuestDetail and the second uses GuestDetailState. If it
                        ' matches none of them, the billing fields keep their current text.
                        If Me.DocumentCountry = ResourceStrings.StringTable.GetString(134804) Then
                            Me.txtCCBillingAddress.Text = My.Forms.GuestDetail.DocumentDetail(9)
                            Me.txtCCCity.Text = My.Forms.GuestDetail.DocumentDetail(10)
                            Me.txtCCState.Text = My.Forms.GuestDetail.DocumentDetail(11)
                            Me.CardZipTextBox.Text = My.Forms.GuestDetail.DocumentDetail(12)
                            Me.txtCCCountry.Text = My.Forms.GuestDetail.DocumentDetail(13)
                        ElseIf Me.DocumentCountry = ResourceStrings.StringTable.GetString(134808) Then
                            Me.txtCCBillingAddress.Text = My.Forms.GuestDetailState.DocumentDetail(9)
                            Me.txtCCCity.Text = My.Forms.GuestDetailState.DocumentDetail(10)
                            Me.txtCCState.Text = My.Forms.GuestDetailState.DocumentDetail(11)
                            Me.CardZipTextBox.Text = My.Forms.GuestDetailState.DocumentDetail(12)
                            Me.txtCCCountry.Text = My.Forms.GuestDetailState.DocumentDetail(13)
                        ElseIf Me.DocumentCountry = ResourceStrings.StringTable.GetString(134812) Then
                            Me.txtCCBillingAddress.Text = My.Forms.GuestDetail.DocumentDetail(9)
                            Me.txtCCCity.Text = My.Forms.GuestDetail.DocumentDetail(10)
                            Me.txtCCState.Text = My.Forms.GuestDetail.DocumentDetail(11)
                            Me.CardZipTextBox.Text = My.Forms.GuestDetail.DocumentDetail(12)
                            Me.txtCCCountry.Text = My.Forms.GuestDetail.DocumentDetail(13)
                        End If
                    End If
                ' Same selection as case 1, with each DocumentDetail index 20 higher.
                Case 2  'Passport
                    If Me._swipeSourceIndex > 0 Then
                        Me.txtCCBillingAddress.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(29)
                        Me.txtCCCity.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(30)
                        Me.txtCCState.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(31)
                        Me.CardZipTextBox.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(32)
                        Me.txtCCCountry.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(33)
                    Else
                        If Me.DocumentCountry = ResourceStrings.StringTable.GetString(134816) Then
                            Me.txtCCBillingAddress.Text = My.Forms.GuestDetail.DocumentDetail(29)
                            Me.txtCCCity.Text = My.Forms.GuestDetail.DocumentDetail(30)
                            Me.txtCCState.Text = My.Forms.GuestDetail.DocumentDetail(31)
                            Me.CardZipTextBox.Text = My.Forms.GuestDetail.DocumentDetail(32)
                            Me.txtCCCountry.Text = My.Forms.GuestDetail.DocumentDetail(33)
                        ElseIf Me.DocumentCountry = ResourceStrings.StringTable.GetString(134820) Then
                            Me.txtCCBillingAddress.Text = My.Forms.GuestDetailState.DocumentDetail(29)
                            Me.txtCCCity.Text = My.Forms.GuestDetailState.DocumentDetail(30)
                            Me.txtCCState.Text = My.Forms.GuestDetailState.DocumentDetail(31)
                            Me.CardZipTextBox.Text = My.Forms.GuestDetailState.DocumentDetail(32)
                            Me.txtCCCountry.Text = My.Forms.GuestDetailState.DocumentDetail(33)
                        ElseIf Me.DocumentCountry = ResourceStrings.StringTable.GetString(134824) Then
                            Me.txtCCBillingAddress.Text = My.Forms.GuestDetail.DocumentDetail(29)
                            Me.txtCCCity.Text = My.Forms.GuestDetail.DocumentDetail(30)
                            Me.txtCCState.Text = My.Forms.GuestDetail.DocumentDetail(31)
                            Me.CardZipTextBox.Text = My.Forms.GuestDetail.DocumentDetail(32)
                            Me.txtCCCountry.Text = My.Forms.GuestDetail.DocumentDetail(33)
                        End If
                    End If
                ' Written as one ElseIf chain rather than a nested If, but it chooses the source
                ' the same way as the other cases, with indices 54-58.
                Case 3 'Passport card
                    If Me._swipeSourceIndex > 0 Then
                        Me.txtCCBillingAddress.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(54)
                        Me.txtCCCity.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(55)
                        Me.txtCCState.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(56)
                        Me.CardZipTextBox.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(57)
                        Me.txtCCCountry.Text = My.Forms.GuestDetailKeyWise.DocumentDetail(58)
                    ElseIf Me.DocumentCountry = ResourceStrings.StringTable.GetString(134828) Then
                        Me.txtCCBillingAddress.Text = My.Forms.GuestDetail.DocumentDetail(54)
                        Me.txtCCCity.Text = My.Forms.GuestDetail.DocumentDetail(55)
                        Me.txtCCState.Text = My.Forms.GuestDetail.DocumentDetail(56)
                        Me.CardZipTextBox.Text = My.Forms.GuestDetail.DocumentDetail(57)
                        Me.txtCCCountry.Text = My.Forms.GuestDetail.DocumentDetail(58)
                    ElseIf Me.DocumentCountry = ResourceStrings.StringTable.GetString(134832) Then
                        Me.txtCCBillingAddress.Text = My.Forms.GuestDetailState.DocumentDetail(54)
                        Me.txtCCCity.Text = My.Forms.GuestDetailState.DocumentDetail(55)
                        Me.txtCCState.Text = My.Forms.GuestDetailState.DocumentDetail(56)
                        Me.CardZipTextBox.Text = My.Forms.GuestDetailState.DocumentDetail(57)
                        Me.txtCCCountry.Text = My.Forms.GuestDetailState.DocumentDetail(58)
                    ElseIf Me.DocumentCountry = ResourceStrings.StringTable.GetString(134836) Then
                        Me.txtCCBillingAddress.Text = My.Forms.GuestDetail.DocumentDetail(54)
                        Me.txtCCCity.Text = My.Forms.GuestDetail.DocumentDetail(55)
                        Me.txtCCState.Text = My.Forms.GuestDetail.DocumentDetail(56)
                        Me.CardZipTextBox.Text = My.Forms.GuestDetail.DocumentDetail(57)
                        Me.txtCCCountry.Text = My.Forms.GuestDetail.DocumentDetail(58)
                    End If
            End Select
        Catch ex As System.Exception
            ' An out-of-range DocumentDetail index or a missing form surfaces here as an error
            ' message rather than an exception.
            AppState.HandleError(Me.ErrorTitlePrefix & ResourceStrings.StringTable.GetString(134840), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Save handler that keeps the form open for the next entry. Only a True result from
    ''' SavePayment resets the form and returns focus to the document type combo.
    ''' </summary>
    Private Sub OnDocumentFormEnter(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Try
            If (SavePayment() = True) Then
                ResetForm()
                cboDocumentType.Focus()

                ' Zeroing the sequence and amount after ResetForm means the next payment does not
                ' reuse the record values just saved.
                _paymentRecord.SetSequence(0)
                _paymentRecord.SetAmount(0)

            End If
            ' Set even when SavePayment returns False; only an exception thrown before this line
            ' leaves the flag unchanged.
            Me._hasCompletedEntry = True
        Catch ex As System.Exception
            AppState.HandleError(Me.ErrorTitlePrefix & ResourceStrings.StringTable.GetString(134844), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Save-and-close variant: StoreControlTags runs before Close so it still sees the form's
    ''' controls. A failed save leaves the form open.
    ''' </summary>
    Private Sub OnCloseClick(sender As System.Object, e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If (SavePayment() = True) Then
                StoreControlTags()
                Me.Close()
            End If
            Me._hasCompletedEntry = True
        Catch ex As System.Exception
            AppState.HandleError(Me.ErrorTitlePrefix & ResourceStrings.StringTable.GetString(134848), ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Switches the form between card layout (SelectedValue 1) and document layout (any other
    ''' value), then sets the document number mask and the image buttons. It does nothing unless
    ''' _isCardPresent is True, so the check just inside the Try always passes.
    ''' </summary>
    Private Sub ApplyDocumentTypeSelection(sender As System.Object, e As System.EventArgs) Handles cboDocumentType.SelectedIndexChanged
        If Me._isCardPresent = False Then Exit Sub
        Try

            If Me._isCardPresent = True Then
                If Me.cboDocumentType.SelectedValue = 1 Then
                    ' With at least one card reader, the card type combo is locked. Without a
                    ' reader, it is enabled and preset to its first item when the list has any.
                    If Me.CardReaderCount > 0 Then
                        Me.cboCardType.Enabled = False
                    Else
                        Me.cboCardType.Enabled = True
                        If Me.cboCardType.Items.Count > 0 Then
                            Me.cboCardType.SelectedIndex = 0
                        End If
                    End If
                    Me.txtCardValidTill.Visible = True
                    Me.dtpValidTill.Visible = False
                    Me.pnlCrediCard.Dock = DockStyle.Bottom
                    Me.pnlDocument.Visible = False
                    Me.pnlCrediCard.Visible = True
                    Me.txtDocumentNo.Visible = False
                    Me.txtDocumentNoCC.Visible = True
                    ' In card layout the swipe button follows AppState.IsZebraStriped; in document
                    ' layout it follows AppState.IsHighlightEnabled.
                    If AppState.IsZebraStriped Then
                        btnGuestSwipe.Enabled = ButtonEnabled.True
                    Else
                        btnGuestSwipe.Enabled = ButtonEnabled.False
                    End If
                    ' MaxLength is 16 in card layout and reset to 0 in document layout.
                    Me.txtDocumentNo.MaxLength = 16
                Else
                    Me.cboCardType.Enabled = False
                    Me.cboCardType.SelectedIndex = -1
                    Me.txtCardValidTill.Visible = False
                    Me.dtpValidTill.Visible = True
                    Me.pnlDocument.Dock = DockStyle.Bottom
                    Me.pnlDocument.Visible = True
                    Me.pnlCrediCard.Visible = False
                    Me.txtDocumentNo.Visible = True
                    Me.txtDocumentNoCC.Visible = False
                    If AppState.IsHighlightEnabled Then
                        btnGuestSwipe.Enabled = ButtonEnabled.True
                    Else
                        btnGuestSwipe.Enabled = ButtonEnabled.False
                    End If
                    Me.txtDocumentNo.MaxLength = 0
                End If
            End If
            ' The raw mask for the selected type's value is kept in Tag, because
            ' OnDocumentNoValidating reads it there. The control's Mask gets the normalized form.
            ' For example, SelectedValue 2 takes _documentMasks(2); a value with no entry in
            ' _documentMasks ends in the Catch.
            If Me.cboDocumentType.SelectedIndex >= 0 Then
                If Me._isCardPresent = True Then
                    Me.txtDocumentNo.Tag = Me._documentMasks(CInt(Me.cboDocumentType.SelectedValue))
                    Me.txtDocumentNo.Mask = AppState.NormalizeText(CStr(Me.txtDocumentNo.Tag))
                End If
            End If
            ' Image buttons are disabled only while the first list item (index 0) is selected.
            Me.btnAddImage.Enabled = IIf(Me.cboDocumentType.SelectedIndex = 0, ButtonEnabled.False, ButtonEnabled.True)
            Me.btnRemoveImage.Enabled = Me.btnAddImage.Enabled
            Me.btnFlipImage.Enabled = IIf(Me.cboDocumentType.SelectedIndex = 0, ButtonEnabled.False, ButtonEnabled.True)
            ' The print button mirrors the add-image button only when ConfigValue35 is 1;
            ' otherwise it stays disabled.
            If AppState.ConfigValue35 = 1 Then
                Me.btnPrintImage.Enabled = Me.btnAddImage.Enabled
            Else
                Me.btnPrintImage.Enabled = ButtonEnabled.False
            End If
        Catch ex As System.Exception
            AppState.HandleError(Me.ErrorTitlePrefix & ResourceStrings.StringTable.GetString(134852), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps focus in txtDocumentNo while the entered number does not satisfy the mask held in its
    ''' Tag. A blank entry passes because StripInvalidChars then returns an empty string.
    ''' </summary>
    Private Sub OnDocumentNoValidating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtDocumentNo.Validating
        Dim strError As String
        Try
            e.Cancel = False
            If AppState.StripInvalidChars(CStr(Me.txtDocumentNo.Tag), Me.txtDocumentNo.Text) <> "" Then
                ' A complete mask is further checked with IsValidIdentifier. An incomplete mask is
                ' rejected at once with a different catalog message (1966 instead of 389).
                If Me.txtDocumentNo.MaskFull Then
                    If AppState.IsValidIdentifier(CStr(Me.txtDocumentNo.Tag), Me.txtDocumentNo.Text) = False Then
                        e.Cancel = True
                        strError = MessageCatalog.GetMessage(360, ResourceStrings.StringTable.GetString(134856))
                        strError &= ResourceStrings.StringTable.GetString(134860)
                        ' The message is catalog text 360, a separator, and catalog text 389, with
                        ' every occurrence of the placeholder string (binary compare, from
                        ' position 1) replaced by the raw mask from Tag. The user sees the
                        ' expected format.
                        strError &= Replace(MessageCatalog.GetMessage(389, ResourceStrings.StringTable.GetString(134864)), ResourceStrings.StringTable.GetString(134868), CType(Me.txtDocumentNo.Tag, String), 1, , CompareMethod.Binary)
                        ' The OK/Cancel result is not read; either button leaves the validation
                        ' cancelled.
                        zaldetiaMsgBox.Show(strError, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                        Me.txtDocumentNo.Focus()
                        Exit Sub
                    End If
                Else
                    strError = MessageCatalog.GetMessage(360, ResourceStrings.StringTable.GetString(134872))
                    strError &= ResourceStrings.StringTable.GetString(134876)
                    strError &= Replace(MessageCatalog.GetMessage(1966, ResourceStrings.StringTable.GetString(134880)), ResourceStrings.StringTable.GetString(134884), CType(Me.txtDocumentNo.Tag, String), 1, , CompareMethod.Binary)
                    zaldetiaMsgBox.Show(strError, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                    Me.txtDocumentNo.Focus()
                    ' Cancel is set after the message box in this branch and before it in the
                    ' other. The outcome is the same: focus cannot leave the field.
                    e.Cancel = True
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(Me.ErrorTitlePrefix & ResourceStrings.StringTable.GetString(134888), ex.Message, "")
        End Try
    End Sub

#Region "Timer Control"
    ''' <summary>
    ''' Runs once per swipe: the timer and swipe box are disabled first so the same text is not
    ''' parsed twice. For any type other than 1, the swipe text is parsed into numbered fields, and
    ''' the name, document number and, for types 2 and 4, the expiry date are filled. Type 1 skips
    ''' all parsing and only reaches the empty check and the focus change.
    ''' </summary>
    Private Sub ParseSwipeCardData(sender As System.Object, e As System.EventArgs) Handles timerSwipeCard.Tick
        Dim intError As Integer = 0
        Const FLDBARCODE As Integer = 16
        Try
            'Code to stop dual swipe after Timer_Guest_Tick event
            Me.timerSwipeCard.Enabled = False
            Me.txtSwipeCard.Enabled = False
            If Me.cboDocumentType.SelectedValue = 1 Then
                'Credit Card
            Else
                Me._issuePlaceValue = Me.txtSwipeCard.Text
            End If

            ' Pre-filling keys 0 through FLDBARCODE (17 entries) with empty strings lets
            ' ParseRecordLine fill fields by index. It also means the later Key(0), Key(6) and
            ' Key(10) lookups never hit a missing key.
            Dim Key As New Dictionary(Of Integer, String)
            For intError = 0 To FLDBARCODE
                Key.Add(intError, "")
            Next
            If Me.cboDocumentType.SelectedValue = 1 Then
                'Credit Card
            Else
                ' On a parse failure the swipe text is cleared and the handler exits. The timer
                ' and swipe box stay disabled until ResetSwipeInput runs again.
                If RecordParser.ParseRecordLine(Me._issuePlaceValue, Key) = False Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(136, ResourceStrings.StringTable.GetString(134892)) _
                    & ResourceStrings.StringTable.GetString(134896) & MessageCatalog.GetMessage(137, ResourceStrings.StringTable.GetString(134900)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                    Me.txtSwipeCard.Text = ""
                    Exit Sub
                Else
                    ' Field 6 of the parsed record becomes the document number and field 0 the
                    ' name.
                    Me.txtDocumentNo.Text = Key(6)
                    Me.txtName.Text = Key(0)
                End If
            End If
            If Me.cboDocumentType.SelectedValue = 1 Then
                'Credit Card
            ElseIf Me.cboDocumentType.SelectedValue = 2 Or Me.cboDocumentType.SelectedValue = 4 Then
                If IsDate(Key(10)) Then
                    If DateFormatting.FormatDate(Key(10), False, True, True) = ResourceStrings.StringTable.GetString(134904) Then
                    Else
                        Me.dtpExpireDate.Value = CType(Key(10), Date)
                    End If
                End If
            End If
            ' Warns when both the document number and the card valid-till text are empty, but
            ' still moves on to the save button.
            If (Me.txtDocumentNo.Text = "" And Me.txtCardValidTill.Text = "") Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(136, ResourceStrings.StringTable.GetString(134908)) _
                & ResourceStrings.StringTable.GetString(134912) & MessageCatalog.GetMessage(137, ResourceStrings.StringTable.GetString(134916)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
            End If
            ' Making btnSave the accept button again lets Enter save once a swipe has been
            ' handled; ResetSwipeInput cleared it before the swipe.
            Me.btnSave.Focus()
            Me.AcceptButton = Me.btnSave
        Catch ex As System.Exception
            Dim strErr = MessageCatalog.GetMessage(136, ResourceStrings.StringTable.GetString(134920)) _
            & ResourceStrings.StringTable.GetString(134924) & MessageCatalog.GetMessage(137, ResourceStrings.StringTable.GetString(134928))
            AppState.HandleError(Me.ErrorTitlePrefix & ResourceStrings.StringTable.GetString(134932), ex.Message, "")
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Prepares the form for a new swipe. It clears the name and number fields and removes the
    ''' accept button, so Enter does not save while the swipe box has focus. Then it shows, enables
    ''' and empties the swipe box.
    ''' </summary>
    Private Sub ResetSwipeInput(sender As System.Object, e As System.EventArgs) Handles btnGuestSwipe.Click
        Try
            Me.txtName.Text = ""
            Me.txtDocumentNo.Text = ""
            Me.txtCardValidTill.Text = ""
            Me.txtDocumentNoCC.Text = ""
            Me.AcceptButton = Nothing
            Me.timerSwipeCard.Dispose()
            Me.txtSwipeCard.Visible = True
            Me.txtSwipeCard.Enabled = True
            Me.txtSwipeCard.Text = ""
            Me.txtSwipeCardCC.Text = ""
            ' For type 1 the card swipe box is shown and focused, and the card-present box is
            ' checked and locked. Other types focus the plain swipe box.
            If Me.cboDocumentType.SelectedValue = 1 Then
                'Credit Card
                Me.txtSwipeCardCC.Visible = True
                Me.txtSwipeCardCC.Focus()
                Me.chkCardPresent.Checked = True
                Me.chkCardPresent.Enabled = False
            Else
                Me.txtSwipeCard.Focus()
            End If
        Catch ex As System.Exception
            Dim strError = MessageCatalog.GetMessage(136, ResourceStrings.StringTable.GetString(134936)) _
            & ResourceStrings.StringTable.GetString(134940) & MessageCatalog.GetMessage(137, ResourceStrings.StringTable.GetString(134944))
            AppState.HandleError(Me.ErrorTitlePrefix & ResourceStrings.StringTable.GetString(134948), ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Reads a scanned ID into the form. It first switches the document type and clears every
    ''' document field and the stored scan values. Then it fills those values from either the IDScan
    ''' component or the ProcessingForm, as AppSettings.ShowParameters selects. ApplyStoredValues
    ''' moves them into the form in both cases.
    ''' </summary>
    Private Sub OnScanIdCardClick(sender As System.Object, e As System.EventArgs) Handles btnGuestScanID.Click
        Try
            Dim blnRead As Boolean

            ' DoEvents lets the SelectedIndexChanged handler and repaint run before the fields are
            ' cleared, so the new layout is in place first.
            Me.cboDocumentType.SelectedIndex = 1
            Application.DoEvents()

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


            blnRead = False

            ' blnRead is set to True just before it is tested, so the read branch always runs.
            blnRead = True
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

            If (blnRead = True) Then
                'Process - Read Document Information
                If AppSettings.ShowParameters = False Then

                    Dim strFileFaceFolder As String = ""
                    Dim strFileIDFolder As String
                    Dim objIDScan As PRITALOR.IDScan

                    Try
                        strFileIDFolder = Me.ScanFileBaseName & ResourceStrings.StringTable.GetString(134952)
                        strFileFaceFolder = Me.ScanFileBaseName & ResourceStrings.StringTable.GetString(134956)

                        ' Component path: the component is configured with the title, scanner
                        ' type, scanner folder and two output file names, all built from
                        ' ScanFileBaseName plus resource suffixes.
                        objIDScan = New PRITALOR.IDScan

                        With objIDScan
                            .ApplicationName = AppState.AppTitle
                            ' Scanner type 2 maps to the ZALDETIAScanWEB value; any other type is
                            ' passed through unchanged.
                            .CardScanner = IIf(AppState.CloudScannerType = 2, ELTETIX.Libraries.Enumerations.gEnumScanShell.ZALDETIAScanWEB, AppState.CloudScannerType)
                            .CardScannerFolder = AppState.CardScannerFolder

                            .IDFileName = strFileIDFolder
                            .FaceFileName = strFileFaceFolder

                            If .ProcessIDCard("", "") = True Then
                                ' On success, the full name joins first, middle and last names
                                ' with resource-string separators. Each part is also kept
                                ' separately, along with the ID number, dates, gender, address and
                                ' raw barcode.
                                Me._fullName = .FirstName & ResourceStrings.StringTable.GetString(134960) & .MiddleName & ResourceStrings.StringTable.GetString(134964) & .LastName
                                Me._firstName = .FirstName
                                Me._middleName = .MiddleName
                                Me._lastName = .LastName
                                Me._idNumber = .IDNumber
                                Me._ccvNoValue = CStr(.IDExpireDate)
                                Me._dateOfBirth = CStr(.DOB)
                                Me._gender = .Gender.ToString
                                Me._address = .Address
                                Me._city = .City
                                Me._state = .State
                                Me._ccValidTillValue = .Zip
                                Me._country = .Country
                                Me._cardSide = ResourceStrings.StringTable.GetString(134968)

                                Me._barcodeRawData = .BarcodeRawData

                                ' A scan without a country falls back to
                                ' AppSettings.SwipeDefaultCountry.
                                If Me._country = "" Then Me._country = AppSettings.SwipeDefaultCountry
                            Else
                                ' On failure, _idNumber gets a fixed resource string with another
                                ' resource string removed from it, and the other values stay
                                ' empty.
                                Me._idNumber = ResourceStrings.StringTable.GetString(134972).Replace(ResourceStrings.StringTable.GetString(134976), "")
                            End If
                            ' ApplyStoredValues runs whether or not ProcessIDCard succeeded. The
                            ' image is archived and shown, and the form marked dirty, only when it
                            ' returns True and the scanned file exists in the scanner folder.
                            If ApplyStoredValues() Then
                                If System.IO.File.Exists(AppState.CardScannerFolder & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString(134980)) Then
                                    Me.picDocumentImage.ImageLocation = FileArchiver.ArchiveVersionedFiles(Me.ScanFileBaseName, ResourceStrings.StringTable.GetString(134984), Me._idNumber)
                                    Me._isDirty = True
                                    AppState.IsCodeEnabled = True
                                End If
                            End If

                        End With
                        objIDScan = Nothing
                    Catch ex As Exception
                        ' Errors inside the component path are reported here and do not reach the
                        ' outer handler, so the method then ends normally.
                        AppState.HandleError(Me.ErrorTitlePrefix & ResourceStrings.StringTable.GetString(134988), ex.Message, "")
                    End Try
                Else
                    ' Processing-form path: the result folder and an empty result file are created
                    ' if missing. The stream is closed at once, so no handle stays open on the
                    ' file.
                    Me._cardSide = ResourceStrings.StringTable.GetString(134992)

                    If Not System.IO.Directory.Exists(AppState.ScanResultFolder) Then
                        System.IO.Directory.CreateDirectory(AppState.ScanResultFolder)
                    End If
                    If Not System.IO.File.Exists(AppState.ScanResultFolder & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString(134996)) Then
                        Dim h As IO.FileStream
                        h = New IO.FileStream(AppState.ScanResultFolder & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString(135000), IO.FileMode.Create)
                        h.Close()
                    End If

                    Dim objIDScan As ProcessingForm = My.Forms.ProcessingForm

                    objIDScan.SetResultFile(AppState.ScanResultFolder & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString(135004))
                    objIDScan.SetFileBase(Me.ScanFileBaseName)
                    objIDScan.SetMode(Me._cardSide)
                    ' ShowProgress runs the scan, and GetExitCode is read afterwards. A negative
                    ' code drops the form and exits without touching the fields.
                    objIDScan.ShowProgress(ResourceStrings.StringTable.GetString(135008))

                    If objIDScan.GetExitCode() < 0 Then
                        My.Forms.ProcessingForm = Nothing
                        Exit Sub

                    ElseIf objIDScan.GetExitCode() = 1 Then
                        Me._fullName = objIDScan.GetSource() & ResourceStrings.StringTable.GetString(135012) & objIDScan.GetTarget() & ResourceStrings.StringTable.GetString(135016) & objIDScan.GetPath()

                        Me._firstName = objIDScan.GetSource()
                        Me._middleName = objIDScan.GetTarget()
                        Me._lastName = objIDScan.GetPath()
                        Me._ccvNoValue = objIDScan.GetDetail()
                        Me._dateOfBirth = objIDScan.GetRegion()
                        ' The code value is converted to Integer and back to text, so _gender
                        ' holds digits only.
                        Me._gender = CInt(objIDScan.GetCode()).ToString()
                        Me._address = objIDScan.GetPublisher()
                        Me._city = objIDScan.GetCategory()
                        Me._state = objIDScan.GetSummary()
                        Me._ccValidTillValue = objIDScan.GetAuthor()
                        Me._country = objIDScan.GetOrigin()
                        Me._barcodeRawData = objIDScan.GetNotes()
                        Me._idNumber = objIDScan.GetSuffix()

                        ' When ApplyStoredValues returns False, the handler exits before the
                        ' result file is deleted.
                        If ApplyStoredValues() = False Then Exit Sub

                    End If
                    objIDScan = Nothing

                    ' The existence check and the deletion build the path with different resource
                    ' suffixes.
                    If System.IO.File.Exists(AppState.ScanResultFolder & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString(135020)) = True Then
                        System.IO.File.Delete(AppState.ScanResultFolder & Me.ScanFileBaseName & ResourceStrings.StringTable.GetString(135024))
                    End If

                End If
            End If


        Catch ex As Exception
            AppState.HandleError(Me.ErrorTitlePrefix & ResourceStrings.StringTable.GetString(135028), ex.Message, "")
        Finally
            ' Runs on every exit, including the early Exit Sub lines, so the default
            ' ProcessingForm instance is always dropped when the handler ends.
            My.Forms.ProcessingForm = Nothing
        End Try

    End Sub

#End Region


End Class
