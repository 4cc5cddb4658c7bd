' Handles the payment form's lifecycle and the saving of a new payment. On load the form wires its
' handlers, creates the payment record objects, resets the inputs and fills the grid. The Add
' button validates the input for the selected tab (card, bank or other). On the bank tab it can
' merge ledger rows into an allocation table and ask for a sequence number. Unless Authorize is
' checked, an allocation dialog must confirm before TrySavePayment runs. TrySavePayment may open a
' card batch, charge and settle it, then fill _paymentRecord and post it; closing the form deletes
' the process record and inserts the record.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Enumerations
Imports ZALDETIAPaymentGateway
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator

Partial Public Class PaymentForm2
    Inherits KryptonForm

#Region "Global Variables"

#End Region

#Region "SubRoutine"

    ''' <summary>
    ''' Hooks the select-all behaviour to eight inputs and routes grid clicks to
    ''' LoadSelectedPayment. AddHandler stacks, so a second call would run each handler twice;
    ''' OnFormLoad calls it once.
    ''' </summary>
    Private Sub WireFocusHandlers()
        AddHandler txtAuthorizeNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler cboCreditCard.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCurrencyAmtPaid.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtExchangeRate.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtGuestName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtReceiptNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtTotalAmtPaid.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtRemark.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler dgAmtPaid.Click, AddressOf Me.LoadSelectedPayment
    End Sub

    ''' <summary>
    ''' Paints thirteen input controls with the shared AppState.InputBackColor, including
    ''' txtCardValidTill and the combos, which get no focus handler above. It is public so callers
    ''' can re-apply the colour.
    ''' </summary>
    Public Sub ApplyBackColors()
        Me.txtAuthorizeNo.BackColor = AppState.InputBackColor
        Me.cboCreditCard.BackColor = AppState.InputBackColor
        Me.txtCardValidTill.BackColor = AppState.InputBackColor
        Me.txtCurrencyAmtPaid.BackColor = AppState.InputBackColor
        Me.txtExchangeRate.BackColor = AppState.InputBackColor
        Me.txtGuestName.BackColor = AppState.InputBackColor
        Me.txtReceiptNo.BackColor = AppState.InputBackColor
        Me.txtTotalAmtPaid.BackColor = AppState.InputBackColor
        Me.cboBusinessSource.BackColor = AppState.InputBackColor
        Me.cboCurrencySign.BackColor = AppState.InputBackColor
        Me.cboDeposit.BackColor = AppState.InputBackColor
        Me.cboPayType.BackColor = AppState.InputBackColor
        Me.txtRemark.BackColor = AppState.InputBackColor
    End Sub

    ''' <summary>
    ''' Builds and posts one payment from the current form state and returns what PostTransaction
    ''' returns. It returns False on any early exit or exception. blnReversePayment negates the
    ''' amount and reads values from the selected grid row. lngTransPayTypeID is appended to the
    ''' pending-reversal lookup and stored through SetApprovalLevel.
    ''' </summary>
    Private Function TrySavePayment(Optional ByVal blnReversePayment As Boolean = False, Optional ByVal lngTransPayTypeID As Integer = -1) As Boolean
        Dim intRsvdID As Integer
        Dim intCardID As Integer
        Dim lngRefTransID As Integer
        Dim strResult As String = ""
        Dim strDescr As String = ""
        Dim strReason As String = ""
        Dim intOutput As Integer
        Dim blnIsPaySettlement As Boolean = False
        Dim blnHostReturned As Boolean = False
        Dim blnReverseSettlement As Boolean = False
        Dim dblAdjustment As Double = 0

        ' Starts as False so every Exit Function before the post reports failure to OnSaveClick,
        ' which then skips clearing the inputs and reloading the grid.
        TrySavePayment = False

        Dim objCmd As SqlCommand = Nothing
        Dim objDataReader As SqlDataReader = Nothing

        Dim intNewRelatedTransID As Integer

        Try
            'Settlement
            If _formMode = 3 And Me.tabPaymentType.SelectedIndex = _cardTabIndex Then
                ' The settlement flag is raised only when the app is locked, the chosen pay type
                ' is a key of CodeNames, the form is not amending, and BankType is 2. BankType 1
                ' or any other value leaves it False.
                If AppState.IsLocked = True And AppState.CodeNames.ContainsKey(CInt(cboPayType.SelectedValue)) And _isAmendment = False Then
                    Select Case AppState.BankType
                        Case 1

                        Case 2
                            blnIsPaySettlement = True
                    End Select
                End If

                ' On a reversal the flag is replaced by the value stored in cell 20 of the
                ' selected row, so the reversal settles only if that row says so. With no selected
                ' row, SelectedRows(0) throws and the Catch returns False.
                If blnIsPaySettlement = True And blnReversePayment = True Then
                    blnIsPaySettlement = CBool(Me.dgAmtPaid.SelectedRows(0).Cells(20).Value)
                End If

                ' A non-positive batch id stops the save before any card is charged or any
                ' transaction is recorded.
                intRsvdID = PaymentOperations.OpenBatch()

                If intRsvdID <= 0 Then
                    Exit Function
                End If

                ' Val reads the leading number of the text, so "150.50" gives 150.5 and "abc"
                ' gives 0. A reversal turns 150.5 into -150.5.
                dblAdjustment = Val(txtCurrencyAmtPaid.Text)

                If blnReversePayment = True Then
                    dblAdjustment = dblAdjustment * -1
                End If

                ' Only a positive adjustment charges a card and records a transaction. For zero or
                ' a negative value the card and transaction ids keep their default 0 and control
                ' goes straight to settlement processing.
                If dblAdjustment > 0 Then
                    ' When the combo's Tag is 0, a card id is obtained from ChargePayment using
                    ' the entered card, expiry and holder fields. Otherwise the Tag itself is used
                    ' as the card id, and a non-positive id aborts.
                    If cboCreditCard.Tag = 0 Then
                        intCardID = PaymentOperations.ChargePayment(cboCreditCard, txtSwipeCard, txtCardValidTill, txtGuestName, "", "", "", "", "", _isSwiped, cboPayType, True)
                    Else
                        intCardID = cboCreditCard.Tag
                    End If

                    If intCardID <= 0 Then
                        Exit Function
                    End If

                    ' The transaction time comes from the local clock. It is shifted by
                    ' ApplyTimeOffset only when ShowParameters is on, and is later formatted both
                    ' as a date and as a full timestamp.
                    Dim transactionDate As Date = Date.Now()

                    If AppSettings.ShowParameters = True Then
                        transactionDate = AppState.ApplyTimeOffset(transactionDate)
                    End If

                    ' A reversal refers to the transaction id in cell 36 of the selected row. If
                    ' cell 19 holds the Pending status, that id is instead looked up by a query
                    ' ending in lngTransPayTypeID, and a non-positive result aborts.
                    If blnReversePayment = True Then
                        lngRefTransID = CInt(Me.dgAmtPaid.SelectedRows(0).Cells(36).Value)
                        If Me.dgAmtPaid.SelectedRows(0).Cells(19).Value = gEnumAuthorizeStatus.Pending Then
                            lngRefTransID = Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(141160) & lngTransPayTypeID))
                            If lngRefTransID <= 0 Then
                                Exit Function
                            End If
                        End If
                    End If

                    ' The four calls differ only in the type code and reference id. Checked
                    ' Authorize gives 3, or 5 on reversal; unchecked gives 0, or 2 on reversal.
                    ' Only reversals pass lngRefTransID, and both date arguments are the picker's
                    ' date.
                    If chkAuthorize.Checked = True Then
                        If blnReversePayment = True Then
                            intNewRelatedTransID = PaymentOperations.RecordRoomCharge(intRsvdID, intCardID, dblAdjustment, 5, DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1, "", 0, 0, 0, 0, Format(transactionDate, "yyyy-MM-dd"), Format(transactionDate, "yyyy-MM-dd HH:mm:ss"), 0, False, lngRefTransID, False)
                        Else
                            intNewRelatedTransID = PaymentOperations.RecordRoomCharge(intRsvdID, intCardID, dblAdjustment, 3, DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1, "", 0, 0, 0, 0, Format(transactionDate, "yyyy-MM-dd"), Format(transactionDate, "yyyy-MM-dd HH:mm:ss"), 0, False, 0, False)
                        End If
                    Else
                        If blnReversePayment = True Then
                            intNewRelatedTransID = PaymentOperations.RecordRoomCharge(intRsvdID, intCardID, dblAdjustment, 2, DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1, "", 0, 0, 0, 0, Format(transactionDate, "yyyy-MM-dd"), Format(transactionDate, "yyyy-MM-dd HH:mm:ss"), 0, False, lngRefTransID, False)
                        Else
                            intNewRelatedTransID = PaymentOperations.RecordRoomCharge(intRsvdID, intCardID, dblAdjustment, 0, DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1, "", 0, 0, 0, 0, Format(transactionDate, "yyyy-MM-dd"), Format(transactionDate, "yyyy-MM-dd HH:mm:ss"), 0, False, 0, False)
                        End If
                    End If

                    ' A non-positive transaction id stops the save before the batch is queued.
                    If intNewRelatedTransID <= 0 Then
                        Exit Function
                    End If

                    ' After a successful queue, a command is assembled from resource fragments
                    ' around the card id, batch id, transaction id and card number, then executed.
                    ' Single quotes in the card number are doubled to keep the SQL literal intact.
                    If PaymentOperations.QueueBatchProcess(intRsvdID, intNewRelatedTransID, blnIsPaySettlement, txtAuthorizeNo) = True Then
                        strResult = ResourceStrings.StringTable.GetString2(141196) & _
                                    intCardID & _
                                    ResourceStrings.StringTable.GetString2(141200) & _
                                    intRsvdID & _
                                    ResourceStrings.StringTable.GetString2(141204) & _
                                    intNewRelatedTransID & _
                                    ResourceStrings.StringTable.GetString2(141208) & _
                                    Replace(_cardNumber, "'", "''") & _
                                    ResourceStrings.StringTable.GetString2(141212)
                        DatabaseModule.ExecuteCommand(strResult)
                    End If
                End If

                ' Both values are passed to ProcessBatchResults and read afterwards: strSuccess is
                ' shown in the message boxes, and blnContinueSettle decides whether the user is
                ' asked before reversing.
                Dim strSuccess As String = ""
                Dim blnContinueSettle As Boolean = False

                If blnIsPaySettlement = True Then
                    intOutput = PaymentOperations.ProcessBatchResults(intRsvdID, strDescr, strReason, True, "", strSuccess, blnContinueSettle)
                    ' Result 1 (settled) and 0 (adjusted) both mark the host as returned, which is
                    ' stored later through SetIsRecurring. Any other result except -1 leaves both
                    ' flags False and the ids unchanged.
                    If intOutput = 1 Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(77, "Settlement successful."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        blnHostReturned = True

                        blnReverseSettlement = False

                    ElseIf intOutput = 0 Then
                        zaldetiaMsgBox.Show("Adjustment Successfully", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information, ResourceStrings.StringTable.GetString2(141224), strSuccess)
                        blnHostReturned = True

                        blnReverseSettlement = False

                    ElseIf intOutput = -1 Then
                        ' On -1 the user is asked unless blnContinueSettle is set, and answering
                        ' No abandons the whole save. Otherwise execution continues to the cleanup
                        ' command below.
                        If blnContinueSettle = False Then
                            If zaldetiaMsgBox.Show("Reverse Payment?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, ResourceStrings.StringTable.GetString2(141232), strSuccess) = Windows.Forms.DialogResult.No Then
                                Exit Function
                            End If
                        End If

                        ' Runs a command keyed only by the card number, with quotes doubled as
                        ' above.
                        strResult = ResourceStrings.StringTable.GetString2(141236) & _
                                    Replace(_cardNumber, "'", "''") & _
                                    ResourceStrings.StringTable.GetString2(141240)
                        DatabaseModule.ExecuteCommand(strResult)

                        blnHostReturned = False
                        blnReverseSettlement = False

                        ' Resetting both ids to -1 makes the posted record carry -1 for batch and
                        ' transaction instead of the ids of the failed settlement.
                        intRsvdID = -1
                        intNewRelatedTransID = -1
                    End If
                End If
            End If

            ' Only the field that belongs to the selected tab is filled; the rest stay -1. The
            ' card tab stores the pay type and a subtype of Authorized or None by the checkbox.
            ' The bank tab stores the business source, and the other tab stores _itemCount.
            Dim SubTransType As Integer = 0
            Dim PaymentTypeID As Integer = -1
            Dim reservationBookingID As Integer = -1
            Dim refUnitID As Integer = -1
            If tabPaymentType.SelectedIndex = _cardTabIndex Then
                PaymentTypeID = cboPayType.SelectedValue
                SubTransType = IIf((chkAuthorize.Checked = True), gEnumAuthorizeStatus.Authorized, gEnumAuthorizeStatus.None)

            ElseIf tabPaymentType.SelectedIndex = _bankTabIndex Then
                reservationBookingID = cboBusinessSource.SelectedValue

            ElseIf tabPaymentType.SelectedIndex = _otherTabIndex Then
                refUnitID = Me._itemCount

            End If

            ' For a reversal the subtype comes from cell 19 of the selected row, whatever tab is
            ' active, overriding the value chosen above.
            If blnReversePayment = True Then
                SubTransType = dgAmtPaid.SelectedRows(0).Cells(19).Value
            End If

            ' The setter names do not match the values they get. The currency sign goes to
            ' SetQuantity, the exchange rate to SetTaxAmount, and the pay type to
            ' SetPaymentTermId. The business source goes to SetOrderId and the unit count to
            ' SetShipmentId. Each save overwrites the fields set here on the same _paymentRecord
            ' instance created in OnFormLoad.
            With _paymentRecord
                .SetRecordId(-1)
                .SetDepartmentId(-1)
                .SetTransactionDate(dtpPaymentDate.Value)
                .SetReference(Trim(txtReceiptNo.Text))
                .SetAmount(Val(txtCurrencyAmtPaid.Text))
                .SetQuantity(cboCurrencySign.SelectedValue)
                .SetTaxAmount(Val(txtExchangeRate.Text))
                .SetTotalAmount(Val(txtTotalAmtPaid.Text))
                .SetPaymentTermId(PaymentTypeID)
                .SetOrderId(reservationBookingID)
                .SetStatusText("")
                .SetComment("")
                .SetReason("")
                .SetTypeCode(SubTransType)
                .SetDescription(Trim(txtRemark.Text))
                ' The deposit selection is stored only when the deposit box is checked; otherwise
                ' the fund id is -1.
                .SetFundId(IIf(chkDeposit.Checked = True, cboDeposit.SelectedValue, -1))
                .SetShipmentId(refUnitID)
                .SetParentId(-1)
                .SetApprovalLevel(lngTransPayTypeID)

                ' The payment-method resource text is set only when the other tab supplied a
                ' positive unit count; every other case stores an empty string.
                If refUnitID > 0 Then
                    .SetPaymentMethod(ResourceStrings.StringTable.GetString2(141244))
                Else
                    .SetPaymentMethod("")
                End If

                ' The detail ids carry the card, batch and transaction ids. They are 0 off the
                ' card-settlement path, 0 for card and transaction when no charge was made, and -1
                ' for batch and transaction after a declined settlement that continued.
                .SetIsRecurring(blnHostReturned)
                .SetIsSettled(blnReverseSettlement)
                .SetInvoiceNumber(ResourceStrings.StringTable.GetString2(141248))
                .SetDetailIdOne(intCardID)
                .SetDetailIdTwo(intRsvdID)
                .SetDetailIdThree(intNewRelatedTransID)

                ' The post goes through the form's branch id, and its Boolean result becomes the
                ' function's result.
                TrySavePayment = .PostTransaction(_branchId)
            End With

        Catch ex As Exception
            ' The error is reported with the caption and a resource suffix, and False keeps
            ' OnSaveClick from clearing the inputs.
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141252), ex.Message, "")
            TrySavePayment = False
        Finally
            If Not objDataReader Is Nothing Then
                objDataReader.Close()
            End If

            If Not objDataReader Is Nothing Then
                objDataReader = Nothing
            End If

            If Not objCmd Is Nothing Then
                objCmd = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Splits pStr on "^" if it contains one, else on "|", and returns the zero-based part pInt.
    ''' For example, "A^B^C" with 1 gives "B", and "A|B^C" splits on "^" into "A|B" and "C". With
    ''' neither delimiter, or an index out of range, indexing throws and "" is returned; neither
    ''' ByRef argument is changed.
    ''' </summary>
    Private Function GetSplitPart(ByRef pStr As String, ByRef pInt As Integer) As String
        Try

            Dim oParameter
            oParameter = Nothing

            If InStr(pStr, "^", CompareMethod.Binary) > 0 Then
                oParameter = Split(pStr, "^", , CompareMethod.Binary)
            ElseIf InStr(pStr, "|", CompareMethod.Binary) > 0 Then
                oParameter = Split(pStr, "|", , CompareMethod.Binary)
            End If

            Return oParameter(pInt)

        Catch ex As Exception
            Return ""
        End Try
    End Function

