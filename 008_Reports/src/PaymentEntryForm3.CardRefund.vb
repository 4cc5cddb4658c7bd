' Event handlers and helpers of the payment entry form that deal with stored cards, gateway
' refunds, offline payments and payment groups in the dgAmtPaid grid. Choosing a card copies its
' row from _amountPaidTable into the card fields. The refund menu item totals the selected
' payment's group and asks PaymentGatewayForm for the refund; when that succeeds, it hands the
' result to SavePayment. The form-level flags _isReadOnly, _isApplyingPayment and _isOffline are
' set just before and cleared just after the calls they surround. Grid cells 26, 27 and 28 are
' read in that order to find a row's group or record number, and cell 32 holds the group each row
' belongs to.
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports System.Math
Imports ZALDETIAPaymentGateway

Partial Public Class PaymentEntryForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ' private data members 

    Private Sub LoadSelectedCard(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCreditCard.SelectedIndexChanged
        If AppState.IsLoading Then Return
        If _isReadOnly Then Return
        Dim result As String = ""
        ' The combo index is used directly as a row index into _amountPaidTable, so the combo
        ' items must stay in the table's row order. When the stored expiry is a date,
        ' txtCardValidTill gets a zero-padded month followed by the year; March 2027, for example,
        ' gives "03" & "2027" = "032027". A non-date value is copied as text. A negative index
        ' only sets cboCreditCard.Tag to 0.
        Try
1:          _clickCount = 0
2:          If _amountPaidTable IsNot Nothing Then
3:              Dim selectedIndex As Integer = cboCreditCard.SelectedIndex
4:              If selectedIndex >= 0 Then
5:                  If _amountPaidTable IsNot Nothing And IsDBNull(_amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110104))) Then Return
                    ' The flag is raised before cboPayType.SelectedValue changes so that a
                    ' re-entry of this handler caused by that change returns at the guard above.
                    _isReadOnly = True
7:                  cboPayType.SelectedValue = Val(_amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110108)))
8:                  _isReadOnly = False
9:                  If _amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110112)).ToString <> "" Then
10:                     If _amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110116)).ToString <> Resources2.StringTable.GetString2(110120) Then
11:                         If IsDate(_amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110124))) Then
12:                             txtCardValidTill.Text = (IIf(Not (CDate(_amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110128))).Month.ToString.Length = 2), 0 & CDate(_amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110132))).Month, CDate(_amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110136))).Month) & CDate(_amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110140))).Year)
                            Else
13:                             txtCardValidTill.Text = _amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110144)).ToString
                            End If
                        Else
14:                         txtCardValidTill.Text = Resources2.StringTable.GetString2(110148)
                        End If
                    End If
15:                 txtGuestName.Text = _amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110152))
16:                 txtCardNo.Text = _amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110156)).ToString.Trim
17:                 cboCreditCard.Tag = _amountPaidTable.Rows(selectedIndex).Item(Resources2.StringTable.GetString2(110160)).ToString.Trim
                Else
18:                 cboCreditCard.Tag = 0
                End If
            End If
19:         If IsNothing(cboCreditCard.Tag) = False Then
20:             If Val(_codeMap.Item(201)) = 2 Then
21:                 If _cardTypeMap.ContainsKey(cboCreditCard.Tag) Then
22:                     chkIsDisplayOnFolio.Checked = False
                    ElseIf chkIsDisplayOnFolio.Checked = False Then
                        ' With setting 201 equal to 2, a card type found in _cardTypeMap forces
                        ' display-on-folio off, and an unknown type changes the box only when it
                        ' is unchecked. When the setting is anything else, the box takes the
                        ' inverse of _displayOnFolioDefault. A Tag of Nothing leaves the box as it
                        ' is.
                        chkIsDisplayOnFolio.Checked = Not _displayOnFolioDefault
                    End If
                Else
23:                 chkIsDisplayOnFolio.Checked = Not _displayOnFolioDefault
                End If
            Else
