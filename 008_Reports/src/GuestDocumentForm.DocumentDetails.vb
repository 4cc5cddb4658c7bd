' Clears, snapshots, checks and fills the guest document form, which switches between a
' credit-card layout (document type 1) and a general document layout. ResetForm empties and limits
' the inputs, picks a starting document type, reloads the per-type mask dictionary and sets the
' scan and swipe buttons from application settings, then calls StoreControlTags. StoreControlTags
' copies each input's current value into its Tag and applies the document-number mask, giving a
' baseline of the values as cleared or loaded. ValidateDocumentSave checks date ranges and
' searches the database for an existing number before a save. LoadDocumentDetails fills the
' controls from the form's payment record and then takes the snapshot again, so both paths need
' _documentMasks to hold an entry for the selected type.
Imports System.Data.SqlClient
Imports ZALDETIA.LanguageClass.BaseClass
Imports ZALDETIAPaymentGateway
Imports ComponentFactory.Krypton.Toolkit
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class GuestDocumentForm
    Inherits KryptonForm


#Region "Common"

    ''' <summary>
    ''' Puts every input back into its empty state and reapplies the per-mode settings. Any
    ''' exception goes to AppState.HandleError and is not rethrown, so a failure partway through
    ''' leaves the later controls unchanged.
    ''' </summary>
    Private Sub ResetForm()
        Try
            ' The caption depends on DocumentCountry. When neither branch matches, the caption
            ' keeps its current text.
            If DocumentCountry = ResourceStrings.StringTable.GetString2(134548) And _swipeSourceIndex > 0 Then
                Me.Text = ResourceStrings.StringTable.GetString2(134552)
            ElseIf DocumentCountry = ResourceStrings.StringTable.GetString2(134556) Then
                Me.Text = AppState.MessageTokenOne & ResourceStrings.StringTable.GetString2(134560)
            End If

            Call LoadCardTypes()

            txtCCname.IsFirstNameFirst = True
            ' Document numbers are capped at 50 characters and the free-text fields at 512.
            txtDocumentNo.MaxLength = 50
            txtDocumentNoCC.MaxLength = 50
            txtIssuePlace.MaxLength = 512
            txtIssueBy.MaxLength = 512
            txtCountry.MaxLength = 512
            txtCCCountry.MaxLength = 512
            txtRemark.MaxLength = 512

            ' Only the Text is cleared here; the Tags are refreshed from these empty values by
            ' StoreControlTags further down.
            txtName.Text = ""
            txtDocumentNo.Text = ""
            txtDocumentNoCC.Text = ""
            txtIssuePlace.Text = ""
            txtCountry.Text = ""
            txtRemark.Text = ""
            txtIssueBy.Text = ""
            txtCardValidTill.Text = ""
            txtCCname.Text = ""
            txtCCBillingAddress.Text = ""
            txtCCCity.Text = ""
            txtCCState.Text = ""
            CardZipTextBox.Text = ""
            txtCCCountry.Text = ""
            txtCCValidTill.Text = ""
            txtCCRemark.Text = ""

            ' A reset form starts with the card-present flag disabled; LoadDocumentDetails may set
            ' its Checked state but never re-enables it.
            chkCardPresent.Enabled = False

            ' A positive _cardNoLength is used directly as the document type to preselect.
            ' Otherwise a configured default is used, but only when the combo has items.
            If _cardNoLength > 0 Then
                cboDocumentType.SelectedValue = _cardNoLength
            ElseIf cboDocumentType.Items.Count > 0 Then
                ' Document type default value
                Dim iDefaultDocType As Int32 = Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(134564)))
                ' Val gives 0 for a missing or non-numeric setting, which falls back to type 1.
                ' For example, a setting of "3" selects type 3, and an empty setting selects 1.
                cboDocumentType.SelectedValue = IIf(iDefaultDocType = 0, 1, iDefaultDocType)

            End If
            ' Each date picker gets today's date and is then unchecked. Checked = False marks a
            ' date as not entered, and ValidateDocumentSave only compares dates that are checked.
            dtpIssueDate.Value = System.DateTime.Today
            dtpExpireDate.Value = System.DateTime.Today
            dtpValidFrom.Value = System.DateTime.Today
            dtpValidTill.Value = System.DateTime.Today

            dtpIssueDate.Checked = False
            dtpExpireDate.Checked = False
            dtpValidFrom.Checked = False
            dtpValidTill.Checked = False

            picDocumentImage.Image = Nothing

            ' A fresh dictionary is filled before StoreControlTags reads it. If the selected type
            ' has no key, the Item lookup there throws, and StoreControlTags reports that error
            ' itself.
            _documentMasks = Nothing
            _documentMasks = New Dictionary(Of Integer, String)
            AppState.LoadLookupTable(_documentMasks)
            Call StoreControlTags()

            ' Swipe is offered only when the credit-card type is selected and both application
            ' flags are set.
            If cboDocumentType.SelectedValue = 1 And AppState.IsZebraStriped And AppState.IsHighlightEnabled Then
                btnGuestSwipe.Enabled = ButtonEnabled.True
            Else
                btnGuestSwipe.Enabled = ButtonEnabled.False
            End If

            ' For scanner types -1, 2 and 4, both scan buttons are enabled. For 1, 3 and 5, only
            ' the ID scan is enabled. For 0, neither is enabled. Any other value leaves both
            ' buttons in their current state.
            Select Case AppState.CloudScannerType
                Case -1
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.True
                Case 0
                    btnGuestScanID.Enabled = ButtonEnabled.False
                    btnGuestScanPassport.Enabled = ButtonEnabled.False
                Case 1
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.False
                Case 5
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.False
                Case 2
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.True
                Case 3
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.False
                Case 4
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.True
            End Select

            ' The masked document-number box starts hidden; LoadDocumentDetails shows it again for
            ' non-card types.
            txtDocumentNo.Visible = False
            ' For one DocumentCountry value, the shared copy-address label and all three copy
            ' links are hidden.
            If DocumentCountry = ResourceStrings.StringTable.GetString2(134568) Then

                lblCopyAddressShared.Visible = False

                lnkCopyBusinessAddress.Visible = False
                lnkCopyHomeAddress.Visible = False
                lnkCopyOtherAddress.Visible = False

            End If

            ' Tooltips are switched on for the image header group so that the titles set below
            ' appear on its buttons.
            hgImage.AllowButtonSpecToolTips = True
            btnAddImage.ToolTipTitle = ResourceStrings.StringTable.GetString2(134572)
            btnRemoveImage.ToolTipTitle = ResourceStrings.StringTable.GetString2(134576)
            btnFlipImage.ToolTipTitle = ResourceStrings.StringTable.GetString2(134580)
            btnPrintImage.ToolTipTitle = ResourceStrings.StringTable.GetString2(134584)
            btnSavaAsImage.ToolTipTitle = ResourceStrings.StringTable.GetString2(134588)

            ' The flip button is shown only for scanner types 5 and -1, which are the same types
            ' whose scan buttons are handled above.
            If AppState.CloudScannerType = 5 Or AppState.CloudScannerType = -1 Then
                btnFlipImage.Visible = True
            Else
                btnFlipImage.Visible = False
            End If

        Catch ex As Exception
            AppState.HandleError(ErrorTitlePrefix & ResourceStrings.StringTable.GetString2(134592), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Records the current value of every editable control in its Tag, and the current document
    ''' number in _documentNoValue. It also sets the document-number mask for the selected type. It
    ''' is called after ResetForm clears the inputs and after LoadDocumentDetails fills them, so the
    ''' Tags always hold the values at that point.
    ''' </summary>
    Private Sub StoreControlTags()
        Try
            ' The mask is looked up by the selected document type. Both number boxes keep the raw
            ' mask in their Tag, but only txtDocumentNo gets the normalized form as its active
            ' Mask.
            txtDocumentNo.Tag = _documentMasks.Item(cboDocumentType.SelectedValue)

            txtDocumentNo.Mask = AppState.NormalizeText(txtDocumentNo.Tag)

            txtDocumentNoCC.Tag = _documentMasks.Item(cboDocumentType.SelectedValue)

            txtIssuePlace.Tag = txtIssuePlace.Text
            txtCountry.Tag = txtCountry.Text
            txtName.Tag = txtName.Text
            txtIssueBy.Tag = txtIssueBy.Text
            cboDocumentType.Tag = cboDocumentType.SelectedValue
            dtpIssueDate.Tag = dtpIssueDate.Value
            dtpExpireDate.Tag = dtpExpireDate.Value
            dtpValidFrom.Tag = dtpValidFrom.Value
            dtpValidTill.Tag = dtpValidTill.Value
            txtCardValidTill.Tag = txtCardValidTill.Text
            txtCCBillingAddress.Tag = txtCCBillingAddress.Text
            txtCCCity.Tag = txtCCCity.Text
            txtCCState.Tag = txtCCState.Text
            CardZipTextBox.Tag = CardZipTextBox.Text
            txtCCCountry.Tag = txtCCCountry.Text
            txtCCRemark.Tag = txtCCRemark.Text
            ' Only the remark is trimmed, so leading or trailing spaces in the other fields are
            ' kept in their snapshot.
            txtRemark.Tag = Trim(txtRemark.Text)

            ' The number is read after the new mask has been applied.
            _documentNoValue = txtDocumentNo.Text

        Catch ex As Exception
            AppState.HandleError(ErrorTitlePrefix & ResourceStrings.StringTable.GetString2(134596), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. Each failing check shows a message, may move
    ''' focus to the field at fault, and returns False. The Finally block closes the reader and
    ''' clears the parameters on every exit, including the early Returns inside the read loops.
    ''' </summary>
    Private Function ValidateDocumentSave() As Boolean

        Dim msQuery As String = ""
        Dim cmd As SqlCommand = Nothing
        Dim rs As SqlDataReader = Nothing
        Dim sCardno As String = ""

        Try

            ' A credit-card save is refused while no card types are loaded.
            If cboDocumentType.SelectedValue = 1 And cboCardType.Items.Count = 0 Then
                If cboCardType.Items.Count = 0 Then
                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(134600), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    cboCardType.Focus()
                    Return False
                End If
            End If

            ' The dates are compared only when both are checked, and the test is strict. For
            ' example, an issue date of 10 March with an expiry of 9 March is rejected, but equal
            ' dates pass.
            If dtpIssueDate.Checked = True And dtpExpireDate.Checked = True Then
                If dtpExpireDate.Value < dtpIssueDate.Value Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(357, ResourceStrings.StringTable.GetString2(134604)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If

            ' The validity range follows the same rule: it is compared only when both ends are
            ' checked, and equal dates are accepted.
            If dtpValidFrom.Checked = True And dtpValidTill.Checked = True Then
                If dtpValidTill.Value < dtpValidFrom.Value Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(358, ResourceStrings.StringTable.GetString2(134608)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If

            ' There are three branches. Credit cards are checked against the payment gateway, one
            ' DocumentCountry value uses its own duplicate query, and every other case uses a
            ' query picked by swipe source or country.
            If cboDocumentType.SelectedValue = 1 Then 'Credit Card

                ' For credit cards, the query text depends on DocumentCountry. If no value
                ' matches, msQuery stays empty, ExecuteReader then throws, and the catch blocks
                ' below return False.
                If DocumentCountry = ResourceStrings.StringTable.GetString2(134612) Or DocumentCountry = ResourceStrings.StringTable.GetString2(134616) Or DocumentCountry = ResourceStrings.StringTable.GetString2(134620) Then
                    msQuery = ResourceStrings.StringTable.GetString2(134624)

                ElseIf DocumentCountry = ResourceStrings.StringTable.GetString2(134628) Then
                    msQuery = ResourceStrings.StringTable.GetString2(134632)
                    ' For this country, a suffix is added to the query according to _imageIndex.
                    ' Indexes 0, 1, 4 and 5 share one suffix, while 2 and 3 each have their own.
                    ' Any other index adds nothing.
                    If _imageIndex = 1 Or _imageIndex = 4 Or _imageIndex = 5 Or _imageIndex = 0 Then
                        msQuery = msQuery & ResourceStrings.StringTable.GetString2(134636)
                    ElseIf _imageIndex = 2 Then
                        msQuery = msQuery & ResourceStrings.StringTable.GetString2(134640)
                    ElseIf _imageIndex = 3 Then
                        msQuery = msQuery & ResourceStrings.StringTable.GetString2(134644)
                    End If
                ElseIf DocumentCountry = ResourceStrings.StringTable.GetString2(134648) Then
                    msQuery = ResourceStrings.StringTable.GetString2(134652)
                ElseIf DocumentCountry = ResourceStrings.StringTable.GetString2(134656) Then
                    msQuery = ResourceStrings.StringTable.GetString2(134660)
                ElseIf DocumentCountry = ResourceStrings.StringTable.GetString2(134664) Then
                    msQuery = ResourceStrings.StringTable.GetString2(134668)
                End If

                ' The gateway object is built from the application's connection settings. It is
                ' used only for the card-number check after the query has run.
                Dim oPG As ASIPG = New ASIPG(AppState.PaymentGatewayId, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, ResourceStrings.StringTable.GetString2(134672), AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

                cmd = New SqlCommand
                With cmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text

                End With
                cmd.CommandText = msQuery
                cmd.Parameters.Clear()
                ' Every query in this method binds the same two parameters, ScanFileBaseName and
                ' CardReaderCount.
                cmd.Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(134676), ScanFileBaseName)
                cmd.Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(134680), CardReaderCount)

                ' The third parameter follows the same _imageIndex grouping as the suffix added
                ' above. The two groupings must stay identical, or the query text and its
                ' parameters will not match.
                If DocumentCountry = ResourceStrings.StringTable.GetString2(134684) Then

                    If _imageIndex = 1 Or _imageIndex = 4 Or _imageIndex = 5 Or _imageIndex = 0 Then
                        cmd.Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(134688), _cardSwipeLength)
                    ElseIf _imageIndex = 2 Then
                        cmd.Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(134692), _pageIndex)
                    ElseIf _imageIndex = 3 Then
                        cmd.Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(134696), _imageCount)
                    End If


                End If

                rs = cmd.ExecuteReader
                If rs.HasRows Then
                    ' The card numbers from all rows are joined into one string. The first number
                    ' has no leading separator; each later one is prefixed with the separator
                    ' string. For example, rows A, B and C become A, sep, B, sep, C.
                    Do While rs.Read
                        If sCardno = "" Then
                            sCardno = rs.Item(ResourceStrings.StringTable.GetString2(134700))
                        Else
                            sCardno = sCardno & ResourceStrings.StringTable.GetString2(134704) & rs.Item(ResourceStrings.StringTable.GetString2(134708))
                        End If

                    Loop
                    ' The whole list and the card-number box are passed to the gateway. An
                    ' ErrorCode of 0 is treated as a match, so the save is refused and focus
                    ' returns to the card number.
                    If oPG.CheckCardNumberInPaymentIDs(sCardno, txtDocumentNoCC).ErrorCode = 0 Then

                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(359, ResourceStrings.StringTable.GetString2(134712)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        txtDocumentNoCC.Focus()
                        Return False
                    End If
                End If

                ' The reader and command are released here, and the Finally block repeats this;
                ' setting them to Nothing makes the second pass skip them.
                If Not rs Is Nothing Then
                    If Not rs.IsClosed Then
                        rs.Close()
                    End If
                    rs = Nothing
                End If

                If Not cmd Is Nothing Then
                    cmd.Parameters.Clear()
                    cmd = Nothing
                End If
                If oPG Is Nothing = False Then

                    oPG = Nothing

                End If
            ElseIf DocumentCountry = ResourceStrings.StringTable.GetString2(134716) Then
                ' For this country, a stored row blocks the save only when both its type and its
                ' number equal the current selection. The number is compared as exact text against
                ' txtDocumentNo.Text.
                msQuery = ResourceStrings.StringTable.GetString2(134720)

                cmd = New SqlCommand
                With cmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = msQuery
                    .Parameters.Clear()
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(134724), ScanFileBaseName)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(134728), CardReaderCount)
                    rs = .ExecuteReader

                    If rs.HasRows Then
                        Do While rs.Read

                            ' AndAlso stops the check at the type, so the number is read only for
                            ' rows of the same type.
                            If cboDocumentType.SelectedValue = rs.Item(ResourceStrings.StringTable.GetString2(134732)) AndAlso txtDocumentNo.Text = rs.Item(ResourceStrings.StringTable.GetString2(134736)) Then
                                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(359, ResourceStrings.StringTable.GetString2(134740)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                txtDocumentNo.Focus()
                                Return False
                            End If
                        Loop
                    End If

                    If Not rs Is Nothing Then
                        If Not rs.IsClosed Then
                            rs.Close()
                        End If
                        rs = Nothing
                    End If

                    If Not cmd Is Nothing Then
                        cmd.Parameters.Clear()
                        cmd = Nothing
                    End If

                End With
            Else
                ' A positive swipe source takes priority over DocumentCountry when choosing the
                ' duplicate query.
                If _swipeSourceIndex > 0 Then
                    msQuery = ResourceStrings.StringTable.GetString2(134744)
                ElseIf DocumentCountry = ResourceStrings.StringTable.GetString2(134748) Then
                    msQuery = ResourceStrings.StringTable.GetString2(134752)
                Else
                    msQuery = ResourceStrings.StringTable.GetString2(134756)
                End If

                cmd = New SqlCommand
                With cmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = msQuery

                    .Parameters.Clear()
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(134760), ScanFileBaseName)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(134764), CardReaderCount)

                    rs = .ExecuteReader

                    If rs.HasRows Then
                        Do While rs.Read
                            ' The first row matching both the type and the exact number ends the
                            ' loop and refuses the save. An empty result passes.
                            If cboDocumentType.SelectedValue = rs.Item(ResourceStrings.StringTable.GetString2(134768)) AndAlso txtDocumentNo.Text = rs.Item(ResourceStrings.StringTable.GetString2(134772)) Then
                                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(359, ResourceStrings.StringTable.GetString2(134776)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                txtDocumentNo.Focus()
                                Return False
                            End If

                        Loop
                    End If

                    If Not rs Is Nothing Then
                        If Not rs.IsClosed Then
                            rs.Close()
                        End If
                        rs = Nothing
                    End If

                    If Not cmd Is Nothing Then
                        cmd.Parameters.Clear()
                        cmd = Nothing
                    End If

                End With
            End If


            ' This is reached only when no branch found a duplicate and no exception occurred.
            Return True

        Catch SqlEx As SqlException
            ' The query text is passed along with SQL errors, so the report shows which statement
            ' failed.
            AppState.HandleError(ErrorTitlePrefix & ResourceStrings.StringTable.GetString2(134780), SqlEx.Message, msQuery)
            Return False


        Catch ex As Exception
            AppState.HandleError(ErrorTitlePrefix & ResourceStrings.StringTable.GetString2(134784), ex.Message, "")
            Return False

        Finally
            ' This cleanup runs on every path, including the early Returns in the loops above.
            If Not rs Is Nothing Then
                If Not rs.IsClosed Then
                    rs.Close()
                End If
                rs = Nothing
            End If

            If Not cmd Is Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If

        End Try
    End Function
    ''' <summary>
    ''' Loads the payment record for the current type and copies its fields into either the card
    ''' controls or the document controls, depending on the type it holds. Returns False, leaving
    ''' the controls unchanged, when the record does not load, and False through the catch when any
    ''' value fails to convert. Otherwise it takes a fresh snapshot, locks the card fields where
    ''' needed, and returns True.
    ''' </summary>
    Private Function LoadDocumentDetails() As Boolean
        Try

            Dim gc As PaymentRecord2 = _paymentRecord
            ' The payment type is set from _cardNoLength before loading, so the record is read for
            ' the type the caller chose.
            gc.SetPaymentType(_cardNoLength)

            ' A loaded record is shown without the Save button. The dates are unchecked first, so
            ' only dates present in the record end up checked.
            If gc.LoadPayment() = True Then
                btnSave.Visible = False
                dtpIssueDate.Checked = False
                dtpExpireDate.Checked = False
                dtpValidFrom.Checked = False
                dtpValidTill.Checked = False

                _cardSwipeLength = gc.GetFirstCode()
                _remarkValue = gc.GetStatusMessage()

                ' A type preset by the caller is kept; the record's type is used only when none
                ' was set.
                If _cardNoLength = 0 Then
                    _cardNoLength = gc.GetPaymentType()
                End If

                ' The selected type decides which controls receive the values. Type 1 shows the
                ' number in groups of four and keeps the unformatted number in _nameValue.
                cboDocumentType.SelectedValue = gc.GetPaymentType()
                If cboDocumentType.SelectedValue = 1 Then
                    txtDocumentNoCC.Text = SalesHelpers.FormatInGroupsOfFour(gc.GetCardNumber())
                Else
                    txtDocumentNo.Text = gc.GetCardNumber()
                End If
                If cboDocumentType.SelectedValue = 1 Then
                    txtCCname.Text = gc.GetFullName()
                    _nameValue = gc.GetCardNumber()
                    txtDocumentNoCC.Text = SalesHelpers.FormatInGroupsOfFour(_nameValue)
                Else
                    txtName.Text = gc.GetFullName()
                End If

                txtIssueBy.Text = gc.GetAddressLine()
                txtIssuePlace.Text = gc.GetPhone()

                If cboDocumentType.SelectedValue = 1 Then
                    txtCCCountry.Text = gc.GetCountry()
                Else
                    txtCountry.Text = gc.GetCountry()
                End If

                ' Each of these values is applied only when it is not an empty string. Assigning
                ' the string to a date picker converts it to a Date, so text that cannot be
                ' converted throws and the method returns False through the catch.
                If gc.GetCompanyName() = "" Then
                Else
                    dtpIssueDate.Value = gc.GetCompanyName()
                    dtpIssueDate.Checked = True
                End If

                If gc.GetAddress2() = "" Then
                Else
                    dtpExpireDate.Value = gc.GetAddress2()
                    dtpExpireDate.Checked = True
                End If

                If gc.GetCardholderName() = "" Then
                Else
                    dtpValidFrom.Value = gc.GetCardholderName()
                    dtpValidFrom.Checked = True
                End If

                If gc.GetExpiry() = "" Then
                Else

                    ' For cards, an expiry equal to one particular string is left out. Otherwise,
                    ' text that parses as a date is rebuilt from two Format patterns joined
                    ' together, and any other text is shown as stored.
                    If cboDocumentType.SelectedValue = 1 Then
                        'credit card
                        If gc.GetExpiry().Trim = ResourceStrings.StringTable.GetString2(134788) Then
                        Else
                            If IsDate(gc.GetExpiry()) = True Then
                                txtCCValidTill.Text = Format(CDate(gc.GetExpiry()), ResourceStrings.StringTable.GetString2(134792)) & Format(CDate(gc.GetExpiry()), ResourceStrings.StringTable.GetString2(134796))
                            Else
                                txtCCValidTill.Text = gc.GetExpiry().ToString
                            End If

                        End If

                    Else
                        'document
                        dtpValidTill.Value = gc.GetExpiry()
                        ' For documents, the stored expiry fills the validity-end picker and marks
                        ' it as entered.
                        dtpValidTill.Checked = True

                    End If
                End If

                If cboDocumentType.SelectedValue = 1 Then
                    'credit card
                    txtCCRemark.Text = gc.GetEmail()
                Else
                    txtRemark.Text = gc.GetEmail()
                End If

                ' Only one of the two panels is shown. The visible panel is docked to the bottom,
                ' and the matching number box and expiry control are shown while the others are
                ' hidden.
                If cboDocumentType.SelectedValue = 1 Then

                    cboCardType.Enabled = True
                    txtCardValidTill.Visible = True
                    dtpValidTill.Visible = False
                    pnlCrediCard.Dock = DockStyle.Bottom
                    pnlDocument.Visible = False
                    pnlCrediCard.Visible = True
                    txtDocumentNoCC.Visible = True
                    txtDocumentNo.Visible = False
                Else

                    cboCardType.Enabled = False
                    txtCardValidTill.Visible = False
                    dtpValidTill.Visible = True
                    pnlDocument.Dock = DockStyle.Bottom
                    pnlDocument.Visible = True
                    pnlCrediCard.Visible = False
                    txtDocumentNoCC.Visible = False
                    txtDocumentNo.Visible = True
                End If
                ' The card type, CVV and billing fields are filled whatever the document type is.
                cboCardType.SelectedValue = gc.GetCvvCode()
                CardCvvTextBox.Text = gc.GetBillingAddress2()

                txtCCBillingAddress.Text = gc.GetAddress1()
                txtCCCity.Text = gc.GetCity()
                txtCCState.Text = gc.GetState()
                CardZipTextBox.Text = gc.GetZip()

                chkCardPresent.Checked = gc.GetIsCardPresent()
                ' The image is loaded using the form's current image index, slot and city value,
                ' and the result is shown in the picture box.
                gc.LoadCardImage(_imageIndex, _imageSlot, _cityValue, False)
                picDocumentImage.Image = gc.GetCardImage()

                ' The snapshot is taken after all fields are filled, so the Tags hold the loaded
                ' values rather than the empty ones from ResetForm.
                Call StoreControlTags()


                ' When card readers are present and the form was not reset from guest edit, the
                ' expiry and card-present controls are also disabled. The type, card type and
                ' number are locked below for every loaded card anyway.
                If cboDocumentType.SelectedValue = 1 Then
                    If CardReaderCount > 0 And AppState.IsResetFromGuestEdit = False Then
                        cboDocumentType.Enabled = False
                        cboCardType.Enabled = False

                        txtDocumentNoCC.Readonly = True

                        txtCCValidTill.Enabled = False
                        chkCardPresent.Enabled = False

                    End If
                End If

            Else
                Return False
            End If

            gc = Nothing

            ' A loaded card cannot be changed to another type or number, and swipe and scanning
            ' are switched off.
            If cboDocumentType.SelectedValue = 1 Then
                cboCardType.Enabled = False
                cboDocumentType.Enabled = False
                txtDocumentNoCC.Readonly = True
                btnGuestSwipe.Enabled = ButtonEnabled.False
                btnGuestScanID.Enabled = ButtonEnabled.False
                btnGuestScanPassport.Enabled = ButtonEnabled.False

                ' The primary flag is set to match the record's approval state.
                If _paymentRecord.GetIsApproved() = True Then
                    chkPrimary.Checked = True
                Else
                    chkPrimary.Checked = False
                End If
            End If


            Return True
        Catch ex As Exception
            ' Any failure while filling the form, including a date conversion, is reported here
            ' and makes the method return False.
            AppState.HandleError(ErrorTitlePrefix & ResourceStrings.StringTable.GetString2(134800), ex.Message, "")
            Return False
        End Try
    End Function


#End Region
End Class
