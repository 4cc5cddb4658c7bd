' Records, edits, splits, deletes and refunds payments for one master folio, with card charges and
' authorization routed through PaymentOperations before a row is saved through the PaymentRecord
' held in clsGuestPayment. The caller must set the folio id and reservation string before Load,
' because Load builds the record from them with a fresh GUID reference. Load then fills the combos
' and the grid. Selecting a grid row copies it into the editor fields and sets ReceiptStartingNo,
' and Update, Split, Delete and Refund all act on that row. Add, refund and offline payment all
' run through btnAdd_Click, and the flags blnCreditCardDelay and blnOfflinePayment change how it
' behaves. The flags blnFormLoaded, blnDialogLoading, blnManualFill and blnFormStarting stop event
' handlers from reacting to changes the code makes itself.
Imports ZALDETIA.Controls
Imports ELTETIX.Libraries

Public Class CardPaymentForm

    ''' <summary>
    ''' Prefix passed to AppState.HandleError by every catch block in the form.
    ''' </summary>
    Dim ModuleID As String = "POS Payment"
    ''' <summary>
    ''' Created in Load and set to Nothing on closing. Every read and write of payment data goes
    ''' through it, and the values set on it (invoice number, status code, reference) stay in place
    ''' between the setter calls and the later insert, update or remove.
    ''' </summary>
    Dim clsGuestPayment As PaymentRecord
    ''' <summary>
    ''' Folio id given through SetReservationId. It is passed to the payment record, the card list
    ''' query, getPaymentList and every CreateInvoicePayment call.
    ''' </summary>
    Dim m_intMasterFolioID As Integer
    Dim m_strReservationNo As String
    ''' <summary>
    ''' A value of -1 marks the next Add as a new payment. Otherwise it holds the id from grid
    ''' column 18 of the selected row, and it is passed as the record's status code and to
    ''' CreateInvoicePayment.
    ''' </summary>
    Dim ReceiptStartingNo As Integer
    ''' <summary>
    ''' A new GUID on each Load. It serves as the record's reference code, is passed to
    ''' CreateInvoicePayment and is saved through Ledger when the form closes.
    ''' </summary>
    Dim strGUID As String
    ''' <summary>
    ''' Stays False until Load has finished, so the combo and grid handlers that fire during setup
    ''' exit early.
    ''' </summary>
    Dim blnFormLoaded As Boolean
    ''' <summary>
    ''' Searched with Rows.Find in FillCurrencyRate. Find needs the primary key that
    ''' frmInitialization sets through SetTablePrimaryKey.
    ''' </summary>
    Dim dtCurrencyList As DataTable
    ''' <summary>
    ''' True while code writes one of the two amount boxes, so TextChanged and the currency handler
    ''' do not run the reverse conversion in the middle of another one.
    ''' </summary>
    Dim blnManualFill As Boolean
    ''' <summary>
    ''' True while frmInitialization binds the card list or the selection handler copies a row, so
    ''' cboPayType_SelectedIndexChanged ignores those programmatic changes.
    ''' </summary>
    Dim blnDialogLoading As Boolean
    ''' <summary>
    ''' Filled by AddPayment from getPaymentList. btnAdd refuses a new payment when the selected
    ''' invoice value is already a key here, except during a refund.
    ''' </summary>
    Dim dicInvoicePayment As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Invoice id taken from the invoice combo or from column 19 of the selected row, with 0
    ''' meaning no invoice. It is stored as the record's category id.
    ''' </summary>
    Dim intInvoiceNo As Integer
    ''' <summary>
    ''' Total amount, rounded to AmountFormat, captured when the invoice selection changes. btnAdd
    ''' compares it with the current total to decide the full-payment flag it passes to
    ''' CreateInvoicePayment.
    ''' </summary>
    Dim dblPayment As Double
    ''' <summary>
    ''' Cleared while ListGuestPayment refills the grid, so the SelectionChanged events raised by
    ''' the refill are ignored.
    ''' </summary>
    Dim blnFormStarting As Boolean = False
    ''' <summary>
    ''' Category of the current pay type as returned by ParseStoredValue. Category 3, which the
    ''' refund menu labels credit card, enables the card fields and the gateway checks.
    ''' </summary>
    Dim intSelectedPayType As Integer
    ''' <summary>
    ''' Passed to ChargePayment and reset to False before each insert.
    ''' </summary>
    Dim blnFormClosing As Boolean
    ''' <summary>
    ''' Holds the node name that GetNodeName returns for the selected pay type. It is passed to
    ''' CreateInvoicePayment.
    ''' </summary>
    Dim ErrMsg As String
    ''' <summary>
    ''' Cards on file for the folio, from LoadPaymentTable. The first row is preselected in the card
    ''' combo.
    ''' </summary>
    Dim dtCreditCardList As DataTable
    ''' <summary>
    ''' True only while tsCreditCardRefund_Click runs btnAdd_Click. In that case btnAdd keeps
    ''' ReceiptStartingNo and skips the duplicate-invoice check, and frmVerification reuses the
    ''' refunded card and stores negated amounts.
    ''' </summary>
    Dim blnCreditCardDelay As Boolean = False
    ''' <summary>
    ''' Charge id from column 27 of the row being refunded when that row is in card category 3,
    ''' otherwise 0. It is cleared in the refund's Finally block.
    ''' </summary>
    Dim intRefundFolioID As Integer
    ''' <summary>
    ''' Card id from column 25 of a card row being refunded, otherwise 0. It is cleared in the
    ''' refund's Finally block.
    ''' </summary>
    Dim intRefundCreditCardID As Integer
    ''' <summary>
    ''' Counts clicks on the card combo. The second click opens the card details, and the count
    ''' resets after that and on DropDown or Leave.
    ''' </summary>
    Dim intCardClickCount As Integer
    ''' <summary>
    ''' True only while tsOfflinePayment_Click runs btnAdd_Click. It skips the license check and
    ''' gateway authorization and instead requires the AccountFullAccess right.
    ''' </summary>
    Dim blnOfflinePayment As Boolean = False

    ''' <summary>
    ''' Returns the stored reservation string, the same value shown in the top group header and
    ''' passed to CreateInvoicePayment and the refund dialog.
    ''' </summary>
    Public Function GetGuestName() As String
        Return m_strReservationNo
    End Function

    ''' <summary>
    ''' Must be called before the form loads, because Load copies the value into txtGuestName and
    ''' frmInitialization shows it in the header.
    ''' </summary>
    Public Sub SetGuestName(ByVal value As String)
        m_strReservationNo = value
    End Sub

    Public Function GetReservationId() As Integer
        Return m_intMasterFolioID
    End Function

    ''' <summary>
    ''' Must be called before the form loads. Load hands this id to the new PaymentRecord, and every
    ''' later query for the folio uses it.
    ''' </summary>
    Public Sub SetReservationId(ByVal value As Integer)
        m_intMasterFolioID = value
    End Sub

    ''' <summary>
    ''' Inserts a new payment or a refund from the editor fields. For card category 3 it first gets
    ''' a card id, opens a batch, records the charge and queues or authorizes it. If any step yields
    ''' a non-positive id or fails, it returns False before anything is inserted, and otherwise it
    ''' returns the result of InsertPaymentRecord.
    ''' </summary>
    Private Function frmVerification() As Boolean
        Dim intGuestID As Integer
        Dim CreditCardID As Integer
        Dim intResult As Integer
        Dim blnRefund As Boolean
        Dim blnDeposit As Boolean
        Dim intPayStatus As Integer

        Try
            blnDeposit = False
            blnRefund = False

            ' The category decides whether the card charge steps below run. Categories other than
            ' 3 go straight to the insert with card, batch and charge ids of 0.
            intPayStatus = DatabaseModule.ParseStoredValue(CInt(Val(cboPayType.SelectedValue)))

            If intPayStatus = 3 Then

                ' Choosing the card: when no card is selected (Tag <= 0 or no index) and this is
                ' not a refund, ChargePayment captures a new card from the entry controls. A
                ' normal payment otherwise uses the card id kept in the combo's Tag, and a refund
                ' always reuses the card of the refunded row.
                If (cboCreditCard.Tag <= 0 Or cboCreditCard.SelectedIndex < 0) And Not blnCreditCardDelay Then
                    CreditCardID = PaymentOperations.ChargePayment(cboCreditCard, Nothing, txtCardValidTill, txtGuestName, "", "", "", "", "", blnFormClosing, cboPayType, AppState.IsCloudOffline)
                ElseIf Not blnCreditCardDelay Then
                    CreditCardID = CInt(cboCreditCard.Tag)
                Else
                    CreditCardID = intRefundCreditCardID
                End If
                If CreditCardID <= 0 Then
                    Return False
                End If
                ' The id from OpenBatch is kept in intGuestID and later stored as the record's
                ' project id. A non-positive id aborts before any charge is recorded.
                intGuestID = PaymentOperations.OpenBatch()
                If intGuestID <= 0 Then
                    Return False
                End If
                ' A new charge and a refund differ only in the fourth argument (0 for a new
                ' charge, 2 for a refund) and in the second-to-last argument, which is 0 for a new
                ' charge and intRefundFolioID for a refund, linking the refund to the original
                ' charge.
                If Not blnCreditCardDelay Then
                    ' With ShowParameters on, the transaction date and time strings come from the
                    ' machine clock shifted by ApplyTimeOffset. Otherwise they come from Date.Now
                    ' directly. Both posting dates are dtpPaymentDate passed through FormatDate.
                    If AppSettings.ShowParameters Then
                        Dim dtNow As Date = Date.Now
                        dtNow = AppState.ApplyTimeOffset(dtNow)
                        intResult = PaymentOperations.RecordRoomCharge(intGuestID, CreditCardID, Val(txtCurrencyAmtPaid.Text), 0, DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1, "", 0, 0, 0, 0, Format(dtNow, "yyyy-MM-dd"), Format(dtNow, "HH:mm:ss"), 0, False, 0, False)
                    Else
                        intResult = PaymentOperations.RecordRoomCharge(intGuestID, CreditCardID, Val(txtCurrencyAmtPaid.Text), 0, DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1, "", 0, 0, 0, 0, Format(Date.Now, "yyyy-MM-dd"), Format(Date.Now, "HH:mm:ss"), 0, False, 0, False)
                    End If
                Else
                    If AppSettings.ShowParameters Then
                        Dim dtNow As Date = Date.Now
                        dtNow = AppState.ApplyTimeOffset(dtNow)
                        intResult = PaymentOperations.RecordRoomCharge(intGuestID, CreditCardID, Val(txtCurrencyAmtPaid.Text), 2, DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1, "", 0, 0, 0, 0, Format(dtNow, "yyyy-MM-dd"), Format(dtNow, "HH:mm:ss"), 0, False, intRefundFolioID, False)
                    Else
                        intResult = PaymentOperations.RecordRoomCharge(intGuestID, CreditCardID, Val(txtCurrencyAmtPaid.Text), 2, DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1, "", 0, 0, 0, 0, Format(Date.Now, "yyyy-MM-dd"), Format(Date.Now, "HH:mm:ss"), 0, False, intRefundFolioID, False)
                    End If
                End If
                ' A non-positive charge id means RecordRoomCharge failed, so nothing is saved.
                If intResult <= 0 Then
                    Return False
                End If
                ' Gateway authorization runs only when the app is locked, the pay type is a key of
                ' CodeNames and the payment is not offline. Mode 1 does nothing further, while
                ' mode 2 queues and then reads the result. Outside those conditions the charge is
                ' still queued without authorization, and a failed queue aborts.
                If AppState.IsLocked And AppState.CodeNames.ContainsKey(CInt(cboPayType.SelectedValue)) And Not blnOfflinePayment Then
                    Select Case AppState.CreditCardMode
                        Case 1
                        Case 2
                            Dim strAuthoCode As String = ""
                            Dim strCreditNo As String = ""
                            If PaymentOperations.QueueBatchProcess(intGuestID, intResult, True, txtAuthorizeNo) Then
                                Dim strMessage As String = ""
                                Dim blnRetryRequest As Boolean = False
                                Dim strRefNo As String = ""
                                Dim blnCheckByAUthFail As Boolean = False

                                ' The result is handled as -1 for not completed, 0 for declined
                                ' and 1 for approved. For the first two the user may choose to
                                ' continue, and the record is then saved without the deposit flag.
                                ' Approval shows the code and card number and marks the record as
                                ' a deposit. Any other value continues without a prompt.
                                Dim intProceed As Integer = PaymentOperations.ProcessBatchResults(intGuestID, strAuthoCode, strCreditNo, blnRetryRequest, strRefNo, strMessage, blnCheckByAUthFail)
                                If intProceed = -1 Then
                                    If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(210, "Card authorization was not completed.") & " Proceed?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, "Proceed", strMessage) = DialogResult.No Then
                                        Return False
                                    End If
                                ElseIf intProceed = 0 Then
                                    If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(211, "Card authorization was declined.") & " Proceed?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, "Proceed", strMessage) = DialogResult.No Then
                                        Return False
                                    End If
                                ElseIf intProceed = 1 Then
                                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(77, "Authorization code number") & vbCrLf & vbCrLf & MessageCatalog.GetMessage(78, "Authorization Code: ") & strAuthoCode & vbCrLf & MessageCatalog.GetMessage(79, "Credit Card Number: ") & strCreditNo, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    blnDeposit = True
                                    blnRefund = False
                                End If
                            Else
                                ' If the queue call fails, nothing is inserted.
                                Return False
                            End If
                    End Select
                Else
                    If Not PaymentOperations.QueueBatchProcess(intGuestID, intResult, False, txtAuthorizeNo) Then
                        Return False
                    End If
                End If
            End If

            ' The setters do not match what they receive: receipt number goes to customer name,
            ' currency id to quantity, exchange rate to discount, base total to tax, pay type to
            ' item count, card id to department, batch id to project and charge id to customer.
            ' frmUpdate and frmUpdateInvoicePayment use the same mapping.
            With clsGuestPayment
                .SetTransactionDate(dtpPaymentDate.Value)
                .SetCustomerName(Trim(txtReceiptNo.Text))
                .SetAmount(Val(txtCurrencyAmtPaid.Text))
                .SetQuantity(CInt(cboCurrencySign.SelectedValue))
                .SetDiscount(Val(txtExchangeRate.Text))
                .SetTax(Val(txtTotalAmtPaid.Text))
                .SetItemCount(CInt(cboPayType.SelectedValue))
                .SetNotes("")
                .SetContactInfo("")
                .SetCardHolder("")
                .SetMemo(Trim(txtRemark.Text))
                .SetCategoryId(intInvoiceNo)
                .SetIsPaid(blnDeposit)
                .SetIsCancelled(blnRefund)
                .SetDepartmentId(CreditCardID)
                .SetProjectId(intGuestID)
                .SetCustomerId(intResult)
                ' A refund of an existing payment links to the original through the order id,
                ' resets the status code to -1 so a new row is written, and negates both amounts.
                ' For example, refunding 150.00 stores -150.00 in both. Any other insert uses
                ' order id -1.
                If ReceiptStartingNo > 0 And blnCreditCardDelay Then
                    .SetStatusCode(-1)
                    .SetOrderId(ReceiptStartingNo)
                    .SetAmount(Val(txtCurrencyAmtPaid.Text) * -1)
                    .SetTax(Val(txtTotalAmtPaid.Text) * -1)
                Else
                    .SetOrderId(-1)
                End If
                ' Reset before each insert, after ChargePayment may have changed it.
                blnFormClosing = False
                frmVerification = .InsertPaymentRecord()
            End With

        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Called only from btnBifurcation_Click after CreateInvoicePayment succeeds. It depends on
    ''' that handler having set the status code to the selected row's id, so InsertPaymentRecord
    ''' rewrites that row.
    ''' </summary>
    Private Function frmUpdate() As Boolean

        Try
            With clsGuestPayment
                ' Every field except the two amounts is taken from the selected grid row, so only
                ' the amount typed into the form changes. The amounts pass through the AmountFormat
                ' format and back, which rounds them to the displayed precision.
                .SetTransactionDate(CDate(dgList.SelectedRows(0).Cells(0).Value))
                .SetCustomerName(CStr(dgList.SelectedRows(0).Cells(4).Value))
                .SetAmount(CDbl(Format(Val(txtCurrencyAmtPaid.Text), AppState.AmountFormat)))
                .SetQuantity(CInt(dgList.SelectedRows(0).Cells(15).Value))
                .SetDiscount(CDbl(dgList.SelectedRows(0).Cells(7).Value))
                .SetTax(CDbl(Format(Val(txtTotalAmtPaid.Text), AppState.AmountFormat)))
                .SetItemCount(CInt(dgList.SelectedRows(0).Cells(16).Value))
                .SetNotes("")
                .SetContactInfo("")
                .SetCardHolder("")
                .SetMemo(CStr(dgList.SelectedRows(0).Cells(11).Value))
                .SetCategoryId(CInt(dgList.SelectedRows(0).Cells(19).Value))
                .SetIsPaid(CBool(dgList.SelectedRows(0).Cells(13).Value))
                .SetIsCancelled(CBool(dgList.SelectedRows(0).Cells(14).Value))
                ' Rows with no card link hold DBNull in column 25. All three link ids are then
                ' written as 0 rather than converting DBNull, which would throw.
                If Not IsDBNull(dgList.SelectedRows(0).Cells(25).Value) Then
                    .SetDepartmentId(CInt(dgList.SelectedRows(0).Cells(25).Value))
                    .SetProjectId(CInt(dgList.SelectedRows(0).Cells(26).Value))
                    .SetCustomerId(CInt(dgList.SelectedRows(0).Cells(27).Value))
                Else
                    .SetDepartmentId(0)
                    .SetProjectId(0)
                    .SetCustomerId(0)
                End If
                blnFormClosing = False
                frmUpdate = .InsertPaymentRecord()
            End With
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Called from btnUpdate_Click after it sets the status code to the selected row's id. It
    ''' writes the editor fields over that row but keeps the row's card, batch and charge link ids.
    ''' </summary>
    Private Function frmUpdateInvoicePayment() As Boolean

        Try
            With clsGuestPayment
                .SetTransactionDate(dtpPaymentDate.Value)
                .SetCustomerName(Trim(txtReceiptNo.Text))
                .SetAmount(Val(txtCurrencyAmtPaid.Text))
                .SetQuantity(CInt(cboCurrencySign.SelectedValue))
                .SetDiscount(Val(txtExchangeRate.Text))
                .SetTax(Val(txtTotalAmtPaid.Text))
                .SetItemCount(CInt(cboPayType.SelectedValue))
                .SetNotes("")
                .SetContactInfo("")
                .SetCardHolder("")
                .SetMemo(Trim(txtRemark.Text))
                .SetCategoryId(intInvoiceNo)
                ' Both flags are cleared here. The selection handler already disables Update for
                ' rows with the deposit or cancelled flag set.
                .SetIsPaid(False)
                .SetIsCancelled(False)
                If Not IsDBNull(dgList.SelectedRows(0).Cells(25).Value) Then
                    .SetDepartmentId(CInt(dgList.SelectedRows(0).Cells(25).Value))
                    .SetProjectId(CInt(dgList.SelectedRows(0).Cells(26).Value))
                    .SetCustomerId(CInt(dgList.SelectedRows(0).Cells(27).Value))
                Else
                    .SetDepartmentId(0)
                    .SetProjectId(0)
                    .SetCustomerId(0)
                End If
                blnFormClosing = False
                frmUpdateInvoicePayment = .InsertPaymentRecord()
            End With
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Each listed box selects its whole text on focus, so typing replaces the value. Routing the
    ''' grid's Click to the selection handler means clicking the row that is already selected
    ''' reloads its values into the editor.
    ''' </summary>
    Private Sub frmStartUp()
        AddHandler txtAuthorizeNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCardNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCurrencyAmtPaid.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtExchangeRate.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtReceiptNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtTotalAmtPaid.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtRemark.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler dgList.Click, AddressOf dgList_SelectionChanged
    End Sub

    ''' <summary>
    ''' Resets the editor and fills the combos in a fixed order. Pay types must be loaded
    ''' (FillCreditCardList) before the stored cards, because choosing the first card sets
    ''' cboPayType to that card's payID. The currency combo must be bound before FillCurrencyRate
    ''' reads its value.
    ''' </summary>
    Private Sub frmInitialization()

        Dim SQL As String = ""

        Try
            gbTop.ValuesPrimary.Description = m_strReservationNo

            ' Marks the next Add as a new payment.
            ReceiptStartingNo = -1

            blnDialogLoading = False

            dtCurrencyList = New DataTable
            clsGuestPayment.SetTablePrimaryKey(dtCurrencyList)

            ' Limits the payment date to the range from the last closed date to the reference
            ' date, and defaults it to the reference date.
            With dtpPaymentDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
            End With
            txtReceiptNo.Text = ""
            txtExchangeRate.Text = Format(0, "#,##0.0000")
            txtCardValidTill.Text = ""
            txtCardNo.Text = ""
            txtAuthorizeNo.Text = ""
            txtRemark.Text = ""

            FillCreditCardList()

            Me.txtSwipeCard.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.SwipeCard
            Me.txtGuestName.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.Names
            Me.cboCreditCard.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.CreditCard
            Me.cboPayType.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.PaymentType

            ' Starts on the first pay type and keeps its node name. The card list below may change
            ' the selection to the pay type of the first stored card.
            If cboPayType.Items.Count > 0 Then cboPayType.SelectedIndex = 0
            If cboPayType.Items.Count > 0 Then
                ErrMsg = AppState.GetNodeName(CInt(Val(cboPayType.SelectedValue)))
            End If

            dtCreditCardList = clsGuestPayment.LoadPaymentTable(CStr(m_intMasterFolioID))

            ' Setting cboPayType.SelectedValue inside this block would otherwise run the pay type
            ' handler, which clears the card fields for non-card types.
            blnDialogLoading = True
            If Not dtCreditCardList Is Nothing Then
                If dtCreditCardList.Rows.Count > 0 Then
                    With cboCreditCard
                        .DataSource = dtCreditCardList
                        .DisplayMember = "ccName"
                        .ValueMember = "ccID"
                        .SelectedValue = dtCreditCardList.Rows(0)("ccID")
                        ' The Tag keeps the card id. frmVerification treats a Tag <= 0 as meaning
                        ' no card is on file and captures a new one.
                        .Tag = dtCreditCardList.Rows(0)("ccID")
                    End With

                    ' Expiry display: the text "No Expiry" is kept as is. A date becomes a
                    ' two-digit month followed by the four-digit year, with month 3 shown as "03"
                    ' and month 11 as "11". Any other text is shown unchanged.
                    If dtCreditCardList.Rows(0)("ccValidTill").ToString <> "No Expiry" Then

                        If IsDate(dtCreditCardList.Rows(0)("ccValidTill")) Then
                            txtCardValidTill.Text = IIf((CDate(dtCreditCardList.Rows(0)("ccValidTill")).Month.ToString.Length <> 2), 0 & CDate(dtCreditCardList.Rows(0)("ccValidTill")).Month, CDate(dtCreditCardList.Rows(0)("ccValidTill")).Month) & CDate(dtCreditCardList.Rows(0)("ccValidTill")).Year
                        Else
                            txtCardValidTill.Text = dtCreditCardList.Rows(0)("ccValidTill").ToString
                        End If
                    Else
                        txtCardValidTill.Text = "No Expiry"
                    End If
                    ' The pay type follows the stored card, so a folio with a card on file opens
                    ' on that card's payment type.
                    cboPayType.SelectedValue = dtCreditCardList.Rows(0)("payID")
                End If
            Else
                If cboPayType.Items.Count > 0 Then cboPayType.SelectedIndex = 0
            End If

            blnDialogLoading = False

            SQL = "SELECT * FROM Currency "

            DatabaseModule.BindLookupControl(SQL, cboCurrencySign, False, False)

            clsGuestPayment.LoadInvoiceCombo(cboInvoiceNo)
            ' Sets the exchange rate for the currency that was just bound and derives the amounts
            ' from it.
            FillCurrencyRate()
            btnUpdate.Enabled = False
            btnDelete.Enabled = False
            btnBifurcation.Enabled = False
            ' The exchange-rate and total fields and their labels are shown only when IsCodeHidden
            ' is True. The hidden boxes are still read for every save.
            btnSwipeCard.Enabled = AppState.IsZebraStriped
            lblExRate.Visible = AppState.IsCodeHidden
            lblTotalAmt.Visible = AppState.IsCodeHidden
            txtExchangeRate.Visible = AppState.IsCodeHidden
            txtTotalAmtPaid.Visible = AppState.IsCodeHidden

        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the rate of the selected currency. The foreign amount becomes the base total times
    ''' the rate, and bkCashToForeign then derives the total back from it. For example, a total of
    ''' 100 at rate 1.2500 gives 125.00 and then 100.00 again. With no matching row, only the rate
    ''' is reset to 0.0000.
    ''' </summary>
    Private Sub FillCurrencyRate()
        Try
            Dim drRow As DataRow
            Dim intID As Integer = CInt(cboCurrencySign.SelectedValue)
            drRow = dtCurrencyList.Rows.Find(intID)

            If Not drRow Is Nothing Then
                txtExchangeRate.Text = Format(drRow("curExRate"), "#,##0.0000")
                blnManualFill = True
                ' The flag keeps TextChanged from running bkCashToForeign on this write. The
                ' conversion back runs once, explicitly, on the next line.
                txtCurrencyAmtPaid.Text = Format(Val(txtTotalAmtPaid.Text) * Val(txtExchangeRate.Text), AppState.AmountFormat)
                blnManualFill = False
                bkCashToForeign()
            Else
                txtExchangeRate.Text = Format(0, "#,##0.0000")
            End If
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Derives the base total by dividing the foreign amount by the exchange rate, rounded with
    ''' AmountFormat. For example, 125.00 at rate 1.2500 gives 100.00. It runs on every user edit of
    ''' the amount box.
    ''' </summary>
    Private Sub bkCashToForeign()

        Try
            ' The flag keeps handlers tied to the flag from reacting while the total is written.
            blnManualFill = True
            txtTotalAmtPaid.Text = Format(Val(txtCurrencyAmtPaid.Text) / Val(txtExchangeRate.Text), AppState.AmountFormat)
            blnManualFill = False
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Enables Update, Delete and Split whenever the grid has rows. Load and the selection handler
    ''' narrow this afterwards.
    ''' </summary>
    Private Sub ButtonOnOff()
        Try
            btnUpdate.Enabled = Not (dgList.RowCount = 0)
            btnDelete.Enabled = Not (dgList.RowCount = 0)
            btnBifurcation.Enabled = Not (dgList.RowCount = 0)
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sums the base total (column 8) of rows whose column 20 is 0, while the heading counts every
    ''' row. For example, rows of 100 and 50 plus one row with column 20 set show a total of 150.00
    ''' and "3 Payment(s)".
    ''' </summary>
    Private Sub PaymentTotal()
        Dim intRow As Integer = 0
        Dim dblAmount As Double = 0

        Try
            For intRow = 0 To dgList.RowCount - 1
                If dgList.Rows(intRow).Cells(20).Value = 0 Then
                    dblAmount = dblAmount + Val(dgList.Rows(intRow).Cells(8).Value)
                End If
            Next
            gbMiddle.ValuesSecondary.Description = MessageCatalog.GetMessage(106, "Total Payment: ") & Format(dblAmount, AppState.AmountFormat)
            gbMiddle.ValuesSecondary.Heading = CStr(dgList.RowCount) & MessageCatalog.GetMessage(105, " Payment(s)")
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Refills the grid (including deleted payments when the check box is ticked) and clears the
    ''' selection. It then recolors the rows and defaults the amount to the invoice amount or the
    ''' folio balance. Finally it updates the totals and buttons and reloads the duplicate-invoice
    ''' dictionary and the invoice combo, so each save or delete sees current data.
    ''' </summary>
    Private Function ListGuestPayment() As Boolean

        Try
            blnFormStarting = False
            If Not chkShowDelPayment.Checked Then
                clsGuestPayment.FillPaymentGrid(dgList, False)
            Else
                clsGuestPayment.FillPaymentGrid(dgList, True)
            End If

            ' Clearing the selection keeps the editor from showing a row that was never picked
            ' after the refresh.
            If dgList.Rows.Count > 0 Then
                If dgList.SelectedRows.Count > 0 Then
                    dgList.SelectedRows(0).Selected = False
                End If
            End If

            ActiveRow()

            blnFormStarting = True
            ' With an invoice chosen the amount defaults to that invoice's amount, and with no
            ' invoice it defaults to the folio's balance difference. Writing the box also
            ' recomputes the base total through TextChanged.
            If cboInvoiceNo.SelectedValue > 0 Then
                intInvoiceNo = cboInvoiceNo.SelectedValue
                txtCurrencyAmtPaid.Text = Format(clsGuestPayment.ReadAmount(intInvoiceNo), AppState.AmountFormat)
            Else
                intInvoiceNo = 0
                txtCurrencyAmtPaid.Text = Format(clsGuestPayment.CalculateBalanceDifference(), AppState.AmountFormat)
            End If
            PaymentTotal()
            ButtonOnOff()
            ' Reloading here lets the duplicate-invoice check in btnAdd see a payment that was
            ' just added.
            AddPayment()
            clsGuestPayment.LoadInvoiceCombo(cboInvoiceNo)

        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Colors each row by the parent node of its pay type (column 16): green for category 3, black
    ''' otherwise. The selected-cell color is overwritten on every pass, so it ends at the last
    ''' row's color until the selection handler sets it to the selected row's color.
    ''' </summary>
    Private Sub ActiveRow()
        Dim intPayType As Integer
        Dim intRow As Integer
        Try
            With dgList
                For intRow = 0 To .Rows.Count - 1

                    intPayType = AppState.NodeParentMap(CInt(Val(.Rows(intRow).Cells(16).Value)))

                    If intPayType = 3 Then
                        .Rows(intRow).DefaultCellStyle.ForeColor = Color.FromArgb(45, 216, 35)
                        .StateSelected.DataCell.Content.Color1 = Color.FromArgb(45, 216, 35)
                    Else
                        .Rows(intRow).DefaultCellStyle.ForeColor = Color.Black
                        .StateSelected.DataCell.Content.Color1 = Color.Black
                    End If
                Next
            End With
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Gives every input box and the currency and pay type combos the shared input background
    ''' color.
    ''' </summary>
    Public Sub ApplyReadOnlyColors()
        txtAuthorizeNo.BackColor = AppState.InputBackColor
        txtCardNo.BackColor = AppState.InputBackColor
        txtCardValidTill.BackColor = AppState.InputBackColor
        txtCurrencyAmtPaid.BackColor = AppState.InputBackColor
        txtExchangeRate.BackColor = AppState.InputBackColor
        txtReceiptNo.BackColor = AppState.InputBackColor
        txtTotalAmtPaid.BackColor = AppState.InputBackColor
        cboCurrencySign.BackColor = AppState.InputBackColor
        cboPayType.BackColor = AppState.InputBackColor
        txtRemark.BackColor = AppState.InputBackColor
    End Sub

#Region "Form Control"

    Private Sub CardPaymentForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        BringToFront()
    End Sub

    ''' <summary>
    ''' Saves this session's GUID reference through Ledger before the payment record is released.
    ''' </summary>
    Private Sub CardPaymentForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            With New Ledger()
                .Reference = strGUID
                .SaveReference()
            End With
            clsGuestPayment = Nothing
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' The order of steps matters here. The payment record must exist with the folio id, status -1
    ''' and the GUID before frmInitialization and ListGuestPayment use it. blnFormLoaded is set only
    ''' after setup, so the handlers triggered while filling the controls exit early.
    ''' </summary>
    Private Sub CardPaymentForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            blnFormLoaded = False

            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' Above 96 DPI the header padding of the top group is reduced.
            If Common.GetDPI(Me) > 96 Then
                gbTop.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                gbTop.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
            End If

            strGUID = Guid.NewGuid.ToString()
            clsGuestPayment = New PaymentRecord
            clsGuestPayment.SetInvoiceNumber(m_intMasterFolioID)
            clsGuestPayment.SetStatusCode(-1)
            clsGuestPayment.SetReferenceCode(strGUID)
            txtCardNo.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.CreditCardNo
            txtSwipeCard.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.SwipeCard
            txtGuestName.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.Names
            cboPayType.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.PaymentType
            txtGuestName.Text = m_strReservationNo
            frmStartUp()
            frmInitialization()
            ListGuestPayment()
            blnFormLoaded = True

            ' The selection is cleared again and the row buttons disabled, so nothing can be
            ' updated or deleted until the user picks a row.
            If dgList.RowCount > 0 Then
                If dgList.SelectedRows.Count > 0 Then
                    dgList.Rows(0).Selected = False
                End If
            End If

            btnBifurcation.Enabled = False
            btnDelete.Enabled = False
            btnUpdate.Enabled = False
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Property Modification"

    Private Sub cboCurrencySign_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCurrencySign.SelectedIndexChanged

        Try
            ' Ignores changes during load and during programmatic fills, and ignores a cleared
            ' selection where there is no currency id to look up.
            If Not blnFormLoaded Or blnManualFill Or cboCurrencySign.SelectedIndex = -1 Then Exit Sub
            FillCurrencyRate()
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Updates the pay type category, the offline-payment menu and the stored node name, then
    ''' enables card number, expiry, authorization and swipe only for category 3. Leaving category 3
    ''' clears those fields, so values typed for a card are not kept for another pay type.
    ''' </summary>
    Private Sub cboPayType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPayType.SelectedIndexChanged

        Dim dlgBox As New PaymentRecord7

        Try

            ' Exits while combos are being filled, while AppState.CreditCardCheck is set, and
            ' before the form has loaded.
            If blnDialogLoading Or AppState.CreditCardCheck Then Exit Sub
            If Not blnFormLoaded Then Exit Sub
            If Not IsNothing(cboPayType) Then
                If Not IsDBNull(cboPayType.SelectedValue) Then
                    intSelectedPayType = DatabaseModule.ParseStoredValue(CInt(Val(cboPayType.SelectedValue)))
                End If
                ShowOfflinePaymentMenu(CInt(cboPayType.SelectedValue))
            Else
                ShowOfflinePaymentMenu(0)
                intSelectedPayType = 0
            End If

            ErrMsg = AppState.GetNodeName(CInt(Val(cboPayType.SelectedValue)))

            If intSelectedPayType = 3 Then
                ' For category 3 the card number box accepts up to 16 characters. In the other
                ' branch a MaxLength of 0 removes the limit.
                txtCardNo.MaxLength = 16
                txtCardNo.Enabled = True
                txtCardValidTill.Enabled = True
                txtAuthorizeNo.Enabled = True
                btnSwipeCard.Enabled = True
            Else
                txtCardNo.MaxLength = 0
                txtCardNo.Enabled = False
                txtCardValidTill.Enabled = False
                txtAuthorizeNo.Enabled = False
                btnSwipeCard.Enabled = False
                txtCardNo.Text = ""
                txtCardValidTill.Text = ""
                txtAuthorizeNo.Text = ""
            End If

        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the swipe box and moves focus into it. Clearing AcceptButton means an Enter key
    ''' arriving in that box does not press the form's default button.
    ''' </summary>
    Private Sub btnSwipeCard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSwipeCard.Click

        Try

            btnAdd.Enabled = True
            Me.AcceptButton = Nothing
            timerSwipeCard.Dispose()
            txtSwipeCard.Visible = True
            txtSwipeCard.Focus()
            txtSwipeCard.Text = ""
        Catch ex As Exception
            Dim strErr = MessageCatalog.GetMessage(136, "Error occured while processing ""Press Swipe Card"" button!") & vbCrLf & vbCrLf & "8001-1 : " & MessageCatalog.GetMessage(137, "If problem still persists, please contact administrator for further assistance.")
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Filters keys for the amount box. A second "." is always rejected, and a "." into an empty
    ''' box is allowed. A "." into a non-empty box is decided by IsNumericKeyAllowed applied to the
    ''' box's first character. For any other key, the key is suppressed whenever IsNumericKeyAllowed
    ''' returns True.
    ''' </summary>
    Private Sub txtCurrencyAmtPaid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCurrencyAmtPaid.KeyPress

        Try
            If txtCurrencyAmtPaid.Text.Contains(".") And (e.KeyChar.ToString = ".") Then
                e.Handled = True
                Exit Sub
            End If
            If (e.KeyChar.ToString = ".") And txtCurrencyAmtPaid.Text.Length > 0 Then
                e.Handled = SalesHelpers.IsNumericKeyAllowed(CChar(txtCurrencyAmtPaid.Text), txtCurrencyAmtPaid, True, True)
                Exit Sub
            ElseIf (e.KeyChar.ToString = ".") And txtCurrencyAmtPaid.Text.Length = 0 Then
                e.Handled = False
                Exit Sub
            Else
                If SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtCurrencyAmtPaid, True, True) Then
                    e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtCurrencyAmtPaid, True, True)
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' A user edit of the foreign amount recomputes the base total. Code-driven writes made under
    ''' blnManualFill are skipped.
    ''' </summary>
    Private Sub txtCurrencyAmtPaid_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCurrencyAmtPaid.TextChanged

        Try
            If blnManualFill Then Exit Sub
            bkCashToForeign()
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Toolbar Buttons Click"

    ''' <summary>
    ''' Validates and saves a new payment. It also runs for refunds (blnCreditCardDelay) and offline
    ''' payments (blnOfflinePayment). The checks run in order and any of them can stop the save,
    ''' then CreateInvoicePayment must confirm before frmVerification inserts the row. After a
    ''' successful insert the grid is refreshed and the card fields reset.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim strMsg As String

        Try
            ' With AddBackDatedPaymentRight = 1, a past date needs confirmation. With 0,
            ' EnableGuestFolioEntryForm already disables Add for past dates.
            If AppState.AddBackDatedPaymentRight = 1 And dtpPaymentDate.Value.Date < AppState.ReferenceDate.Date Then
                If zaldetiaMsgBox.Show("Confirm to proceed with the past date " & CStr(dtpPaymentDate.Value.Date) & "?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
            End If

            ' Negative amounts are refused with a message. A zero amount, checked after the
            ' license check, just returns focus to the box.
            If Val(txtCurrencyAmtPaid.Text) < 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(128, "Negative amount is not allowed") & ", " & MessageCatalog.GetMessage(129, "please enter a valid amount."), AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            If intSelectedPayType = 3 And AppState.CreditCardMode > 0 And Not blnOfflinePayment Then
                If Not SalesHelpers.ValidateLicenseDate(CInt(Val(cboPayType.SelectedValue)), dtpPaymentDate.Value) Then
                    Exit Sub
                End If
            End If

            If Val(txtCurrencyAmtPaid.Text) = 0 Then
                txtCurrencyAmtPaid.Focus()
                Exit Sub
            End If

            ' An offline payment needs the AccountFullAccess right. The access form instance is
            ' released whether or not access is granted.
            If blnOfflinePayment Then
                If Not My.Forms.UserAccessForm.HaveAccess("AccountFullAccess") Then
                    My.Forms.UserAccessForm = Nothing
                    Exit Sub
                Else
                    My.Forms.UserAccessForm = Nothing
                End If
            End If

            ' Only one payment per invoice id. Refunds skip this check because they pay against an
            ' invoice that already has a payment.
            If dicInvoicePayment.ContainsKey(CInt(cboInvoiceNo.SelectedValue)) And Not blnCreditCardDelay Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(212, "A payment already exists for this invoice. Unable to create payment."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If intSelectedPayType = 3 Then
                If AppState.IsMenuVisible Then
                    strMsg = ""
                    strMsg = "This transaction has been closed."
                    strMsg = strMsg & " Printing and posting will apply to the existing transaction"
                    strMsg = strMsg & ", including credit card closing"
                    strMsg = strMsg & ". Proceed?"
                    If zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub
                End If
            End If

            ' A new payment resets the receipt id to -1. A refund keeps the selected row's id, so
            ' frmVerification links the refund to it and negates the amounts.
            If Not blnCreditCardDelay Then
                ReceiptStartingNo = -1
                clsGuestPayment.SetStatusCode(ReceiptStartingNo)
            End If
            ' With an invoice past the first combo entry, the invoice id and text are passed,
            ' along with a flag that is True when the total equals dblPayment. For example,
            ' dblPayment 200.00 with a total of 200.00 gives True, and a total of 150.00 gives
            ' False. Without an invoice, 0, empty text and True are passed.
            If cboInvoiceNo.SelectedIndex > 0 Then
                If My.Forms.BookingForm.CreateInvoicePayment(strGUID, m_intMasterFolioID, m_strReservationNo, ReceiptStartingNo, Val(txtTotalAmtPaid.Text), ErrMsg, dtpPaymentDate.Value.Date,
                                            intInvoiceNo, cboInvoiceNo.Text,
                         CBool(IIf(dblPayment = Format(CDbl(txtTotalAmtPaid.Text), AppState.AmountFormat), True, False)),
                         blnCreditCardDelay) Then
                    ' The insert runs only when the dialog confirms. A failed insert leaves the
                    ' editor values in place for another try.
                    If frmVerification() Then
                        ListGuestPayment()
                        txtCardNo.Text = ""
                        txtCardValidTill.Text = ""
                        If cboCreditCard.Items.Count > 0 Then
                            cboCreditCard.SelectedIndex = 0
                        Else
                            cboCreditCard.Text = ""
                            cboCreditCard.Tag = 0
                        End If
                    End If

                End If
                ' Releasing the default instance gives the next call a fresh BookingForm.
                My.Forms.BookingForm = Nothing
            Else
                If My.Forms.BookingForm.CreateInvoicePayment(strGUID, m_intMasterFolioID, m_strReservationNo, ReceiptStartingNo, Val(txtTotalAmtPaid.Text), ErrMsg, dtpPaymentDate.Value.Date,
                                            0, "", True, blnCreditCardDelay) Then
                    If frmVerification() Then
                        ListGuestPayment()
                        txtCardNo.Text = ""
                        txtCardValidTill.Text = ""
                        txtAuthorizeNo.Text = ""
                        If cboCreditCard.Items.Count > 0 Then
                            cboCreditCard.SelectedIndex = 0
                        Else
                            cboCreditCard.Text = ""
                            cboCreditCard.Tag = 0
                        End If
                    End If

                End If
                My.Forms.BookingForm = Nothing
            End If
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".8001-1", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the selected row in one of two ways. Rows flagged in column 20 are removed through
    ''' RemoveRecord. Any other row is rewritten through UpdateStatus, after an optional card step
    ''' that records a charge with mode 1 linked to the row's original charge (column 27).
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim strMsg As String
        Dim intGuestID As Integer = 0
        Dim intNewCreditCardID As Integer = 0
        Dim intResult As Integer = 0
        Dim blnDeposit As Boolean = False
        Dim blnRefund As Boolean = False
        Dim intFormPayType As Integer
        Dim intPayType As Integer
        Dim strSignBox As String = ""
        Dim strAuthoCode As String
        Dim strCreditNo As String
        Dim strProceed As String

        Try
            If dgList.RowCount = 0 Then
                Exit Sub
            End If

            If dgList.SelectedRows.Count = 0 Then
                Exit Sub
            End If

            intPayType = CInt(dgList.SelectedRows(0).Cells(16).Value)

            ' Column 13 is the row's deposit flag, set in frmVerification when authorization
            ' succeeded.
            If CBool(dgList.SelectedRows(0).Cells(13).Value) Then ' deposit
                If AppState.IsMenuVisible Then
                    strMsg = ""
                    strMsg = "This transaction has been closed."
                    strMsg = strMsg & " Printing and posting will apply to the existing transaction"
                    strMsg = strMsg & ", including credit card closing"
                    strMsg = strMsg & ". Proceed?"
                    If zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub
                End If
            End If

            ' The license check applies only when the current pay type is category 3, gateway mode
            ' is on and the row is a deposit.
            If intSelectedPayType = 3 And AppState.CreditCardMode > 0 And dgList.SelectedRows(0).Cells(13).Value = True Then
                If Not SalesHelpers.ValidateLicenseDate(intPayType, dtpPaymentDate.Value) Then
                    Exit Sub
                End If
            End If

            ' A payment on a checked-out reservation cannot be deleted or changed.
            If DatabaseModule.QueryHasRows("SELECT 1 FROM GuestPayment WHERE payID = " & CStr(Val(dgList.SelectedRows(0).Cells(18).Value)) & " AND checkedOut = 1") Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(133, "The reservation has already been checked out."), AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Column 20 rows are removed outright after confirmation. The reference code is set
            ' again so the removal carries this session's GUID.
            If dgList.SelectedRows(0).Cells(20).Value = True Then
                If zaldetiaMsgBox.Show("Confirm to delete this record?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                With clsGuestPayment
                    .SetStatusCode(CInt(dgList.SelectedRows(0).Cells(18).Value))
                    .SetReferenceCode(strGUID)
                    .RemoveRecord()
                End With
                ListGuestPayment()
                btnDelete.Enabled = False
                btnUpdate.Enabled = False
            Else
                If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(135, "Confirm to update this record?"), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

                ' The card branch depends on the pay type in the editor combo, which the selection
                ' handler copied from the row.
                intFormPayType = AppState.NodeParentMap(CInt(Val(cboPayType.SelectedValue)))
                Select Case intFormPayType
                    Case 3
                        ' When locked, only deposit rows in mode 2 are charged and authorized, and
                        ' a result that is not completed or declined aborts with a message. When
                        ' not locked, the charge is recorded and queued with no result check.
                        ' Locked non-deposit rows and mode 1 skip card work, so the ids written
                        ' below stay 0.
                        If AppState.IsLocked Then
                            strAuthoCode = ""
                            strCreditNo = ""
                            If dgList.SelectedRows(0).Cells(13).Value = True Then 'deposit
                                Select Case AppState.CreditCardMode
                                    Case 1
                                        'do nothing
                                    Case 2

                                        intNewCreditCardID = CInt(Val(dgList.SelectedRows(0).Cells(25).Value))
                                        intResult = CInt(Val(dgList.SelectedRows(0).Cells(27).Value))
                                        intGuestID = PaymentOperations.OpenBatch()

                                        If AppSettings.ShowParameters Then
                                            Dim dtNow As Date = Date.Now
                                            dtNow = AppState.ApplyTimeOffset(dtNow)
                                            intResult = PaymentOperations.RecordRoomCharge(intGuestID, intNewCreditCardID, Val(txtCurrencyAmtPaid.Text), 1, DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1, "", 0, 0, 0, 0, Format(dtNow, "yyyy-MM-dd"), Format(dtNow, "HH:mm:ss"), 0, False, intResult, False)
                                        Else
                                            intResult = PaymentOperations.RecordRoomCharge(intGuestID, intNewCreditCardID, Val(txtCurrencyAmtPaid.Text), 1, DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1, "", 0, 0, 0, 0, Format(Date.Now, "yyyy-MM-dd"), Format(Date.Now, "HH:mm:ss"), 0, False, intResult, False)
                                        End If

                                        If intResult <= 0 Then
                                            Exit Sub
                                        End If
                                        If PaymentOperations.QueueBatchProcess(intGuestID, intResult, True, txtAuthorizeNo) Then
                                            Dim strRefNo As String = ""
                                            Dim strMessage As String = ""
                                            Dim blnCheckByAUthFail As Boolean = False
                                            ' Here the retry argument is passed as False, and
                                            ' unlike on Add the user is not asked whether to
                                            ' continue after a failure.
                                            strProceed = PaymentOperations.ProcessBatchResults(intGuestID, strAuthoCode, strCreditNo, False, strRefNo, strMessage, blnCheckByAUthFail)
                                            Select Case strProceed
                                                Case -1
                                                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(213, "Card authorization was not completed."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Exit Sub
                                                Case 0
                                                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(214, "Card authorization was declined."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Exit Sub
                                                Case 1
                                                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(77, "Authorization code number") & vbCrLf & vbCrLf & MessageCatalog.GetMessage(78, "Authorization Code: ") & strAuthoCode & vbCrLf & MessageCatalog.GetMessage(79, "Credit Card Number: ") & strCreditNo, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    blnDeposit = True
                                                    blnRefund = False
                                            End Select
                                        End If

                                End Select

                            End If
                        Else
                            intNewCreditCardID = CInt(Val(dgList.SelectedRows(0).Cells(25).Value))
                            intResult = CInt(Val(dgList.SelectedRows(0).Cells(27).Value))
                            intGuestID = PaymentOperations.OpenBatch()

                            If AppSettings.ShowParameters Then
                                Dim dtNow As Date = Date.Now
                                dtNow = AppState.ApplyTimeOffset(dtNow)
                                intResult = PaymentOperations.RecordRoomCharge(intGuestID, intNewCreditCardID, Val(txtCurrencyAmtPaid.Text), 1, DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1, "", 0, 0, 0, 0, Format(dtNow, "yyyy-MM-dd"), Format(dtNow, "HH:mm:ss"), 0, False, intResult, False)
                            Else
                                intResult = PaymentOperations.RecordRoomCharge(intGuestID, intNewCreditCardID, Val(txtCurrencyAmtPaid.Text), 1, DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1, "", 0, 0, 0, 0, Format(Date.Now, "yyyy-MM-dd"), Format(Date.Now, "HH:mm:ss"), 0, False, intResult, False)
                            End If

                            If intResult <= 0 Then
                                Exit Sub
                            End If
                            If Not PaymentOperations.QueueBatchProcess(intGuestID, intResult, True, txtAuthorizeNo) Then
                                Exit Sub
                            End If
                        End If
                End Select
                ' Writes the reference date, an empty card holder, the deposit and cancelled flags
                ' and the new link ids, then updates the row whose id is in column 18. The grid is
                ' refreshed only when the update succeeds.
                With clsGuestPayment
                    .SetTransactionDate(AppState.ReferenceDate)
                    .SetCardHolder(strSignBox)
                    .SetIsPaid(blnDeposit)
                    .SetIsCancelled(blnRefund)
                    .SetProjectId(intGuestID)
                    .SetDepartmentId(intNewCreditCardID)
                    .SetCustomerId(intResult)
                    If clsGuestPayment.UpdateStatus(CInt(dgList.SelectedRows(0).Cells(18).Value)) Then
                        ListGuestPayment()
                    End If
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.ToString, "Folio:" & CStr(m_intMasterFolioID))
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the selected row with the editor values through frmUpdateInvoicePayment, after the
    ''' usual checks. A row with an invoice must first be confirmed through CreateInvoicePayment,
    ''' with both flags passed as False.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

        Dim strMsg As String

        Try

            If dgList.RowCount = 0 Then
                Exit Sub
            End If

            If Val(txtCurrencyAmtPaid.Text) = 0 Then
                txtCurrencyAmtPaid.Focus()
                Exit Sub
            End If

            If dgList.SelectedRows.Count = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(215, "Please select a payment."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Past-date confirmation is skipped when ParseStoredValue of column 19 gives 3.
            If AppState.UpdateBackDatedPaymentRight = 1 And dtpPaymentDate.Value.Date < AppState.ReferenceDate.Date And DatabaseModule.ParseStoredValue(CInt(Val(dgList.SelectedRows(0).Cells(19).Value))) <> 3 Then
                If zaldetiaMsgBox.Show("Confirm to proceed with the past date " & CStr(dtpPaymentDate.Value.Date) & "?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
            End If

            ' The Tag holds the invoice of the row when it was selected. Changing the invoice
            ' during an update is refused and the combo is put back.
            If cboInvoiceNo.Tag <> cboInvoiceNo.SelectedValue Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(216, "The invoice number is already in use."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cboInvoiceNo.SelectedValue = cboInvoiceNo.Tag
                Exit Sub
            End If

            If CBool(dgList.SelectedRows(0).Cells(13).Value) Then ' deposit
                If AppState.IsMenuVisible Then
                    strMsg = ""
                    strMsg = "This transaction has been closed."
                    strMsg = strMsg & " Printing and posting will apply to the existing transaction"
                    strMsg = strMsg & ", including credit card closing"
                    strMsg = strMsg & ". Proceed?"
                    If zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub
                End If
            End If

            ' The status code identifies the row to overwrite, and frmUpdateInvoicePayment relies
            ' on it.
            ReceiptStartingNo = CInt(dgList.SelectedRows(0).Cells(18).Value)
            clsGuestPayment.SetStatusCode(ReceiptStartingNo)

            intInvoiceNo = CInt(dgList.SelectedRows(0).Cells(19).Value)
            If cboInvoiceNo.SelectedIndex > 0 Then

                If My.Forms.BookingForm.CreateInvoicePayment(strGUID, m_intMasterFolioID, m_strReservationNo, ReceiptStartingNo, Val(txtTotalAmtPaid.Text), ErrMsg, dtpPaymentDate.Value.Date,
                                             intInvoiceNo, cboInvoiceNo.Text, False, False) Then
                    frmUpdateInvoicePayment()
                    ListGuestPayment()
                End If
                My.Forms.BookingForm = Nothing
            Else
                frmUpdateInvoicePayment()
                ListGuestPayment()
            End If
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Splits the selected payment: after CreateInvoicePayment confirms, frmUpdate rewrites the row
    ''' with the new amounts. A row that is already part of a split (column 30 &gt; 0) keeps its
    ''' amount. For example, a split row of 80 cannot be saved as 60.
    ''' </summary>
    Private Sub btnBifurcation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBifurcation.Click

        If dgList.RowCount = 0 Then
            Exit Sub
        End If

        If Val(txtCurrencyAmtPaid.Text) = 0 Then
            txtCurrencyAmtPaid.Focus()
            Exit Sub
        End If

        If dgList.SelectedRows.Count = 0 Then
            zaldetiaMsgBox.Show(MessageCatalog.GetMessage(217, "Please select a payment."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If dgList.SelectedRows(0).Cells(30).Value > 0 And Val(txtCurrencyAmtPaid.Text) <> dgList.SelectedRows(0).Cells(5).Value Then
            zaldetiaMsgBox.Show("The amount of a split payment cannot be changed.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtCurrencyAmtPaid.Focus()
            Exit Sub
        End If

        ' The index is captured before ListGuestPayment clears the selection, so SelectRowAndCell
        ' can select the same row again afterwards.
        Dim intRowIndex As Integer = dgList.SelectedRows(0).Index

        Try
            ReceiptStartingNo = CInt(dgList.SelectedRows(0).Cells(18).Value)
            clsGuestPayment.SetStatusCode(ReceiptStartingNo)
            intInvoiceNo = CInt(dgList.SelectedRows(0).Cells(19).Value)
            If My.Forms.BookingForm.CreateInvoicePayment(strGUID, m_intMasterFolioID, m_strReservationNo, ReceiptStartingNo, Val(txtTotalAmtPaid.Text), ErrMsg, dtpPaymentDate.Value.Date,
                                         intInvoiceNo, cboInvoiceNo.Text, False, False) Then
                frmUpdate()
                ListGuestPayment()
            End If
            SalesHelpers.SelectRowAndCell(dgList, intRowIndex)
            My.Forms.BookingForm = Nothing
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Datagrid pane"

    ''' <summary>
    ''' Loads the selected row into the editor and sets which buttons apply to it. The handler exits
    ''' when nothing is selected, before load, when AppState.IsNoneSelected is set, or while the
    ''' grid is being refilled. blnDialogLoading is held True while the row's values are copied, so
    ''' the pay type handler does not clear them.
    ''' </summary>
    Private Sub dgList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.SelectionChanged

        Try

            If (dgList.SelectedRows.Count = 0 Or Not blnFormLoaded Or AppState.IsNoneSelected) Then Exit Sub
            If Not blnFormStarting Then Exit Sub
            ' For rows flagged in column 20, Update is turned off first. Wherever Delete is then
            ' set to btnUpdate.Enabled, it ends up False. With ClientModuleId = 1, Delete stays on
            ' except for category 3 deposit rows.
            If dgList.SelectedRows(0).Cells(20).Value = True Then
                btnUpdate.Enabled = False
                If Val(dgList.SelectedRows(0).Cells(16).Value) > 0 Then
                    If AppState.ClientModuleId = 1 Then

                        If 3 = DatabaseModule.ParseStoredValue(CInt(dgList.SelectedRows(0).Cells(16).Value)) Then

                            If dgList.SelectedRows(0).Cells(13).Value = True Then
                                btnDelete.Enabled = btnUpdate.Enabled
                            Else
                                btnDelete.Enabled = True
                            End If

                        Else
                            btnDelete.Enabled = True
                        End If
                    Else
                        btnDelete.Enabled = btnUpdate.Enabled
                    End If
                Else
                    If AppState.ClientModuleId = 1 Then
                        btnDelete.Enabled = True
                    Else
                        btnDelete.Enabled = btnUpdate.Enabled
                    End If

                End If

            Else
                ' Other rows get the permission and date rules for Add, Update and Delete, and
                ' Split is enabled.
                EnableGuestFolioEntryForm()
                btnBifurcation.Enabled = True
            End If
            blnDialogLoading = True

            With dgList.SelectedRows(0)

                ' Setting the receipt id here makes refund, update and split act on this row.
                ReceiptStartingNo = CInt(dgList.SelectedRows(0).Cells(18).Value)
                cboPayType.Text = CStr(.Cells(1).Value)
                dtpPaymentDate.Value = CDate(.Cells(0).Value).Date
                txtCardNo.Text = CStr(.Cells(2).Value)
                txtCardNo.Tag = .Cells(17).Value
                cboCreditCard.Text = CStr(.Cells(2).Value)
                ' The row's card id (column 25) goes into the Tag, which frmVerification and the
                ' card details click use.
                cboCreditCard.Tag = .Cells(25).Value
                txtCardValidTill.Text = CStr(.Cells(12).Value)
                txtAuthorizeNo.Text = CStr(.Cells(3).Value)
                txtCurrencyAmtPaid.Text = Format(Val(.Cells(5).Value), AppState.AmountFormat)
                cboCurrencySign.Text = CStr(.Cells(6).Value)
                txtExchangeRate.Text = Format(Val(.Cells(7).Value), "#,##0.0000")
                txtTotalAmtPaid.Text = Format(Val(.Cells(8).Value), AppState.AmountFormat)
                txtReceiptNo.Text = CStr(.Cells(4).Value)
                txtRemark.Text = CStr(.Cells(11).Value)
                cboInvoiceNo.SelectedValue = .Cells(19).Value
                ' Remembers the row's invoice so btnUpdate can refuse a change to it.
                cboInvoiceNo.Tag = cboInvoiceNo.SelectedValue

                ' Rows with the deposit or cancelled flag set cannot be updated.
                If .Cells(13).Value = True Or .Cells(14).Value = True Then 'deposit 
                    btnUpdate.Enabled = False
                End If

                ' Card category 3 rows cannot be updated, and they show the offline-payment menu
                ' for their pay type. For other rows the menu is removed by passing 0.
                If Val(.Cells(16).Value) > 0 Then
                    intSelectedPayType = DatabaseModule.ParseStoredValue(CInt(Val(.Cells(16).Value)))
                    If intSelectedPayType = 3 Then
                        btnUpdate.Enabled = False
                        ShowOfflinePaymentMenu(CInt(Val(.Cells(16).Value)))
                    Else
                        ShowOfflinePaymentMenu(0)
                    End If
                End If

                ' Rows that belong to a split (column 30 > 0) cannot be updated.
                If Val(.Cells(30).Value) > 0 Then
                    btnUpdate.Enabled = False
                End If

                If .Cells(20).Value = True Then 'invoicePaymentParent
                    btnBifurcation.Enabled = False
                End If
            End With

            ' Matches the highlight color to the row's own color set in ActiveRow.
            dgList.StateSelected.DataCell.Content.Color1 = dgList.SelectedRows(0).DefaultCellStyle.ForeColor
            blnDialogLoading = False

        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' On a right-click, selects the row under the cursor and picks its context menu. No menu is
    ''' shown for split rows, rows with a negative pay type, column 20 rows, users without delete
    ''' rights, or past-dated rows when back-dated deletes are not allowed. Otherwise the refund
    ''' item is labelled by category 1, 2 or 3, and other categories get no menu.
    ''' </summary>
    Private Sub dgList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgList.MouseDown
        Dim hti As Object

        Try
            ' The sender is used late-bound as the grid. An empty grid drops any menu.
            If sender.RowCount = 0 Then
                dgList.ContextMenuStrip = Nothing
                Exit Sub
            End If

            With sender
                If e.Button = MouseButtons.Right Then
                    hti = .HitTest(e.X, e.Y)
                    If hti.RowIndex = -1 Then
                        dgList.ContextMenuStrip = Nothing
                        Exit Sub
                    End If
                    If hti.RowIndex <> -1 Then
                        ' Selecting the row normally runs the selection handler, which copies the
                        ' row's date into dtpPaymentDate, so the back-date check below sees the
                        ' clicked row's date.
                        .Rows(hti.RowIndex).Selected = True

                        If Val(dgList.SelectedRows(0).Cells(30).Value) > 0 Or Val(dgList.SelectedRows(0).Cells(16).Value < 0) Or dgList.SelectedRows(0).Cells(20).Value = True Then
                            dgList.ContextMenuStrip = Nothing
                            Exit Sub
                        End If

                        ' Refunds follow the delete permission (DeletePaymentRight) and its past-date
                        ' rule (DeleteBackDatedPaymentRight).
                        If AppState.DeletePaymentRight = 0 Then
                            dgList.ContextMenuStrip = Nothing
                            Exit Sub
                        End If

                        ' Besides hiding the menu, this also disables the Delete button for the
                        ' row.
                        If AppState.DeleteBackDatedPaymentRight = 0 AndAlso dtpPaymentDate.Value < AppState.ReferenceDate Then
                            btnDelete.Enabled = False
                            dgList.ContextMenuStrip = Nothing
                            Exit Sub
                        End If

                        If dgList.SelectedRows(0).Cells(16).Value > 0 Then
                            dgList.ContextMenuStrip = cmsCreditCardRefund
                            intSelectedPayType = DatabaseModule.ParseStoredValue(CInt(dgList.SelectedRows(0).Cells(16).Value))
                            If intSelectedPayType = 1 Then
                                tsCreditCardRefund.Text = "Cash Refund"
                            ElseIf intSelectedPayType = 2 Then
                                tsCreditCardRefund.Text = "Cheque Refund"
                            ElseIf intSelectedPayType = 3 Then
                                tsCreditCardRefund.Text = "Credit Card Refund"
                            Else
                                dgList.ContextMenuStrip = Nothing
                            End If
                        Else
                            dgList.ContextMenuStrip = Nothing
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Guest Folio Entry Form"

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Close()

    End Sub

    ''' <summary>
    ''' Defaults the amount to the invoice's amount, or to the folio balance when no invoice is
    ''' chosen. Writing the amount recomputes the total through TextChanged, so dblPayment captures
    ''' the resulting total. For example, an invoice of 200 at rate 1 gives a dblPayment of 200.
    ''' </summary>
    Private Sub cboInvoiceNo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvoiceNo.SelectedIndexChanged

        Try
            If Not blnFormLoaded Then Exit Sub
            If cboInvoiceNo.SelectedValue > 0 Then
                intInvoiceNo = cboInvoiceNo.SelectedValue
                txtCurrencyAmtPaid.Text = Format(clsGuestPayment.ReadAmount(intInvoiceNo), AppState.AmountFormat)
            Else
                intInvoiceNo = 0
                txtCurrencyAmtPaid.Text = Format(clsGuestPayment.CalculateBalanceDifference(), AppState.AmountFormat)
            End If
            dblPayment = Format(CDbl(txtTotalAmtPaid.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the pay type combo, not the card list, from one of two stored procedures. When
    ''' ArrivalDateKey is later than the formatted reference date, it runs the ticket procedure with
    ''' the departure date. Otherwise it runs the arrivals procedure with both dates. Both sides of
    ''' the comparison go through Val as numbers.
    ''' </summary>
    Private Sub FillCreditCardList()
        Dim dicValue As Dictionary(Of String, String)
        Dim strSQL As String = ""
        Try
            dicValue = New Dictionary(Of String, String)
            If Val(AppState.ArrivalDateKey) > Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                strSQL = "GetPaymentListByTicket"
                dicValue.Add("DepartureDate", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            Else
                strSQL = "GetPaymentListByTicketArrivals"
                dicValue.Add("ArrivalDate", AppState.ArrivalDateKey)
                dicValue.Add("DepartureDate", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            End If
            dicValue.Add("ID", CStr(4))
            DatabaseModule.BindLookupWithParameters(strSQL, cboPayType, dicValue, False, False)
            ' Preselects pay type value 2 when any types were loaded.
            If cboPayType.Items.Count > 0 Then
                cboPayType.SelectedValue = 2
            End If
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        Finally
            dicValue = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the invoice-to-payment dictionary for the folio from getPaymentList.
    ''' ListGuestPayment calls it after every refresh so the duplicate check in btnAdd stays
    ''' current.
    ''' </summary>
    Private Sub AddPayment()
        Dim strSQL As String = "getPaymentList " & CStr(m_intMasterFolioID) & ""
        DatabaseModule.LoadIntDictionary(strSQL, dicInvoicePayment)
    End Sub

#End Region

    ''' <summary>
    ''' Double-clicking the card number box opens the card details for the selected row's card
    ''' (column 25) and charge (column 27), but only when ConfigValue07 = 1 and the card id is
    ''' positive.
    ''' </summary>
    Private Sub txtGuestName_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCardNo.DoubleClick
        Dim intPayID As Integer
        Dim intPayID2 As Integer

        If AppState.ConfigValue07 = 1 Then
            If dgList.SelectedRows.Count > 0 Then
                intPayID = CInt(Val(dgList.SelectedRows(0).Cells(25).Value))
                intPayID2 = CInt(Val(dgList.SelectedRows(0).Cells(27).Value))

                If intPayID > 0 Then
                    My.Forms.CardDetailsForm.ShowForIds(intPayID, intPayID2)
                    My.Forms.CardDetailsForm = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the grid with or without deleted payments to match the check box.
    ''' </summary>
    Private Sub chkShowDelPayment_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowDelPayment.CheckedChanged

        ListGuestPayment()

    End Sub

    ''' <summary>
    ''' Refunds the selected payment through the normal Add path. The refund total is the row's
    ''' amount (column 5) plus the amounts of non-column-20 rows whose column 30 equals this receipt
    ''' id. For example, 100 with split rows of 30 and 20 gives 150. Card rows keep their card and
    ''' charge ids so frmVerification can reverse the original charge.
    ''' </summary>
    Private Sub tsCreditCardRefund_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsCreditCardRefund.Click
        Dim dblRefundTotal As Double = 0
        Dim dblChildTotal As Double = 0
        Dim dblAmount As Double
        Dim dtRefundDate As Date
        Dim intPayTypeID As Integer = 0
        Dim strPayTypeName As String = ""
        Dim strRemark As String = ""

        Try
            Dim intRow As Integer
            If dgList.RowCount <= 0 Or ReceiptStartingNo <= 0 Then
                Exit Sub
            End If
            If dgList.SelectedRows.Count <= 0 Then
                Exit Sub
            End If
            ' Equal values in columns 8 and 9 mean the payment is already fully refunded.
            If dgList.SelectedRows(0).Cells(8).Value = dgList.SelectedRows(0).Cells(9).Value Then
                zaldetiaMsgBox.Show("This payment has already been fully refunded.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The refund date is capped at the reference date.
            If dtpPaymentDate.Value.Date > AppState.ReferenceDate.Date Then
                dtRefundDate = AppState.ReferenceDate
            Else
                dtRefundDate = dtpPaymentDate.Value.Date
            End If

            dblAmount = CDbl(dgList.SelectedRows(0).Cells(5).Value)
            intPayTypeID = CInt(dgList.SelectedRows(0).Cells(16).Value)

            If cboPayType.Items.Count > 0 Then
                strPayTypeName = AppState.GetNodeName(CInt(Val(cboPayType.SelectedValue)))
            End If

            For intRow = 0 To dgList.RowCount - 1
                If ReceiptStartingNo = dgList.Rows(intRow).Cells(30).Value And dgList.Rows(intRow).Cells(20).Value = False Then
                    dblChildTotal = dblChildTotal + dgList.Rows(intRow).Cells(5).Value
                End If
            Next

            intSelectedPayType = DatabaseModule.ParseStoredValue(CInt(dgList.SelectedRows(0).Cells(16).Value))
            If intSelectedPayType = 3 Then
                intRefundFolioID = CInt(dgList.SelectedRows(0).Cells(27).Value)
                intRefundCreditCardID = CInt(dgList.SelectedRows(0).Cells(25).Value)
            Else
                intRefundFolioID = 0
                intRefundCreditCardID = 0
            End If

            dblRefundTotal = dblAmount + dblChildTotal

            If My.Forms.RefundForm.ShowRefundDialog(m_strReservationNo, dtRefundDate.Date, intPayTypeID, strPayTypeName, dblRefundTotal, strRemark, intSelectedPayType) Then
                ' The total is written unformatted, and the write recomputes the base total
                ' through TextChanged before btnAdd reads it.
                txtCurrencyAmtPaid.Text = CStr(dblRefundTotal)
                dtpPaymentDate.Value = dtRefundDate
                ' btnAdd_Click and frmVerification read this flag to keep the receipt id, skip the
                ' duplicate-invoice check, reuse the card and negate the amounts.
                blnCreditCardDelay = True
                btnAdd_Click(sender, e)
                blnCreditCardDelay = False
            End If
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        Finally
            ' The Finally block clears the refund state even when btnAdd_Click throws, so a later
            ' normal Add is not treated as a refund.
            blnCreditCardDelay = False
            intRefundFolioID = 0
            intRefundCreditCardID = 0
        End Try
    End Sub

    ''' <summary>
    ''' Counts clicks to detect a double click. On the second click, when a card is known, it opens
    ''' the details for the row's card id (column 25), falling back to the combo's Tag, together
    ''' with the row's charge id (column 27). The count then resets.
    ''' </summary>
    Private Sub cboCreditCard_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboCreditCard.MouseClick
        Try
            If dgList.SelectedRows.Count = 0 Then
                Exit Sub
            End If
            If AppState.ConfigValue07 = 1 Then
                intCardClickCount = intCardClickCount + 1
                If intCardClickCount = 2 AndAlso (intRefundCreditCardID > 0 Or Val(cboCreditCard.Tag) > 0) Then
                    Dim intCreditCardID As Integer
                    Dim intFolioID As Integer = CInt(dgList.SelectedRows(0).Cells(27).Value)
                    intCreditCardID = CInt(dgList.SelectedRows(0).Cells(25).Value)
                    My.Forms.CardDetailsForm.ShowForIds(CInt(IIf(intCreditCardID > 0, intCreditCardID, Val(cboCreditCard.Tag))), intFolioID)
                    My.Forms.CardDetailsForm = Nothing
                    intCardClickCount = 0
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    Private Sub cboCreditCard_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCreditCard.DropDown
        ' Opening the list starts the click count again, so a drop-down click does not count
        ' toward opening the details.
        intCardClickCount = 0
    End Sub

    Private Sub cboCreditCard_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCreditCard.Leave
        ' Leaving the combo resets the count, so two clicks separated by other work do not open
        ' the details.
        intCardClickCount = 0
    End Sub

    ''' <summary>
    ''' Attaches the offline-payment menu to Add only when the pay type is a key of CodeNames,
    ''' gateway mode is on, offline payments are enabled and ClientModuleId = 1. The menu is cleared
    ''' first so it disappears in every other case.
    ''' </summary>
    Private Sub ShowOfflinePaymentMenu(ByVal intPayTypeId As Integer)
        Try
            btnAdd.ContextMenuStrip = Nothing
            If AppState.CodeNames.ContainsKey(intPayTypeId) And AppState.CreditCardMode > 0 And AppState.OfflinePaymentEnabled And AppState.ClientModuleId = 1 Then
                btnAdd.ContextMenuStrip = cmsAddOflinePayment
            End If
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The offline flag is set only while btnAdd_Click runs and is cleared in Finally, so later
    ''' normal adds go through authorization again.
    ''' </summary>
    Private Sub tsOfflinePayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsOfflinePayment.Click

        Try
            blnOfflinePayment = True
            btnAdd_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        Finally
            blnOfflinePayment = False
        End Try

    End Sub

    ''' <summary>
    ''' Any date change, including the one the selection handler makes, re-applies the Add, Update
    ''' and Delete rights.
    ''' </summary>
    Private Sub dtpPaymentDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpPaymentDate.ValueChanged
        Try
            EnableGuestFolioEntryForm()
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Per-action permissions: AddPaymentRight and AddBackDatedPaymentRight allow adding and adding
    ''' with a past date. The Update and Delete rights do the same for updating and deleting. Dates are
    ''' compared in their formatted text form.
    ''' </summary>
    Private Sub EnableGuestFolioEntryForm()
        ' Add is judged on the picker date, while Update and Delete are judged on the selected
        ' row's date in column 0. For example, with UpdateBackDatedPaymentRight = 0, a row dated
        ' before the reference date keeps Update off whatever date is in the picker.
        Try
            If AppState.AddPaymentRight = 1 Then
                btnAdd.Enabled = True
                If AppState.AddBackDatedPaymentRight = 0 Then
                    If DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True) < DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                        btnAdd.Enabled = False
                    End If
                End If
            Else
                btnAdd.Enabled = False
            End If

            ' With no row selected, Update and Delete are always off.
            If dgList.SelectedRows.Count > 0 Then
                If AppState.UpdatePaymentRight = 1 Then
                    btnUpdate.Enabled = True
                    If AppState.UpdateBackDatedPaymentRight = 0 Then
                        If DateFormatting.FormatDate(CStr(dgList.SelectedRows(0).Cells(0).Value), False, True, True) < DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                            btnUpdate.Enabled = False
                        End If
                    End If
                Else
                    btnUpdate.Enabled = False
                End If

                If AppState.DeletePaymentRight = 1 Then
                    btnDelete.Enabled = True
                    If AppState.DeleteBackDatedPaymentRight = 0 Then
                        If DateFormatting.FormatDate(CStr(dgList.SelectedRows(0).Cells(0).Value), False, True, True) < DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                            btnDelete.Enabled = False
                        End If
                    End If
                Else
                    btnDelete.Enabled = False
                End If
            Else
                btnUpdate.Enabled = False
                btnDelete.Enabled = False
            End If

            ' Card category 3 rows cannot be updated, even when the rights allow it.
            If dgList.SelectedRows.Count > 0 And btnUpdate.Enabled AndAlso Val(dgList.SelectedRows(0).Cells(16).Value) > 0 AndAlso DatabaseModule.ParseStoredValue(CInt(Val(dgList.SelectedRows(0).Cells(16).Value))) = 3 Then
                btnUpdate.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(ModuleID & ".", ex.Message, "")
        End Try
    End Sub

End Class