#End Region

#Region "Form Event"

    ''' <summary>
    ''' The first activation sets _hasActivated. Every activation brings the form to the front.
    ''' </summary>
    Private Sub OnFormActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If _hasActivated = False Then
            _hasActivated = True
        End If
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Deletes the process record named by _cardNumber, clears the grid source rows, calls
    ''' InsertRecord on the payment record, then drops the table and the record. The steps run in
    ''' order, so an exception in any one skips the rest; it is reported, and the close is not
    ''' cancelled because e.Cancel is never set.
    ''' </summary>
    Private Sub OnFormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            Dim cbTmpTransaction As New ProcessGridManager
            cbTmpTransaction.ProcessName = _cardNumber
            cbTmpTransaction.DeleteProcessRecord()
            cbTmpTransaction = Nothing
            _amountRows.Clear()
            _amountRows = Nothing

            _paymentRecord.InsertRecord()

            _amountPaidTable.Clear()
            _amountPaidTable = Nothing

            _paymentRecord = Nothing
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141272), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' The load order matters: focus handlers are wired before the record objects exist, and
    ''' _paymentRecord is created here for TrySavePayment and OnFormClosing to use. The user name is
    ''' set from _cardNumber, the same key OnFormClosing uses to delete the process record.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            _hasActivated = False

            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ReplaceUnitPlaceholders()

            WireFocusHandlers()

            _paymentRecord = New PaymentRecord3
            _allocator = New PaymentRecord7
            _paymentRecord.SetUserName(_cardNumber)

            ' The control types are set before ResetPaymentForm and LoadPaymentRows run.
            Me.cboCreditCard.ComboBoxType = pgComboBox.ComboBoxTypes.cboPaymentBankCardName
            Me.txtSwipeCard.TextBoxType = pgTextBox.TextBoxTypes.txtBankCardNo
            Me.cboPayType.ComboBoxType = pgComboBox.ComboBoxTypes.cboPaymentType
            Me.txtGuestName.TextBoxType = pgTextBox.TextBoxTypes.txtBankCardHolderName

            ResetPaymentForm()
            LoadPaymentRows()

            ' The grid's automatic first-row selection is cleared. Together with the disabled
            ' buttons below, this keeps update, delete and bifurcation off until a row is picked.
            If Me.dgAmtPaid.RowCount > 0 Then
                If Me.dgAmtPaid.SelectedRows.Count > 0 Then
                    Me.dgAmtPaid.SelectedRows(0).Selected = False
                End If
            End If

            Me.btnDelete.Enabled = False
            Me.btnUpdate.Enabled = False
            Me.btnBifurcation.Enabled = False

            ' Sets the swipe box's interval from AppState.KeyInDetectInterval.
            txtSwipeCard.SwipeStringProcessInterval = AppState.KeyInDetectInterval

            ' Authorization input is disabled only when the audit table exists and is empty. A
            ' Nothing table leaves both controls enabled.
            If Not _auditTable Is Nothing Then
                If _auditTable.Rows.Count = 0 Then
                    Me.txtAuthorizeNo.Enabled = False
                    Me.chkAuthorize.Enabled = False
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141276), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' CheckState converts implicitly: Unchecked (0) becomes False, while Checked (1) and
    ''' Indeterminate (2) both become True.
    ''' </summary>
    Private Sub OnDepositCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDeposit.CheckedChanged
        Me.cboDeposit.Enabled = Me.chkDeposit.CheckState
    End Sub

    ''' <summary>
    ''' Validates the entry, asks for confirmations, and may gather a ledger sequence for the bank
    ''' tab. It then runs the allocation dialog unless Authorize is checked, and calls
    ''' TrySavePayment. After a successful save it clears the card fields and reloads the grid.
    ''' </summary>
    Private Sub OnSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim blnProceed As Boolean
        Dim drNewRow As DataRow
        Dim dtAllocation As DataTable
        Dim dtLedger As DataTable
        Dim dvAllocation As DataView
        Dim intSequence As Integer
        Dim strMessage As String = ""
        Dim intPayTypeID As Integer
        Dim intSourceID As Integer
        Dim intUnitID As Integer
        Dim strPayName As String
        Dim strConfirm As String
        Dim intTransID As Integer
        Dim strRefName As String
        Dim strRefNo As String
        Dim intRow As Integer
        Dim intInner As Integer

        dtLedger = Nothing
        dtAllocation = Nothing
        blnProceed = False

        Try
            ' A negative amount is rejected with a message. A zero amount only returns focus to
            ' the amount box, with no message.
            If Val(txtCurrencyAmtPaid.Text) < 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(128, ResourceStrings.StringTable.GetString2(141280)) & ResourceStrings.StringTable.GetString2(141284) & MessageCatalog.GetMessage(129, ResourceStrings.StringTable.GetString2(141288)), AppState.AppTitle, MessageBoxIcon.Information)
                Exit Sub
            End If

            If Val(txtCurrencyAmtPaid.Text) = 0 Then
                txtCurrencyAmtPaid.Focus()
                Exit Sub
            End If

            ' When AddBackDatedPaymentRight is 1, a payment dated before the reference date needs
            ' confirmation.
            If AppState.AddBackDatedPaymentRight = 1 And dtpPaymentDate.Value.Date < AppState.ReferenceDate.Date Then
                If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(141292) & CStr(dtpPaymentDate.Value.Date) & ResourceStrings.StringTable.GetString2(141296), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

