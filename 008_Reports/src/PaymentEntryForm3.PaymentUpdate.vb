' Event handlers for a Krypton payment entry form: they filter keys typed into the paid amount,
' recompute totals and the refund button when the amount changes, validate and save edits to the
' payment row selected in dgAmtPaid, set up credit card controls when the pay type changes, and
' refresh the exchange rate when the currency sign changes. The handlers share form state.
' _currencyId is set in RefreshPayTypeFields and read by the amount and save handlers. _isLoading
' suppresses work while the form fills. The selected grid row's cells carry the stored payment
' (ids in 26, 27, 28, pay type in 19, source in 20, deposit in 17) that the save compares against
' the controls.
Imports zaldetiaMessageBox

Partial Public Class PaymentEntryForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Variables defined in this Form Only"

#End Region

#Region "Events In Form"
    ''' <summary>
    ''' The three opening branches compare the typed character with string table entries and the
    ''' current text. Setting Handled to True discards the key. The third branch accepts the key
    ''' outright when the box is empty, without consulting the numeric helper.
    ''' </summary>
    Private Sub OnAmountKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCurrencyAmtPaid.KeyPress
        Try

            ' Because And is used rather than AndAlso, both the Contains test and the key
            ' comparison are always evaluated.
            If Me.txtCurrencyAmtPaid.Text.Contains(Resources2.StringTable.GetString2(109596)) And Equals(Resources2.StringTable.GetString2(109600), e.KeyChar.ToString) Then
                e.Handled = True
                Exit Sub
                'Check if minus key is clicked after the text, it is invalid
            ElseIf Equals(Resources2.StringTable.GetString2(109604), e.KeyChar.ToString) And Me.txtCurrencyAmtPaid.Text.Length > 0 Then
                e.Handled = True
                Exit Sub
                'Allow the only Minus minus sign key after the text of empty
            ElseIf Equals(Resources2.StringTable.GetString2(109608), e.KeyChar.ToString) And Me.txtCurrencyAmtPaid.Text.Length = 0 Then
                e.Handled = False
                Exit Sub
            End If

            ' The helper runs twice with the same arguments. Handled becomes True, and the key is
            ' dropped, only when it returns True. Otherwise Handled keeps its default False and
            ' the key is accepted.
            If SalesHelpers.IsNumericKeyAllowed(e.KeyChar, Me.txtCurrencyAmtPaid, True, True) Then
                e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, Me.txtCurrencyAmtPaid, True, True)
            End If

        Catch ex As Exception
            ' The error is logged and not rethrown, so the key is processed with whatever Handled
            ' value was set before the failure.
            AppState.HandleError(_caption & " Procedure => txtCurrencyAmount_KeyPress ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The cleanup at the top runs before the _isLoading exit, so it also applies while the form is
    ''' loading. Assigning Text inside TextChanged raises this handler again on the shortened text,
    ''' and that second pass then continues to the total and refund logic.
    ''' </summary>
    Private Sub OnAmountTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCurrencyAmtPaid.TextChanged
        Try
            'delete text just type 
            If Me.txtCurrencyAmtPaid.Text.Length > 1 Then
                If Me.txtCurrencyAmtPaid.Text(Me.txtCurrencyAmtPaid.Text.Length - 1).ToString.Equals(Resources2.StringTable.GetString2(109616)) Then
                    ' Mid with start 1 and length Length-1 drops the last character, e.g. a
                    ' 4-character text keeps characters 1 to 3.
                    Me.txtCurrencyAmtPaid.Text = Mid(Me.txtCurrencyAmtPaid.Text, 1, Me.txtCurrencyAmtPaid.Text.Length - 1)
                ElseIf Me.txtCurrencyAmtPaid.Text.IndexOf(Resources2.StringTable.GetString2(109620)) > 0 Then
                    ' IndexOf > 0 means the entry is present but not at position 0, so an
                    ' occurrence at the very start of the text is left in place.
                    Me.txtCurrencyAmtPaid.Text = Me.txtCurrencyAmtPaid.Text.Replace(Resources2.StringTable.GetString2(109624), "")
                End If
            End If

            ' While loading, totals are not recomputed and the refund button keeps its current
            ' state.
            If _isLoading Then Exit Sub
            Call ComputeTotalAmountPaid()
            ' Val reads only a leading numeric prefix, so empty or non-numeric text gives 0 and
            ' takes the non-negative branch.
            If Val(Me.txtCurrencyAmtPaid.Text) < 0 Then
                btnRefund.Enabled = False
            Else
                ' The empty-selection test comes first because SelectedRows(0) would throw when
                ' nothing is selected; a row flagged True in cell 31 disables refund.
                If dgAmtPaid.SelectedRows.Count = 0 Then
                    btnRefund.Enabled = True
                ElseIf dgAmtPaid.SelectedRows(0).Cells(31).Value = True Then
                    btnRefund.Enabled = False
                Else
                    btnRefund.Enabled = True
                End If

                ' For pay type code 3, refund is disabled when credit cards exist and a row is
                ' selected, overriding the enabled state set just above.
                If _currencyId = 3 And AppState.CreditCardCount > 0 And dgAmtPaid.SelectedRows.Count > 0 Then
                    btnRefund.Enabled = False
                End If
            End If

            ' This step runs last: without the add-payment right, refund stays unavailable
            ' whatever the checks above decided.
            If AppState.AddPaymentRight <> 1 Then
                btnRefund.Enabled = False
            End If

        Catch ex As Exception
            AppState.HandleError(_caption & " Procedure => txtCurrencyAmount_TextChange ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs a chain of guards, each of which shows a message and exits, then copies the selected
    ''' row and the form controls into _amountPaidLoader. It saves through SaveAuthorization,
    ''' reloads the grid, disables update and delete, and sets Saved.
    ''' </summary>
    Private Sub OnSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

        ' This guard must come before strCreateBy is built, because that step reads
        ' SelectedRows(0) outside the Try block.
        If Me.dgAmtPaid.RowCount = 0 Or Me.dgAmtPaid.SelectedRows.Count = 0 Then Exit Sub
        Dim intSourceTypeID As Integer
        Dim intDepositDialIndex As Integer
        Dim intPaymentTypeID As Integer
        Dim intLoyaltyProgID As Integer
        Dim fdr_addCategoryNamed As String = ""
        Dim fdr_addSubCategoryNamed As String = ""
        Dim strArrivalPickUpGroupDate As String = ""
        Dim strCreateBy As String = ""
        Dim blnIsTrasactionExist As Boolean = False

        'append debug
        strCreateBy = Resources2.StringTable.GetString2(109632) & Me.dgAmtPaid.SelectedRows(0).Cells(27).Value & _
                Resources2.StringTable.GetString2(109636) & Resources2.StringTable.GetString2(109640) & Me.dgAmtPaid.SelectedRows(0).Cells(28).Value & _
                Resources2.StringTable.GetString2(109644) & Resources2.StringTable.GetString2(109648) & Me.dgAmtPaid.SelectedRows(0).Cells(26).Value & _
                Resources2.StringTable.GetString2(109652)

        ' strCreateBy holds cells 27, 28 and 26 of the selected row, the same values later stored
        ' as AddressID, folio sub id and PaymentId; it is appended to the error text in the Catch.
        Try
            If Me.dgAmtPaid.RowCount = 0 Then Exit Sub

            ' A zero amount, including empty or non-numeric text, saves nothing and returns focus
            ' to the amount box.
            If Val(Me.txtCurrencyAmtPaid.Text) = 0 Then
                Me.txtCurrencyAmtPaid.Focus()
                Exit Sub
            End If
            ' A deposit link can only be saved from the credit card tab.
            If Me.chkDeposit.Checked = True Then
                If Me.tabPaymentType.SelectedIndex <> _creditCardTabIndex Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(109656), AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
            ' On the credit card tab a negative amount is rejected only for pay type code 3; on
            ' any other tab a negative amount is always rejected. For example, -50 on the card tab
            ' with _currencyId 2 passes this check.
            If Val(Me.txtCurrencyAmtPaid.Text) < 0 And Me.tabPaymentType.SelectedIndex = _creditCardTabIndex Then
                If _currencyId = 3 Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetText(128, Resources2.StringTable.GetString2(109660)) & Resources2.StringTable.GetString2(109664) & MessageCatalog.GetText(129, Resources2.StringTable.GetString2(109668)), AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If
            ElseIf Val(Me.txtCurrencyAmtPaid.Text) < 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(128, Resources2.StringTable.GetString2(109672)) & Resources2.StringTable.GetString2(109676) & MessageCatalog.GetText(129, Resources2.StringTable.GetString2(109680)), AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            If Me.dgAmtPaid.SelectedRows.Count > 0 Then
                ' An existing payment (cell 26 > 0) that has a business source (cell 20 > 0) can
                ' only be edited from the business source tab.
                If Me.tabPaymentType.SelectedIndex <> _businessSourceTabIndex And Me.dgAmtPaid.SelectedRows(0).Cells(20).Value > 0 And Me.dgAmtPaid.SelectedRows(0).Cells(26).Value > 0 Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(109684), AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' A back-dated payment needs confirmation when the right equals 1, the chosen date
                ' is before AppState.ReferenceDate, and the row's parsed pay type is not 3;
                ' answering No aborts the save.
                If (AppState.UpdateBackDatedPaymentRight = 1 And Me.dtpPaymentDate.Value.Date < AppState.ReferenceDate.Date And DatabaseModule.ParseStoredValue(CInt(Val(Me.dgAmtPaid.SelectedRows(0).Cells(19).Value))) <> 3) Then
                    If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(109688) & CStr(Me.dtpPaymentDate.Value.Date) & Resources2.StringTable.GetString2(109692), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If

                ' With existing deposits on the card tab, any change against the stored row
                ' triggers the CanApplyRowPayment check: a different pay type, a different date, a
                ' deposit added to a row that had none, or a deposit cleared or swapped. When that
                ' check returns True, the save is blocked.
                If _existingDepositCount > 0 And Me.tabPaymentType.SelectedIndex = _creditCardTabIndex Then
                    If Me.dgAmtPaid.SelectedRows(0).Cells(19).Value <> Me.cboPayType.SelectedValue Or _
                        CDate(Me.dgAmtPaid.SelectedRows(0).Cells(1).Value).Date <> Me.dtpPaymentDate.Value.Date Or _
                        (Me.dgAmtPaid.SelectedRows(0).Cells(17).Value <= 0 And Me.chkDeposit.Checked = True) Or _
                        ((Me.dgAmtPaid.SelectedRows(0).Cells(17).Value > 0 And (Me.chkDeposit.Checked = False Or Me.cboDeposit.SelectedValue <> Me.dgAmtPaid.SelectedRows(0).Cells(17).Value))) Then
                        If CanApplyRowPayment(Me.dgAmtPaid.SelectedRows(0).Index) Then
                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(109696), AppState.AppTitle, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                    End If
                End If

                ' An existing payment with cell 21 > 0 must stay on the _defaultTabIndex tab.
                If Me.tabPaymentType.SelectedIndex <> _defaultTabIndex And Me.dgAmtPaid.SelectedRows(0).Cells(21).Value > 0 And Me.dgAmtPaid.SelectedRows(0).Cells(26).Value > 0 Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(109700), AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' A row flagged in cell 15 asks for confirmation only while
                ' AppState.IsMenuVisible; the prompt is built from four string table parts.
                If CBool(Me.dgAmtPaid.SelectedRows(0).Cells(15).Value) AndAlso AppState.IsMenuVisible Then
                    Dim _strMsgText As String = ""
                    _strMsgText = Resources2.StringTable.GetString2(109704)
                    _strMsgText &= Resources2.StringTable.GetString2(109708)
                    _strMsgText &= Resources2.StringTable.GetString2(109712)
                    _strMsgText &= Resources2.StringTable.GetString2(109716)
                    If zaldetiaMsgBox.Show(_strMsgText, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then Exit Sub
                End If

                ' FindMatchingRow's result goes through CBool; a True result blocks the save.
                blnIsTrasactionExist = CBool(FindMatchingRow(Me.dgAmtPaid.SelectedRows(0).Index))
                If blnIsTrasactionExist Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(109720), AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' On the business source tab a source must be chosen. An existing payment cannot
                ' switch to a different source, and the payment date may not be earlier than the
                ' date looked up for the chosen source.
                If Me.tabPaymentType.SelectedIndex = _businessSourceTabIndex Then
                    If cboBusinessSource.SelectedIndex = -1 Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetText(130, "Please select source need to be changed"), AppState.AppTitle, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                    intSourceTypeID = CInt(cboBusinessSource.SelectedValue)
                    If intSourceTypeID <> Me.dgAmtPaid.SelectedRows(0).Cells(20).Value And Me.dgAmtPaid.SelectedRows(0).Cells(26).Value > 0 Then
                        zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(109728), AppState.AppTitle, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                    strArrivalPickUpGroupDate = DatabaseModule.QueryString(Resources2.StringTable.GetString2(109732) & CInt(cboBusinessSource.SelectedValue) & Resources2.StringTable.GetString2(109736))
                    If IsDate(strArrivalPickUpGroupDate) Then
                        ' Both dates pass through the same FormatDate call and then Val, and the
                        ' resulting numbers are compared. When the lookup does not return a date,
                        ' IsDate skips the check.
                        If Val(DateFormatting.FormatDate(CStr(Me.dtpPaymentDate.Value.Date), False, True, True)) < Val(DateFormatting.FormatDate(strArrivalPickUpGroupDate, False, True, True)) Then
                            ' The formatted source date replaces a placeholder entry inside the
                            ' message text.
                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(109740).Replace(Resources2.StringTable.GetString2(109744), Format(CDate(strArrivalPickUpGroupDate), AppState.dateFormat)), AppState.AppTitle, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                    End If
                End If

                ' All four ids start at -1, so whichever ids the selected tab does not set are
                ' stored as -1.
                intDepositDialIndex = -1
                intPaymentTypeID = -1
                intSourceTypeID = -1
                intLoyaltyProgID = -1

                Dim objFolio As PaymentRecord7 = _amountPaidLoader
                With objFolio
                    .AddressID = CInt(Me.dgAmtPaid.SelectedRows(0).Cells(27).Value)
                    .SetFolioSubID(CInt(Me.dgAmtPaid.SelectedRows(0).Cells(28).Value))
                    .PaymentId = CInt(Me.dgAmtPaid.SelectedRows(0).Cells(26).Value)
                    .ProcessCashier = CInt(Me.dgAmtPaid.SelectedRows(0).Cells(0).Value)
                    .PayDate = Me.dtpPaymentDate.Value
                    .TransactionKey = _sessionUserId
                    ' PayRevID is overwritten at the next step with -1 when the deposit box is
                    ' unchecked.
                    .PayRevID = CInt(Me.cboDeposit.SelectedValue)
                    .PayMethod = Me.txtReceiptNo.Text
                    ' Amounts are rounded through Format with AppState.AmountFormat as the pattern
                    ' before being stored as Double.
                    .PreviousBalance = CType(Format(Val(Me.txtCurrencyAmtPaid.Text), AppState.AmountFormat), Double)
                    .PayApplicationType = CInt(Me.cboCurrencySign.SelectedValue)
                    ' The exchange rate is kept to four decimals, e.g. 1.23456 formats to "1.2346"
                    ' and is stored as 1.2346.
                    .PayBalance = CType(Format(Val(Me.txtExchangeRate.Text), "#0.0000"), Double)
                    .PayAmount = CType(Format(Val(Me.txtTotalAmtPaid.Text), AppState.AmountFormat), Double)
                    .RefNum = Me.txtRemark.Text
                    ' The authorize checkbox maps to the Authorized or NotAuthorized enumeration
                    ' value, stored as an Integer.
                    .TypeId = CInt(IIf(Me.chkAuthorize.CheckState = CheckState.Checked, ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Authorized, ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.NotAuthorized))
                End With

                If Me.chkDeposit.Checked = True Then
                    intDepositDialIndex = CInt(Me.cboDeposit.SelectedValue)
                Else
                    intDepositDialIndex = -1
                End If

                objFolio.PayRevID = intDepositDialIndex
                ' Only one of the three ids receives a real value, chosen by tab: tab 0 gives the
                ' pay type, the business source tab gives the source, and the default tab gives
                ' _sourceId. Any other tab leaves all three at -1.
                If Me.tabPaymentType.SelectedIndex = 0 Then
                    intPaymentTypeID = CInt(Me.cboPayType.SelectedValue)
                ElseIf Me.tabPaymentType.SelectedIndex = _businessSourceTabIndex Then
                    intSourceTypeID = CInt(Me.cboBusinessSource.SelectedValue)
                ElseIf Me.tabPaymentType.SelectedIndex = _defaultTabIndex Then
                    intLoyaltyProgID = _sourceId
                End If
                objFolio.CardIdentity = intPaymentTypeID

                objFolio.CheckAccountNumber = intSourceTypeID
                objFolio.BatchID = intLoyaltyProgID

                objFolio.BuyerID = _currencyCode


                ' The display-on-folio checkbox becomes IsParking; only the Checked state gives
                ' True.
                objFolio.IsParking = CBool(IIf(Me.chkIsDisplayOnFolio.CheckState = CheckState.Checked, True, False))

                ' For an existing payment on the business source tab with a positive credits
                ' balance, LoadFirstMatch must succeed. On failure, the two name variables passed
                ' to it are placed in the error message and the save stops.
                If _creditsBalance > 0 And Me.tabPaymentType.SelectedIndex = _businessSourceTabIndex Then
                    If Me.dgAmtPaid.SelectedRows(0).Cells(26).Value > 0 Then
                        If Not _amountPaidLoader.LoadFirstMatch(fdr_addCategoryNamed, fdr_addSubCategoryNamed, _creditsBalance, 0, CInt(Me.dgAmtPaid.SelectedRows(0).Cells(26).Value), Nothing) Then
                            zaldetiaMsgBox.Show(MessageCatalog.GetText(38, Resources2.StringTable.GetString2(109752)) & fdr_addCategoryNamed & Resources2.StringTable.GetString2(109756) & MessageCatalog.GetText(39, Resources2.StringTable.GetString2(109760)) & fdr_addSubCategoryNamed & Resources2.StringTable.GetString2(109764), AppState.AppTitle, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                    End If
                End If

                ' SaveAuthorization writes the record under _batchNo. Setting objFolio to Nothing
                ' only clears the local variable.
                objFolio.SaveAuthorization(_batchNo)
                objFolio = Nothing


                ' The grid is rebuilt after saving, then update and delete are disabled and Saved
                ' is set so the form reports that a change was stored.
                Call ConfigureAmountGrid()

                Me.btnUpdate.Enabled = False
                Me.btnDelete.Enabled = False
                Saved = True
            End If

        Catch ex As Exception
            ' The error text includes strCreateBy so the failing row's ids are logged.
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109768), ex.Message & Resources2.StringTable.GetString2(109772) & strCreateBy, "")
        End Try
    End Sub

    ''' <summary>
    ''' Exits while a message box is open or the form is read-only. Otherwise it clears the card and
    ''' authorization fields, sets the authorize box from AppState.CodeNames, and derives
    ''' _currencyId from the selected pay type. It then sets the update and refund buttons; for code
    ''' 3 it fills the card fields from the first matching _amountPaidTable row, and for other codes
    ''' it disables the card controls. It ends by calling UpdateButtonStates.
    ''' </summary>
    Private Sub RefreshPayTypeFields(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPayType.SelectedIndexChanged
        ' blnFound starts False and becomes True only when the search loop finds a matching row.
        Dim blnFound As Boolean
        ' The numeric labels in this block let Erl in the Catch report the last label reached.
        Try
1:          If AppState.MessageBoxIsOpen Then Exit Sub
2:          If _isReadOnly Then Exit Sub
3:          Me.txtCardNo.Text = ""
5:          Me.txtAuthorizeNo.Text = ""

6:          If Me.chkAuthorize.Visible Then
7:              If Not AppState.CodeNames.ContainsKey(CInt(Me.cboPayType.SelectedValue)) Then
8:                  Me.chkAuthorize.CheckState = CheckState.Unchecked
9:              Else
10:                 Me.chkAuthorize.Checked = AppState.IsGridVisible
11:             End If
12:         Else
13:
14:             Me.chkAuthorize.Checked = False
15:         End If

18:         If Not IsNothing(Me.cboPayType) Then
19:             If Not IsDBNull(Me.cboPayType.SelectedValue) Then
20:                 _currencyId = DatabaseModule.ParseStoredValue(CInt(Val(Me.cboPayType.SelectedValue)))
21:             End If
211:            UpdateAddButtonMenu(CInt(Me.cboPayType.SelectedValue))
            Else
212:            UpdateAddButtonMenu(0)
22:         End If

23:         If _currencyId = 3 Then
24:             Me.btnUpdate.Enabled = False
25:         Else
26:             Me.btnUpdate.Enabled = True
27:         End If
28:         If AppState.CodeNames.ContainsKey(CInt(Me.cboPayType.SelectedValue)) And AppState.IsLocked Then
29:             Me.btnRefund.Enabled = False
            Else
30:             Me.btnRefund.Enabled = True
            End If

31:         If _currencyId = 3 Then
32:             If _amountPaidTable IsNot Nothing Then
33:                 For intCount As Integer = 0 To _amountPaidTable.Rows.Count - 1
                        ' The search stops at the first row whose checked column is DBNull, so
                        ' rows after it are never examined.
                        If (Not _amountPaidTable Is Nothing) And IsDBNull(_amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109776))) Then
                            Exit For
                        End If
