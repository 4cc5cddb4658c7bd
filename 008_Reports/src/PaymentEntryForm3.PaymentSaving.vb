' Adds a payment from the form's inputs, and deletes or marks a payment selected in the dgAmtPaid
' grid. Both handlers fill the shared _amountPaidLoader field and then call one write method:
' InsertLogEntry for a new payment, and SubmitPayment or MarkAsSent for the selected row. The form
' fields _calendarRow and _hasDefaultSet hold a batch from PaymentOperations.OpenBatch that stays
' open for both handlers. _currencyId is rewritten by the delete handler and later read by the
' save. Each path ends by calling ConfigureAmountGrid and setting Saved to True.
Imports zaldetiaMessageBox.zaldetiaMsgBox
Imports ELTETIX.Libraries.Enumerations
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class PaymentEntryForm3
	Inherits KryptonForm

	''' <summary>
	''' Runs on btnAdd.Click in four stages: validation, an optional card charge and batch step,
	''' filling and inserting the loader record, then resetting the inputs. A value set in one stage
	''' is read by the next, so the stages must keep this order.
	''' </summary>
	Private Sub SavePayment(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
		Dim lngPayTypeID As Integer
		Dim lngCardHolderID As Integer
		Dim lngPayTypeReferenceDetailID As Integer
		Dim lngPayTypeReferenceID As Integer
		Dim blnIsAuthorizationCallForFD As Boolean
		Dim tblTableReferences As DataTable
		Dim strMessage, strRefError As String
		Dim strTableReference As String = ""
		strRefError = ""
		strMessage = ""
		tblTableReferences = Nothing
		blnIsAuthorizationCallForFD = False
		' Each Try block handles its own errors. An error in the validation or card block ends the
		' save; after the other blocks the save moves on to the next block. An
		' Exit Sub inside any block ends the whole save, so later blocks are skipped.
		Try
			' Backdating before the report date needs confirmation only when AddBackDatedPaymentRight is 1.
			If AppState.AddBackDatedPaymentRight = 1 And dtpPaymentDate.Value.Date < AppState.ReferenceDate.Date Then
				If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetFDString(109340) & CStr(dtpPaymentDate.Value.Date) & ResourceStrings.StringTable.GetFDString(109344), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
					Exit Sub
				End If
			End If
			' When _currencyId is 3, the license date is checked against the chosen payment date.
			' The check is skipped while applying a payment and while offline.
			If _currencyId = 3 And AppState.ActivityLevel > 0 And _isApplyingPayment = False And _isOffline = False Then
				If SalesHelpers.ValidateLicenseDate(CInt(Val(Me.cboPayType.SelectedValue)), Me.dtpPaymentDate.Value) = False Then Exit Sub
			End If
			' A deposit is accepted only on the credit card tab.
			If chkDeposit.Checked And Me.tabPaymentType.SelectedIndex <> _creditCardTabIndex Then
				zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetFDString(109348), AppState.AppTitle, MessageBoxIcon.Stop)
				Exit Sub
			End If
			' In offline mode the gateway form must authenticate first. Its default instance is
			' set to Nothing on both outcomes, so the next access builds a new form.
			If _isOffline Then
				If My.Forms.PaymentGatewayForm.Authenticate(ResourceStrings.StringTable.GetFDString(109352)) = False Then
					My.Forms.PaymentGatewayForm = Nothing
					Exit Sub
				Else
					My.Forms.PaymentGatewayForm = Nothing
				End If
			End If
			' Val reads leading digits, so an empty box, "abc" and "0" all give 0. In each case
			' the save stops and only moves focus back to the amount box, with no message.
			If Val(txtCurrencyAmtPaid.Text) = 0 Then
				txtCurrencyAmtPaid.Focus()
				Exit Sub
			End If
			' On the card tab a negative amount is refused only when _currencyId is 3. For
			' example, -5 on the card tab with _currencyId 2 enters this branch, shows nothing and
			' goes on. The ElseIf catches negatives on every other tab.
			If Val(txtCurrencyAmtPaid.Text) < 0 And Me.tabPaymentType.SelectedIndex = _creditCardTabIndex Then
				If _currencyId = 3 Then
					zaldetiaMsgBox.Show(MessageCatalog.GetLExString(128, ResourceStrings.StringTable.GetFDString(109356)) & ResourceStrings.StringTable.GetFDString(109360) & MessageCatalog.GetLExString(129, ResourceStrings.StringTable.GetFDString(109364)), AppState.AppTitle, MessageBoxIcon.Stop)
					Exit Sub
				End If
			ElseIf Val(txtCurrencyAmtPaid.Text) < 0 Then
				zaldetiaMsgBox.Show(MessageCatalog.GetLExString(128, ResourceStrings.StringTable.GetFDString(109368)) & ResourceStrings.StringTable.GetFDString(109372) & MessageCatalog.GetLExString(129, ResourceStrings.StringTable.GetFDString(109376)), AppState.AppTitle, MessageBoxIcon.Stop)
				Exit Sub
			End If
			If Me.tabPaymentType.SelectedIndex = _businessSourceTabIndex Then
				If cboBusinessSource.SelectedIndex = -1 Then
					zaldetiaMsgBox.Show(MessageCatalog.GetLExString(130, ResourceStrings.StringTable.GetFDString(109380)), AppState.AppTitle, MessageBoxIcon.Stop)
					Exit Sub
				End If
				lngCardHolderID = CInt(cboBusinessSource.SelectedValue)
				' The first query result is reused as a date string. If it is not a date, the date
				' check is skipped.
				strMessage = DatabaseModule.QueryString(ResourceStrings.StringTable.GetFDString(109384) & CInt(cboBusinessSource.SelectedValue) & ResourceStrings.StringTable.GetFDString(109388))
				If IsDate(strMessage) = True Then
					' Both dates go through FormatDate with the same flags and are compared with
					' Val. The result only orders correctly if that formatted text is a number
					' that rises with the date.
					If Val(DateFormatting.FormatDate(CStr(Me.dtpPaymentDate.Value.Date), False, True, True)) < Val(DateFormatting.FormatDate(strMessage, False, True, True)) Then
						zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetFDString(109392) & Format(CDate(strMessage), AppState.dateFormat) & ResourceStrings.StringTable.GetFDString(109396), AppState.AppTitle, MessageBoxIcon.Stop)
						Exit Sub
					End If
				End If
				If _isApplyingPayment = False Then
					' If the query returns nothing usable, Val gives 0, so any positive amount
					' goes over the limit and asks for confirmation.
					If Val(txtCurrencyAmtPaid.Text) > Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetFDString(109400) & CInt(cboBusinessSource.SelectedValue) & ResourceStrings.StringTable.GetFDString(109404))) Then
						If zaldetiaMsgBox.Show(MessageCatalog.GetLExString(131, ResourceStrings.StringTable.GetFDString(109408)) & ResourceStrings.StringTable.GetFDString(109412) & MessageCatalog.GetLExString(132, ResourceStrings.StringTable.GetFDString(109416)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
							Exit Sub
						End If
					End If
				End If
			ElseIf Me.tabPaymentType.SelectedIndex = _defaultTabIndex Then
				' On the default tab, a _sourceId that is zero or negative means no source was
				' chosen.
				If _sourceId <= 0 Then
					zaldetiaMsgBox.Show(Replace(ResourceStrings.StringTable.GetFDString(109420), ResourceStrings.StringTable.GetFDString(109424), LCase(AppState.AppName)), AppState.AppTitle, MessageBoxIcon.Stop)
					Exit Sub
				End If
			End If
		Catch objException As Exception
			' A failure in validation is reported and ends the save before any charge is
			' attempted.
			AppState.HandleError(_caption & ResourceStrings.StringTable.GetFDString(109428), objException.ToString, "")
			Exit Sub
		End Try
		Dim strConfirmMessage As String
		Dim strGuestCost As String
		Try
			lngPayTypeID = -1
			lngCardHolderID = -1
			lngPayTypeReferenceID = -1
			' The card path runs only when _currencyId is 3 and the card tab is selected. Every
			' other payment skips this whole block.
			If _currencyId = 3 And Me.tabPaymentType.SelectedIndex = _creditCardTabIndex Then
				If AppState.IsMenuVisible = True Then
					strConfirmMessage = ""
					strConfirmMessage = ResourceStrings.StringTable.GetFDString(109432)
					strConfirmMessage = strConfirmMessage & ResourceStrings.StringTable.GetFDString(109436)
					strConfirmMessage = strConfirmMessage & ResourceStrings.StringTable.GetFDString(109440)
					strConfirmMessage = strConfirmMessage & ResourceStrings.StringTable.GetFDString(109444)
					If zaldetiaMsgBox.Show(strConfirmMessage, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
						Exit Sub
					End If
				End If
				' The IsCloudOffline flag goes to ChargePayment as its last argument.
				blnIsAuthorizationCallForFD = AppState.IsCloudOffline
				' With rows already in the paid table, a card Tag of 0 means a new charge. A
				' non-zero Tag is reused as the charge result, but only for a new payment. When
				' applying a payment, _calendarColumn keeps the value it already had, because
				' neither branch sets it.
				If _amountPaidTable.Rows.Count <> 0 Then
					If Me.cboCreditCard.Tag = 0 Then
						_calendarColumn = PaymentOperations.ChargePayment(Me.cboCreditCard, Me.txtSwipeCard, Me.txtCardValidTill, Me.txtGuestName, "", "", "", "", "", _isLoaded, Me.cboPayType, blnIsAuthorizationCallForFD)
					ElseIf _isApplyingPayment = False Then
						_calendarColumn = CInt(Me.cboCreditCard.Tag)
					End If
				ElseIf _isApplyingPayment = False Then
					_calendarColumn = PaymentOperations.ChargePayment(Me.cboCreditCard, Me.txtSwipeCard, Me.txtCardValidTill, Me.txtGuestName, "", "", "", "", "", _isLoaded, Me.cboPayType, blnIsAuthorizationCallForFD)
				End If
				' A charge result that is zero or negative ends the save with no message.
				If _calendarColumn <= 0 Then Exit Sub
				' The batch opens once per form. _hasDefaultSet latches after the first positive
				' result, and later saves and deletes reuse _calendarRow.
				If _hasDefaultSet = False And _calendarRow <= 0 Then
					_calendarRow = PaymentOperations.OpenBatch()
					If _calendarRow > 0 Then _hasDefaultSet = True
				End If
				If _calendarRow <= 0 Then Exit Sub
				' The four branches differ only in the code passed as the fourth argument. It is 3
				' for authorize on a new payment, 0 for a plain new payment, 2 for applying and 5
				' for authorize while applying. The two applying branches also pass the previous
				' _authorizeRefId.
				If Me.chkAuthorize.Checked And _isApplyingPayment = False Then
					_authorizeRefId = PaymentOperations.RecordRoomCharge(_calendarRow, _calendarColumn, CDbl(Format(Val(txtTotalAmtPaid.Text), AppState.numberFormat)), 3, DateFormatting.FormatDate(_codeMap(96), False, True, True), DateFormatting.FormatDate(_codeMap(98), False, True, True), CInt(_codeMap(100)), _currencyLabel, Val(_codeMap(107)), Val(_codeMap(108)), (Val(_codeMap(107)) + Val(_codeMap(107))), Val(_codeMap(109)), Format(CDate(_codeMap(96)), ResourceStrings.StringTable.GetFDString(109448)), (Format(CDate(_codeMap(98)), ResourceStrings.StringTable.GetFDString(109452))), 0, False, 0, False)
				ElseIf Me.chkAuthorize.Checked = False And _isApplyingPayment = False Then
					_authorizeRefId = PaymentOperations.RecordRoomCharge(_calendarRow, _calendarColumn, CDbl(Format(Val(txtTotalAmtPaid.Text), AppState.numberFormat)), 0, DateFormatting.FormatDate(_codeMap(96), False, True, True), DateFormatting.FormatDate(_codeMap(98), False, True, True), CInt(_codeMap(100)), _currencyLabel, Val(_codeMap(107)), Val(_codeMap(108)), (Val(_codeMap(107)) + Val(_codeMap(107))), Val(_codeMap(109)), Format(CDate(_codeMap(96)), ResourceStrings.StringTable.GetFDString(109456)), (Format(CDate(_codeMap(98)), ResourceStrings.StringTable.GetFDString(109460))), 0, False, 0, False)
				ElseIf Me.chkAuthorize.Checked = False And _isApplyingPayment = True Then
					_authorizeRefId = PaymentOperations.RecordRoomCharge(_calendarRow, _calendarColumn, CDbl(Format(Val(txtTotalAmtPaid.Text), AppState.numberFormat)), 2, DateFormatting.FormatDate(_codeMap(96), False, True, True), DateFormatting.FormatDate(_codeMap(98), False, True, True), CInt(_codeMap(100)), _currencyLabel, Val(_codeMap(107)), Val(_codeMap(108)), (Val(_codeMap(107)) + Val(_codeMap(107))), Val(_codeMap(109)), Format(CDate(_codeMap(96)), ResourceStrings.StringTable.GetFDString(109464)), Format(CDate(_codeMap(98)), ResourceStrings.StringTable.GetFDString(109468)), 0, False, _authorizeRefId, False)
				ElseIf Me.chkAuthorize.Checked = True And _isApplyingPayment = True Then
					_authorizeRefId = PaymentOperations.RecordRoomCharge(_calendarRow, _calendarColumn, CDbl(Format(Val(txtTotalAmtPaid.Text), AppState.numberFormat)), 5, DateFormatting.FormatDate(_codeMap(96), False, True, True), DateFormatting.FormatDate(_codeMap(98), False, True, True), CInt(_codeMap(100)), _currencyLabel, Val(_codeMap(107)), Val(_codeMap(108)), (Val(_codeMap(107)) + Val(_codeMap(107))), Val(_codeMap(109)), Format(CDate(_codeMap(96)), ResourceStrings.StringTable.GetFDString(109472)), (Format(CDate(_codeMap(98)), ResourceStrings.StringTable.GetFDString(109476))), 0, False, _authorizeRefId, False)
				End If
				' A charge record ID that is zero or negative ends the save before anything is
				' queued.
				If _authorizeRefId <= 0 Then Exit Sub
				' ProcessInBatch is True only when ActivityLevel is positive and the pay type is a
				' key in AppState.CodeNames. When applying, it also needs the query on the
				' selected row's ID to return text that CBool reads as True. For a new payment it
				' also needs the form to be online.
				If AppState.ActivityLevel > 0 Then
					If _isApplyingPayment = True Then
						' SelectedRows(0) raises an error when no row is selected, and CBool
						' raises one on text it cannot convert. Both reach the Catch below and end
						' the save.
						If AppState.CodeNames.ContainsKey(CInt(dgAmtPaid.SelectedRows(0).Cells(19).Value)) = True Then
							strGuestCost = ""
							strGuestCost = ResourceStrings.StringTable.GetFDString(109480) & CInt(dgAmtPaid.SelectedRows(0).Cells(0).Value)
							If CBool(DatabaseModule.QueryString(strGuestCost)) = False Then
								_amountPaidLoader.ProcessInBatch = False
							Else
								_amountPaidLoader.ProcessInBatch = True
							End If
						Else
							_amountPaidLoader.ProcessInBatch = False
						End If
					ElseIf AppState.CodeNames.ContainsKey(CInt(Me.cboPayType.SelectedValue)) = True And _isOffline = False Then
						_amountPaidLoader.ProcessInBatch = True
					Else
						_amountPaidLoader.ProcessInBatch = False
					End If
				Else
					_amountPaidLoader.ProcessInBatch = False
				End If
				' txtAuthorizeNo is passed in as a control. A False result ends the save before
				' the record is written.
				If PaymentOperations.QueueBatchProcess(_calendarRow, _authorizeRefId, _amountPaidLoader.ProcessInBatch, txtAuthorizeNo) = False Then
					Exit Sub
				End If
			End If
		Catch objException As Exception
			AppState.HandleError(_caption & ResourceStrings.StringTable.GetFDString(109484), objException.ToString, "")
			Exit Sub
		End Try
		Try
			' _amountPaidLoader is a field reused across saves, so each property is set here every
			' time, even when it is blank, and no value from a previous payment is left behind.
			With _amountPaidLoader
				.BuyerID = _currencyCode
				.PaymentId = -1
				.PayDate = dtpPaymentDate.Value
				' Card and batch references are copied only for a card payment when _currencyId is
				' 3. Every other payment clears them to "" and 0.
				If Me.tabPaymentType.SelectedIndex = _creditCardTabIndex And _currencyId = 3 Then
					.tsAuthorizeNumber(_pendingReceipt)
					.CheckNumber = _previousValue
					.ProcessDR = _calendarColumn
					.ProcessCustomer = _calendarRow
					.ProcessSeries = _authorizeRefId
				Else
					.tsAuthorizeNumber("")
					.CheckNumber = ""
					.ProcessDR = 0
					.ProcessCustomer = 0
					.ProcessSeries = 0
				End If
				' When applying, AddressID becomes _selectedPayIndex if it is positive, and -1
				' otherwise. With no selected row the save stops here, so the reset stage also
				' never runs.
				If _isApplyingPayment = True Then
					If Me.dgAmtPaid.SelectedRows.Count = 0 Then
						Exit Sub
					Else
						.AddressID = IIf(_selectedPayIndex > 0, _selectedPayIndex, -1)
					End If
				Else
					.AddressID = -1
				End If
				' The text stored in PayMethod depends on AppState.IsWrapped: the receipt number,
				' or _currencyId2 as a string.
				If AppState.IsWrapped = False Then
					.PayMethod = Me.txtReceiptNo.Text
				Else
					.PayMethod = CStr(_currencyId2)
				End If
				If _isApplyingPayment = True Then
					.PreviousBalance = -1 * CDbl(Format(Val(txtCurrencyAmtPaid.Text), AppState.numberFormat))
				Else
					.PreviousBalance = CDbl(Format(Val(txtCurrencyAmtPaid.Text), AppState.numberFormat))
				End If
				' The exchange rate is rounded with a format string from the resources, not with
				' AppState.numberFormat.
				.PayBalance = CDbl(Format(Val(txtExchangeRate.Text), ResourceStrings.StringTable.GetFDString(109488)))
				If _isApplyingPayment = True Then
					.PayAmount = -1 * CDbl(Format(Val(Me.txtTotalAmtPaid.Text), AppState.numberFormat))
				Else
					.PayAmount = CDbl(Format(Val(Me.txtTotalAmtPaid.Text), AppState.numberFormat))
				End If
				.RefNum = txtRemark.Text
				If Me.tabPaymentType.SelectedIndex = 0 Then
					.TypeId = IIf(chkAuthorize.CheckState = CheckState.Checked, gEnumAuthorizeStatus.Authorized, gEnumAuthorizeStatus.NotAuthorized)
				Else
					.TypeId = 0
				End If
				.PayRevID = IIf(chkDeposit.Checked, Me.cboDeposit.SelectedValue, -1)
				.PayApplicationType = cboCurrencySign.SelectedValue
				If Me.tabPaymentType.SelectedIndex = 0 Then
					lngPayTypeID = CInt(Me.cboPayType.SelectedValue)
				ElseIf Me.tabPaymentType.SelectedIndex = _businessSourceTabIndex Then
					lngCardHolderID = CInt(cboBusinessSource.SelectedValue)
				ElseIf Me.tabPaymentType.SelectedIndex = _defaultTabIndex Then
					lngPayTypeReferenceID = _sourceId
				End If
				.CardIdentity = lngPayTypeID
				.CheckAccountNumber = lngCardHolderID
				.BatchID = lngPayTypeReferenceID
				If lngPayTypeReferenceID > 0 Then
					.ParkingReference = ResourceStrings.StringTable.GetFDString(109492)
				Else
					.ParkingReference = ""
				End If
				.TransactionKey = _sessionUserId
				' _batchNo decides which status field is filled. The values 0, 1 and 4 use
				' _creditsBalance, 2 uses _authCount and 3 uses _refundsBalance. Any other value
				' fills none of them.
				If _batchNo = 1 Or _batchNo = 4 Or _batchNo = 0 Then
					.FirstStatusId = _creditsBalance
				ElseIf _batchNo = 2 Then
					.SecondStatusId = _authCount
				ElseIf _batchNo = 3 Then
					.ThirdStatusId = _refundsBalance
				End If
				.IsParking = IIf(chkIsDisplayOnFolio.CheckState = CheckState.Checked, True, False)
			End With
			' Business-source payments with a positive _creditsBalance look for an existing match
			' first. When LoadFirstMatch returns False with a table that has rows, the settlement
			' form imports those rows and creates a reference.
			If Me.tabPaymentType.SelectedIndex = _businessSourceTabIndex Then
				If _creditsBalance > 0 Then
					If _amountPaidLoader.LoadFirstMatch(strTableReference, strRefError, _creditsBalance, lngPayTypeReferenceDetailID, 0, tblTableReferences) = False Then
						' If LoadFirstMatch returns False without a table, or with an empty one,
						' the insert below still goes ahead.
						If (IsNothing(tblTableReferences) = False) Then
							If (tblTableReferences.Rows.Count > 0) Then
								My.Forms.SettlementForm.ImportFolio(tblTableReferences)
								lngPayTypeReferenceDetailID = My.Forms.SettlementForm.CreateTableReference()
								' A negative reference ID ends the save before InsertLogEntry is
								' called. A valid ID is stored on the loader.
								If lngPayTypeReferenceDetailID < 0 Then
									My.Forms.SettlementForm = Nothing
									Exit Sub
								Else
									_amountPaidLoader.IsFromTaxReductionCredit = lngPayTypeReferenceDetailID
									My.Forms.SettlementForm = Nothing
								End If
							End If
						End If
					End If
				End If
			End If
			' The record is written only after every loader property above has been set.
			_amountPaidLoader.InsertLogEntry()
		Catch objException As Exception
			AppState.HandleError(_caption & ResourceStrings.StringTable.GetFDString(109496), objException.ToString, "")
		End Try
		Try
			' The Count test comes first because setting SelectedIndex to 0 on an empty ComboBox
			' raises ArgumentOutOfRangeException.
			If (Me.cboCurrencySign.Items.Count > 0) Then
				If Me.cboCurrencySign.SelectedIndex <> 0 Then
					Me.cboCurrencySign.SelectedIndex = 0
				End If
			End If
			Me.ConfigureAmountGrid()
			Me.Saved = True
			btnUpdate.Enabled = False
			btnDelete.Enabled = False
			txtAuthorizeNo.Text = ""
			txtCardNo.Text = ""
			txtCardValidTill.Text = ""
			_selectedPayIndex = -1
			' The card text is cleared only when _amountPaidTable has no rows after
			' ConfigureAmountGrid has run.
			If _amountPaidTable.Rows.Count = 0 Then
				Me.cboCreditCard.Text = ""
			End If
		Catch objException As Exception
			AppState.HandleError(_caption & ResourceStrings.StringTable.GetFDString(109500), objException.ToString, "")
		End Try
	End Sub

	''' <summary>
	''' Runs on btnDelete.Click. It either marks the selected row through MarkAsSent, or passes
	''' several checks and then calls SubmitPayment for that row. Grid cells are read by fixed
	''' column index, so changing the column order changes what each check reads.
	''' </summary>
	Private Sub EditSelectedPayment(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
		Dim blnIsParkedOrSplit As Boolean
		Dim blnIsAuthorizationStatus As Boolean = False
		Dim lngParkActID, lngPayTypeID As Integer
		Dim strParkErrorMsg As String
		Dim strPayTypeRefDetailID As String = ""
		strParkErrorMsg = ""
		blnIsParkedOrSplit = False
		Dim strMessage, strGuestParkError As String
		Try
			' Both guards are needed, because the grid can hold rows while none is selected.
			If Me.dgAmtPaid.RowCount = 0 Then Exit Sub
			If Me.dgAmtPaid.SelectedRows.Count = 0 Then Exit Sub
			If CBool(Me.dgAmtPaid.SelectedRows(0).Cells(15).Value) AndAlso AppState.IsMenuVisible Then
				strMessage = ""
				strMessage = ResourceStrings.StringTable.GetFDString(109504)
				strMessage = strMessage & ResourceStrings.StringTable.GetFDString(109508)
				strMessage = strMessage & ResourceStrings.StringTable.GetFDString(109512)
				strMessage = strMessage & ResourceStrings.StringTable.GetFDString(109516)
				If zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
					Exit Sub
				End If
			End If
			' When cell 31 is True, the row only goes through MarkAsSent, after a confirmation,
			' and then the handler returns. No other check below applies to it.
			If Me.dgAmtPaid.SelectedRows(0).Cells(31).Value = True Then
				If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetFDString(109520), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
					Exit Sub
				End If
				With _amountPaidLoader
					.ProcessCashier = CInt(Me.dgAmtPaid.SelectedRows(0).Cells(0).Value)
					.BuyerID = _currencyCode
					.MarkAsSent()
				End With
				Me.ConfigureAmountGrid()
				btnDelete.Enabled = False
				btnUpdate.Enabled = False
				btnCCAuthToSale.Enabled = False
				Saved = True
				Exit Sub
			End If
			' A positive pay type in cell 19 overwrites the form-level _currencyId. SavePayment
			' reads that same field later.
			lngPayTypeID = CInt(Me.dgAmtPaid.SelectedRows(0).Cells(19).Value)
			If lngPayTypeID > 0 Then
				_currencyId = DatabaseModule.ParseStoredValue(lngPayTypeID)
			End If
			' The license check here uses AppState.ReferenceDate rather than the payment's own
			' date.
			If _currencyId = 3 And AppState.ActivityLevel > 0 Then
				If SalesHelpers.ValidateLicenseDate(lngPayTypeID, AppState.ReferenceDate) = False Then Exit Sub
			End If

			' A row that FindMatchingRow reports as parked or split is refused.
			blnIsParkedOrSplit = CBool(FindMatchingRow(Me.dgAmtPaid.SelectedRows(0).Index))
			If blnIsParkedOrSplit = True Then
				zaldetiaMsgBox.Show(MessageCatalog.GetLExString(133, ResourceStrings.StringTable.GetFDString(109524)), AppState.AppTitle, MessageBoxIcon.Stop)
				Exit Sub
			Else
				' Only the first positive ID among cells 26, 27 and 28 is checked, because they
				' are joined with ElseIf. A row found by that query blocks the delete.
				If Me.dgAmtPaid.SelectedRows(0).Cells(26).Value > 0 Then
					If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetFDString(109528) & CStr(Val(Me.dgAmtPaid.SelectedRows(0).Cells(26).Value)) & ResourceStrings.StringTable.GetFDString(109532)) = True Then
						zaldetiaMsgBox.Show(MessageCatalog.GetLExString(133, ResourceStrings.StringTable.GetFDString(109536)), AppState.AppTitle, MessageBoxIcon.Stop)
						Exit Sub
					End If
				ElseIf Me.dgAmtPaid.SelectedRows(0).Cells(27).Value > 0 Then
					If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetFDString(109540) & CStr(Val(Me.dgAmtPaid.SelectedRows(0).Cells(27).Value)) & ResourceStrings.StringTable.GetFDString(109544)) = True Then
						zaldetiaMsgBox.Show(MessageCatalog.GetLExString(133, ResourceStrings.StringTable.GetFDString(109548)), AppState.AppTitle, MessageBoxIcon.Stop)
						Exit Sub
					End If
				ElseIf Me.dgAmtPaid.SelectedRows(0).Cells(28).Value > 0 Then
					If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetFDString(109552) & CStr(Val(Me.dgAmtPaid.SelectedRows(0).Cells(28).Value)) & ResourceStrings.StringTable.GetFDString(109556)) = True Then
						zaldetiaMsgBox.Show(MessageCatalog.GetLExString(133, ResourceStrings.StringTable.GetFDString(109560)), AppState.AppTitle, MessageBoxIcon.Stop)
						Exit Sub
					End If
				End If
			End If
			' A positive cell 21 asks for its own confirmation. It then sets
			' blnIsAuthorizationStatus, so the general confirmation below is skipped.
			If Val(Me.dgAmtPaid.SelectedRows(0).Cells(21).Value) > 0 Then
				If zaldetiaMsgBox.Show(MessageCatalog.GetLExString(134, ResourceStrings.StringTable.GetFDString(109564)) & ResourceStrings.StringTable.GetFDString(109568) & MessageCatalog.GetLExString(135, ResourceStrings.StringTable.GetFDString(109572)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
					Exit Sub
				End If
				blnIsAuthorizationStatus = True
			End If
			' The general confirmation is also skipped when _isDateChangeConfirmed is already
			' True.
			If blnIsAuthorizationStatus = False And _isDateChangeConfirmed = False Then
				If zaldetiaMsgBox.Show(MessageCatalog.GetLExString(135, ResourceStrings.StringTable.GetFDString(109576)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
					Exit Sub
				End If
			End If
			' This uses the same open-once batch latch as SavePayment.
			If _currencyId = 3 Then
				If _hasDefaultSet = False And _calendarRow <= 0 Then
					_calendarRow = PaymentOperations.OpenBatch()
					If _calendarRow > 0 Then _hasDefaultSet = True
				End If
			End If
			' The loader is filled from the selected row. ProcessInBatch follows the same
			' CodeNames and query rule that SavePayment uses when applying a payment.
			With _amountPaidLoader
				.ProcessCashier = CInt(Me.dgAmtPaid.SelectedRows(0).Cells(0).Value)
				.BuyerID = _currencyCode
				.PaymentId = CInt(Me.dgAmtPaid.SelectedRows(0).Cells(26).Value)
				.TypeId = CInt(Me.dgAmtPaid.SelectedRows(0).Cells(14).Value)
				.ProcessingDate = _defaultDate
				If AppState.ActivityLevel > 0 Then
					If AppState.CodeNames.ContainsKey(CInt(dgAmtPaid.SelectedRows(0).Cells(19).Value)) = True Then
						strGuestParkError = ""
						strGuestParkError = ResourceStrings.StringTable.GetFDString(109580) & CInt(Me.dgAmtPaid.SelectedRows(0).Cells(0).Value)
						If CBool(DatabaseModule.QueryString(strGuestParkError)) = False Then
							.ProcessInBatch = False
						Else
							.ProcessInBatch = True
						End If
					Else
						.ProcessInBatch = False
					End If
				Else
					.ProcessInBatch = False
				End If
				' Card references are copied only when _currencyId is 3. Otherwise ProcessDR,
				' ProcessCustomer and ProcessSeries keep whatever earlier calls left on the
				' loader.
				.PayAmount = Val(Me.dgAmtPaid.SelectedRows(0).Cells(10).Value)
				If _currencyId = 3 Then
					.ProcessDR = _calendarColumn
					.ProcessCustomer = _calendarRow
					.ProcessSeries = _authorizeRefId
				End If
			End With
			' Cell 20 goes to CheckAccountNumber only when both it and _creditsBalance are
			' positive.
			lngParkActID = CInt(Me.dgAmtPaid.SelectedRows(0).Cells(20).Value)
			If _creditsBalance > 0 And lngParkActID > 0 Then
				_amountPaidLoader.CheckAccountNumber = lngParkActID
				If Me.dgAmtPaid.SelectedRows(0).Cells(26).Value > 0 Then
					' The Then branch is empty on purpose. A True result lets the delete continue,
					' and False shows the reference text and stops.
					If _amountPaidLoader.LoadFirstMatch(strPayTypeRefDetailID, strParkErrorMsg, _creditsBalance, 0, CInt(Me.dgAmtPaid.SelectedRows(0).Cells(26).Value), Nothing) = True Then
					Else
						zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetFDString(109584) & strPayTypeRefDetailID & ResourceStrings.StringTable.GetFDString(109588), AppState.AppTitle, MessageBoxIcon.Stop)
						Exit Sub
					End If
				End If
			End If
			' When _currencyId is 1 or 2 and cell 32 is positive, the row is also marked as sent
			' after SubmitPayment. The same row ID from cell 0 is used for both calls.
			_amountPaidLoader.SubmitPayment()
			If (_currencyId = 1 Or _currencyId = 2) And Val(Me.dgAmtPaid.SelectedRows(0).Cells(32).Value) > 0 Then
				With _amountPaidLoader
					.ProcessCashier = CInt(Me.dgAmtPaid.SelectedRows(0).Cells(0).Value)
					.BuyerID = _currencyCode
					.MarkAsSent()
				End With
			End If
			ConfigureAmountGrid()
			btnDelete.Enabled = False
			btnUpdate.Enabled = False
			btnCCAuthToSale.Enabled = False
			Saved = True
		Catch objException As Exception
			' Only the exception message is reported here, while SavePayment reports the full
			' ToString text.
			AppState.HandleError(_caption & ResourceStrings.StringTable.GetFDString(109592), objException.Message, "")
		End Try
	End Sub

	''' <summary>
	''' Closes the form on btnClose.Click.
	''' </summary>
	Private Sub CloseForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

End Class
