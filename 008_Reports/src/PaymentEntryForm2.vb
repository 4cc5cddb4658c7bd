Imports ZALDETIAPaymentGateway

Partial Public Class PaymentEntryForm2

#Region "VARIABLES"
    Private mstrCompName As String = Resources2.StringTable.GetString2(105700)
    Private mobjPayment As PaymentRecord5
    Private mintMasterId As Integer
    Private mdblCurrOrigRate As Double
    Private mblnDateLoading As Boolean
    Private mintPayType As Integer = 0
    Private mblnSwiped As Boolean
    Private mblnMsgShown As Boolean
    Private mblnMultiPayMode As Boolean
    Private mintUsedPaymentType As Integer
    Private mintWinHostId As Integer
#End Region

    ''' <summary>
    ''' Function Invoked When Calling this form
    ''' </summary>
    ''' <param name="intMasterId">Parameter for MasterId.</param>
    ''' <remarks></remarks>
    Public Sub ShowForTransaction(ByVal intMasterId As Integer)
        ' Load reads mintMasterId, so it must be set before ShowDialog. A value above 0 opens that
        ' payment; 0 or less opens a blank new payment.
        mintMasterId = intMasterId
        Me.ShowDialog()
    End Sub

#Region "FUNCTIONS"

#Region "Populate PAYMENT DETAILS IN EDIT MODE"
    ''' <summary>
    ''' Function that added the payment details into the form controls.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function mfblnPopulateForm() As Boolean
        Try
            With mobjPayment
                If .LoadPayment() Then
                    ' Receipt text maps to customer name, paid-by to reference and pay type to
                    ' batch number. cboPayType.Tag keeps the loaded value for the pay-type check
                    ' in mfblnValidatePayment.
                    txtReceipt.Text = .GetCustomerName()
                    cboCategory.SelectedValue = .GetTransactionType()
                    cboPaidBy.Text = .GetReference()
                    txtCardNo.Text = .GetCardNumber()
                    cboPayType.SelectedValue = .GetBatchNumber()
                    cboPayType.Tag = .GetBatchNumber()
                    dtpDate.Value = .GetTransactionDate()
                    masktxtValidTill.Text = .GetExpiryDate()
                    txtAmtPaid.Text = Format(.GetAmount(), AppState.AmountFormat)
                    ' The tax box is stored as the record's surcharge and the tip box as its tax.
                    ' mfblnSavePayment writes them back the same way, so any change must be made
                    ' in both places.
                    txtTax.Text = Format(.GetSurcharge(), AppState.AmountFormat)
                    txtAuthorizeNo.Text = .GetAuthenticationCode()
                    mdblCurrOrigRate = AppState.RunDailyTotalsProcedure(dtpDate.Value)
                    txtTipAmount.Text = Format(.GetTax(), AppState.AmountFormat)
                    txtRemark.Text = .GetNotes()
                Else
                    mfblnPopulateForm = False
                    Exit Function
                End If
                ' Taken after loading, so the stored values become the baseline and an untouched
                ' record is not reported as changed. This is skipped when LoadPayment returns
                ' False.
                pSetControlsTag()
                pControlButtons(True)
                mfblnPopulateForm = True
            End With
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106084), ex.Message, "")
            mfblnPopulateForm = False
        Finally
        End Try
    End Function
#End Region

#Region "Control Buttons for Controls according to PayMode"
    ''' <summary>
    ''' One Function that controls the receipt fields enabled or disabled, 
    ''' according to type of PayMode.
    ''' param (bln = False).
    ''' </summary>
    ''' <param name="pbln"></param>
    ''' <remarks></remarks>
    Private Sub pControlButtons(Optional ByVal pbln As Boolean = False)
        Try
            ' mintPayType is refreshed only here, and mfblnValidatePayment and mfblnSavePayment
            ' both read it, so this must run after every change of cboPayType. Type 3 is the only
            ' type that keeps card fields and is charged through the gateway.
            mintPayType = AppState.NodeParentMap(CInt(cboPayType.SelectedValue))
            If mintPayType = 3 Then
                ' pbln is True only when called from mfblnPopulateForm. A saved type-3 payment is
                ' then shown with its amounts, date, pay type and card fields locked.
                If pbln Then
                    txtCardNo.Enabled = False
                    txtAuthorizeNo.Enabled = False
                    masktxtValidTill.Enabled = False
                    cboPayType.Enabled = False
                    txtAmtPaid.Enabled = False
                    txtTax.Enabled = False
                    txtTipAmount.Enabled = False
                    dtpDate.Enabled = False
                Else
                    cboPayType.Enabled = True
                    txtCardNo.Enabled = True
                    txtAuthorizeNo.Enabled = True
                    masktxtValidTill.Enabled = True
                    txtAmtPaid.Enabled = True
                    txtTax.Enabled = True
                    txtTipAmount.Enabled = True
                    dtpDate.Enabled = True
                    If Not mblnDateLoading Then
                        txtCardNo.Text = ""
                        txtAuthorizeNo.Text = ""
                        masktxtValidTill.Text = ""
                    End If
                End If
            Else
                ' For any type other than 3, the card number, authorization and expiry are emptied
                ' and locked. This happens even in edit mode, right after mfblnPopulateForm has
                ' filled them.
                txtCardNo.Enabled = False
                txtAuthorizeNo.Enabled = False
                masktxtValidTill.Enabled = False
                txtCardNo.Text = ""
                txtAuthorizeNo.Text = ""
                masktxtValidTill.Text = ""
                cboPayType.Enabled = True
            End If
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106088), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Reset Entire Form"
    ''' <summary>
    ''' The Function that will reset the form according to Add/Edit mode.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub pForm_Reset()
        Dim strErrList As String
        Try
            strErrList = ""
            With dtpDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.ReferenceDate
                .Enabled = True
            End With
            txtAuthorizeNo.Text = ""
            txtCardNo.Text = ""
            txtReceipt.Text = ""
            ' Starting amounts come from the string table and are formatted like every amount
            ' here, with AppState.AmountFormat as the format string.
            txtAmtPaid.Text = Format(Resources2.StringTable.GetString2(106092), AppState.AmountFormat)
            txtTotalAmt.Text = Format(Resources2.StringTable.GetString2(106096), AppState.AmountFormat)
            txtTax.Text = Format(Resources2.StringTable.GetString2(106100), AppState.AmountFormat)
            txtTipAmount.Text = Format(Resources2.StringTable.GetString2(106104), AppState.AmountFormat)
            txtRemark.Text = ""
            mfblnLoadPayMode()
            If cboPayType.Items.Count > 0 Then
                cboPayType.SelectedIndex = 0
            End If
            ' Set after the list is bound and the first item selected, so the pay type can only be
            ' picked from the list.
            cboPayType.DropDownStyle = ComboBoxStyle.DropDownList
            pControlButtons()
            mobjPayment.FillComboBoxFirst(cboCategory)
            If cboCategory.Items.Count > 0 Then
                cboCategory.SelectedIndex = 0
            End If
            mobjPayment.FillComboBoxSecond(cboPaidBy)
            If cboPaidBy.Items.Count > 0 Then
                cboPaidBy.SelectedIndex = 0
            End If
            mdblCurrOrigRate = AppState.RunDailyTotalsProcedure(dtpDate.Value)
            pSetControlsTag()
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106108), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Text Change Properties"
    ''' <summary>
    ''' Each Controls will trigger, and set the Any changes on Textbox Tag property.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub pSetControlsTag()
        Try
            txtReceipt.Tag = txtReceipt.Text
            ' Amounts are kept as numbers, so reformatting on LostFocus (for example "5" to
            ' "5.00") does not count as a change.
            txtTax.Tag = Val(txtTax.Text)
            txtAmtPaid.Tag = Val(txtAmtPaid.Text)
            txtTotalAmt.Tag = Val(txtTotalAmt.Text)
            txtTipAmount.Tag = Val(txtTipAmount.Text)
            txtRemark.Tag = txtRemark.Text
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106112), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "FUNCTION Checking for Form changes"
    ''' <summary>
    ''' Function that check the changes from controls in Added & Edited Mode.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function mfblnPmtFrmHasChgs() As Boolean
        Try
            ' Or evaluates every comparison, and amounts are compared by Val, so only a change of
            ' numeric value counts for them.
            If txtReceipt.Text <> txtReceipt.Tag _
            Or Val(txtTax.Text) <> Val(txtTax.Tag) _
            Or Val(txtAmtPaid.Text) <> Val(txtAmtPaid.Tag) _
            Or Val(txtTotalAmt.Text) <> Val(txtTotalAmt.Tag) _
            Or txtRemark.Text <> txtRemark.Tag _
            Or Val(txtTipAmount.Text) <> Val(txtTipAmount.Tag) Then
                mfblnPmtFrmHasChgs = True
                Exit Function
            End If
            mfblnPmtFrmHasChgs = False
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106116), ex.Message, "")
            mfblnPmtFrmHasChgs = False
        End Try
    End Function