34:                     If Val(Me.cboPayType.SelectedValue) = Val(_amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109780))) Then
35:                         Me.cboCreditCard.SelectedValue = Val(_amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109784)))
36:                         If _amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109788)).ToString <> "" Then

                                'Make sure user have rights to view credit number
37:                             If _amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109792)).ToString.Trim <> Resources2.StringTable.GetString2(109796) Then
38:                                 If IsDate(_amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109800))) Then
39:                                     Me.txtCardValidTill.Text = IIf(CDate(_amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109804))).Month.ToString.Length <> 2, 0 & CDate(_amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109808))).Month, CDate(_amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109812))).Month) & CDate(_amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109816))).Year
                                    Else
40:                                     Me.txtCardValidTill.Text = _amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109820)).ToString
                                    End If
41:                             End If
42:                         End If
43:                         If Not IsDBNull(_amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109824))) Then
44:                             Me.txtGuestName.Text = CStr(_amountPaidTable.Rows(intCount)(Resources2.StringTable.GetString2(109828)))
                            Else
45:                             Me.txtGuestName.Text = ""
                            End If
                            ' Only the first matching row fills the card fields; blnFound records
                            ' that a match was found.
                            blnFound = True
                            Exit For
                        End If
                    Next

                    ' When nothing matched, the credit card selection is cleared, but the card
                    ' controls below are still enabled.
                    If Not blnFound Then