0:          If Not cboPayType.SelectedValue Is Nothing Then
1:              _formMode = DatabaseModule.ParseStoredValue(CInt(Val(cboPayType.SelectedValue)))
            End If

            ' _formMode was just re-derived from the selected pay type. The licence-date check
            ' applies only to mode 3 on the card tab with a positive BankType and outside an
            ' amendment.
            If _formMode = 3 And AppState.BankType > 0 And _cardTabIndex = tabPaymentType.SelectedIndex And Not _isAmendment Then
2:              If Not SalesHelpers.ValidateLicenseDate(CInt(Val(cboPayType.SelectedValue)), dtpPaymentDate.Value) Then
                    Exit Sub
                End If
            End If

3:          If _isAmendment Then
4:              If Not My.Forms.AmendmentAuthorization.Authorize(ResourceStrings.StringTable.GetString2(141300)) Then
5:                  My.Forms.AmendmentAuthorization = Nothing
                    Exit Sub
                End If
6:              My.Forms.AmendmentAuthorization = Nothing
            End If

7:          If chkDeposit.Checked And Not (tabPaymentType.SelectedIndex = _cardTabIndex) Then
                ' A deposit can be saved only from the card tab.
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(141304), AppState.AppTitle, MessageBoxIcon.Information)
                Exit Sub
            End If