#End Region

#Region "Save Payment Details and Verification of Data to be saved"
    ''' <summary>
    ''' Function that will check the field if there is an entered values or no values.
    ''' If there are no values entered it will prompt the user error message and automatically
    ''' focus that invalid controls.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function mfblnValidatePayment() As Boolean
        Dim strErrList As String = ""
        Try
            'Verify that all mandatory fields are entered
            If Val(txtAmtPaid.Text) = 0 Then
                ' Val returns 0 for empty or non-numeric text, so a blank amount is rejected along
                ' with an explicit zero.
                strErrList = Localizer.GetText(111, Resources2.StringTable.GetString2(106120)) 'Amount Paid
            End If
            If Len(strErrList) <> 0 Then
                strErrList = Localizer.GetText(112, Resources2.StringTable.GetString2(106124)) + vbCrLf + strErrList + Localizer.GetText(113, Resources2.StringTable.GetString2(106132))
                zaldetiaMsgBox.Show(strErrList, AppState.AppTitle, MessageBoxIcon.Error)
                txtAmtPaid.Focus()
                mfblnValidatePayment = False
                Exit Function
            End If
            ' Fails without any message when editing (mintMasterId above 0), mintPayType is 3, and
            ' it differs from the type of cboPayType.Tag, the pay mode loaded from the record.
            If mintMasterId > 0 _
            AndAlso mintPayType <> AppState.NodeParentMap(CInt(cboPayType.Tag)) _
            And mintPayType = 3 Then
                mfblnValidatePayment = False
                Exit Function
            End If
            mfblnValidatePayment = True
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106136), ex.Message, "")
            mfblnValidatePayment = False
        End Try
    End Function

    ''' <summary>
    ''' The function that will send the values into the dB after successfully verified and validated.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function mfblnSavePayment() As Boolean
        Dim strWinHostTransId, strWinHostResText As String
        strWinHostTransId = ""
        strWinHostResText = ""
        Dim objPG As ASIPG
        Dim intHostId As Integer

        Try
            'Call mfblnValidatePayment to ensure data entered is valid and complete
            If Not mfblnValidatePayment() Then
                mfblnSavePayment = False
                Exit Function
            ElseIf mintPayType = 3 And AppState.PaymentGatewayMode > 0 _
            And Not mblnSwiped _
            And Not mblnMsgShown AndAlso Not SalesHelpers.ValidateLicenseDate(CInt(Val(cboPayType.SelectedValue)), dtpDate.Value) Then
                ' Leaves with the default False for a type-3 payment in gateway mode that was not
                ' swiped and has no message shown yet, when ValidateLicenseDate fails. AndAlso
                ' keeps ValidateLicenseDate from running unless all the earlier conditions hold.
                Exit Function
            End If
            'First Run it is 0, If Amount has been paid, then TransactionID has some value. Under this condition, there is no chance of continuing previous payment transaction
            If mintMasterId <= 0 AndAlso mintPayType = 3 Then
                objPG = New ASIPG(AppState.GatewayAddress, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

                intHostId = PaymentOperations.ChargePayment(txtCardNo, Nothing, masktxtValidTill, txtPGPaymentBy, "", "", "", "", "", False, cboPayType, AppState.IsCloudOffline)
            End If

            With mobjPayment
                .SetReceiptId(mintMasterId)
                .SetAuthenticationCode(txtAuthorizeNo.Text)
                .SetRefundFlag(-1)
                If AppState.PaymentGatewayMode > 0 Then
                    ' IsCaptured is True only when gateway mode is on and the selected pay mode is
                    ' a key of AppState.CodeNames.
                    If AppState.CodeNames.ContainsKey(CInt(cboPayType.SelectedValue)) Then
                        'Contains key is actually one of the active PayMode that can be run / use from Paymentgateway.
                        .SetIsCaptured(True)
                    Else
                        .SetIsCaptured(False)
                    End If
                Else
                    .SetIsCaptured(False)
                End If
                If mintMasterId <= 0 Then
                    .SetGatewayPaymentId(intHostId)
                End If
                .SetTransactionType(CInt(cboCategory.SelectedValue))
                .SetBatchNumber(CInt(cboPayType.SelectedValue))
                .SetTransactionDate(dtpDate.Value)
                .SetReference(Trim(cboPaidBy.Text))
                .SetCustomerName(Trim(txtReceipt.Text))
                .SetAmount(Val(txtAmtPaid.Text))
                .SetSurcharge(Val(txtTax.Text))
                .SetNotes(txtRemark.Text)
                .SetTax(Val(txtTipAmount.Text))
                mfblnSavePayment = .PostPayment(1)
            End With
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106140), ex.Message, "")
            mfblnSavePayment = False
        End Try
    End Function