46:                     Me.cboCreditCard.SelectedIndex = -1
                    End If
47:                 Me.cboCreditCard.Enabled = True
48:                 Me.txtCardValidTill.Enabled = True
49:                 Me.txtAuthorizeNo.Enabled = True
50:                 Me.chkAuthorize.Enabled = True
51:                 Me.btnSwipeCard.Enabled = True
52:                 Me.btnRefund.Enabled = False
                End If
53:             Me.cboCreditCard.MaxLength = 16
            Else
54:             Me.cboCreditCard.Text = ""
55:             Me.cboCreditCard.SelectedIndex = -1
56:             Me.cboCreditCard.Enabled = False
57:             Me.btnAdd.Enabled = True
58:             Me.txtCardValidTill.Enabled = False
59:             Me.txtAuthorizeNo.Enabled = False
60:             Me.chkAuthorize.Enabled = False
61:             Me.chkAuthorize.Checked = False
62:             Me.btnSwipeCard.Enabled = False
            End If
63:         Call UpdateButtonStates()
        Catch ex As Exception
            ' Erl is appended so the log shows how far the handler got before failing.
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109832), ex.Message, Resources2.StringTable.GetString2(109836) & Erl())
        End Try
    End Sub

    ''' <summary>
    ''' The exchange rate is refreshed only when authorization is enabled, the form is not loading,
    ''' and a currency sign is selected.
    ''' </summary>
    Private Sub OnCurrencySignChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCurrencySign.SelectedIndexChanged
        Try
            If Not _authorizeEnabled Then Exit Sub
            If _isLoading Then Exit Sub
            If Me.cboCurrencySign.SelectedIndex = -1 Then Exit Sub
            Call RefreshExchangeRate()
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109840), ex.Message, "")
        End Try
    End Sub
#End Region

End Class
