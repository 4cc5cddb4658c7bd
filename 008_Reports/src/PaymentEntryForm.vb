' Drives a modal dialog for entering a new payment or viewing an existing one, backed by a single
' PaymentRecord4 instance. ShowForPayment stores the record id, and the Load handler then creates
' the record object, binds the lookups through ResetControls and, for an existing id, fills the
' controls through LoadPayment. StoreOriginalValues snapshots control values into their Tag
' properties, and HasChanges compares against that snapshot, so the closing handler can offer to
' save. SavePayment validates, charges through the payment gateway only for a new type-3 entry,
' copies the controls into the record and saves it. The module-level mPaymentType, refreshed by
' SetPaymentControls, decides both which fields are editable and whether a charge happens.
Imports ComponentFactory.Krypton.Toolkit
Imports System.ComponentModel

Public Class PaymentEntryForm
    ''' <summary>
    ''' Prefix joined with a per-method suffix in every HandleError call, so each reported error
    ''' names the routine it came from.
    ''' </summary>
    Private mModuleName As String = Resources2.StringTable.GetString2(104504)
    Private mPaymentRecord As PaymentRecord4
    ''' <summary>
    ''' Set by ShowForPayment before the dialog opens; a value above zero means an existing record,
    ''' and zero or less means a new entry.
    ''' </summary>
    Private mRecordId As Integer
    Private mDailyTotal As Double
    ''' <summary>
    ''' Stays False while the Load handler binds and fills controls, so
    ''' cboPayType_SelectedIndexChanged ignores the selection changes that loading causes.
    ''' </summary>
    Private mIsLoaded As Boolean
    ''' <summary>
    ''' Type that the selected pay-type maps to, cached by SetPaymentControls and later read by
    ''' ValidateEntry and SavePayment, so it reflects the last successful mapping.
    ''' </summary>
    Private mPaymentType As Integer = 0

    Public Sub ShowForPayment(eRecordControl As Integer)
        ' Stored before ShowDialog because the Load handler, which runs inside ShowDialog, reads
        ' mRecordId to pick between new and existing mode.
        mRecordId = eRecordControl
        Me.ShowDialog()
    End Sub

    Private Function LoadPayment() As Boolean
        Try
            With mPaymentRecord
                ' The combos must already be bound by ResetControls for the SelectedValue
                ' assignments below to find matching items.
                If .Load() Then
                    txtReceipt.Text = .CustomerName
                    cboCategory.SelectedValue = .BatchNumber
                    cboPayTo.Text = .ReferenceNumber
                    txtCardNo.Text = .CardNumber
                    cboPayType.SelectedValue = Val(.StatusCode)
                    ' The raw stored status code is kept in the Tag so ValidateEntry can compare
                    ' the record's original type against a new selection.
                    cboPayType.Tag = .StatusCode
                    dtpDate.Text = .TransactionDate
                    masktxtValidTill.Text = .ExpiryDate
                    ' Setting the three amount boxes fires their TextChanged handlers, so
                    ' txtTotalAmt is recomputed before StoreOriginalValues captures the baseline.
                    txtAmtPaid.Text = Format(.Amount, AppState.AmountFormat)
                    txtTax.Text = Format(.Surcharge, AppState.AmountFormat)
                    txtAuthoNo.Text = .AuthCode
                    mDailyTotal = AppState.RunDailyTotalsProcedure(dtpDate.Value)

                    txtTipAmount.Text = Format(.Discount, AppState.AmountFormat)
                    txtRemark.Text = .Notes
                    Call StoreOriginalValues()
                    ' Passing True locks every payment field, including the type combo, when the
                    ' loaded type is 3; for other types only the card fields are locked.
                    Call SetPaymentControls(True)
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(mModuleName & Resources2.StringTable.GetString2(104864), ex.Message, "")
            Return False
        Finally
        End Try

    End Function

    'Enable or disable the card fields depending on the selected payment type.
    Private Sub SetPaymentControls(Optional eDoClear As Boolean = False)
        Try
            ' If the lookup throws, the error is reported and mPaymentType keeps its previous
            ' value, so later checks use the older type.
            mPaymentType = AppState.NodeParentMap.Item(cboPayType.SelectedValue)
            If mPaymentType = 3 Then
                ' The True path is used when showing a loaded record; the False path is used for a
                ' new entry or a type change and also blanks the card number, auth code and
                ' expiry.
                If eDoClear = True Then
                    txtCardNo.Enabled = False
                    txtAuthoNo.Enabled = False
                    masktxtValidTill.Enabled = False
                    cboPayType.Enabled = False
                    txtAmtPaid.Enabled = False
                    txtTax.Enabled = False
                    txtTipAmount.Enabled = False
                Else
                    txtCardNo.Enabled = True
                    txtAuthoNo.Enabled = True
                    masktxtValidTill.Enabled = True
                    txtAmtPaid.Enabled = True
                    txtTax.Enabled = True
                    txtTipAmount.Enabled = True
                    txtCardNo.Text = ""
                    txtAuthoNo.Text = ""
                    masktxtValidTill.Text = ""
                End If
            Else
                ' For any type other than 3, the amount fields keep whatever enabled state they
                ' already had; only the card fields and the type combo are set.
                txtCardNo.Enabled = False
                txtAuthoNo.Enabled = False
                masktxtValidTill.Enabled = False
                cboPayType.Enabled = True
            End If
        Catch ex As Exception
            AppState.HandleError(mModuleName & Resources2.StringTable.GetString2(104868), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Brings the form to its new-entry defaults and finishes by taking a fresh baseline, so
    ''' HasChanges reports False right after a reset.
    ''' </summary>
    Private Sub ResetControls()
        Try
            With dtpDate
                .Format = Windows.Forms.DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.ReferenceDate
                .Enabled = True
            End With

            txtAuthoNo.Text = ""
            txtCardNo.Text = ""
            txtReceipt.Text = ""
            ' Formatting the zero amounts raises TextChanged, so ComputeTotal rewrites txtTotalAmt
            ' from the three parts anyway.
            txtAmtPaid.Text = Format("0.00", AppState.AmountFormat)

            txtTotalAmt.Text = Format("0.00", AppState.AmountFormat)
            txtTax.Text = Format("0.00", AppState.AmountFormat)
            txtTipAmount.Text = Format("0.00", AppState.AmountFormat)
            txtRemark.Text = ""
            Call BindPaymentTypes()

            ' Setting the index here does not reach SetPaymentControls through the event while
            ' mIsLoaded is False, hence the explicit call that follows.
            If cboPayType.Items.Count > 0 Then cboPayType.SelectedIndex = 0
            cboPayType.DropDownStyle = ComboBoxStyle.DropDownList
            SetPaymentControls()

            ' Depends on mPaymentRecord already existing, which is why the Load handler creates it
            ' before calling ResetControls.
            mPaymentRecord.PopulateLookupCombo(cboCategory)

            If cboCategory.Items.Count > 0 Then cboCategory.SelectedIndex = 0

            mPaymentRecord.PopulateSecondLookupCombo(cboPayTo)
            If cboPayTo.Items.Count > 0 Then cboPayTo.SelectedIndex = 0

            mDailyTotal = AppState.RunDailyTotalsProcedure(dtpDate.Value)
            Call StoreOriginalValues()

        Catch ex As Exception
            AppState.HandleError(mModuleName & Resources2.StringTable.GetString2(104888), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Numeric fields are stored as Val results, so the stored value does not depend on formatting:
    ''' "12.50" and "12.5" both store 12.5.
    ''' </summary>
    Private Sub StoreOriginalValues()
        Try
            'Common controls' Tags
            txtAuthoNo.Tag = txtAuthoNo.Text
            txtReceipt.Tag = txtReceipt.Text

            txtTax.Tag = Val(txtTax.Text)
            txtAmtPaid.Tag = Val(txtAmtPaid.Text)
            txtTotalAmt.Tag = Val(txtTotalAmt.Text)
            txtTipAmount.Tag = Val(txtTipAmount.Text)
            txtRemark.Tag = txtRemark.Text

        Catch ex As Exception
            AppState.HandleError(mModuleName & Resources2.StringTable.GetString2(104892), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Only these seven fields are compared; editing the combos, the date or the card number alone
    ''' does not count as a change. Numeric fields go through Val, so reformatting on LostFocus is
    ''' not a change. An exception yields False, which lets the form close without a prompt.
    ''' </summary>
    Private Function HasChanges() As Boolean
        Try
            If (txtReceipt.Text <> txtReceipt.Tag) _
                Or (txtAuthoNo.Text <> txtAuthoNo.Tag) _
                Or (Val(txtTax.Text) <> Val(txtTax.Tag)) _
                Or (Val(txtAmtPaid.Text) <> Val(txtAmtPaid.Tag)) _
                Or (Val(txtTotalAmt.Text) <> Val(txtTotalAmt.Tag)) _
                Or (txtRemark.Text <> txtRemark.Tag) _
                Or (Val(txtTipAmount.Text) <> Val(txtTipAmount.Tag)) Then

                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            AppState.HandleError(mModuleName & Resources2.StringTable.GetString2(104896), ex.Message, "")
            Return False
        End Try

    End Function

    Private Function ValidateEntry() As Boolean
        Dim sMessage As String = ""
        Dim sTitle As String = Resources2.StringTable.GetString2(104900)

        ' Val of an unparsable or empty string is 0, so text such as "abc" fails here as zero.
        If Val(txtAmtPaid.Text) = 0.0 Then sMessage = MessageCatalog.Translate(111, Resources2.StringTable.GetString2(104904)) 'Amount  cannot be zero

        ' A blank box also fails the zero test above; this assignment comes later, so the blank
        ' message replaces the zero message.
        If (Trim(txtAmtPaid.Text) = "") Then sMessage = MessageCatalog.Translate(111, Resources2.StringTable.GetString2(104908)) 'Amount cannot be blank

        ' Len returns a nonzero count for any message, which converts to True, so any failure
        ' shows the composed warning and returns False.
        If Len(sMessage) Then
            sMessage = MessageCatalog.Translate(112, Resources2.StringTable.GetString2(104912)) & Resources2.StringTable.GetString2(104916) & sMessage & MessageCatalog.Translate(113, Resources2.StringTable.GetString2(104920))
            zaldetiaMsgBox.Show(sMessage, AppState.AppTitle, MessageBoxIcon.Warning)
            txtAmtPaid.Focus()
            Return False
        End If

        ' For an existing record, a type-3 selection that differs from the type of the stored
        ' status code is rejected without any message.
        If mRecordId > 0 AndAlso mPaymentType <> AppState.NodeParentMap(CInt(cboPayType.Tag)) And mPaymentType = 3 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Validation runs before the gateway call, so an entry with a zero or blank amount is never
    ''' charged. The charge happens only for a new record of type 3. For any other new record lAuthNo
    ''' stays 0, and an existing record keeps its stored PaymentMethodId.
    ''' </summary>
    Private Function SavePayment() As Boolean
        Dim lAuthNo As Integer
        Dim sMessage As String = ""
        Try
            ' Validation comes first, so a failed check returns before any gateway call or change
            ' to mPaymentRecord.
            If Not ValidateEntry() Then
                Return False
            End If
            ' --------------------------------------------------------------------------------------------------------------------
            If (mRecordId <= 0) Then
                If mPaymentType = 3 Then
                    Dim pgLocal As New ZALDETIAPaymentGateway.ASIPG(AppState.DatabaseType, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                    'Calling Auth Capture
                    lAuthNo = PaymentOperations.ChargePayment(txtCardNo, Nothing, masktxtValidTill, txtPGPaymentTo, "", "", "", "", "", False, cboPayType, AppState.IsCloudOffline)
                End If
            Else
                lAuthNo = mPaymentRecord.PaymentMethodId
            End If

            With mPaymentRecord
                ' For a new entry this copies the zero or negative id, which the record's Save
                ' receives along with every other field.
                .PaymentId = mRecordId
                .AuthCode = txtAuthoNo.Text
                .PaymentMethodId = lAuthNo
                .BatchNumber = cboCategory.SelectedValue
                .StatusCode = cboPayType.SelectedValue
                .TransactionDate = dtpDate.Text
                .ReferenceNumber = Trim(cboPayTo.Text)
                .CustomerName = Trim(txtReceipt.Text)
                .Amount = Val(txtAmtPaid.Text)
                .Surcharge = Val(txtTax.Text)
                .Notes = txtRemark.Text
                .Discount = Val(txtTipAmount.Text)
                'Insert/Update Master Record and Detail Record
                Return .Save(1)
            End With
        Catch ex As Exception
            AppState.HandleError(mModuleName & Resources2.StringTable.GetString2(104924), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each box selects its whole text on focus, and the three amount boxes share one key filter.
    ''' </summary>
    Private Sub AttachHandlers()
        AddHandler txtAmtPaid.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtAuthoNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCardNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtReceipt.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtTax.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtTotalAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtTipAmount.GotFocus, AddressOf SalesHelpers.SelectAllText

        AddHandler txtAmtPaid.KeyPress, AddressOf AmountField_KeyPress
        AddHandler txtTax.KeyPress, AddressOf AmountField_KeyPress
        AddHandler txtTipAmount.KeyPress, AddressOf AmountField_KeyPress

    End Sub

    ''' <summary>
    ''' Compares each key with characters from the string table and reads a nested property of the
    ''' sender late-bound through CallByName. Setting e.Handled to True suppresses the key.
    ''' </summary>
    Private Sub AmountField_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Try
            If sender.Text.IndexOf(Resources2.StringTable.GetString2(104936)) >= 0 And e.KeyChar.ToString.Equals(Resources2.StringTable.GetString2(104940)) Then
                e.Handled = True
            ElseIf e.KeyChar.ToString.Equals(Resources2.StringTable.GetString2(104944)) And CallByName(CallByName(sender, Resources2.StringTable.GetString2(104948), CallType.Get), Resources2.StringTable.GetString2(104952), CallType.Get) > 0 Then
                e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, sender, True, True)
            ElseIf e.KeyChar.ToString.Equals(Resources2.StringTable.GetString2(104960)) And CallByName(CallByName(sender, Resources2.StringTable.GetString2(104964), CallType.Get), Resources2.StringTable.GetString2(104968), CallType.Get) = 0 Then
                e.Handled = False
            Else
                ' Handled is set only when the helper returns True, so otherwise the key passes
                ' with whatever value Handled already had.
                If SalesHelpers.IsNumericKeyAllowed(e.KeyChar, sender, True, True) Then e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, sender, True, True)
            End If
        Catch ex As Exception
            AppState.HandleError(mModuleName & Resources2.StringTable.GetString2(104972), ex.Message, "")
        End Try
    End Sub

    Private Sub ComputeTotal()
        Try
            ' Val treats empty or unparsable parts as 0; for example, 100 + 8.5 + 10 gives 118.5,
            ' shown in AmountFormat.
            txtTotalAmt.Text = Format(Val(txtAmtPaid.Text) + Val(txtTax.Text) + Val(txtTipAmount.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(mModuleName & Resources2.StringTable.GetString2(104976), ex.Message, "")
        End Try

    End Sub

    Private Sub PaymentEntryForm_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    Private Sub PaymentEntryForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim iResponse As Integer
        Dim sMessage As String = ""
        ' ------------------------------------------------------------------------------------------------------------

        If HasChanges() Then
            ''Save data on exit
            sMessage = MessageCatalog.Translate(114, Resources2.StringTable.GetString2(104980))
            ' Yes saves and closes only if the save succeeds, No closes without saving, and Cancel
            ' or any other answer keeps the form open.
            iResponse = zaldetiaMsgBox.Show(sMessage, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
            If iResponse = DialogResult.Yes Then
                If Not SavePayment() Then
                    e.Cancel = True
                End If
            ElseIf iResponse = DialogResult.No Then
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub PaymentEntryForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Reuses another form's icon through its My.Forms default instance.
        Me.Icon = My.Forms.TapeChartForm.Icon
        AllowFormChrome = AppState.allowFormChrome
        mIsLoaded = False

        ' Created before ResetControls because that routine fills the lookup combos through this
        ' object.
        mPaymentRecord = New PaymentRecord4
        mPaymentRecord.PaymentId = mRecordId
        ' Sets the gateway control kinds before ResetControls binds and fills them.
        With txtCardNo
            .TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.eCardNo
        End With
        With cboPayType
            .ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.ePaymentType
        End With
        With txtPGPaymentTo
            .TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.eName
        End With

        AttachHandlers()
        ResetControls()  'Set Controls to Default values

        If mRecordId > 0 Then
            Me.Text = MessageCatalog.Translate(115, Resources2.StringTable.GetString2(104984))
            hdrTitle.Values.Heading = MessageCatalog.Translate(115, Resources2.StringTable.GetString2(104988))
            ' Existing records are opened with only Save and Close or Cancel, so the
            ' reset-and-continue path of btnSave is unavailable.
            btnSave.Visible = False
            ' Closing from inside Load goes through FormClosing, but the baseline was just taken
            ' by ResetControls, so no save prompt appears.
            If Not LoadPayment() Then Me.Close()
        Else
            Me.Text = MessageCatalog.Translate(116, Resources2.StringTable.GetString2(104992))
            hdrTitle.Values.Heading = MessageCatalog.Translate(116, Resources2.StringTable.GetString2(104996))
        End If
        mIsLoaded = True
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' ------------------------------------------------------------------------------------------------------------

        If SavePayment() Then
            ResetControls()
            ' Clears the category on the reused record object after a successful save, before the
            ' next entry.
            mPaymentRecord.BatchNumber = 0
            ' Refreshes the list form's default instance so it shows the saved payment.
            My.Forms.PaymentList.RefreshList()
            cboPayTo.Focus()
        End If

    End Sub

    Private Sub cboPayType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPayType.SelectedIndexChanged
        Try
            ' Ignores the index changes caused by binding and loading; ResetControls and
            ' LoadPayment call SetPaymentControls themselves.
            If mIsLoaded = False Then Exit Sub

            SetPaymentControls()
        Catch ex As Exception
            AppState.HandleError(mModuleName & Resources2.StringTable.GetString2(105000), ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(sender As Object, e As EventArgs) Handles btnSaveClose.Click
        ' ------------------------------------------------------------------------------------------------------------
        If SavePayment() Then
            ' Re-baselining before Close makes HasChanges return False, so FormClosing does not
            ' ask to save a second time.
            Call StoreOriginalValues()
            Me.Close()
        End If
    End Sub

    Private Sub txtAmtPaid_LostFocus(sender As Object, e As EventArgs) Handles txtAmtPaid.LostFocus

        Try
            ' Normalises the typed amount to AmountFormat; HasChanges compares by Val, so this
            ' does not count as a change.
            txtAmtPaid.Text = Format(Val(txtAmtPaid.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(mModuleName & Resources2.StringTable.GetString2(105004), ex.Message, "")
        End Try

    End Sub

    Private Sub txtAmtPaid_TextChanged(sender As Object, e As EventArgs) Handles txtAmtPaid.TextChanged
        ComputeTotal()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub dtpDate_Validating(sender As Object, e As CancelEventArgs) Handles dtpDate.Validating
        Try
            ' Recomputes the daily total for the newly chosen date, as ResetControls and
            ' LoadPayment do for their dates.
            mDailyTotal = AppState.RunDailyTotalsProcedure(dtpDate.Value)
        Catch ex As Exception
            AppState.HandleError(mModuleName & Resources2.StringTable.GetString2(105008), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' This is to Bind the Payment Type Combobox.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BindPaymentTypes()
        ' Receives one of two string-table values depending on the date comparison and is passed
        ' as the first argument to the lookup binder.
        Dim sAllowEdit As String = ""
        Dim cPaymentType As New Dictionary(Of String, String)

        ' Both sides go through Val, so the formatted reference date is compared as a number
        ' against AdvanceDays.
        If Val(AppState.AdvanceDays) > Val(DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then
            sAllowEdit = Resources2.StringTable.GetString2(105012)
            ' In this branch only the reference date is supplied; the other branch supplies both
            ' the reference date and AdvanceDays.
            cPaymentType.Add(Resources2.StringTable.GetString2(105016), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
        Else
            sAllowEdit = Resources2.StringTable.GetString2(105020)
            cPaymentType.Add(Resources2.StringTable.GetString2(105024), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
            cPaymentType.Add(Resources2.StringTable.GetString2(105028), AppState.AdvanceDays)
        End If

        ' Every branch ends with this parameter set to 4 before the combo is bound.
        cPaymentType.Add(Resources2.StringTable.GetString2(105032), 4)
        DatabaseModule.BindLookupWithParameters(sAllowEdit, cboPayType, cPaymentType, False, False)
        cPaymentType = Nothing
    End Sub

    Private Sub cboPayTo_LostFocus(sender As Object, e As EventArgs) Handles cboPayTo.LostFocus
        ' Copies the pay-to text into the hidden gateway name box that SavePayment passes to
        ' ChargePayment for a new type-3 entry.
        txtPGPaymentTo.Text = cboPayTo.Text
    End Sub
    ''' <summary>
    ''' Lost focus for txtTax 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtTax_LostFocus(sender As Object, e As EventArgs) Handles txtTax.LostFocus
        ' Normalises the tax box to AmountFormat when it loses focus; the value HasChanges
        ' compares is unchanged.
        txtTax.Text = Format(Val(txtTax.Text), AppState.AmountFormat)
    End Sub
    ''' <summary>
    ''' Double click on the Swipe Textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtCardNo_DoubleClick(sender As Object, e As EventArgs) Handles txtCardNo.DoubleClick
        'This event is Indicated if user want's edit an existing Expense details
        If AppState.ConfigValue07 = 1 Then
            ' Only an existing record that already holds a gateway result in PaymentMethodId has a
            ' receipt to show.
            If mRecordId > 0 And mPaymentRecord.PaymentMethodId > 0 Then
                My.Forms.PaymentReceiptForm.ShowReceipt(mPaymentRecord.PaymentMethodId, mPaymentRecord.CardTypeId)
                ' Assigning Nothing to a My.Forms default instance disposes it, so the next use
                ' creates a fresh form.
                My.Forms.ReceiptDialog = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Text change event for the Tip Amount and Tax Amount is Fired.
    ''' Then Control comes to Compute the Total Amount based on the input of these two txtbox values.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtTax_TextChanged(sender As Object, e As EventArgs) Handles txtTax.TextChanged
        ' Keeps txtTotalAmt current on every keystroke in the tax box, as for the paid and tip
        ' boxes.
        Call ComputeTotal()
    End Sub
    ''' <summary>
    ''' this event is triggered when LostedFocus of Tip Amount and formating the Tip Value.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtTipAmount_LostFocus(sender As Object, e As EventArgs) Handles txtTipAmount.LostFocus
        ' Normalises the tip box to AmountFormat when it loses focus, matching the paid and tax
        ' boxes.
        txtTipAmount.Text = Format(Val(txtTipAmount.Text), AppState.AmountFormat)
    End Sub
    ''' <summary>
    ''' This is Important event to compute the Total Amount based on the input Tip Amount
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtTipAmount_TextChanged(sender As Object, e As EventArgs) Handles txtTipAmount.TextChanged
        ' Recomputes the total from all three parts, not just the tip, so the total matches
        ' whichever box was edited last.
        Call ComputeTotal()
    End Sub


End Class