#End Region

#End Region

#Region "PROCEDURES"

#Region "PRIVATE"

#Region "Numbers Only/ $ and Decimal Place"
    ''' <summary>
    ''' Key press Event for Textbox that will only allow number and decimal places to be used.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub pNumberOnly()
        Try
            AddHandler txtAmtPaid.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtAuthorizeNo.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtCardNo.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtReceipt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTax.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTipAmount.GotFocus, AddressOf SalesHelpers.SelectAllText

            AddHandler txtAmtPaid.KeyPress, AddressOf pValidateNumbers
            AddHandler txtTax.KeyPress, AddressOf pValidateNumbers
            AddHandler txtTipAmount.KeyPress, AddressOf pValidateNumbers
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106144), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Key press handler that limits the amount fields to numeric input.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pValidateNumbers(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Try
            If CallByName(CallByName(sender, Resources2.StringTable.GetString2(106148), CallType.Get), Resources2.StringTable.GetString2(106152), CallType.Method, Resources2.StringTable.GetString2(106156)) _
            And Equals(Resources2.StringTable.GetString2(106160), e.KeyChar.ToString()) Then
                ' Setting e.Handled to True discards the typed character. The member names and
                ' characters tested here are read through CallByName from the string table.
                e.Handled = True
            ElseIf Equals(Resources2.StringTable.GetString2(106164), e.KeyChar.ToString()) _
            And CallByName(CallByName(sender, Resources2.StringTable.GetString2(106168), CallType.Get), Resources2.StringTable.GetString2(106172), CallType.Get) > 0 Then
                e.Handled = SalesHelpers.IsNumericKeyAllowed(CChar(CallByName(sender, Resources2.StringTable.GetString2(106176), CallType.Get)), sender, True, True)
            ElseIf Equals(Resources2.StringTable.GetString2(106180), e.KeyChar.ToString()) _
            And CallByName(CallByName(sender, Resources2.StringTable.GetString2(106184), CallType.Get), Resources2.StringTable.GetString2(106188), CallType.Get) = 0 Then
                e.Handled = False
            ElseIf SalesHelpers.IsNumericKeyAllowed(e.KeyChar, sender, True, True) Then
                e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, sender, True, True)
            End If
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106192), ex.Message, "")
        End Try
    End Sub