24:             chkIsDisplayOnFolio.Checked = Not _displayOnFolioDefault
            End If
        Catch ex As Exception
            ' Errors go to AppState.HandleError with the form caption, the exception message and
            ' Erl, which identifies the last labelled statement reached before the error.
            AppState.HandleError(_caption + Resources2.StringTable.GetString2(110164), ex.Message, Resources2.StringTable.GetString2(110168) & Erl())
        End Try
    End Sub

    ''' <summary>
    ''' Refunds the payment selected in dgAmtPaid through PaymentGatewayForm and, when the gateway
    ''' accepts, records it with SavePayment using the refunded amount and date. Nothing happens
    ''' without a selected row, and My.Forms.PaymentGatewayForm is reset whatever the outcome.
    ''' </summary>
    Private Sub PaymentRowSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsCreditCardRefund.Click
        Dim refundAmount As Double = 0
        Dim amountPaid As Double
        Dim description As String = ""
        Dim paymentDate As Date
        Dim remark As String = ""
        Dim payTypeId As Integer = 0
        Dim adjustedTotal As Double = 0
        Dim rowIndex As Integer = 0
        Dim payType As Integer = 0
        Try
            If dgAmtPaid.SelectedRows.Count = 0 Then Exit Sub
            Call OnPaymentRowSelected(sender, e)

            Dim groupNo As Integer = 0
            ' The fields are tested in the order _creditsBalance, _authCount, _refundsBalance, and
            ' the first positive one decides which cell holds the group number. When none is
            ' positive, groupNo stays 0 and the loop below matches rows whose cell 32 is 0.
            If _creditsBalance > 0 Then
                groupNo = dgAmtPaid.SelectedRows(0).Cells(26).Value
            ElseIf _authCount > 0 Then
                groupNo = dgAmtPaid.SelectedRows(0).Cells(27).Value
            ElseIf _refundsBalance > 0 Then
                groupNo = dgAmtPaid.SelectedRows(0).Cells(28).Value
            End If

            payType = dgAmtPaid.SelectedRows(0).Cells(14).Value

            amountPaid = dgAmtPaid.SelectedRows(0).Cells(10).Value

            ' A row joins the total when its cell 32 equals the group, its cell 31 is False, and
            ' its pay type in cell 14 either equals the selected row's or is anything other than
            ' 1.
            For rowIndex = 0 To dgAmtPaid.Rows.Count - 1
                If dgAmtPaid.Rows(rowIndex).Cells(32).Value = groupNo And dgAmtPaid.Rows(rowIndex).Cells(31).Value = False And (payType = dgAmtPaid.Rows(rowIndex).Cells(14).Value Or dgAmtPaid.Rows(rowIndex).Cells(14).Value <> 1) Then
                    adjustedTotal = adjustedTotal + dgAmtPaid.Rows(rowIndex).Cells(7).Value
                End If
            Next

            ' The refund is the selected amount plus that total. For example, cell 10 holding 100
            ' and two matching rows with cell 7 values -30 and -20 give 100 + (-50) = 50; the
            ' selected row's own cell 7 counts too if it matches.
            refundAmount = amountPaid + adjustedTotal

            ' When AppState.IsLocked is set and the pay type id in cell 19 is a key of
            ' AppState.CodeNames, the refund is dated AppState.ReferenceDate instead of the
            ' original payment date in cell 1.
            If AppState.IsLocked And AppState.CodeNames.ContainsKey(dgAmtPaid.SelectedRows(0).Cells(19).Value) Then
                paymentDate = AppState.ReferenceDate
            Else
                paymentDate = dgAmtPaid.SelectedRows(0).Cells(1).Value
            End If

            payTypeId = dgAmtPaid.SelectedRows(0).Cells(19).Value
            description = dgAmtPaid.SelectedRows(0).Cells(2).Value

            ' Only the tab at _creditCardTabIndex derives a currency id from the pay type through
            ' DatabaseModule.ParseStoredValue; other tabs send 0.
            If tabPaymentType.SelectedIndex = _creditCardTabIndex Then
                _currencyId = DatabaseModule.ParseStoredValue(payTypeId)
            Else
                _currencyId = 0
            End If
            ' Formatting with the AppState.AmountFormat pattern and reading the result back with Val
            ' makes the gateway get the amount at that pattern's precision.
            refundAmount = Val(Format(refundAmount, AppState.AmountFormat))
            ' On a True result, the remark variable as it stands after the call goes into
            ' txtRemark and the form fields are loaded with the refund amount and date.
            ' SavePayment then records the refund. A False result skips saving.
            If My.Forms.PaymentGatewayForm.RefundPayment(_authorizationCode, paymentDate, payTypeId, description, refundAmount, remark, _currencyId) Then
                txtRemark.Text = remark
                If _creditsBalance > 0 Then
                    _selectedPayIndex = dgAmtPaid.SelectedRows(0).Cells(26).Value
                ElseIf _authCount > 0 Then
                    _selectedPayIndex = dgAmtPaid.SelectedRows(0).Cells(27).Value
                ElseIf _refundsBalance > 0 Then
                    _selectedPayIndex = dgAmtPaid.SelectedRows(0).Cells(28).Value
                End If

                ' When ParseStoredValue gives 3, _authorizeRefId comes from cell 39 for rows whose
                ' cell 14 is 2 and from cell 35 otherwise. For other values it keeps its earlier
                ' content.
                If DatabaseModule.ParseStoredValue(payTypeId) = 3 Then
                    If Val(dgAmtPaid.SelectedRows(0).Cells(14).Value) = 2 Then
                        _authorizeRefId = dgAmtPaid.SelectedRows(0).Cells(39).Value
                    Else
                        _authorizeRefId = dgAmtPaid.SelectedRows(0).Cells(35).Value
                    End If
                End If
                txtCurrencyAmtPaid.Text = refundAmount
                dtpPaymentDate.Value = paymentDate
                ' The Finally block clears _isApplyingPayment even when SavePayment throws, so the
                ' flag does not outlive this call.
                _isApplyingPayment = True
                Try
                    Call SavePayment(sender, e)
                Finally
                    _isApplyingPayment = False
                End Try
            End If
        Catch ex As Exception
            AppState.HandleError(_caption + Resources2.StringTable.GetString2(110172), ex.Message, "")
        Finally
            ' Setting the My.Forms entry to Nothing disposes the gateway form, so the next refund
            ' works with a fresh instance.
            My.Forms.PaymentGatewayForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' When _authorizeEnabled is set, typing in the card combo drops the selected card by setting
    ''' Tag to 0 and resetting _clickCount. Tag is therefore not Nothing in the check that follows,
    ''' so the outcome depends on setting 201 and on whether _cardTypeMap has a key equal to 0.
    ''' Unlike LoadSelectedCard, the fallback here is True rather than the inverse of
    ''' _displayOnFolioDefault.
    ''' </summary>
    Private Sub HandleCardKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboCreditCard.KeyPress
        Try
