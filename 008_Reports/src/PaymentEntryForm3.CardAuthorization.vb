Imports System.Data.SqlClient
Imports ELTETIX.Libraries.General
Imports PRITALOR.ImageDevice
Imports System.Security.Cryptography
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ELTETIX.Libraries.CreditCards

Partial Public Class PaymentEntryForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private Sub ClearCardInput(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSwipeCard.Click
        Try
            'Reload Swipt Card..
            Me.AcceptButton = Nothing

            'Both Card Type and Card No. should be in Sync
            txtCardNo.Text = ""
            cboCreditCard.Text = ""
            cboCreditCard.Tag = 0
            txtCardValidTill.Text = ""

            'Show/ Hide Credit Card Dropdowns
            cboCreditCard.Visible = True
            txtSwipeCard.Visible = True
            txtSwipeCard.Enabled = True
            txtSwipeCard.Focus()
            'Initialize Card 
            txtSwipeCard.Text = ""

            ' Tag was just set to 0, so this branch always runs here and the map is checked for
            ' key 0.
            If Not IsNothing(cboCreditCard.Tag) Then
                ' Item throws if key 201 is absent, and the Catch below reports it.
                If Val(_codeMap.Item(201)) = 2 Then
                    If _cardTypeMap.ContainsKey(CInt(cboCreditCard.Tag)) Then
                        ' In mode 2 with the card type not in the map, the checkbox keeps its
                        ' current state.
                        chkIsDisplayOnFolio.Checked = False
                    End If
                Else
                    chkIsDisplayOnFolio.Checked = Not _displayOnFolioDefault
                End If
            Else
                chkIsDisplayOnFolio.Checked = Not _displayOnFolioDefault
            End If
        Catch ex As Exception
            Dim strErrMsg As Object = Localizer.GetText(136, Resources2.StringTable.GetString2(109844)) & Resources2.StringTable.GetString2(109848) & Localizer.GetText(137, Resources2.StringTable.GetString2(109852))
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109856), ex.Message, "")
        End Try
    End Sub
    Private Sub ApplyPayment(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCCAuthToSale.Click
        Dim dblAmount As Double
        Dim intCode As Integer
        Dim intTransID As Integer
        Dim bvarauthorized As Boolean

        Try
            'Function Calling For CC  Auth To Sale transaction
            If dgAmtPaid.SelectedRows.Count = 0 Then
                zaldetiaMsgBox.Show(Localizer.GetText(138, Resources2.StringTable.GetString2(109860)), AppState.AppTitle)
                Exit Sub
            End If

            ' CInt throws on an empty or non-numeric cell, and the Catch below reports it before
            ' any dialog opens.
            intCode = CInt(dgAmtPaid.SelectedRows(0).Cells(19).Value)

            'Check if user role has access rights for Sale Reversal.
            If _currencyId = 3 And AppState.AccessLevel > 0 And dgAmtPaid.SelectedRows(0).Cells(15).Value = True Then
                ' A failed license date check leaves without opening the amount dialog.
                If Not SalesHelpers.ValidateLicenseDate(intCode, AppState.ReferenceDate) Then Exit Sub
            End If

            Dim frmAmount As PaymentAmountDialog = My.Forms.PaymentAmountDialog

            intTransID = Val(dgAmtPaid.SelectedRows(0).Cells(26).Value)
            frmAmount.SetBalance(_amountDue)
            bvarauthorized = frmAmount.SelectCreditCard(dgAmtPaid, intTransID, dblAmount, False)

            ' Nothing is recorded unless the dialog reports authorised and the row carries a
            ' transaction id above 0. An empty cell 26 reads as 0 through Val.
            If bvarauthorized AndAlso intTransID > 0 Then

                ' The batch is opened at most once per form. If OpenBatch returns 0 or less,
                ' _hasDefaultSet stays False and the next sale tries again. LogAuthorization still
                ' runs with that non-positive row.
                If _currencyId = 3 AndAlso Not _hasDefaultSet AndAlso _calendarRow <= 0 Then
                    _calendarRow = PaymentOperations.OpenBatch()
                    If _calendarRow > 0 Then _hasDefaultSet = True
                End If

                Dim varFO As PaymentRecord7 = _amountPaidLoader
                varFO.ProcessDR = _calendarColumn
                varFO.ProcessCustomer = _calendarRow
                varFO.ProcessSeries = _authorizeRefId
                ' The tax-included flag comes from cell 15 only when the access level is positive
                ' and the cell 19 code is a key in CodeNames. Otherwise it is False.
                If AppState.AccessLevel > 0 Then
                    If AppState.CodeNames.ContainsKey(dgAmtPaid.SelectedRows(0).Cells(19).Value) Then
                        varFO.ProcessInBatch = dgAmtPaid.SelectedRows(0).Cells(15).Value
                    Else
                        varFO.ProcessInBatch = False
                    End If
                Else
                    varFO.ProcessInBatch = False
                End If
                varFO.LogAuthorization(_currencyCode, intTransID, dblAmount)
                varFO = Nothing

                'Reload the Folios and Folio Details
                ConfigureAmountGrid()
                ' The reloaded grid has no confirmed selection, so these actions stay off until
                ' something enables them again.
                btnUpdate.Enabled = False : btnDelete.Enabled = False : btnCCAuthToSale.Enabled = False
            End If

            frmAmount = Nothing
            ' Setting the My.Forms default instance to Nothing makes the next access create a
            ' fresh dialog instead of reusing this one.
            My.Forms.PaymentAmountDialog = Nothing

        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109864), ex.Message, "")
        End Try
    End Sub
    Private Sub CheckAuthorizeState(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAuthorize.CheckedChanged
        Try

            If chkAuthorize.Tag = 1 Or _authorizeEnabled = False Or _isReadOnly Then Exit Sub
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109868), ex.Message, "")
        End Try
    End Sub
    Private Sub ShowRefundMenu(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgAmtPaid.MouseDown
        Dim mnu As Object
        Try


            ' With no selected row the menu is removed rather than left over from an earlier row,
            ' so it cannot act on a stale selection.
            If CallByName(sender, Resources2.StringTable.GetString2(109872), CallType.Get) = 0 Or dgAmtPaid.SelectedRows.Count = 0 Then
                dgAmtPaid.ContextMenuStrip = Nothing
                Exit Sub
            Else
                mnu = sender
            End If

            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                Dim clickedItem As Object = CallByName(mnu, Resources2.StringTable.GetString2(109876), CallType.Method, e.X, e.Y)

                ' A value of -1 from the looked-up member ends handling with the menu removed.
                If CallByName(clickedItem, Resources2.StringTable.GetString2(109880), CallType.Get) = -1 Then
                    dgAmtPaid.ContextMenuStrip = Nothing
                    Exit Sub
                End If

                ' The menu needs either a positive transaction id in cell 26 or at least one
                ' positive counter. Val turns an empty or non-numeric cell into 0, which counts as
                ' no transaction.
                If Val(dgAmtPaid.SelectedRows(0).Cells(26).Value) <= 0 And _creditsBalance <= 0 And _authCount <= 0 And _refundsBalance <= 0 Then
                    '-- Allow Display of cmsCreditCardRefund when a Sale, or Reversal or Charge or Refund CC Tran already exist.
                    dgAmtPaid.ContextMenuStrip = Nothing
                    Exit Sub
                End If

                If CallByName(clickedItem, Resources2.StringTable.GetString2(109884), CallType.Get) <> -1 Then
                    ' This runs before the payment-type and rights checks, so it happens even when
                    ' a later check removes the menu.
                    CallByName(CallByName(mnu, Resources2.StringTable.GetString2(109888), CallType.Get, CallByName(clickedItem, Resources2.StringTable.GetString2(109892), CallType.Get)), Resources2.StringTable.GetString2(109900), CallType.Let, True)

                    'IF the Payment Type is NOT a Credit Card, can't have an context menu
                    If dgAmtPaid.SelectedRows(0).Cells(17).Value = 1 Then
                        dgAmtPaid.ContextMenuStrip = Nothing
                        Exit Sub
                    End If

                    ' These branches are exclusive, and only the first positive counter (sale,
                    ' then charge, then refund) is tested. Each branch hides the menu when cell 31
                    ' is True and either cell 32 is positive or that type's own cell (26, 27 or
                    ' 28) is zero or less.
                    If _creditsBalance > 0 Then            '-- Sale
                        '-- Allow display of cmsCreditCardRefund when Sale is a Positive amount. i.e. User has done Sale Reversal. 
                        If (Val(dgAmtPaid.SelectedRows(0).Cells(32).Value) > 0 Or Val(dgAmtPaid.SelectedRows(0).Cells(26).Value) <= 0) And dgAmtPaid.SelectedRows(0).Cells(31).Value = True Then
                            '-- Allow Display of cmsCreditCardRefund when a Sale,or Charge or Refund CC Tran already exist.
                            dgAmtPaid.ContextMenuStrip = Nothing
                            Exit Sub
                        End If
                    ElseIf _authCount > 0 Then        '-- Charge
                        '-- Allow display of cmsCreditCardRefund when Charge is a Positive amount. i.e. User has done Charge Reversal. 
                        If (Val(dgAmtPaid.SelectedRows(0).Cells(32).Value) > 0 Or Val(dgAmtPaid.SelectedRows(0).Cells(27).Value) <= 0) And dgAmtPaid.SelectedRows(0).Cells(31).Value = True Then
                            '-- Allow Display of cmsCreditCardRefund when a Sale,or Charge or Refund CC Tran already exist.
                            dgAmtPaid.ContextMenuStrip = Nothing
                            Exit Sub
                        End If
                    ElseIf _refundsBalance > 0 Then        '-- Refund
                        '-- Allow display of cmsCreditCardRefund when Refund is a Negative amount. i.e. User has done Refund Reversal. 
                        If (Val(dgAmtPaid.SelectedRows(0).Cells(32).Value) > 0 Or Val(dgAmtPaid.SelectedRows(0).Cells(28).Value) <= 0) And dgAmtPaid.SelectedRows(0).Cells(31).Value = True Then
                            '-- Allow Display of cmsCreditCardRefund when a Sale,or Charge or Refund CC Tran already exist.
                            dgAmtPaid.ContextMenuStrip = Nothing
                            Exit Sub
                        End If
                    End If

                    'Can't have Credit Card Refund if User Role does not have Credit Card Refund Rights
                    If AppState.DeletePaymentRight = 0 Then
                        dgAmtPaid.ContextMenuStrip = Nothing
                        Exit Sub
                    End If

                    'Can't have Credit Card Refund if User Role does not have Payment Date Control rights AND the Payment Date is before the system date
                    If AppState.DeleteBackDatedPaymentRight = 0 AndAlso dtpPaymentDate.Value < AppState.ReferenceDate Then
                        ' Delete is turned off along with the menu, so a back-dated payment cannot
                        ' be deleted by a user without date control rights.
                        btnDelete.Enabled = False : dgAmtPaid.ContextMenuStrip = Nothing : Exit Sub
                    End If


                    'Can't have Credit Card Refund if the Value does not have a Credit Amount or NO Credit Card Info..
                    If CDbl(dgAmtPaid.SelectedRows(0).Cells(19).Value) > 0 Then
                        '   Purpose: This Condn should be True for ALL Payments that are
                        '   associated with a Credit Card and have an Amount.
                        dgAmtPaid.ContextMenuStrip = cmsCreditCardRefund
                        ' This overwrites the form-wide _currencyId from the right-clicked row.
                        ' ApplyPayment reads the same field for its license-date check and batch
                        ' opening, so those follow the last row right-clicked.
                        _currencyId = DatabaseModule.ParseStoredValue(CInt(dgAmtPaid.SelectedRows(0).Cells(19).Value))
                        ' Only values 1, 2 and 3 give the menu a caption. Any other value removes
                        ' the menu even though the row has a positive cell 19.
                        If _currencyId = 1 Then
                            tsCreditCardRefund.Text = Resources2.StringTable.GetString2(109904)

                        ElseIf _currencyId = 2 Then
                            tsCreditCardRefund.Text = Resources2.StringTable.GetString2(109908)

                        ElseIf _currencyId = 3 Then
                            tsCreditCardRefund.Text = Resources2.StringTable.GetString2(109912)

                        Else
                            dgAmtPaid.ContextMenuStrip = Nothing
                            Exit Sub
                        End If

                    ElseIf dgAmtPaid.SelectedRows(0).Cells(20).Value > 0 Then
                        ' When cell 20 is positive and a sale exists, the menu appears only if
                        ' LoadFirstMatch finds a record for cell 26. In every other case with cell
                        ' 20 positive, the menu is shown without that lookup.
                        _amountPaidLoader.CheckAccountNumber = dgAmtPaid.SelectedRows(0).Cells(20).Value
                        If dgAmtPaid.SelectedRows(0).Cells(26).Value > 0 And _creditsBalance > 0 Then
                            If _amountPaidLoader.LoadFirstMatch("", "", _creditsBalance, 0, dgAmtPaid.SelectedRows(0).Cells(26).Value, Nothing) = False Then
                                dgAmtPaid.ContextMenuStrip = Nothing
                                Exit Sub
                            End If
                        End If
                        dgAmtPaid.ContextMenuStrip = cmsCreditCardRefund
                        tsCreditCardRefund.Text = Resources2.StringTable.GetString2(109916)
                    Else
                        dgAmtPaid.ContextMenuStrip = Nothing
                    End If
                End If
            End If
            mnu = Nothing
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109920), ex.Message, "")
        End Try
    End Sub

End Class
