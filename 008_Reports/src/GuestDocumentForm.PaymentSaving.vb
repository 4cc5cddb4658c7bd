' Collects a guest's payment card or identity document in a modal dialog and saves it.
' ShowPaymentDialog copies its arguments into form fields. It also keeps the caller's ArrayList
' and dictionaries, so entries that SavePayment adds are visible to the caller after the dialog
' closes. The Load handler builds a PaymentRecord2 from those fields, prepares the controls and,
' when CardReaderCount is nonzero, loads existing details. SavePayment copies fields and control
' values into that record; for document type 1 it also adds or edits the card through an ASIPG
' instance. It then saves the transaction and deletes or archives the image files on disk.
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIAPaymentGateway
Imports ASIPG = ZALDETIAPaymentGateway.ASIPG

Partial Public Class GuestDocumentForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' The sequence number is held in _imageSlot, which SavePayment passes to SetBatchId.
    ''' </summary>
    Public Function GetSequenceNumber() As Integer
        Return _imageSlot
    End Function

    Public Sub SetSequenceNumber(ByVal value As Integer)
        _imageSlot = value
    End Sub

    ''' <summary>
    ''' The card mode is held in _imageWidth; HandleFormLoad checks it for 0 when setting the
    ''' default of chkPrimary.
    ''' </summary>
    Public Function GetCardMode() As Integer
        Return _imageWidth
    End Function

    Public Sub SetCardMode(ByVal value As Integer)
        _imageWidth = value
    End Sub

    ''' <summary>
    ''' The document type id is held in _cardNoLength, which SavePayment compares with
    ''' cboDocumentType.SelectedValue and puts into image file names.
    ''' </summary>
    Public Function GetDocumentTypeId() As Integer
        Return _cardNoLength
    End Function

    Public Sub SetDocumentTypeId(ByVal value As Integer)
        _cardNoLength = value
    End Sub

    Public Function GetPaymentIds() As List(Of ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse)
        Return Nothing
    End Function

    ''' <summary>
    ''' The record id is held in _swipeSourceIndex, which SavePayment passes to SetInstallmentCount.
    ''' </summary>
    Public Function GetRecordId() As Integer
        Return _swipeSourceIndex
    End Function

    Public Sub SetRecordId(ByVal value As Integer)
        _swipeSourceIndex = value
    End Sub

    ' Main Form Functions 
    Public Function ShowPaymentDialog(ByVal mode As String, ByVal parEnt As String, ByVal entNo As Integer, _
                               ByVal docPar As Integer, ByVal dtId As Integer, recptid As Integer, _
                               Optional ByVal paid As Integer = 0, _
                               Optional ByRef paymentIDs As ArrayList = Nothing, _
                               Optional ByRef PaymentPrimes As Dictionary(Of Integer, Boolean) = Nothing, Optional ByRef PaymentIDnNo As Dictionary(Of Integer, String) = Nothing, Optional paymentId As Integer = 0) As Boolean

        ' If anything below throws, the error is reported and the function ends without a Return,
        ' so the caller gets False.
        Try

            ' The flag is cleared before showing, so the returned value reflects only this showing
            ' of the dialog.
            _hasCompletedEntry = False
            ScanFileBaseName = mode
            DocumentCountry = parEnt
            _imageIndex = recptid
            ' These parameters are ByRef, so a collection created here is written back to the
            ' caller's variable. The field keeps that same instance, so anything SavePayment adds
            ' reaches the caller.
            If IsNothing(paymentIDs) Then
                paymentIDs = New ArrayList
            End If
            _pendingImages = paymentIDs
            If IsNothing(PaymentPrimes) Then
                PaymentPrimes = New Dictionary(Of Integer, Boolean)
            End If
            _imageFlipStates = PaymentPrimes
            If IsNothing(PaymentIDnNo) Then
                PaymentIDnNo = New Dictionary(Of Integer, String)
            End If
            _imageLabels = PaymentIDnNo
            ' recptid chooses which field receives dtId: 0 or 1 goes to _cardSwipeLength, 2 to
            ' _pageIndex, 3 to _imageCount and anything else to _documentTypeIndex. For example,
            ' recptid 3 with dtId 42 sets only _imageCount to 42, and the other three fields keep
            ' their earlier values. SavePayment sends these fields to SetFirstCode, SetSecondCode,
            ' SetThirdCode and SetSecondaryCode.
            If _imageIndex = 0 Or _imageIndex = 1 Then
                _cardSwipeLength = dtId
            ElseIf (_imageIndex = 2) Then
                _pageIndex = dtId
            ElseIf (_imageIndex = 3) Then
                _imageCount = dtId
            Else
                _documentTypeIndex = dtId
            End If
            CardReaderCount = entNo
            _retryCount = docPar
            SetSequenceNumber(paid)
            SetRecordId(paymentId)
            ' In this one mode, paid is also stored in _stateCode, which SavePayment sends to
            ' SetPaymentPeriod; in other modes _stateCode is left as it was.
            If DocumentCountry = Resources2.StringTable.GetString2(134404) Then
                _stateCode = paid
            End If

            ' ShowDialog blocks until the form closes, so the flag is read only after all save and
            ' close handling has finished.
            Me.ShowDialog()

            Return _hasCompletedEntry

        Catch ex As Exception
            AppState.HandleError(ErrorTitlePrefix & Resources2.StringTable.GetString2(134408), ex.Message, "")
        End Try


    End Function

    ' Form Events 
    Private Sub BringToFrontOnActivated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' _isSwipeEnabled is a one-shot flag set by the Load handler. The first activation moves
        ' focus to the swipe box so card reader input lands there, and clearing the flag stops
        ' later activations from taking focus again.
        Me.BringToFront()
        If _isSwipeEnabled Then
            txtSwipeCardCC.Focus()
            _isSwipeEnabled = False
        End If
    End Sub

    Private Sub HandleFormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The cancel button sets _isImageLoaded. For a new entry (CardReaderCount 0), the close is
        ' cancelled when ConfirmDiscardChanges returns True. The flag is cleared either way, so
        ' the next close attempt goes through without asking.
        If _isImageLoaded Then
            If CardReaderCount = 0 Then
                If ConfirmDiscardChanges() Then
                    e.Cancel = True
                End If
            End If
            _isImageLoaded = False
        End If

        ' These flags are reset on every close attempt, including ones that were cancelled above.
        _isDirty = False
        _isCopyShared = False
    End Sub

    Private Sub HandleFormLoad(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            ' bLoadOK stays False while controls are set up and becomes True just before
            ' ApplyDocumentTypeSelection runs.
            bLoadOK = False


            ' A new record is built on each load from the values ShowPaymentDialog stored;
            ' SavePayment later fills it from the controls and saves it.
            oTrCom = New PaymentRecord2()
            oTrCom.SetTransactionType(DocumentCountry)
            oTrCom.SetSequence(CardReaderCount)
            oTrCom.SetRecordId(CardReaderCount)
            oTrCom.SetSequence(_retryCount)
            oTrCom.SetOrderNumber(ScanFileBaseName)

            ' Fixing Text boxes 

            txtCCname.TextBoxType = pgTextBox.TextBoxTypes.IsAlpha
            txtSwipeCardCC.TextBoxType = pgTextBox.TextBoxTypes.Alphanumeric
            txtDocumentNoCC.TextBoxType = pgTextBox.TextBoxTypes.Numeric_Automatically_Padded_And_Truncated

            cboCardType.ComboBoxType = pgComboBox.ComboBoxTypes.NIC_DocType

            ' cboDocumentType is bound here, before the later checks of its SelectedValue in this
            ' handler.
            ReplaceFormTitle()
            LoadDocumentTypes()
            ResetForm()

            pnlCrediCard.StateCommon.Color1 = Color.White
            pnlDocument.StateCommon.Color1 = Color.White

            ' CardReaderCount 0 means a new entry. Otherwise the existing details are loaded, and
            ' the form closes if loading fails.
            If CardReaderCount = 0 Then
                hgMain.ValuesPrimary.Heading = Localizer.GetText(353, Resources2.StringTable.GetString2(134412))
            Else

                hgMain.ValuesPrimary.Heading = Localizer.GetText(354, Resources2.StringTable.GetString2(134416))
                If Not LoadDocumentDetails() Then
                    Close()
                End If
            End If
            ' In this mode the image panel is hidden, the form width becomes the panel width plus
            ' 15, and the buttons move left by that width minus 20. The form then moves right by
            ' half its new width. For example, a 300-wide panel gives Width 315 and moves the
            ' buttons left by 295. With X at 100, the new X is 257.5, which the Integer conversion
            ' rounds to 258.
            If DocumentCountry = Resources2.StringTable.GetString2(134420) Then
                hgImage.Visible = False
                Dim HGimgW As Integer = hgImage.Width + 15
                Width = HGimgW

                btnSave.Location = New Point(btnSave.Location.X - (HGimgW - 20), btnSave.Location.Y)
                btnSaveClose.Location = New Point(btnSaveClose.Location.X - (HGimgW - 20), btnSaveClose.Location.Y)
                btnCancel.Location = New Point(btnCancel.Location.X - (HGimgW - 20), btnCancel.Location.Y)
                Location = New Point(Location.X + Width / 2, Location.Y)
            End If

            ' And binds tighter than Or, so the box is checked when card mode is 0 and the
            ' document number box is enabled, or when the record is already approved.
            If _imageWidth = 0 And txtDocumentNoCC.Enabled Or oTrCom.GetIsApproved() Then
                chkPrimary.Checked = True
            Else
                chkPrimary.Checked = False
            End If

            ' Saving as an image is possible only when ConfigValue35 is 1 and a document image is
            ' present.
            If AppState.ConfigValue35 = 1 Then
                If IsNothing(picDocumentImage.Image) Then
                    btnSavaAsImage.Enabled = ButtonEnabled.False
                Else
                    btnSavaAsImage.Enabled = ButtonEnabled.True
                End If

            Else
                btnSavaAsImage.Enabled = ButtonEnabled.False
            End If
            ' Printing is enabled only when _retryCount is positive.
            btnPrintImage.Enabled = IIf(_retryCount <= 0, ButtonEnabled.False, ButtonEnabled.True)
            If DocumentCountry = Resources2.StringTable.GetString2(134424) Then
                My.Forms.GetTargetForm().PendingValue = My.Forms.GetSourceForm().CurrentValue
            End If

            bLoadOK = True

            ApplyDocumentTypeSelection(sender, e)
            txtSwipeCardCC.SwipeStringProcessInterval = AppState.SwipeStringInterval
            ' For a new type 1 entry with guest swipe available, the swipe input is reset and the
            ' flag is set for the Activated handler to focus the swipe box.
            If CardReaderCount <= 0 And cboDocumentType.SelectedValue = 1 And AppState.IsZebraStriped And btnGuestSwipe.Enabled = ButtonEnabled.True Then

                ResetSwipeInput(sender, e)
                _isSwipeEnabled = True
            End If

        Catch ex As Exception
            AppState.HandleError(ErrorTitlePrefix & Resources2.StringTable.GetString2(134428), ex.Message, "")

        End Try

    End Sub


    ' Form Buttons Events 
    Private Sub HandleCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Setting this flag makes FormClosing ask ConfirmDiscardChanges before a new entry is
            ' closed.
            _isImageLoaded = True
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(ErrorTitlePrefix & Resources2.StringTable.GetString2(134432), ex.Message, "")
        End Try
    End Sub


    ' form Method 
    Public Sub LoadDocumentTypes()
        Try
            ' The lookup query text comes from the string table and fills cboDocumentType.
            Dim query As String = Resources2.StringTable.GetString2(134436)
            DatabaseModule.BindLookupControl(query, cboDocumentType, False, False)

        Catch ex As Exception
            AppState.HandleError(ErrorTitlePrefix & Resources2.StringTable.GetString2(134440), ex.Message, "")
        End Try
    End Sub
    Private Function SavePayment() As Boolean
        Try
            ' When validation fails, the method returns before oTrCom is touched.
            If Not ValidateDocumentSave() Then
                Return False
            End If
            With oTrCom


                .SetRecordId(CardReaderCount)
                .SetFirstCode(_cardSwipeLength)
                .SetSecondCode(_pageIndex)
                .SetThirdCode(_imageCount)
                .SetBatchId(_imageSlot)
                .SetInstallmentCount(_swipeSourceIndex)
                .SetPaymentType(Me.cboDocumentType.SelectedValue)
                .SetPaymentPeriod(_stateCode)
                ' Type 1 is the card path: the name and card number are left empty, and the
                ' country, remark and CVV code come from the card controls instead of the document
                ' controls.
                If Me.cboDocumentType.SelectedValue = 1 Then
                    .SetFullName("")
                Else
                    .SetFullName(Trim(txtName.Text))
                End If

                ' For a card marked primary with an existing record, the user is asked whether to
                ' continue. On Yes, the approved state is whatever DeleteRecord returns; on No it
                ' is False. With no existing record the card is approved outright.
                If Me.cboDocumentType.SelectedValue = 1 Then
                    If chkPrimary.Checked Then
                        If oTrCom.RecordExists(ScanFileBaseName, CardReaderCount) Then
                            Dim reply As DialogResult = zaldetiaMsgBox.Show(Localizer.GetText(355, Resources2.StringTable.GetString2(134444)) & Resources2.StringTable.GetString2(134448) & _
                                                                       Localizer.GetText(356, Resources2.StringTable.GetString2(134452)), _
                                                                       AppState.AppTitle, _
                                                                       MessageBoxButtons.YesNo, _
                                                                       MessageBoxIcon.Question)
                            If reply = Windows.Forms.DialogResult.Yes Then
                                .SetIsApproved(oTrCom.DeleteRecord(ScanFileBaseName))

                            Else
                                ' revert back 
                                .SetIsApproved(False)
                            End If
                        Else
                            .SetIsApproved(True)
                        End If

                    Else
                        .SetIsApproved(False)
                    End If

                End If

                If Me.cboDocumentType.SelectedValue = 1 Then
                    .SetCardNumber("")

                Else
                    .SetCardNumber(Trim(txtDocumentNo.Text))
                End If
                .SetAddressLine(Trim(txtIssueBy.Text))
                .SetPhone(Trim(txtIssuePlace.Text))
                If Me.cboDocumentType.SelectedValue = 1 Then
                    .SetCountry(Trim(txtCCCountry.Text))

                Else
                    .SetCountry(Trim(txtCountry.Text))
                End If


                ' IIf evaluates both branches, so FormatDate runs even for unchecked pickers. An
                ' unchecked picker still stores an empty string.
                .SetCompanyName(IIf((dtpIssueDate.Checked), DateFormatting.FormatDate((dtpIssueDate.Value), False, True, True), ""))
                .SetAddress2(IIf((dtpExpireDate.Checked), DateFormatting.FormatDate((dtpExpireDate.Value), False, True, True), ""))
                .SetCardholderName(IIf((dtpValidFrom.Checked), DateFormatting.FormatDate((dtpValidFrom.Value), False, True, True), ""))
                ' For type 1 no expiry is set here, so the record keeps whatever expiry it already
                ' held.
                If Me.cboDocumentType.SelectedValue = 1 Then

                Else
                    .SetExpiry(IIf((dtpValidTill.Checked), DateFormatting.FormatDate((dtpValidTill.Value), False, True, True), ""))

                End If

                If Me.cboDocumentType.SelectedValue = 1 Then
                    .SetEmail(Trim(txtCCRemark.Text))
                Else
                    .SetEmail(Trim(txtRemark.Text))
                End If

                .SetOrderNumber(ScanFileBaseName)
                .SetSecondaryCode(_documentTypeIndex)
                ' Type 1 stores the selected card type id in the CVV code field; other types store
                ' -1.
                If Me.cboDocumentType.SelectedValue = 1 Then

                    .SetCvvCode(CType(cboCardType.SelectedValue, Integer))
                Else

                    .SetCvvCode(-1)
                End If

                .SetBillingAddress2(CardCvvTextBox.Text)

                .SetAddress1(txtCCBillingAddress.Text)


                .SetCity(txtCCCity.Text)

                .SetState(txtCCState.Text)
                .SetZip(CardZipTextBox.Text)
                .SetIsCardPresent(chkCardPresent.Checked)
                .SetCardImage(Me.picDocumentImage.Image)
                .SetStatusMessage(_remarkValue)


                Dim APass As ASIPG
                Dim resu As ASIPG.Result
                Dim err As String
                Dim i As Integer
                If Me.cboDocumentType.SelectedValue = 1 Then

                    ' A new gateway object is built on each save from the connection settings held
                    ' in AppState.
                    APass = New ASIPG(
                                         AppState.DatabaseProvider,
                                         AppState.ServerName, AppState.InstanceName,
                                         AppState.DatabaseNameAsipg,
                                         AppState.DatabaseUser,
                                         AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

                    Dim cloudOffline As Boolean = AppState.IsCloudOffline

                    Dim _paymentIDs As List(Of ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse)

                    ' A new entry adds a payment ID. An existing entry edits the one whose ID a
                    ' previous successful call stored in the record through SetAmount.
                    If CardReaderCount = 0 Then
                        resu = APass.AddPaymentID(AppState.PaymentStationId, Me.txtSwipeCardCC, _
                                                  Me.txtDocumentNoCC, Me.cboCardType, Me.txtCCValidTill, _
                                                  Me.txtCCname, "", Me.txtCCBillingAddress.Text, "", Me.txtCCCity.Text, _
                                                  Me.txtCCState.Text, Trim(Me.txtCCCountry.Text), Me.CardZipTextBox.Text, "", _
                                                  "", "", Me.chkCardPresent.Checked, AppState.IsCloudOffline, AppState.ReferenceDate, cloudOffline)
                    Else
                        resu = APass.EditPaymentID(oTrCom.GetAmount(), AppState.PaymentStationId, Me.txtSwipeCardCC, _
                                                   Nothing, Me.cboCardType, Me.txtCCValidTill, _
                                                   Me.txtCCname, "", Me.txtCCBillingAddress.Text, "", Me.txtCCCity.Text, _
                                                   Me.txtCCState.Text, Trim(Me.txtCCCountry.Text), Me.CardZipTextBox.Text, "", _
                                                   "", "", Me.chkCardPresent.Checked, AppState.IsCloudOffline, AppState.ReferenceDate, cloudOffline)
                    End If
                    ' On a gateway error the message is shown and the method returns False before
                    ' SaveTransaction, so the transaction is not saved.
                    If resu.ErrorCode = 0 Then
                        .SetAmount(resu.ID)
                    Else
                        err = ""
                        err = SalesHelpers.GetErrorMessage(resu.ErrorCode)
                        zaldetiaMsgBox.Show(err, AppState.AppTitle, MessageBoxIcon.Error)
                        Return False

                    End If

                    ' After a new card is added, its payment IDs are looked up by document number
                    ' and/or valid-till text, using whichever of the two has text.
                    If Me.cboDocumentType.SelectedValue = 1 And CardReaderCount = 0 Then

                        If Not IsNothing(_paymentIDs) Then
                            _paymentIDs.Clear()
                        End If
                        If Me.txtDocumentNoCC.TextLength > 0 And Me.txtCCValidTill.TextLength > 0 Then
                            _paymentIDs = APass.GetPaymentIDs(Me.txtDocumentNoCC, Me.txtCCValidTill)
                        ElseIf Me.txtDocumentNoCC.TextLength > 0 Then
                            _paymentIDs = APass.GetPaymentIDs(Me.txtDocumentNoCC, Nothing)
                        ElseIf Me.txtCCValidTill.TextLength > 0 Then
                            _paymentIDs = APass.GetPaymentIDs(Nothing, Me.txtCCValidTill)
                        End If

                        ' The first response's ErrorCode decides success, and the last response is
                        ' treated as the prime entry. For example, with responses A, B and C, C is
                        ' the prime. C's flip state is True when a document number was typed, and
                        ' its label becomes A, then A plus the separator plus B. A and B are added
                        ' to _pendingImages only if they are absent.
                        If _paymentIDs(0).ErrorCode = 0 Then
                            If _paymentIDs.Count > 1 Then
                                Dim prime As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse = _paymentIDs(_paymentIDs.Count - 1)
                                Dim primeID As Integer = prime.PayId
                                If Me.txtDocumentNoCC.TextLength = 0 Then
                                    _imageFlipStates.Item(primeID) = False
                                Else
                                    _imageFlipStates.Item(primeID) = True
                                End If
                                _imageLabels.Item(primeID) = ""
                                For i = 0 To _paymentIDs.Count - 2
                                    Dim payID As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse = _paymentIDs(i)
                                    If Not _pendingImages.Contains(payID.PayId) Then
                                        _pendingImages.Add(payID.PayId)
                                    End If

                                    ' The separator between joined IDs comes from the string
                                    ' table.
                                    If _imageLabels.Item(primeID) <> "" Then
                                        _imageLabels.Item(primeID) = _imageLabels.Item(primeID) & Resources2.StringTable.GetString2(134456) & payID.PayId
                                    Else
                                        _imageLabels.Item(primeID) = payID.PayId
                                    End If


                                Next i

                            ElseIf _paymentIDs.Count = 1 Then
                                ' A single response is its own prime, with flip state False and an
                                ' empty label.
                                Dim payID As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse = _paymentIDs(_paymentIDs.Count - 1)
                                _imageFlipStates.Item(payID.PayId) = False
                                _imageLabels.Item(payID.PayId) = ""
                            End If
                        Else
                            ' By this point the card has already been added at the gateway, but
                            ' returning here skips SaveTransaction.
                            zaldetiaMsgBox.Show(_paymentIDs(0).ErrorMessage, AppState.AppTitle, MessageBoxIcon.Error)

                            Return False
                        End If

                    End If


                End If

                ' The transaction is saved with the retry count and receipt index that
                ' ShowPaymentDialog stored.
                .SaveTransaction(_retryCount, _imageIndex)

                ' With no image on the form, any existing files for the previous document name are
                ' deleted. The path is built from the picture folder, the branch when
                ' ShowParameters is on, the mode name, the type id and the previous document
                ' number, and two file suffixes are checked.
                If Me.picDocumentImage.Image Is Nothing Then
                    Dim DocFilename As String = ""
                    If AppSettings.ShowParameters Then
                        DocFilename = AppState.PictureFolder & Resources2.StringTable.GetString2(134460) & AppState.BranchName & Resources2.StringTable.GetString2(134464) & ScanFileBaseName & Resources2.StringTable.GetString2(134468) & _cardNoLength & Resources2.StringTable.GetString2(134472) & _documentNoValue
                    Else
                        DocFilename = AppState.PictureFolder & Resources2.StringTable.GetString2(134476) & ScanFileBaseName & Resources2.StringTable.GetString2(134480) & _cardNoLength & Resources2.StringTable.GetString2(134484) & _documentNoValue
                    End If

                    If IO.File.Exists(DocFilename & Resources2.StringTable.GetString2(134488)) Then
                        System.IO.File.Delete(DocFilename & Resources2.StringTable.GetString2(134492))
                    End If
                    If IO.File.Exists(DocFilename & Resources2.StringTable.GetString2(134496)) Then
                        System.IO.File.Delete(DocFilename & Resources2.StringTable.GetString2(134500))
                    End If
                End If
                ' Archiving has its own handler, so an archive failure is reported but the method
                ' still returns True, because the transaction is already saved.
                Try
                    ' Files are archived when the document number or type has changed since
                    ' loading, _isDirty is False and an image is present.
                    If (_documentNoValue <> txtDocumentNo.Text Or cboDocumentType.SelectedValue <> _cardNoLength) And Not _isDirty And Not IsNothing(Me.picDocumentImage.Image) Then
                        .ArchiveCardFiles(ScanFileBaseName & Resources2.StringTable.GetString2(134504) & _cardNoLength & Resources2.StringTable.GetString2(134508) & _documentNoValue & Resources2.StringTable.GetString2(134512), ScanFileBaseName & Resources2.StringTable.GetString2(134516) & _cardNoLength & Resources2.StringTable.GetString2(134520) & _documentNoValue & Resources2.StringTable.GetString2(134524))
                    End If
                Catch ee As Exception
                    AppState.HandleError(ErrorTitlePrefix & Resources2.StringTable.GetString2(134528), ee.Message, "")
                End Try
                Return True
            End With

        Catch ex As Exception
            ' Any other failure is reported and the method returns False; changes already applied
            ' to oTrCom are not undone.
            AppState.HandleError(ErrorTitlePrefix & Resources2.StringTable.GetString2(134532), ex.Message, "")
            Return False
        End Try

    End Function
    Public Sub LoadCardTypes()
        Try

            ' The query is built from two string table parts around the literal 3 and fills
            ' cboCardType.
            Dim query As String = Resources2.StringTable.GetString2(134536) + CStr(3) + Resources2.StringTable.GetString2(134540)
            DatabaseModule.BindLookupControl(query, cboCardType, False, False)


        Catch ex As Exception
            AppState.HandleError(ErrorTitlePrefix & Resources2.StringTable.GetString2(134544), ex.Message, "")
        End Try
    End Sub

End Class