#End Region

    'Dynamically input the amount
    ''' <summary>
    ''' Function that will input a dynamic value into the text controls.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub pCalcValues()
        Try
            ' Total is amount + tax + tip; for example 100 + 8.25 + 15 gives 123.25. Val reads
            ' only the leading number, with a period as the decimal separator, so "1,200.00"
            ' counts as 1. This runs from all three TextChanged handlers. Reformatting on
            ' LostFocus raises TextChanged again and recomputes the total.
            txtTotalAmt.Text = Format(Val(txtAmtPaid.Text) + Val(txtTax.Text) + Val(txtTipAmount.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106196), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "EVENTS"
    ''' <summary>
    ''' Event triggered  when the form is Activated.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pPaymentFrm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Event triggered when the form is ready to close or cancel.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pPaymentFrm_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim intChoice As Integer
        Dim strPromptMsg As String
        strPromptMsg = ""
        Try
            ' If mfblnPmtFrmHasChgs hits an exception it returns False, and the form then closes
            ' without a prompt.
            If mfblnPmtFrmHasChgs() Then
                'Message asking if they want to save the change
                strPromptMsg = Localizer.GetText(114, Resources2.StringTable.GetString2(106200))
                intChoice = zaldetiaMsgBox.Show(strPromptMsg, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Asterisk)
                ' Yes saves, and the form stays open if the save fails. No closes without saving.
                ' Any other answer keeps the form open.
                If intChoice = MsgBoxResult.Yes Then
                    If Not mfblnSavePayment() Then
                        e.Cancel = True 'Still display this form, and not set to close
                    End If
                ElseIf intChoice <> MsgBoxResult.No Then
                    e.Cancel = True 'The form is still there.
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106204), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Event triggered when the form is Loading.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pPaymentFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            mblnDateLoading = False
            ' Must be created before pForm_Reset, which fills the category and paid-by combos
            ' through it.
            mobjPayment = New PaymentRecord5
            mobjPayment.SetReceiptId(mintMasterId)

            txtCardNo.TextBoxType = pgTextBox.TextBoxTypes.PaymentGateway_CreditCardNumber
            cboPayType.ComboBoxType = pgComboBox.ComboBoxTypes.AllPmtModes
            txtPGPaymentBy.TextBoxType = pgTextBox.TextBoxTypes.PaymentGateway_FullName
            txtSwipeCard.TextBoxType = pgTextBox.TextBoxTypes.PaymentGateway_PrimaryAcctNumAndExpiration
            ' The swipe button is offered only for new payments, and only when
            ' AppState.IsHighlightEnabled is set.
            If AppState.IsHighlightEnabled And mintMasterId <= 0 Then
                btnSwipeCard.Visible = True
            Else
                btnSwipeCard.Visible = False
            End If
            ' Registers the focus and key handlers once, before the reset fills the boxes.
            pNumberOnly()
            pForm_Reset()
            If mintMasterId > 0 Then
                hdrTitle.Text = Localizer.GetText(119, Resources2.StringTable.GetString2(106208))
                ' Editing offers only Save & Close.
                btnSave.Visible = False
                ' If loading fails, the form closes from inside Load.
                If Not mfblnPopulateForm() Then
                    Me.Close()
                End If
            Else
                hdrTitle.Text = Localizer.GetText(120, Resources2.StringTable.GetString2(106212))
            End If
            ' Until this point cboPayType_SelectedIndexChanged is ignored, so filling and
            ' selecting the pay type during reset and populate does not run pControlButtons again.
            ' pControlButtons clears the card fields for type 3 only while this flag is still
            ' False.
            mblnDateLoading = True
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106216), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Event triggered when the user clicked the save button. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If mfblnSavePayment() Then
                ' Clears the form for the next new payment; pForm_Reset also takes a new baseline.
                ' The same record object is reused for the next entry, so its transaction type and
                ' gateway id are zeroed.
                pForm_Reset()
                mobjPayment.SetTransactionType(0)
                My.Forms.GetPaymentListForm().RefreshPayments()
                cboPaidBy.Focus()
                mobjPayment.SetGatewayPaymentId(0)
            End If
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106220), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Event that is triggered when the user select paytype from combo box.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboPayType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPayType.SelectedIndexChanged
        Try
            If Not mblnDateLoading Then
                Exit Sub
            End If
            pControlButtons()
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106224), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Event triggered when the user clicked the save and close button.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If mfblnSavePayment() Then
                ' Resets the change baseline to the values just saved, so the FormClosing handler
                ' finds no changes and closes without asking a second time.
                pSetControlsTag()
                Me.Close()
            End If
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106228), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Event triggered when leaving the control.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtAmtPaid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmtPaid.LostFocus
        Try
            txtAmtPaid.Text = Format(Val(txtAmtPaid.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106232), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Event triggered when the user keypress the text chnaged property.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtAmtPaid_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmtPaid.TextChanged
        Try
            pCalcValues()
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106236), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Event triggering the cancel button (Form Closing)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Close still raises FormClosing, so Cancel also asks about unsaved changes.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Event triggered when the user selectintg date and leaving the control .
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dtpDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dtpDate.Validating
        Try
            ' The rate depends on the date, so it is fetched again whenever the date box is left;
            ' reset and populate also fetch it.
            mdblCurrOrigRate = AppState.RunDailyTotalsProcedure(dtpDate.Value)
        Catch ex As Exception
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106240), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Load the PayMode according to Payment Gateway Table and Host Setting.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mfblnLoadPayMode()
        Dim dctOptionalParam As New Dictionary(Of String, String)
        Dim strFilterCriteria As String
        ' Back-date mode is used when the gateway work date is later than the reference date,
        ' compared as numbers via Val. BackDate is sent in both modes, HostDate only in host-date
        ' mode, and HostCondition is always 4.
        If Val(AppState.GatewayWorkDate) > Val(DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then
            strFilterCriteria = Resources2.StringTable.GetString2(106244) 'Back Date mode
            dctOptionalParam.Add("BackDate", DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
        Else
            strFilterCriteria = Resources2.StringTable.GetString2(106252) 'Host Date Mode
            dctOptionalParam.Add("BackDate", DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
            dctOptionalParam.Add("HostDate", AppState.GatewayWorkDate)
        End If
        dctOptionalParam.Add("HostCondition", 4)
        DatabaseModule.BindLookupWithParameters(strFilterCriteria, cboPayType, dctOptionalParam, False, False)
        dctOptionalParam = Nothing
    End Sub

    Private Sub cboPaidBy_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPaidBy.LostFocus
        ' The payer typed here is copied to txtPGPaymentBy, the name box passed to ChargePayment.
        txtPGPaymentBy.Text = cboPaidBy.Text
    End Sub
    ''' <summary>
    ''' This procedure is triggered if user clicks on Payment Gateway CardNo Textbox.
    ''' This will Display additional details of the card that is storeed in Payment
    ''' Gateway.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub movCardNo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCardNo.DoubleClick
        ' Host details are shown only for a saved payment that has a gateway id, and only when
        ' AppState.ConfigValue07 is 1.
        If AppState.ConfigValue07 = 1 AndAlso (mintMasterId > 0 And mobjPayment.GetGatewayPaymentId() > 0) Then
            'Only display if there is PG HostID 
            My.Forms.GetHostDetailForm().ShowHostDetail(mobjPayment.GetGatewayPaymentId(), mobjPayment.GetSettlementId())
            My.Forms.SetHostDetailForm(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' This Event will validated the control and affect the tax whether is valid or not and 
    ''' properly formatted using the currency format that is predefined in application.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtTax_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTax.LostFocus
        txtTax.Text = Format(Val(txtTax.Text), AppState.AmountFormat)
    End Sub

    ''' <summary>
    ''' Format Value of Tip Amount changes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtTipAmount_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTipAmount.LostFocus
        txtTipAmount.Text = Format(Val(txtTipAmount.Text), AppState.AmountFormat)
    End Sub

    ''' <summary>
    ''' Calculate Amount Based on these TextChanged
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtTipAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTipAmount.TextChanged
        pCalcValues()
    End Sub

    Private Sub txtTax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTax.TextChanged
        pCalcValues()
    End Sub

    Private Sub btnSwipeCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSwipeCard.Click
        Try
            ' Removes Save as the accept button, so an Enter key arriving in the swipe box does
            ' not press Save.
            Me.AcceptButton = Nothing
            txtCardNo.Text = ""
            txtCardNo.Text = ""
            txtCardNo.Tag = 0
            masktxtValidTill.Text = ""
            txtCardNo.Visible = True
            txtSwipeCard.Visible = True
            txtSwipeCard.Enabled = True
            txtSwipeCard.Focus()
            txtSwipeCard.Text = ""
        Catch ex As Exception
            Dim strMsg As Object
            strMsg = Localizer.GetText(136, Resources2.StringTable.GetString2(106268)) + vbCrLf + Localizer.GetText(137, Resources2.StringTable.GetString2(106276))
            AppState.HandleError(mstrCompName + Resources2.StringTable.GetString2(106280), ex.Message, "")
        End Try
    End Sub
#End Region

#End Region

End Class
