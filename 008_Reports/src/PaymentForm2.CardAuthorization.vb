' Manages payment rows shown in the dgAmtPaid grid. It enables Add, Update and Delete from user
' rights and the reference date, creates a refund from a selected payment, turns a card
' authorization into a sale, and shows a payment's allocation read-only. Each handler reads cells
' of the first selected row and opens a modal dialog from My.Forms. It then saves through
' TrySavePayment or ProcessPaymentAuthorization and reloads the grid with LoadPaymentRows. Steps
' pass values through form controls: for example, txtCurrencyAmtPaid, txtRemark and dtpPaymentDate
' are written before the save path reads them. Dialog references are set to Nothing after use, so
' the next access through My.Forms creates a new instance.
Imports ZALDETIA.Controls.FlexCell.BatchAdapter
Imports ZALDETIA.Libraries.ControlAdapter
Imports ZALDETIAPaymentGateway

Partial Public Class PaymentForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Form Load"

    ''' <summary>
    ''' Add depends on AddPaymentRight and the payment date picker. Update and Delete depend on
    ''' UpdatePaymentRight and DeletePaymentRight and on the date in column 3 of the selected row. With
    ''' nothing selected, both are disabled.
    ''' </summary>
    Private Sub RefreshButtonStates()

        ' Any error is reported through AppState.HandleError and the method returns. Buttons
        ' already set before the failure keep their new state.
        Try
            '   Update the State of next controls:
            '       -   AppState.AddPaymentRight 'btnAdd
            '       -   AppState.UpdatePaymentRight 'btnUpdate
            '       -   AppState.DeletePaymentRight 'btnDelete

            If AppState.AddPaymentRight = 1 Then 'btnAdd
                ' Add is enabled first and may then be switched off. Any AddPaymentRight value
                ' other than 1 (for example 0 or 2) leaves Add disabled whatever the date.
                btnAdd.Enabled = True
                If AppState.AddBackDatedPaymentRight = 0 Then
                    ' When AddBackDatedPaymentRight is 0, a payment date earlier than the reference date
                    ' blocks Add. Both dates pass through the same FormatDate call so they are
                    ' compared in the same form.
                    If DateFormatting.FormatDate(dtpPaymentDate.Value, False, True, True) < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                        btnAdd.Enabled = False
                    End If
                End If
            Else
                btnAdd.Enabled = False
            End If

            ' Only the first selected row is checked, and its cell 3 is the date used for both
            ' Update and Delete. For example, a row dated one day before the reference date
            ' disables Update when UpdateBackDatedPaymentRight is 0, but leaves it enabled when
            ' that right is 1.
            If dgAmtPaid.SelectedRows.Count > 0 Then

                If AppState.UpdatePaymentRight = 1 Then 'btnUpdate
                    btnUpdate.Enabled = True
                    If AppState.UpdateBackDatedPaymentRight = 0 Then
                        ' Same reference date rule for Update, switched off when UpdateBackDatedPaymentRight is
                        ' not 0.
                        If DateFormatting.FormatDate(dgAmtPaid.SelectedRows.Item(0).Cells(3).Value, False, True, True) < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                            btnUpdate.Enabled = False
                        End If
                    End If
                Else
                    btnUpdate.Enabled = False
                End If

                If AppState.DeletePaymentRight = 1 Then 'btnDelete
                    btnDelete.Enabled = True
                    If AppState.DeleteBackDatedPaymentRight = 0 Then
                        ' Same reference date rule for Delete, switched off when DeleteBackDatedPaymentRight is
                        ' not 0.
                        If DateFormatting.FormatDate(dgAmtPaid.SelectedRows.Item(0).Cells(3).Value, False, True, True) < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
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

        Catch ex As Exception
            ' When an exception is raised, it is logged and the buttons keep whatever states were
            ' assigned before the failure.
            AppState.HandleError(_caption & "Form_Activate" & "(): ", ex.Message, "")
        End Try

    End Sub

#End Region

#Region "Split Payment"

    ''' <summary>
    ''' Refund from the selected payment. The amount is the row's cell 14 plus the cell 11 amounts
    ''' of matching rows. The refund dialog confirms or cancels the refund. Once confirmed, the
    ''' amount is saved negated, either after an audit log entry (pay ID 0 or less) or directly or
    ''' through the allocation dialog (positive pay ID).
    ''' </summary>
    Private Sub ProcessPaymentEdit(ByVal sender As Object, ByVal e As EventArgs) Handles tsCreditCardRefund.Click

        ' These two guards run before the locals are set up. The selection is checked again inside
        ' the Try.
        If dgAmtPaid.RowCount = 0 Then Exit Sub

        'Modify whether enable the split button:
        If dgAmtPaid.SelectedRows.Count <= 0 Then Exit Sub

        Dim rowIndex As Integer
        Dim currAmtByPayDept As Double = 0
        Dim newPriceLeft As Double = 0
        Dim currentPriceLeft As Double
        Dim newPaymentDate As Date
        Dim newTranDetailID As Integer = 0
        Dim newRefundTranDetailID As Integer
        Dim newTourID As Integer
        Dim newPayType As String = ""
        Dim newItineraryNumber As String
        Dim newPayCurrencyType As Integer
        Dim newFunctionLevel As Integer
        Dim newRemark As String = ""
        Dim newPayID As Integer

        newTourID = 0
        newItineraryNumber = ""
        newPayID = 0
        newRefundTranDetailID = 0

        Try

            If dgAmtPaid.SelectedRows.Count = 0 Then Exit Sub

            LoadSelectedPayment(sender, e)

            newTourID = 0
            newTourID = dgAmtPaid.SelectedRows.Item(0).Cells(2).Value
            newPayCurrencyType = dgAmtPaid.SelectedRows.Item(0).Cells(19).Value
            currentPriceLeft = dgAmtPaid.SelectedRows.Item(0).Cells(14).Value
            newTranDetailID = dgAmtPaid.SelectedRows.Item(0).Cells(0).Value
            newItineraryNumber = dgAmtPaid.SelectedRows.Item(0).Cells(5).Value

            ' Calculate current amount paid by current payer department for Credit Card Refund:
            ' *** PayerDept = Tran to split.
            For rowIndex = 0 To dgAmtPaid.Rows.Count - 1

                ' A row counts when its cell 39 equals the selected row's cell 2, its cell 0
                ' equals the selected cell 0, and its cell 31 is False. Its currency in cell 19
                ' must also equal the selected currency, unless that cell is not 1.
                If dgAmtPaid.Rows(rowIndex).Cells(39).Value = newTourID And newTranDetailID = dgAmtPaid.Rows(rowIndex).Cells(0).Value And _
                    dgAmtPaid.Rows(rowIndex).Cells(31).Value = False And _
                    (newPayCurrencyType = dgAmtPaid.Rows(rowIndex).Cells(19).Value Or dgAmtPaid.Rows(rowIndex).Cells(19).Value <> 1) Then

                    currAmtByPayDept = currAmtByPayDept + dgAmtPaid.Rows(rowIndex).Cells(11).Value

                End If
            Next

            ' Example: cell 14 holds 100, and two matching rows have cell 11 values of -30 and
            ' -20. The sum is -50, so newPriceLeft is 50.
            newPriceLeft = currentPriceLeft + currAmtByPayDept
            ' When the state is locked and the selected pay code in cell 24 is a key of CodeNames,
            ' the refund is dated on the reference date. Otherwise it keeps the row's own date
            ' from cell 3.
            If AppState.IsLocked = True And AppState.CodeNames.ContainsKey(dgAmtPaid.SelectedRows.Item(0).Cells(24).Value) = True Then
                newPaymentDate = AppState.ReferenceDate
            Else
                newPaymentDate = dgAmtPaid.SelectedRows.Item(0).Cells(3).Value
            End If
            newPayID = dgAmtPaid.SelectedRows.Item(0).Cells(24).Value
            newPayType = dgAmtPaid.SelectedRows.Item(0).Cells(6).Value
            ' A function level is looked up only on the card tab; every other tab uses 0. Level 3
            ' later makes the refund take its detail ID from cell 36.
            If tabPaymentType.SelectedIndex = _cardTabIndex Then
                newFunctionLevel = DatabaseModule.ParseStoredValue(newPayID)
            Else
                newFunctionLevel = 0
            End If

            ' The amount is formatted with AppState.AmountFormat and read back through Val, so the
            ' dialog and the saved record get the value at the display precision, not the raw sum.
            newPriceLeft = Val(Format(newPriceLeft, AppState.AmountFormat))
            ' A False result from the dialog ends the method with nothing saved. The Finally block
            ' still clears the dialog.
            If My.Forms.RefundOnBehalfDialog.ShowRefundOnBehalf(newItineraryNumber, newPaymentDate, newPayID, newPayType, newPriceLeft, newRemark, newFunctionLevel) Then
                txtRemark.Text = newRemark
                If newFunctionLevel = 3 Then
                    newRefundTranDetailID = dgAmtPaid.SelectedRows.Item(0).Cells(36).Value
                End If
                ' The refund is written negated. A computed 50 puts -50 into txtCurrencyAmtPaid,
                ' which the save then reads together with the date set on the next line.
                txtCurrencyAmtPaid.Text = newPriceLeft * -1
                dtpPaymentDate.Value = newPaymentDate
            Else
                Exit Sub
            End If


            ' SAVING PROCESS START:

            If newPriceLeft <> 0 Then

                ' Insert a Refund record:
                If newPayID <= 0 Then
                    ' For pay IDs of 0 or less, the save and the reload happen only when the audit
                    ' log write returns True. The amount is passed negated here as well.
                    If _paymentRecord.WriteAuditLog(newTranDetailID, dgAmtPaid.SelectedRows.Item(0).Cells(1).Value, dgAmtPaid.SelectedRows.Item(0).Cells(29).Value, newPriceLeft * -1, newTourID, _cardNumber) = True Then

                        TrySavePayment(True, newTourID)

                        LoadPaymentRows()

                    End If

                    ' Refund on behalf Credit Card payment:
                Else

                    ' With chkAuthorize checked, the refund is saved at once. Otherwise the
                    ' allocation dialog opens in manual, editable mode on the tour's row, and the
                    ' save runs only if that dialog returns True.
                    If chkAuthorize.Checked = True Then
                        TrySavePayment(True, newTourID)
                    Else
                        Dim libAccountsPayment As AllocationDialog = My.Forms.AllocationDialog

                        libAccountsPayment.SetSelectedRow(newTourID)
                        libAccountsPayment.SetReadOnlyMode(False)
                        libAccountsPayment.SetManualMode(True)
                        If libAccountsPayment.ShowForPayment(_cardNumber, _branchId, _currencyCode, newPriceLeft, dtpPaymentDate.Value.Date, _
                                                                newPayType, newPayID, -1, -1, False) Then
                            TrySavePayment(True, newTourID)
                        End If
                        ' Both the local and the My.Forms reference are cleared, so the next use
                        ' builds a new AllocationDialog.
                        libAccountsPayment = Nothing
                        My.Forms.AllocationDialog = Nothing
                    End If

                    ' The grid reloads even when the allocation dialog was cancelled.
                    LoadPaymentRows()

                End If

            End If

        Catch ex As Exception
            AppState.HandleError(_caption & "mnuRFSplit_Click", ex.Message, "")
        Finally
            ' Runs on every exit, including a cancelled refund dialog, so the next refund gets a
            ' new dialog.
            My.Forms.RefundOnBehalfDialog = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when a row has cell 31 False, cell 39 equal to aTranDetailIDRefundOnBehalf,
    ''' cell 1 equal to aTourID and cell 0 equal to aPaymentID. A refund ID of 0 or less returns
    ''' False without scanning, and so does an error.
    ''' </summary>
    Private Function FindMatchingRow(ByVal aTourID As Integer, ByVal aPaymentID As Integer, ByVal aTranDetailIDRefundOnBehalf As Integer)

        If aTranDetailIDRefundOnBehalf <= 0 Then Return False

        Try

            Dim i As Integer

            For i = 0 To dgAmtPaid.RowCount - 1

                If dgAmtPaid.Item(31, i).Value = False And dgAmtPaid.Item(39, i).Value = aTranDetailIDRefundOnBehalf And dgAmtPaid.Item(1, i).Value = aTourID And dgAmtPaid.Item(0, i).Value = aPaymentID Then
                    Return True
                End If

            Next

            Return False

        Catch ex As Exception
            AppState.HandleError(_caption & "BusinessSourceBasedOnExistingPayment", ex.Message, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Forwards the btnBifurcation click to ProcessCcAuthToSale.
    ''' </summary>
    Private Sub OnCcAuthToSaleClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnBifurcation.Click
        ProcessCcAuthToSale()
    End Sub

#End Region

#Region "Private Function"

    ''' <summary>
    ''' Turns a card authorization into a sale. PaymentAmountDialog picks the card and amount. When
    ''' both the detail ID and the amount are positive, three lookups decide whether allocation is
    ''' needed first. ProcessPaymentAuthorization then saves, and the grid reloads with the three
    ''' row buttons disabled.
    ''' </summary>
    Private Sub ProcessPaymentUpdate(ByVal sender As Object, ByVal e As EventArgs) Handles btnCCAuthToSale.Click

        Dim Proceed As Boolean = False
        Dim newPriceLeft As Double
        Dim newPayID As Integer
        Dim strCCVendorCode As String

        Dim newTranDetailID As Integer


        Try

            'KeyField Validation
            LoadSelectedPayment(sender, e)

            ' LoadSelectedPayment has already run before this check, so it also runs when nothing
            ' is selected.
            If dgAmtPaid.SelectedRows.Count = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(138, ResourceStrings.StringTable.GetString2(141980)), AppState.AppTitle)
                Exit Sub
            End If

            newPayID = dgAmtPaid.SelectedRows.Item(0).Cells(24).Value
            strCCVendorCode = AppState.GetNodeName(newPayID)

            ' The license date is checked only in form mode 3 with a GatewayMode above 0 and a
            ' True cell 15. A failed check leaves before any dialog opens.
            If _formMode = 3 And AppState.GatewayMode > 0 And dgAmtPaid.SelectedRows.Item(0).Cells(15).Value = True Then
                If SalesHelpers.ValidateLicenseDate(newPayID, AppState.ReferenceDate) = False Then
                    Exit Sub
                End If
            End If

            Dim objECTransaction As PaymentAmountDialog = My.Forms.PaymentAmountDialog

            ' Val turns a blank or non-numeric cell 42 into 0. The amount shown in both text boxes
            ' and tested below is newPriceLeft as it stands after SelectCreditCard returns True.
            newTranDetailID = Val(dgAmtPaid.SelectedRows.Item(0).Cells(42).Value)
            objECTransaction.SetBalance(_amountTolerance)
            If objECTransaction.SelectCreditCard(dgAmtPaid, newTranDetailID, newPriceLeft, True) = True Then
                txtTotalAmtPaid.Text = Format(newPriceLeft, AppState.AmountFormat)
                txtCurrencyAmtPaid.Text = Format(newPriceLeft, AppState.AmountFormat)

                If newTranDetailID > 0 And newPriceLeft > 0 Then

                    ' The three queries are tried in turn and stop at the first one that returns
                    ' rows. Any hit sets Proceed to True and skips the allocation dialog.
                    Proceed = DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(141984) & newTranDetailID & ResourceStrings.StringTable.GetString2(141988))
                    If Proceed = False Then
                        Proceed = DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(141992) & newTranDetailID & ResourceStrings.StringTable.GetString2(141996))
                        If Proceed = False Then
                            Proceed = DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(142000) & newTranDetailID & ResourceStrings.StringTable.GetString2(142004))
                        End If
                    End If

                    If Proceed = False Then
                        ' The allocation dialog opens editable, not in manual mode, and with no
                        ' selected row (-1). Cancelling it leaves the method before the save and
                        ' the reload.
                        My.Forms.AllocationDialog.SetManualMode(False)
                        My.Forms.AllocationDialog.SetReadOnlyMode(False)
                        My.Forms.AllocationDialog.SetSelectedRow(-1)
                        If My.Forms.AllocationDialog.ShowForPayment(_cardNumber, _branchId, _currencyCode, Val(txtTotalAmtPaid.Text), dtpPaymentDate.Value.Date, strCCVendorCode, newPayID, -1, -1, False) Then
                        Else
                            Exit Sub
                        End If
                        My.Forms.AllocationDialog = Nothing
                    End If

                    ' Runs both when allocation was skipped and when it was confirmed. Its Boolean
                    ' result is not checked here.
                    ProcessPaymentAuthorization()

                End If

            End If

            objECTransaction = Nothing

            ' This is last step to refresh the display after insert the new payment.
            LoadPaymentRows()

            ' After the reload, the selection the buttons were based on no longer applies, so all
            ' three row buttons are turned off.
            btnUpdate.Enabled = False
            btnDelete.Enabled = False
            btnCCAuthToSale.Enabled = False

        Catch ex As Exception
            AppState.HandleError(_caption & "mnuCCAuthToSale_Click()", ex.Message, "")
        Finally
            ' Clears the amount dialog on every exit path, including the early exits above.
            My.Forms.PaymentAmountDialog = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Shows the allocation of the selected payment read-only and saves nothing. The result of
    ''' ShowForPayment is not used.
    ''' </summary>
    Private Sub ProcessCcAuthToSale()

        If dgAmtPaid.RowCount = 0 Then Exit Sub

        'Modify whether enable the refund button:
        If dgAmtPaid.SelectedRows.Count <= 0 Then Exit Sub

        Dim newPriceLeft As Integer = 0
        Dim newPayType As String = ""
        Dim newPayID As Integer = 0

        Try

            ' Rows whose cell 42 is 0 or less open no dialog.
            If dgAmtPaid.SelectedRows.Item(0).Cells(42).Value <= 0 Then Exit Sub

            ' Cell 42 is stored in an Integer and passed as the selected row. For example, a cell
            ' value of 57 gives SetSelectedRow(57).
            newPriceLeft = dgAmtPaid.SelectedRows.Item(0).Cells(42).Value
            newPayType = dgAmtPaid.SelectedRows.Item(0).Cells(6).Value
            newPayID = dgAmtPaid.SelectedRows.Item(0).Cells(24).Value

            Dim libAccountsPayment As AllocationDialog = My.Forms.AllocationDialog
            libAccountsPayment.SetSelectedRow(newPriceLeft)
            libAccountsPayment.SetReadOnlyMode(True)
            libAccountsPayment.SetManualMode(False)
            libAccountsPayment.ShowForPayment(_cardNumber, _branchId, _currencyCode, Val(txtTotalAmtPaid.Text), dtpPaymentDate.Value.Date, newPayType, newPayID, -1, -1, False)
            libAccountsPayment = Nothing


        Catch ex As Exception
            AppState.HandleError(_caption & "mnuRFRefund_Click", ex.Message, "")
        Finally
            ' Clears the allocation dialog even when ShowForPayment throws.
            My.Forms.AllocationDialog = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' In form mode 3 on the card tab, opens a batch, records the charge and queues it. When a
    ''' client refund applies, it processes the batch results. It then fills _paymentRecord and
    ''' returns SubmitRecord's result. Early exits and errors return False.
    ''' </summary>
    Private Function ProcessPaymentAuthorization() As Boolean

        Dim newPaymentDate As Date
        Dim newTourID As Integer
        Dim newPayID As Integer
        Dim newTranDetailID As Integer
        Dim ExitSaveProcess As Boolean
        Dim IsCancel As Boolean = False
        ExitSaveProcess = False
        Dim objRefunClient As Boolean
        Dim objSQLCommStructMaster As SqlClient.SqlCommand
        Dim objSQLReaderCommStructMaster As SqlClient.SqlDataReader
        Dim newCurrencyAmtPaid As Double
        Dim CreditCardRefundProcess As Integer
        objSQLCommStructMaster = Nothing
        objSQLReaderCommStructMaster = Nothing
        Dim MergeString1 As String
        Dim objRefundMessage As String
        Dim line As String = ""
        MergeString1 = ""
        objRefundMessage = ""
        objRefunClient = False
        newCurrencyAmtPaid = 0


        Try

            Dim newRefundCreditCard As Boolean
            Dim newErrorMsg As String

            If _formMode = 3 And tabPaymentType.SelectedIndex = _cardTabIndex Then

                ' Only GatewayMode 2 sets the refund flag, and only when the state is locked, the
                ' chosen pay type is in CodeNames and this is not an amendment. Mode 1 and every
                ' other mode leave it False.
                If AppState.IsLocked = True And (AppState.CodeNames.ContainsKey(cboPayType.SelectedValue)) = True And _isAmendment = False Then

                    Select Case AppState.GatewayMode
                        Case 1
                        Case 2
                            objRefunClient = True
                    End Select
                End If

                If objRefunClient = True Then
                    ' Once set, the flag is replaced by the selected row's cell 20. A client
                    ' refund therefore needs both the conditions above and a True cell.
                    objRefunClient = dgAmtPaid.SelectedRows.Item(0).Cells(20).Value
                End If

                ' A batch ID of 0 or less ends the method with False before anything is recorded.
                newTourID = PaymentOperations.OpenBatch()
                If newTourID <= 0 Then
                    ProcessPaymentAuthorization = False
                    Exit Function
                End If

                ' When this amount is 0 or less, the block below is skipped. RecordRoomCharge then
                ' gets pay ID 0, detail ID 0 and the default Date for its two time arguments.
                newCurrencyAmtPaid = Val(txtCurrencyAmtPaid.Text)

                If newCurrencyAmtPaid > 0 Then

                    newPayID = dgAmtPaid.SelectedRows.Item(0).Cells(34).Value

                    If newPayID <= 0 Then
                        ProcessPaymentAuthorization = False
                        Exit Function
                    End If

                    ' The current time is used, shifted by ApplyTimeOffset when ShowParameters is
                    ' True.
                    newPaymentDate = Now
                    If AppSettings.ShowParameters = True Then
                        newPaymentDate = AppState.ApplyTimeOffset(newPaymentDate)
                    End If

                    newTranDetailID = dgAmtPaid.SelectedRows.Item(0).Cells(36).Value

                End If

                ' The value from cell 36 goes in as an argument, and the returned ID replaces it.
                ' A result of 0 or less returns False. The payment date is passed twice, both
                ' times formatted the same way.
                newTranDetailID = PaymentOperations.RecordRoomCharge(newTourID, newPayID, newCurrencyAmtPaid, 4, _
                                            DateFormatting.FormatDate(dtpPaymentDate.Value, False, True, True), DateFormatting.FormatDate(dtpPaymentDate.Value, False, True, True), _
                                            1, "", 0, 0, 0, 0, Format(newPaymentDate, ResourceStrings.StringTable.GetString2(142016)), _
                                            Format(newPaymentDate, ResourceStrings.StringTable.GetString2(142020)), 0, False, newTranDetailID, False)

                If newTranDetailID <= 0 Then
                    ProcessPaymentAuthorization = False
                    Exit Function
                End If

                'Refund Client:
                If PaymentOperations.QueueBatchProcess(newTourID, newTranDetailID, objRefunClient, txtAuthorizeNo) = True Then
                    ' Runs only when QueueBatchProcess returns True. Single quotes in _cardNumber
                    ' are doubled to keep the value inside the SQL literal; the numeric IDs are
                    ' concatenated as they are.
                    objRefundMessage = "UPDATE CreditCardPayment SET PaymentID = " & _
                        newPayID & " WHERE TourID = " & newTourID & " AND " & _
                        "PaymentTranID = " & newTranDetailID & " AND " & _
                        "AuthorizeNo = '" & Replace(_cardNumber, "'", "''") & "'"

                    DatabaseModule.ExecuteCommand(objRefundMessage)
                End If

            End If

            ' Both outputs of ProcessBatchResults are reset first, so a result that does not set
            ' them leaves empty or False values.
            newErrorMsg = ""
            newRefundCreditCard = False

            'Refund Credit Card:
            If objRefunClient = True Then

                ' The result selects the flags saved below. Results 1 and 0 show a message and set
                ' IsCancel. Result -1 may ask to continue, runs a command and resets the batch and
                ' detail IDs to -1. Any other result leaves the flags as they were.
                CreditCardRefundProcess = PaymentOperations.ProcessBatchResults(newTourID, line, MergeString1, True, "", newErrorMsg, newRefundCreditCard)

                Select Case CreditCardRefundProcess
                    Case 1
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(77, "The transaction is going to delete/ cancel due to the full refund. Do you want to proceed?"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        IsCancel = True
                        ExitSaveProcess = False
                    Case 0
                        zaldetiaMsgBox.Show("Unsuccessful Credit Card Refund. Error Message: ", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning, ResourceStrings.StringTable.GetString2(142052), newErrorMsg)
                        IsCancel = True
                        ExitSaveProcess = False
                    Case -1
                        If newRefundCreditCard = False Then
                            If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(142056), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, ResourceStrings.StringTable.GetString2(142060), newErrorMsg) = System.Windows.Forms.DialogResult.No Then
                                ' Answering No leaves the function before anything is submitted.
                                ' Its return value was never set, so it returns False.
                                Exit Function
                            End If
                        End If
                        objRefundMessage = ResourceStrings.StringTable.GetString2(142064) & Replace(_cardNumber, "'", "''") & "."
                        DatabaseModule.ExecuteCommand(objRefundMessage)
                        IsCancel = False
                        ExitSaveProcess = False
                        newTourID = -1
                        newTranDetailID = -1
                End Select

            End If

            ' Fields that do not belong to the current tab stay at their defaults: -1, or 0 for
            ' the status.
            Dim aMIGStatus As Integer = 0
            Dim aMIGIssuer As Integer = -1
            Dim aBusinessSource As Integer = -1
            Dim aPayProcessor As Integer = -1

            If tabPaymentType.SelectedIndex = _cardTabIndex Then
                aMIGIssuer = cboPayType.SelectedValue
                aMIGStatus = IIf(chkAuthorize.Checked, ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Authorized, ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.NotAuthorized)
            ElseIf tabPaymentType.SelectedIndex = _bankTabIndex Then
                aBusinessSource = cboBusinessSource.SelectedValue
            ElseIf tabPaymentType.SelectedIndex = _otherTabIndex Then
                aPayProcessor = _itemCount
            End If

            '2 = Refund;
            aMIGStatus = 2

            ' The setters below write into the form's shared _paymentRecord object, the same one
            ' used for the audit log in the refund path.
            Dim ACTranClass As PaymentRecord3 = _paymentRecord

            ' The record ID comes from cell 42 of the selected row, the same cell that drove the
            ' amount dialog.
            ACTranClass.SetRecordId(dgAmtPaid.SelectedRows.Item(0).Cells(42).Value)
            ACTranClass.SetDepartmentId(-1)
            ACTranClass.SetTransactionDate(dtpPaymentDate.Value)
            ACTranClass.SetReference(Trim(txtReceiptNo.Text))
            ACTranClass.SetAmount(Val(txtCurrencyAmtPaid.Text))
            ACTranClass.SetQuantity(cboCurrencySign.SelectedValue)
            ACTranClass.SetTaxAmount(Val(txtExchangeRate.Text))
            ACTranClass.SetTotalAmount(Val(txtTotalAmtPaid.Text))
            ACTranClass.SetPaymentTermId(aMIGIssuer)
            ACTranClass.SetOrderId(aBusinessSource)
            ACTranClass.SetStatusText("")
            ACTranClass.SetComment("")
            ACTranClass.SetReason("")
            ' The type code is 2 on every tab, because the assignment above replaces the authorize
            ' status set on the card tab.
            ACTranClass.SetTypeCode(aMIGStatus)
            ACTranClass.SetDescription(Trim(txtRemark.Text))

            ' The fund is taken from cboDeposit only when chkDeposit is checked; otherwise it is
            ' -1.
            ACTranClass.SetFundId(IIf(chkDeposit.Checked = True, cboDeposit.SelectedValue, -1))
            ACTranClass.SetShipmentId(aPayProcessor)
            ACTranClass.SetParentId(-1)
            ACTranClass.SetApprovalLevel(-1)
            ' A payment method string is set only on the Other tab, and only when _itemCount is
            ' above 0.
            If aPayProcessor > 0 Then
                ACTranClass.SetPaymentMethod(ResourceStrings.StringTable.GetString2(142072))
            Else
                ACTranClass.SetPaymentMethod("")
            End If

            ' The two flags come from the refund step. ExitSaveProcess is False on every path
            ' shown, and IsCancel is True only after refund results 1 or 0.
            ACTranClass.SetIsRecurring(IsCancel)
            ACTranClass.SetIsSettled(ExitSaveProcess)
            ACTranClass.SetInvoiceNumber(ResourceStrings.StringTable.GetString2(142076))
            ' After refund result -1, the second and third detail IDs are submitted as -1.
            ACTranClass.SetDetailIdOne(newPayID)
            ACTranClass.SetDetailIdTwo(newTourID)
            ACTranClass.SetDetailIdThree(newTranDetailID)

            ProcessPaymentAuthorization = ACTranClass.SubmitRecord(_branchId)

        Catch ex As Exception
            ' An exception is logged and the function returns False.
            AppState.HandleError(_caption & "CompleteReceiptPayTran", ex.Message, "")
            ProcessPaymentAuthorization = False
        Finally

            If Not (objSQLReaderCommStructMaster Is Nothing) Then
                objSQLReaderCommStructMaster.Close()
            End If
            If Not (objSQLReaderCommStructMaster Is Nothing) Then
                objSQLReaderCommStructMaster = Nothing
            End If
            If Not (objSQLCommStructMaster Is Nothing) Then
                objSQLCommStructMaster = Nothing
            End If

        End Try

    End Function

#End Region

End Class
