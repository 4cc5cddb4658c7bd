' Handles editing events for the payments grid dgAmtPaid. It saves changes to the selected
' payment, reacts to changes of pay type and currency, prepares a card swipe and builds the
' right-click refund menu. The handlers share form state. _formMode is set either from the
' pay-type combo or from a grid cell, and it decides which card controls are enabled and which
' refund caption appears. _allocator must have CheckAccountNumber set to a deposit before
' LoadFirstMatch is asked about a row. SavePayment checks the selected row and the form inputs,
' fills _paymentRecord, saves, and then reloads the grid through LoadPaymentRows.
Imports ELTETIX.Libraries.Enumerations
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Math

Partial Public Class PaymentForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Checks the selected grid row and the form inputs, then saves. Every failed check exits
    ''' before anything is written. With no row selected it exits quietly before SelectedRows(0)
    ''' is read.
    ''' </summary>
    Private Sub SavePayment(ByVal e As Object, ByVal [as] As EventArgs) Handles btnUpdate.Click
        Dim transactionId As Integer
        Dim payTypeId As Integer
        Dim shipmentId As Integer
        Dim processType As Integer
        Dim depositId As Integer
        Dim depositInfo As String = ""
        Dim depositNo As String = ""
        Dim receiptNo As String = ""
        Dim remark As String = ""

        Try
            ' Val returns 0 for blank or non-numeric text, so an empty amount box also stops here;
            ' focus goes back to the box and no message is shown.
            If Val(txtCurrencyAmtPaid.Text) = 0 Then
                txtCurrencyAmtPaid.Focus()
                Exit Sub
            End If
            If dgAmtPaid.SelectedRows.Count <= 0 Then Exit Sub
            ' VB's And does not short-circuit, so column 19 of the selected row is read even when
            ' UpdateBackDatedPaymentRight is off. Comparing .Date ignores the time of day, so only an earlier
            ' calendar date prompts.
            If AppState.UpdateBackDatedPaymentRight = 1 And dtpPaymentDate.Value.Date < AppState.ReferenceDate.Date And DatabaseModule.ParseStoredValue(Val(dgAmtPaid.SelectedRows(0).Cells(19).Value)) <> 3 Then
                If zaldetiaMsgBox.Show("You have Selected the back date. " & vbCrLf & "The application voucher dated " & dtpPaymentDate.Value.Date & " will be modified. " & vbCrLf & "Do you want to update ?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
            ' A negative amount is allowed only on tab index 1, and only while _formMode is not 3;
            ' on any other tab a negative amount is refused. A zero amount was already stopped
            ' above.
            If (Val(txtCurrencyAmtPaid.Text) < 0) And (Me.tabPaymentType.SelectedIndex = 1) Then
                If _formMode = 3 Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetText(128, ResourceStrings.StringTable.GetString2(141540)) & ResourceStrings.StringTable.GetString2(141544) & MessageCatalog.GetText(129, ResourceStrings.StringTable.GetString2(141548)), AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If
            ElseIf Val(txtCurrencyAmtPaid.Text) < 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(128, ResourceStrings.StringTable.GetString2(141552)) & ResourceStrings.StringTable.GetString2(141556) & MessageCatalog.GetText(129, ResourceStrings.StringTable.GetString2(141560)), AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' With chkDeposit ticked, the save goes ahead only when the card tab is the active
            ' tab.
            If chkDeposit.Checked = True Then
                If Me.tabPaymentType.SelectedIndex <> _cardTabIndex Then
                    zaldetiaMsgBox.Show("Selected Item have to be Deposit only, You can not select any item from deposit list", AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

            ' These cells are assigned to Integer variables by late-bound conversion, so a DBNull
            ' or non-numeric cell throws and is reported by the Catch.
            With dgAmtPaid
                processType = .SelectedRows(0).Cells(0).Value
                transactionId = .SelectedRows(0).Cells(1).Value
                depositId = .SelectedRows(0).Cells(25).Value
            End With

            ' FindMatchingRow gets the transaction id, the process type and cell 2. A match blocks
            ' the edit, and the cell 40 flag is checked only when there is no match.
            If FindMatchingRow(transactionId, processType, dgAmtPaid.SelectedRows(0).Cells(2).Value) = True Then
                zaldetiaMsgBox.Show("Postcharging voucher cannot be modified.", AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            Else
                If dgAmtPaid.SelectedRows(0).Cells(40).Value = True Then
                    zaldetiaMsgBox.Show("Cancelled-Reserve SRS cannot be modified.", AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

            If dgAmtPaid.SelectedRows.Count <= 0 Then Exit Sub
            ' On any tab except the bank tab, a row whose cells 25 and 2 are both positive is
            ' refused. For example, cell 25 = 7 and cell 2 = 12 on tab 0 stops here.
            If (Me.tabPaymentType.SelectedIndex <> _bankTabIndex And dgAmtPaid.SelectedRows(0).Cells(25).Value > 0 And dgAmtPaid.SelectedRows(0).Cells(2).Value > 0) Then
                zaldetiaMsgBox.Show("A bifurcated voucher cannot be converted to another type.", AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' When cell 20 is truthy and AppState.IsMenuVisible is set, a four-part prompt from
            ' the string table must be answered Yes to continue. With the menu flag off, no prompt
            ' appears.
            If dgAmtPaid.SelectedRows(0).Cells(20).Value Then
                If AppState.IsMenuVisible = True Then
                    Dim prompt As String = ""
                    prompt = ResourceStrings.StringTable.GetString2(141580)
                    prompt &= ResourceStrings.StringTable.GetString2(141584)
                    prompt &= ResourceStrings.StringTable.GetString2(141588)
                    prompt &= ResourceStrings.StringTable.GetString2(141592)
                    If zaldetiaMsgBox.Show(prompt, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If
            End If

            With dgAmtPaid
                processType = .SelectedRows(0).Cells(0).Value
                transactionId = .SelectedRows(0).Cells(1).Value
            End With

            ' All three ids start at -1, so only the id that belongs to the active tab carries a
            ' real value into the record. depositId is overwritten here, so the reconcile check
            ' below runs only from the bank tab and only when the chosen deposit is positive.
            payTypeId = -1 : depositId = -1 : shipmentId = -1
            If Me.tabPaymentType.SelectedIndex = 0 Then
                payTypeId = cboPayType.SelectedValue
            ElseIf Me.tabPaymentType.SelectedIndex = _bankTabIndex Then
                depositId = cboBusinessSource.SelectedValue
                ' On the bank tab, a row with a positive cell 2 must keep the deposit already held
                ' in cell 25; choosing a different deposit is refused.
                If (depositId <> dgAmtPaid.SelectedRows(0).Cells(25).Value And dgAmtPaid.SelectedRows(0).Cells(2).Value > 0) Then
                    zaldetiaMsgBox.Show("A bifurcated voucher cannot be converted to another deposit.", AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If
            ElseIf Me.tabPaymentType.SelectedIndex = _otherTabIndex Then
                ' On the other tab, the shipment id is taken from _itemCount rather than from a
                ' combo.
                shipmentId = _itemCount
            End If

            Dim tblAvail As DataTable = Nothing
            Dim matchIndex As Integer
            Dim parts(6) As String
            ' Reconciliation is checked only when the deposit, the transaction id and cell 2 are
            ' all positive. CheckAccountNumber is set before LoadFirstMatch so that the lookup
            ' runs against the chosen deposit.
            If depositId > 0 Then
                receiptNo = dgAmtPaid.SelectedRows(0).Cells(4).Value
                If transactionId > 0 Then
                    _allocator.CheckAccountNumber = depositId
                    If dgAmtPaid.SelectedRows(0).Cells(2).Value > 0 Then
                        If _allocator.LoadFirstMatch(depositNo, depositInfo, transactionId, matchIndex, dgAmtPaid.SelectedRows(0).Cells(2).Value, tblAvail) = False Then
                            ' The seven parts are joined into the remark, a string-table token
                            ' inside it is replaced with AppState.AppName, and the save is
                            ' abandoned after the message.
                            parts(0) = "The Original Receipt number " : parts(1) = receiptNo : parts(2) = " is not reconciled with Deposit " : parts(3) = depositNo : parts(4) = ". " : parts(5) = depositInfo : parts(6) = " amount may not be adjusted/refunded. "
                            remark = String.Concat(parts)
                            remark = Replace(remark, ResourceStrings.StringTable.GetString2(141616), AppState.AppName)
                            zaldetiaMsgBox.Show("Remark: " & remark, AppState.AppTitle, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' The record is filled from cells of the selected row and from form controls. CDbl on
            ' the three amount boxes throws on non-numeric text, which lands in the Catch. The
            ' fund id is the deposit combo's value only while chkDeposit is ticked, otherwise 0.
            ' The type code is 1 or 0 depending on chkAuthorize.
            With _paymentRecord
                .SetRecordId(dgAmtPaid.SelectedRows(0).Cells(2).Value)
                .SetActionType(dgAmtPaid.SelectedRows(0).Cells(0).Value)
                .SetDepartmentId(dgAmtPaid.SelectedRows(0).Cells(29).Value)
                .SetTransactionDate(dtpPaymentDate.Value)
                .SetReference(txtReceiptNo.Text)
                .SetFundId(IIf(chkDeposit.Checked, Me.cboDeposit.SelectedValue, 0))
                .SetAmount(CDbl(txtCurrencyAmtPaid.Text))
                .SetQuantity(cboCurrencySign.SelectedValue)
                .SetTaxAmount(CDbl(txtExchangeRate.Text))
                .SetTotalAmount(CDbl(txtTotalAmtPaid.Text))
                .SetPaymentTermId(payTypeId)
                .SetTypeCode(IIf(chkAuthorize.Checked, 1, 0))
                .SetDescription(txtRemark.Text)
                .SetOrderId(depositId)
                .SetShipmentId(shipmentId)
                .SetIsRecurring(False)
                .SetIsSettled(False)
                .SetBankName("")
                .SetAccountNumber("")
                .SetRoutingNumber("")
                .SetIsVoided(False)
                .SetCurrencyCode("")
                .SetOwnerName("")
                .SetUserName(_cardNumber)
                .SetInvoiceNumber("FD3421")
                ' UpsertRecord(False) runs before ExecuteSave; when ExecuteSave returns True,
                ' catalog message 481 is shown.
                .UpsertRecord(False)

                If .ExecuteSave() Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetText(481, ResourceStrings.StringTable.GetString2(141628)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                End If
                ' The grid is reloaded whatever ExecuteSave returned, so its rows show the stored
                ' data after the attempt.
                Call LoadPaymentRows()
            End With
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141632), ex.Message, "")
        End Try
    End Sub

    Private Sub RefreshCreditCardOptions(ByVal e As Object, ByVal [as] As EventArgs) Handles cboPayType.SelectedIndexChanged
        Dim cardRecord As New PaymentRecord7
        Dim found As Boolean
        Dim j As Integer
        Try
            ' Returns at once while _isRefund or AppState.SuppressEvents is set, so the card
            ' fields are left as they are during those changes.
            If _isRefund = True Or AppState.SuppressEvents = True Then Exit Sub

            ' The authorize box takes the value of AppState.IsGridVisible only when the box is
            ' visible and the pay type is a key of AppState.CodeNames; in every other case it is
            ' cleared.
            If chkAuthorize.Visible = True Then
                If AppState.CodeNames.ContainsKey(cboPayType.SelectedValue) = False Then
                    chkAuthorize.CheckState = CheckState.Unchecked
                Else
                    chkAuthorize.Checked = AppState.IsGridVisible
                End If
            Else
                chkAuthorize.Checked = False
            End If

            ' _formMode is refreshed from the pay type unless the value is DBNull, in which case
            ' the previous mode stays. ApplyAddContextMenu still receives the raw selected value.
            If Not IsNothing(cboPayType) Then
                If Not IsDBNull(cboPayType.SelectedValue) Then
                    _formMode = DatabaseModule.ParseStoredValue(Val(cboPayType.SelectedValue))
                End If
                Call ApplyAddContextMenu(cboPayType.SelectedValue)
            Else
                Call ApplyAddContextMenu(0)
            End If

            ' In mode 3, the first _auditTable row whose key column equals the pay type supplies
            ' the card number, expiry and guest name. Exit For stops at that first match.
            If _formMode = 3 Then
                If Not _auditTable Is Nothing Then
                    For j = 0 To _auditTable.Rows.Count - 1
                        If Val(cboPayType.SelectedValue) = Val(_auditTable.Rows(j)(ResourceStrings.StringTable.GetString2(141636))) Then
                            cboCreditCard.SelectedValue = Val(_auditTable.Rows(j)(ResourceStrings.StringTable.GetString2(141640)))
                            If _auditTable.Rows(j)(ResourceStrings.StringTable.GetString2(141644)).ToString <> "" Then
                                If _auditTable.Rows(j)(ResourceStrings.StringTable.GetString2(141648)).ToString.Trim <> ResourceStrings.StringTable.GetString2(141652) Then
                                    If IsDate(_auditTable.Rows(j)(ResourceStrings.StringTable.GetString2(141656))) Then
                                        ' The expiry is written as a two-digit month followed by
                                        ' the year. Month 3 is padded to "03" and month 11 stays
                                        ' "11", so the month part always has two characters.
                                        txtCardValidTill.Text = IIf(CDate(_auditTable.Rows(j)(ResourceStrings.StringTable.GetString2(141660))).Month().ToString.Length <> 2, 0 & CDate(_auditTable.Rows(j)(ResourceStrings.StringTable.GetString2(141664))).Month(), CDate(_auditTable.Rows(j)(ResourceStrings.StringTable.GetString2(141668))).Month()) & CDate(_auditTable.Rows(j)(ResourceStrings.StringTable.GetString2(141672))).Year()
                                    Else
                                        ' A value that does not parse as a date is copied as text,
                                        ' unchanged.
                                        txtCardValidTill.Text = _auditTable.Rows(j)(ResourceStrings.StringTable.GetString2(141676)).ToString
                                    End If
                                End If
                            End If
                            txtGuestName.Text = _auditTable.Rows(j)(ResourceStrings.StringTable.GetString2(141680))
                            found = True
                            Exit For
                        End If
                    Next
                    ' With no matching row, the card combo is cleared and its Tag is set to 0. The
                    ' card controls are enabled whether or not a row matched.
                    If found = False Then
                        cboCreditCard.SelectedIndex = -1
                        cboCreditCard.Tag = 0
                    End If
                    cboCreditCard.Enabled = True
                    txtCardValidTill.Enabled = True
                    txtAuthorizeNo.Enabled = True
                    chkAuthorize.Enabled = True
                    btnSwipeCard.Enabled = True
                End If
                ' MaxLength 16 is applied in mode 3 even when _auditTable is Nothing.
                cboCreditCard.MaxLength = 16
            Else
                ' Any other mode clears and disables every card input and unchecks authorize,
                ' while btnAdd stays enabled.
                cboCreditCard.Text = ""
                cboCreditCard.SelectedIndex = -1
                cboCreditCard.Enabled = False
                btnAdd.Enabled = True
                txtCardValidTill.Enabled = False
                txtAuthorizeNo.Enabled = False
                chkAuthorize.Enabled = False
                chkAuthorize.Checked = False
                btnSwipeCard.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141684), ex.Message, "")
        End Try
    End Sub

    Private Sub CurrencySignChanged(ByVal e As Object, ByVal [as] As EventArgs) Handles cboCurrencySign.SelectedIndexChanged
        Try
            ' The rate is recalculated only after the form has been activated, while no deposit is
            ' required, and only when a currency is actually selected.
            If _hasActivated = False Or _isDepositRequired = True Or cboCurrencySign.SelectedIndex = -1 Then Exit Sub
            Call UpdateExchangeRate()
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141688), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clearing AcceptButton stops Enter typed into the swipe box from pressing a default button.
    ''' The card fields are emptied, and the swipe box is shown and focused to take the input.
    ''' </summary>
    Private Sub ResetSwipeCard(ByVal e As Object, ByVal [as] As EventArgs) Handles btnSwipeCard.Click
        Try
            Me.AcceptButton = Nothing
            cboCreditCard.Text = "" : txtCardValidTill.Text = ""
            btnAdd.Enabled = True
            timerSwipeCard.Dispose()
            txtSwipeCard.Visible = True : txtSwipeCard.Focus() : txtSwipeCard.Text = ""
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141704), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Empty, so validation of the date picker is never cancelled.
    ''' </summary>
    Private Sub OnPaymentGridValidating(ByVal e As Object, ByVal [as] As System.ComponentModel.CancelEventArgs) Handles dtpPaymentDate.Validating
    End Sub

    Private Sub OnAmountRowSelected(ByVal e As Object, ByVal [as] As EventArgs) Handles dgAmtPaid.DoubleClick
        ' This check sits outside the Try. It needs a selected row and an enabled btnBifurcation
        ' before any cell is read.
        If dgAmtPaid.SelectedRows.Count <= 0 Or btnBifurcation.Enabled = False Then Exit Sub
        Try
            ' Authorization is turned into a sale only when cell 31 is False, cell 19 is not
            ' gEnumAuthorizeStatus.gDecline, and cell 24 parses to a positive number.
            If (dgAmtPaid.SelectedRows(0).Cells(31).Value = False And dgAmtPaid.SelectedRows(0).Cells(19).Value <> gEnumAuthorizeStatus.gDecline And Val(dgAmtPaid.SelectedRows(0).Cells(24).Value) > 0) Then
                ProcessCcAuthToSale()
            End If
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141708), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every mouse press to decide whether the grid shows the refund menu. Each path that
    ''' rules out a refund sets ContextMenuStrip to Nothing, so a menu set up for an earlier row
    ''' cannot appear.
    ''' </summary>
    Private Sub ShowGridContextMenu(ByVal e As Object, ByVal [as] As System.Windows.Forms.MouseEventArgs) Handles dgAmtPaid.MouseDown
        Dim cms As Object
        Try
            If [as].Clicks = 0 Or dgAmtPaid.SelectedRows.Count = 0 Then
                dgAmtPaid.ContextMenuStrip = Nothing
                Exit Sub
            End If
            ' e is the sender, typed as Object, so HitTest and Rows are called on it late-bound.
            With e
                If [as].Button = Windows.Forms.MouseButtons.Right Then
                    cms = .HitTest([as].X, [as].Y)
                    If cms.RowIndex = -1 Then
                        dgAmtPaid.ContextMenuStrip = Nothing
                        Exit Sub
                    End If
                    If cms.RowIndex <> -1 Then
                        ' The row under the pointer is selected first, so the SelectedRows(0)
                        ' reads below refer to that row.
                        .Rows(cms.RowIndex).Selected = True
                        ' No menu is shown when cell 2 is not positive, when cell 31 is True, or
                        ' when cell 39 is positive.
                        If ((Val(dgAmtPaid.SelectedRows(0).Cells(2).Value) <= 0) Or (dgAmtPaid.SelectedRows(0).Cells(31).Value = True Or dgAmtPaid.SelectedRows(0).Cells(39).Value > 0)) Then
                            dgAmtPaid.ContextMenuStrip = Nothing
                            Exit Sub
                        End If

                        ' The menu is also suppressed when cell 22 equals 1, when the user has no
                        ' delete right, or when the date is before AppState.ReferenceDate without
                        ' the back-dated delete right. Only the last of these also disables
                        ' btnDelete.
                        If dgAmtPaid.SelectedRows(0).Cells(22).Value = 1 Then
                            dgAmtPaid.ContextMenuStrip = Nothing
                            Exit Sub
                        ElseIf AppState.DeletePaymentRight = 0 Then
                            dgAmtPaid.ContextMenuStrip = Nothing
                            Exit Sub
                        ElseIf (AppState.DeleteBackDatedPaymentRight = 0 And dtpPaymentDate.Value < AppState.ReferenceDate) Then
                            btnDelete.Enabled = False
                            dgAmtPaid.ContextMenuStrip = Nothing
                            Exit Sub
                        End If
                        ' A positive cell 24 selects the card refund path and sets _formMode from
                        ' that cell. Only three card enum values get a caption; any other value
                        ' leaves the grid with no menu.
                        If dgAmtPaid.SelectedRows(0).Cells(24).Value > 0 Then
                            dgAmtPaid.ContextMenuStrip = cmsCreditCardRefund
                            _formMode = DatabaseModule.ParseStoredValue(dgAmtPaid.SelectedRows(0).Cells(24).Value)

                            If _formMode = EnumCreditCard.CITI Then
                                tsCreditCardRefund.Text = "Refund by Citibank"
                            ElseIf _formMode = EnumCreditCard.ICICI Then
                                tsCreditCardRefund.Text = "Refund by ICICI"
                            ElseIf _formMode = EnumCreditCard.PayPal Then
                                tsCreditCardRefund.Text = "Refund by PayPal"
                            Else
                                dgAmtPaid.ContextMenuStrip = Nothing
                            End If
                        ElseIf dgAmtPaid.SelectedRows(0).Cells(25).Value > 0 Then
                            ' For a deposit row of the Ledger or Settlement process with a
                            ' positive cell 2, the menu is offered only when _allocator finds a
                            ' match for that deposit, the same check SavePayment makes.
                            If dgAmtPaid.SelectedRows(0).Cells(2).Value > 0 And (dgAmtPaid.SelectedRows(0).Cells(0).Value = gEnumProcess.Ledger Or dgAmtPaid.SelectedRows(0).Cells(0).Value = gEnumProcess.Settlement) Then
                                _allocator.CheckAccountNumber = dgAmtPaid.SelectedRows(0).Cells(25).Value
                                If _allocator.LoadFirstMatch("", "", dgAmtPaid.SelectedRows(0).Cells(1).Value, 0, dgAmtPaid.SelectedRows(0).Cells(2).Value, Nothing) = False Then
                                    dgAmtPaid.ContextMenuStrip = Nothing
                                    Exit Sub
                                End If
                            End If
                            ' Deposit rows that skip the reconcile check, or pass it, get the same
                            ' menu captioned for a deposit refund.
                            dgAmtPaid.ContextMenuStrip = cmsCreditCardRefund
                            tsCreditCardRefund.Text = "Refund by Deposit"
                        Else
                            dgAmtPaid.ContextMenuStrip = Nothing
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141760), ex.Message, "")
        End Try
    End Sub

End Class