1:          If _authorizeEnabled = False Then Return
2:          cboCreditCard.Tag = 0
3:          _clickCount = 0
4:          If IsNothing(cboCreditCard.Tag) = False Then
5:              If Val(_codeMap.Item(201)) = 2 Then
6:                  If _cardTypeMap.ContainsKey(cboCreditCard.Tag) Then
7:                      chkIsDisplayOnFolio.Checked = False
                    ElseIf chkIsDisplayOnFolio.Checked = False Then
                        chkIsDisplayOnFolio.Checked = True
                    End If
                Else
8:                  chkIsDisplayOnFolio.Checked = True
                End If
            Else
9:              chkIsDisplayOnFolio.Checked = True
            End If
        Catch ex As Exception
            AppState.HandleError(_caption + Resources2.StringTable.GetString2(110176), ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' Runs whenever cmsDeletePayment closes and stores the calendar's SelectionEnd in
    ''' _defaultDate, even if the user then answers No. The Yes/No box embeds that date. No returns
    ''' without touching _isDateChangeConfirmed, while Yes sets it before EditSelectedPayment runs.
    ''' </summary>
    Private Sub ConfirmPaymentDateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmsDeletePayment.Closed
        _defaultDate = kcmCalender.SelectionEnd
        Dim result As String = ""
        If _defaultDate <> AppState.ReferenceDate Or _defaultDate = AppState.ReferenceDate Then
            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(110180) & _defaultDate & Resources2.StringTable.GetString2(110184), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Return
            End If
            _isDateChangeConfirmed = True
            Call EditSelectedPayment(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless AppState.IsCodeHidden is set. On the first tab the currency sign becomes
    ''' editable and, with _authorizeEnabled, the pay type fields are refreshed. Any other tab pins
    ''' the currency sign to its first item, disables it and rebuilds the Add button menu for pay
    ''' type 0.
    ''' </summary>
    Private Sub PaymentTypeTabChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabPaymentType.SelectedPageChanged
        Try
            If Not AppState.IsCodeHidden Then Return
            If tabPaymentType.SelectedIndex = 0 Then
                cboCurrencySign.Enabled = True
                If _authorizeEnabled Then
                    Call RefreshPayTypeFields(sender, e)
                End If
            Else
                If cboCurrencySign.Items.Count > 0 Then cboCurrencySign.SelectedIndex = 0
                cboCurrencySign.Enabled = False
                UpdateAddButtonMenu(0)
            End If
        Catch ex As Exception
            AppState.HandleError(_caption + Resources2.StringTable.GetString2(110188), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' The menu is cleared first so one attached for an earlier pay type is not left behind, and an
    ''' error leaves it cleared. cmsAddOflinePayment is attached only when four conditions hold: the
    ''' pay type is a key of AppState.CodeNames, AppState.OfflinePaymentLimit is positive, offline
    ''' payment is enabled, and AppState.ClientModuleId is 1.
    ''' </summary>
    Private Sub UpdateAddButtonMenu(ByVal payTypeId As Integer)
        Try
            btnAdd.ContextMenuStrip = Nothing
            If AppState.CodeNames.ContainsKey(payTypeId) And AppState.OfflinePaymentLimit > 0 And AppState.IsOfflinePaymentEnabled = True And AppState.ClientModuleId = 1 Then
                btnAdd.ContextMenuStrip = cmsAddOflinePayment
            End If
        Catch ex As Exception
            AppState.HandleError(_caption + Resources2.StringTable.GetString2(110192), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Offline saving from this menu item works only on the first tab. _isOffline is set for the
    ''' duration of SavePayment and cleared in Finally, even after an error.
    ''' </summary>
    Private Sub RefreshPaymentsOnTabEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsOfflinePayment.Click
        If tabPaymentType.SelectedIndex > 0 Then Exit Sub
        Try
            _isOffline = True
            Call SavePayment(sender, e)
        Catch ex As Exception
            AppState.HandleError(_caption + Resources2.StringTable.GetString2(110196), ex.Message, "")
        Finally
            _isOffline = False
        End Try

    End Sub

    ''' <summary>
    ''' Reports whether any grid row belongs to the group of the row at rowIndex. The group is the
    ''' first positive value among cells 26, 27 and 28; for example, 0, 5, 9 gives 5. A negative
    ''' index, no positive value or an error returns False. A row counts when its cell 32 equals the
    ''' group and its cell 29 differs from a fixed resource string, and the row at rowIndex itself
    ''' is included in the scan.
    ''' </summary>
    Public Function FindMatchingRow(ByVal rowIndex As Integer)
        If rowIndex < 0 Then Return False
        Dim groupNo As Integer = 0
        Try
            If dgAmtPaid.Rows(rowIndex).Cells(26).Value > 0 Then
                groupNo = dgAmtPaid.Rows(rowIndex).Cells(26).Value
            ElseIf dgAmtPaid.Rows(rowIndex).Cells(27).Value > 0 Then
                groupNo = dgAmtPaid.Rows(rowIndex).Cells(27).Value
            ElseIf dgAmtPaid.Rows(rowIndex).Cells(28).Value > 0 Then
                groupNo = dgAmtPaid.Rows(rowIndex).Cells(28).Value
            End If
            If groupNo <= 0 Then Return False
            For i As Integer = 0 To dgAmtPaid.RowCount - 1
                If dgAmtPaid.Item(29, i).Value <> Resources2.StringTable.GetString2(110200) And dgAmtPaid.Item(32, i).Value = groupNo Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            AppState.HandleError(_caption + Resources2.StringTable.GetString2(110204), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps the row to a record number and type using the same cell order: type 1 for cell 26, 2
    ''' for cell 27 and 3 for cell 28. For example, cells 0, 0, 12 give record 12 of type 3. The
    ''' answer comes from DatabaseModule.HasPendingRecords. A negative index, no positive cell or an
    ''' error returns False.
    ''' </summary>
    Public Function CanApplyRowPayment(ByVal rowIndex As Integer) As Boolean
        If rowIndex < 0 Then Return False
        Dim recordType As Integer
        Dim recordNo As Integer = 0
        recordType = 0
        Try
            If dgAmtPaid.Rows(rowIndex).Cells(26).Value > 0 Then
                recordNo = dgAmtPaid.Rows(rowIndex).Cells(26).Value
                recordType = 1
            ElseIf dgAmtPaid.Rows(rowIndex).Cells(27).Value > 0 Then
                recordNo = dgAmtPaid.Rows(rowIndex).Cells(27).Value
                recordType = 2
            ElseIf dgAmtPaid.Rows(rowIndex).Cells(28).Value > 0 Then
                recordNo = dgAmtPaid.Rows(rowIndex).Cells(28).Value
                recordType = 3
            End If
            If recordType = 0 Or recordNo <= 0 Then Return False
            Return DatabaseModule.HasPendingRecords(recordNo, recordType)
        Catch ex As Exception
            AppState.HandleError(_caption + Resources2.StringTable.GetString2(110208), ex.Message, "")
            Return False
        End Try
    End Function

End Class
