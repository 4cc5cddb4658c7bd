' Deletes or reverses the payment allocation selected in the dgAmtPaid grid, and also handles
' closing the form, filtering keys in the currency amount box and recalculating the total when
' that box changes. The delete handler reads the selected row by fixed column index. It confirms
' with the user, then runs blocking checks: the license date, a matching row and a prior rebate.
' Depending on AppState it may open a batch, record a charge and queue it through
' PaymentOperations, and then it fills _paymentRecord and saves. The handlers share
' _paymentRecord, _allocator, _formMode, _isDepositRequired and the form controls, and a batch
' must be opened before charges are recorded and queued against its id.
Imports ELTETIX.Libraries.Enumerations

Partial Class PaymentForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Events "

    ''' <summary>
    ''' Despite its name, this handles btnDelete.Click. Every Exit Sub before the SAVE block
    ''' abandons the delete with nothing written, and any exception is sent to AppState.HandleError
    ''' without being rethrown.
    ''' </summary>
    Private Sub SaveAmountPaid(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim strMessage As String = ""
        Dim strRebateMessage As String = ""
        Dim blnIsCreditMemo As Boolean = False
        Dim strRebatedAllocationNo As String = ""
        Dim strRebatedFeeDesc As String = ""
        Dim strAuthorizeNo As String = ""
        ' These two flags reach the record only through SetIsApproved and SetIsDeleted, and only
        ' the reversal result case 1 changes them, setting success to True and attempted to False.
        Dim blnIsReverseSuccess As Boolean = False
        Dim blnIsReverseAttempted As Boolean = False
        Dim intCheckCreditMemo As Integer
        Dim intParentAllocatedID As Integer
        Dim intParentPaymentID As Integer
        Dim intChildPaymentID As Integer
        Dim intAllocatedID As Integer
        Dim intPaymentID As Integer
        Dim intAuthPaymentID As Integer
        Dim strAllocateKeys As String
        Dim strAllocateNumber As String

        Try
            ' Both guards are needed because every later step reads SelectedRows(0), which would
            ' fail with no row selected.
            If dgAmtPaid.RowCount = 0 Then Exit Sub
            If dgAmtPaid.SelectedRows.Count = 0 Then Exit Sub

            '----------------------------------------------
            'CONFIRMATION
            '----------------------------------------------
            If CBool(dgAmtPaid.SelectedRows(0).Cells(20).Value) Then
                ' The extra warning appears only when column 20 is true and AppState.IsMenuVisible
                ' is set; any answer other than No continues.
                If AppState.IsMenuVisible Then
                    strMessage = Resources2.StringTable.GetString2(141380)
                    strMessage &= Resources2.StringTable.GetString2(141384)
                    strMessage &= Resources2.StringTable.GetString2(141388)
                    strMessage &= Resources2.StringTable.GetString2(141392)
                    Select Case zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                        Case Windows.Forms.DialogResult.No
                            Exit Sub

                        Case Else
                            'Continue to delete allocation.

                    End Select
                End If
            End If

            ' When column 31 is true, a short path runs instead of the full delete: confirm,
            ' update counters, reload the grid, disable both action buttons and return, skipping
            ' the checks, the reversal and the save.
            If dgAmtPaid.SelectedRows(0).Cells(31).Value = True Then
                '----------------------------------------------
                'PROMPT CONFIRMATION
                '----------------------------------------------
                Select Case zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(141396), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Error)
                    Case Windows.Forms.DialogResult.No
                        Exit Sub
                End Select

                With _paymentRecord
                    ' Columns 2, 0 and 1 give the record id, action type and batch number; the
                    ' SAVE block reads the same columns 2 and 0.
                    .SetRecordId(CInt(dgAmtPaid.SelectedRows(0).Cells(2).Value))
                    .SetActionType(CInt(dgAmtPaid.SelectedRows(0).Cells(0).Value))
                    .SetBatchNumber(CInt(dgAmtPaid.SelectedRows(0).Cells(1).Value))
                    Call .UpdateCounters()
                End With

                ' The grid is rebuilt first, and the delete and update buttons are then left
                ' disabled before the early return.
                Call LoadPaymentRows()
                btnDelete.Enabled = False
                btnUpdate.Enabled = False

                Exit Sub
            End If

            ' Column 24 feeds the license date check here and is later saved as the payment term
            ' id.
            intCheckCreditMemo = CInt(dgAmtPaid.SelectedRows(0).Cells(24).Value)
            'Force validation prior to delete when only in edit mode (addition will just re-add)
            If _formMode = 3 And CBool(dgAmtPaid.SelectedRows(0).Cells(20).Value) Then
                ' The date check applies only in form mode 3 for rows with column 20 set; a False
                ' result stops the delete at this point.
                If SalesHelpers.ValidateLicenseDate(intCheckCreditMemo, dtpPaymentDate.Value) = False Then Exit Sub
            End If

            With dgAmtPaid
                ' Column 0 doubles as the action type and column 25 as the order id in the SAVE
                ' block.
                intParentAllocatedID = CInt(.SelectedRows(0).Cells(0).Value)
                intParentPaymentID = CInt(.SelectedRows(0).Cells(1).Value)
                intChildPaymentID = CInt(.SelectedRows(0).Cells(25).Value)
            End With

            ' A matching row for this parent payment, parent allocation and record id blocks the
            ' delete with message 133.
            If FindMatchingRow(intParentPaymentID, intParentAllocatedID, CInt(dgAmtPaid.SelectedRows(0).Cells(2).Value)) = True Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(133, Resources2.StringTable.GetString2(141400)), AppState.AppTitle, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The rebate check runs only when the child payment id in column 25, the parent
            ' payment id and the record id in column 2 are all above 0.
            If intChildPaymentID > 0 Then
                strAuthorizeNo = dgAmtPaid.SelectedRows(0).Cells(4).Value
                If intParentPaymentID > 0 Then
                    'Check first if already rebated
                    _allocator.CheckAccountNumber = intChildPaymentID
                    If dgAmtPaid.SelectedRows(0).Cells(2).Value > 0 Then
                        ' CheckAccountNumber is set to the child payment id before this call. A
                        ' False result is treated as already rebated, and the message is built
                        ' from the authorize number in column 4 and the two strings passed into
                        ' the call, with one resource string in it replaced by AppState.AppName.
                        If _allocator.LoadFirstMatch(strRebatedAllocationNo, strRebatedFeeDesc, intParentPaymentID, 0, CInt(dgAmtPaid.SelectedRows(0).Cells(2).Value), Nothing) = False Then
                            strRebateMessage = Resources2.StringTable.GetString2(141404) & strAuthorizeNo & Resources2.StringTable.GetString2(141408) & strRebatedAllocationNo & Resources2.StringTable.GetString2(141412) & strRebatedFeeDesc & Resources2.StringTable.GetString2(141416)
                            strRebateMessage = Replace(strRebateMessage, Resources2.StringTable.GetString2(141420), AppState.AppName)
                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(141424) & strRebateMessage, AppState.AppTitle, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            If blnIsCreditMemo = False Then
                ' This general confirmation runs for every delete that reaches it; answering No
                ' stops here.
                If zaldetiaMsgBox.Show(Localizer.GetMessage(135, Resources2.StringTable.GetString2(141428)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.No Then
                    Exit Sub

                Else
                    'Continue to delete allocation.

                End If
            End If

            ' VB's And does not short-circuit, so CInt(cboPayType.SelectedValue) is evaluated even
            ' when AppState.IsLocked is False. The reversal path needs all three conditions;
            ' otherwise the Else branch below handles the plain cancel.
            If AppState.IsLocked And AppState.CodeNames.ContainsKey(CInt(cboPayType.SelectedValue)) And CBool(dgAmtPaid.SelectedRows(0).Cells(20).Value) Then
                strAllocateKeys = ""
                strAllocateNumber = ""
                If CBool(dgAmtPaid.SelectedRows(0).Cells(20).Value) Then
                    ' Only mode 2 does any work. Mode 1 and any other value leave the batch,
                    ' allocation and payment ids at 0 and go straight to the save.
                    Select Case AppState.ReverseMode
                        Case 1
                            'Nothing needed.

                        Case 2
                            ' Val before CInt turns non-numeric text into a number instead of
                            ' throwing; for example, "12abc" gives 12 and "abc" gives 0.
                            intAllocatedID = CInt(Val(dgAmtPaid.SelectedRows(0).Cells(34).Value))
                            intPaymentID = CInt(Val(dgAmtPaid.SelectedRows(0).Cells(36).Value))
                            ' The batch id returned here is used by RecordRoomCharge,
                            ' QueueBatchProcess and ProcessBatchResults, and is finally stored
                            ' through SetDetailIdTwo.
                            intAuthPaymentID = PaymentOperations.OpenBatch()

                            ' For a voided row (column 19) whose column 39 is 0 or less, the
                            ' payment id is looked up with a query built from a resource prefix
                            ' plus the column 42 text with single quotes doubled; a result of 0 or
                            ' less aborts.
                            If dgAmtPaid.SelectedRows(0).Cells(19).Value = gEnumAuthorizeStatus.Voided And dgAmtPaid.SelectedRows(0).Cells(39).Value <= 0 Then
                                intPaymentID = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(141432) & Replace(Convert.ToString(dgAmtPaid.SelectedRows(0).Cells(42).Value), "'", "''"))))
                                If intPaymentID <= 0 Then Exit Sub
                            End If

                            ' The four RecordRoomCharge calls differ only in the type argument (2
                            ' for a voided row, 1 otherwise) and in the timestamp, which is Now
                            ' shifted by ApplyTimeOffset when ShowParameters is on and plain
                            ' Date.Now otherwise. Each passes the current intPaymentID in and
                            ' stores the returned id.
                            If AppSettings.ShowParameters Then
                                Dim dtLocal_Void As Date = Now
                                dtLocal_Void = AppState.ApplyTimeOffset(dtLocal_Void)

                                If dgAmtPaid.SelectedRows(0).Cells(19).Value = gEnumAuthorizeStatus.Voided Then
                                    intPaymentID = PaymentOperations.RecordRoomCharge(intAuthPaymentID, intAllocatedID, Val(txtTotalAmtPaid.Text), 2,
                                                                        DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1,
                                                                        "", 0, 0, 0, 0, Format(dtLocal_Void, Resources2.StringTable.GetString2(141436)), Format(dtLocal_Void, Resources2.StringTable.GetString2(141440)),
                                                                        0, False, intPaymentID, False)
                                Else
                                    intPaymentID = PaymentOperations.RecordRoomCharge(intAuthPaymentID, intAllocatedID, Val(txtTotalAmtPaid.Text), 1,
                                                                        DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1,
                                                                        "", 0, 0, 0, 0, Format(dtLocal_Void, Resources2.StringTable.GetString2(141444)), Format(dtLocal_Void, Resources2.StringTable.GetString2(141448)),
                                                                        0, False, intPaymentID, False)
                                End If
                            ElseIf dgAmtPaid.SelectedRows(0).Cells(19).Value = gEnumAuthorizeStatus.Voided Then
                                intPaymentID = PaymentOperations.RecordRoomCharge(intAuthPaymentID, intAllocatedID, Val(txtTotalAmtPaid.Text), 2,
                                                                    DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1,
                                                                    "", 0, 0, 0, 0, Format(Date.Now, Resources2.StringTable.GetString2(141452)), Format(Date.Now, Resources2.StringTable.GetString2(141456)),
                                                                    0, False, intPaymentID, False)
                            Else
                                intPaymentID = PaymentOperations.RecordRoomCharge(intAuthPaymentID, intAllocatedID, Val(txtTotalAmtPaid.Text), 1,
                                                                    DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1,
                                                                    "", 0, 0, 0, 0, Format(Date.Now, Resources2.StringTable.GetString2(141460)), Format(Date.Now, Resources2.StringTable.GetString2(141464)),
                                                                    0, False, intPaymentID, False)
                            End If

                            ' If the queue call returns False, the method exits before the
                            ' save, as the non-reversal branch does.
                            If PaymentOperations.QueueBatchProcess(intAuthPaymentID, intPaymentID, True, txtAuthorizeNo) Then
                                Dim blnIsVoidSuccess As Boolean = False
                                ' The call is expected to fill strAllocateKeys and
                                ' strAllocateNumber, which are shown on success, and
                                ' blnIsVoidSuccess. The string result is compared against -1, 0
                                ' and 1 through late-bound conversion; any other value falls
                                ' through to the save with both flags unchanged.
                                Dim strResult As String = CStr(PaymentOperations.ProcessBatchResults(intAuthPaymentID, strAllocateKeys, strAllocateNumber, False, "", "", blnIsVoidSuccess))
                                Select Case strResult
                                    Case -1
                                        ' On -1 the delete always stops, but the warning appears
                                        ' only when the void was not reported as successful.
                                        If blnIsVoidSuccess = False Then
                                            zaldetiaMsgBox.Show(Localizer.GetMessage(213, Resources2.StringTable.GetString2(141468)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        End If
                                        Exit Sub

                                    Case 0
                                        zaldetiaMsgBox.Show(Localizer.GetMessage(214, Resources2.StringTable.GetString2(141472)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Exit Sub

                                    Case 1
                                        'Proceed with rest of the void
                                        zaldetiaMsgBox.Show(Localizer.GetMessage(77, Resources2.StringTable.GetString2(141476)) & Resources2.StringTable.GetString2(141480) & Localizer.GetMessage(78, Resources2.StringTable.GetString2(141484)) & strAllocateKeys & Resources2.StringTable.GetString2(141488) & Localizer.GetMessage(79, Resources2.StringTable.GetString2(141492)) & strAllocateNumber, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        ' These values end up as IsApproved True and IsDeleted
                                        ' False in the saved record.
                                        blnIsReverseSuccess = True
                                        blnIsReverseAttempted = False
                                        'Continue to delete void.

                                End Select
                            Else
                                Exit Sub
                            End If
                    End Select
                End If
            Else
                ' This is the non-reversal path. A batch is opened only when column 34 holds an
                ' allocation id above 0; otherwise the save runs with the batch id 0.
                intAllocatedID = CInt(Val(dgAmtPaid.SelectedRows(0).Cells(34).Value))
                intPaymentID = CInt(Val(dgAmtPaid.SelectedRows(0).Cells(36).Value))
                If intAllocatedID > 0 Then
                    intAuthPaymentID = PaymentOperations.OpenBatch()
                    If AppSettings.ShowParameters Then
                        Dim dtLocal_Now As Date = Now
                        dtLocal_Now = AppState.ApplyTimeOffset(dtLocal_Now)
                        intPaymentID = PaymentOperations.RecordRoomCharge(intAuthPaymentID, intAllocatedID, Val(txtTotalAmtPaid.Text), 1,
                                                            DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1,
                                                            "", 0, 0, 0, 0, Format(dtLocal_Now, Resources2.StringTable.GetString2(141496)), Format(dtLocal_Now, Resources2.StringTable.GetString2(141500)),
                                                            0, False, intPaymentID, False)
                    Else
                        intPaymentID = PaymentOperations.RecordRoomCharge(intAuthPaymentID, intAllocatedID, Val(txtTotalAmtPaid.Text), 1,
                                                            DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 1,
                                                            "", 0, 0, 0, 0, Format(Date.Now, Resources2.StringTable.GetString2(141504)), Format(Date.Now, Resources2.StringTable.GetString2(141508)),
                                                            0, False, intPaymentID, False)
                    End If

                    ' The third argument is False here and True on the reversal path. A False
                    ' result from queuing aborts before the save.
                    If PaymentOperations.QueueBatchProcess(intAuthPaymentID, intPaymentID, False, txtAuthorizeNo) = False Then Exit Sub
                End If
            End If

            '----------------------------------------------
            'SAVE
            '----------------------------------------------
            With _paymentRecord
                ' CDbl on an empty or non-numeric text box throws; the Catch then reports the
                ' error and nothing is saved. Note that the currency sign selection goes to
                ' SetQuantity and the exchange rate to SetTaxAmount.
                .SetRecordId(CInt(dgAmtPaid.SelectedRows(0).Cells(2).Value))
                .SetActionType(CInt(dgAmtPaid.SelectedRows(0).Cells(0).Value))
                .SetTransactionDate(dtpPaymentDate.Value)
                .SetReference(txtReceiptNo.Text)
                .SetAmount(CDbl(txtCurrencyAmtPaid.Text))
                .SetQuantity(CInt(cboCurrencySign.SelectedValue))
                .SetTaxAmount(CDbl(txtExchangeRate.Text))
                .SetTotalAmount(CDbl(txtTotalAmtPaid.Text))
                .SetPaymentTermId(CInt(dgAmtPaid.SelectedRows(0).Cells(24).Value))
                .SetOrderId(CInt(dgAmtPaid.SelectedRows(0).Cells(25).Value))

                ' IIf evaluates both branches, so cboDeposit.SelectedValue is read even when
                ' chkDeposit is unchecked, and the result is then 0.
                .SetTypeCode(CInt(IIf(chkAuthorize.Checked = True, 1, 0)))
                .SetDescription(txtRemark.Text)
                .SetDepartmentId(CInt(dgAmtPaid.SelectedRows(0).Cells(29).Value))
                .SetFundId(CInt(IIf(chkDeposit.Checked = True, cboDeposit.SelectedValue, 0)))
                .SetShipmentId(CInt(dgAmtPaid.SelectedRows(0).Cells(26).Value))
                .SetParentId(CInt(dgAmtPaid.SelectedRows(0).Cells(27).Value))
                .SetIsRecurring(True)

                .SetIsSettled(False)
                ' The flags and the three ids come from the batch steps above; all of them stay
                ' False or 0 when no batch was run.
                .SetIsDeleted(blnIsReverseAttempted)
                .SetIsApproved(blnIsReverseSuccess)
                .SetDetailIdTwo(intAuthPaymentID)
                .SetDetailIdOne(intAllocatedID)
                .SetDetailIdThree(intPaymentID)
                .SetInvoiceNumber(Resources2.StringTable.GetString2(141512))

                ' Rows whose action column 0 equals bVOID are written through SaveHistory, and all
                ' others through UpsertRecord(True); ExecuteSave then commits either one.
                If dgAmtPaid.SelectedRows(0).Cells(0).Value = gEnumProcess.bVOID Then
                    .SaveHistory()
                Else
                    .UpsertRecord(True)
                End If

                ' Message 480 appears only when ExecuteSave returns True; the grid is reloaded
                ' whatever the result.
                If .ExecuteSave() Then
                    zaldetiaMsgBox.Show(Localizer.GetMessage(480, Resources2.StringTable.GetString2(141516)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                '----------------------------------------------
                'REFRESH GRID
                '----------------------------------------------
                LoadPaymentRows()
            End With

            ' The first row is reloaded into the form only when rows remain after the refresh,
            ' passing the original sender and event args through.
            If dgAmtPaid.RowCount > 0 Then LoadSelectedPayment(sender, e)

            Exit Sub

        Catch ex As Exception
            ' The error is reported using the form caption plus a resource suffix; the empty
            ' Finally does no cleanup.
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(141520), ex.Message, "")

        Finally

        End Try

    End Sub

    Private Sub CloseButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

    Private Sub CurrencyAmountKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCurrencyAmtPaid.KeyPress

        Try
            ' Setting e.Handled to True suppresses the key, so the helper's result decides whether
            ' each keystroke reaches the box.
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtCurrencyAmtPaid, True, True)

        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(141524), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Despite its name, this handles TextChanged on txtCurrencyAmtPaid. It recalculates the total
    ''' on every edit unless _isDepositRequired is True.
    ''' </summary>
    Private Sub OnFormActivated2(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurrencyAmtPaid.TextChanged

        Try
            If _isDepositRequired = True Then Exit Sub
            Call UpdateTotalAmount()

        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(141528), ex.Message, "")

        End Try

    End Sub

#End Region

End Class