8:          If tabPaymentType.SelectedIndex = _bankTabIndex Then
9:              If cboBusinessSource.SelectedIndex = -1 Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(130, ResourceStrings.StringTable.GetString2(141308)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
10:
            ElseIf tabPaymentType.SelectedIndex = _otherTabIndex Then
11:             If _itemCount <= 0 Then
12:                 strMessage = MessageCatalog.GetMessage(479, ResourceStrings.StringTable.GetString2(141312))
13:                 strMessage = Replace(strMessage, ResourceStrings.StringTable.GetString2(141316), AppState.AppName)
                    zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
14:
            ElseIf tabPaymentType.SelectedIndex = _cardTabIndex Then
15:             If _formMode = 3 Then
16:                 If AppState.IsMenuVisible Then
                        strConfirm = ""
                        strConfirm = ResourceStrings.StringTable.GetString2(141320)
                        strConfirm &= ResourceStrings.StringTable.GetString2(141324)
                        strConfirm &= ResourceStrings.StringTable.GetString2(141328)
                        strConfirm &= ResourceStrings.StringTable.GetString2(141332)
                        If zaldetiaMsgBox.Show(strConfirm, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' Update and Delete are disabled before the save and again after it, whatever the
            ' outcome.
            btnUpdate.Enabled = False
            btnDelete.Enabled = False

            strPayName = ""
            intPayTypeID = -1
            intSourceID = -1
            intUnitID = -1

            ' The pay-type branch is keyed to tab index 0, while the bank and other branches use
            ' their stored indexes. strPayName is passed to the allocation dialog.
            If tabPaymentType.SelectedIndex = 0 Then
                intPayTypeID = cboPayType.SelectedValue
                strPayName = AppState.GetNodeName(CInt(Val(cboPayType.SelectedValue)))
            ElseIf tabPaymentType.SelectedIndex = _bankTabIndex Then
                intSourceID = cboBusinessSource.SelectedValue
                strPayName = cboBusinessSource.Text.ToString()
            ElseIf tabPaymentType.SelectedIndex = _otherTabIndex Then
                intUnitID = _itemCount
                strPayName = txtRefUnitName.Text
            End If

            ' For each grid row with a positive id in column 1, the allocator is pointed at the
            ' business source. Rows for which LoadFirstMatch returns True are skipped. The first
            ' non-empty ledger is copied whole; later ledgers add only rows whose key is not
            ' already present, copying four columns. For example, ledger keys {1,2} then {2,3}
            ' give {1,2,3}.
            If tabPaymentType.SelectedIndex = _bankTabIndex Then
                strRefNo = ""
                strRefName = ""
                dtAllocation = New DataTable

                For intRow = 0 To dgAmtPaid.RowCount - 1
                    intTransID = CInt(dgAmtPaid.Rows(intRow).Cells(1).Value)
                    If intTransID > 0 Then
                        _allocator.CheckAccountNumber = intSourceID
                        If _allocator.LoadFirstMatch(strRefNo, strRefName, intTransID, intSequence, 0, dtLedger) Then
                            Continue For
                        End If

                        If Not IsNothing(dtLedger) AndAlso dtLedger.Rows.Count > 0 Then
                            If dtAllocation.Rows.Count = 0 Then
                                dtAllocation = dtLedger.Copy()
                            Else
                                dvAllocation = dtAllocation.DefaultView
                                For intInner = 0 To dtLedger.Rows.Count - 1
                                    dvAllocation.RowFilter = ResourceStrings.StringTable.GetString2(141336) & dtLedger.Rows(intInner)(ResourceStrings.StringTable.GetString2(141340))
                                    If dvAllocation.Count <= 0 Then
                                        drNewRow = dtAllocation.NewRow()
                                        drNewRow(ResourceStrings.StringTable.GetString2(141344)) = dtLedger.Rows(intInner)(ResourceStrings.StringTable.GetString2(141348))
                                        drNewRow(ResourceStrings.StringTable.GetString2(141352)) = dtLedger.Rows(intInner)(ResourceStrings.StringTable.GetString2(141356))
                                        drNewRow(ResourceStrings.StringTable.GetString2(141360)) = dtLedger.Rows(intInner)(ResourceStrings.StringTable.GetString2(141364))
                                        drNewRow(ResourceStrings.StringTable.GetString2(141368)) = dtLedger.Rows(intInner)(ResourceStrings.StringTable.GetString2(141372))
                                        dtAllocation.Rows.Add(drNewRow)
                                        drNewRow = Nothing
                                    End If
                                Next
                                ' The filter is cleared so later readers of DefaultView see every
                                ' row.
                                dvAllocation.RowFilter = ""
                                dvAllocation = Nothing
                            End If
                        End If
                    End If
                Next

                ' The sequence dialog appears only when some ledger rows were gathered. A negative
                ' choice cancels the save, and otherwise the sequence is stored on the payment
                ' record. Setting the My.Forms entry to Nothing makes the next access create a
                ' fresh dialog.
                If dtAllocation.Rows.Count > 0 Then
                    My.Forms.LedgerSequenceDialog.LoadLedgerRows(dtAllocation)
                    intSequence = My.Forms.LedgerSequenceDialog.SelectSequence()
                    If intSequence < 0 Then
                        My.Forms.LedgerSequenceDialog = Nothing
                        Exit Sub
                    End If
                    _paymentRecord.SetSequenceNumber(intSequence)
                    My.Forms.LedgerSequenceDialog = Nothing
                End If
            End If

            ' With Authorize unchecked, the allocation dialog must return True before saving. With
            ' it checked, the save proceeds directly, and the dialog entry is reset so it is
            ' rebuilt next time.
            If Not chkAuthorize.Checked Then
                My.Forms.AllocationDialog.SetManualMode(False)
                My.Forms.AllocationDialog.SetReadOnlyMode(False)
                My.Forms.AllocationDialog.SetSelectedRow(-1)
                If My.Forms.AllocationDialog.ShowForPayment(_cardNumber, _branchId, _currencyCode, Val(txtTotalAmtPaid.Text), dtpPaymentDate.Value.Date, strPayName, intPayTypeID, intSourceID, intUnitID, CBool(IIf(tabPaymentType.SelectedIndex = 0, chkAuthorize.Checked, False))) Then
                    blnProceed = True
                End If
                My.Forms.AllocationDialog = Nothing
            Else
                blnProceed = True
            End If

            ' AndAlso keeps TrySavePayment from running unless the earlier steps allowed it. On
            ' success the card fields are cleared, the currency returns to its first item, and the
            ' grid is reloaded.
            If blnProceed AndAlso TrySavePayment(False, -1) Then
                cboCreditCard.Text = ""
                txtCardValidTill.Text = ""
                txtAuthorizeNo.Text = ""
                If cboCurrencySign.Items.Count > 0 AndAlso cboCurrencySign.SelectedIndex <> 0 Then
                    cboCurrencySign.SelectedIndex = 0
                End If
                LoadPaymentRows()
            End If

            btnUpdate.Enabled = False
            btnDelete.Enabled = False

        Catch ex As Exception
            ' Any exception in validation, the dialogs or the save is reported with the caption
            ' and a resource suffix, and the form stays open.
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141376), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
