' Keeps the payment entry controls in step with the row selected in the payments grid, and decides
' which action buttons that row allows. LoadSelectedPayment copies the row's cells into the
' controls and picks the payment tab. For rows with neither a pay type nor a business source, it
' also reads reference details from the daily transaction views. Those reference fields, or the
' ones the search dialog is given, are shown by ShowRefTooltip. The shared _isRefund flag is set
' while controls are filled in code, so FillCreditCardDetails does not overwrite them. Date
' changes apply the back-dated rights, and tab changes decide whether btnAdd gets the
' offline-payment menu.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Enumerations

Partial Public Class PaymentForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private Sub LoadSelectedPayment(sender As System.Object, e As System.EventArgs) Handles dgAmtPaid.SelectionChanged
        Dim cmdPayment As SqlCommand = Nothing
        Dim drPayment As SqlDataReader = Nothing
        Dim strSQL As String = ""
        Dim nPayDateRes As Integer = 0
        Dim iFlag As Integer = 0

        Try
            ' The reference fields are cleared before the guards, so even an early exit leaves no
            ' details from the previously selected row.
            _itemCount = -1
            _authorizeNo = ""
            _cardType = ""
            _swipeData = ""
            _currencySign = ""

            If _isLoaded = False Then Exit Sub
            ' This check comes before any use of SelectedRows(0), which would otherwise fail with
            ' an index error when nothing is selected.
            If dgAmtPaid.SelectedRows.Count = 0 Then Exit Sub
            If _hasActivated = False Or AppState.IsNoneSelected = True Or dgAmtPaid.Rows.Count = 0 Then
                Exit Sub
            End If
            ' While this is True, FillCreditCardDetails returns at once, so setting
            ' cboCreditCard.Text below does not replace the row's values with card-table values.
            _isRefund = True
            ' For such rows update is off. Delete follows update (off) except when ClientModuleId
            ' is 1. Even then, delete stays off when Cells(24) > 0, ParseStoredValue gives 3 and
            ' Cells(20) is True.
            If dgAmtPaid.SelectedRows(0).Cells(31).Value = True Then
                btnUpdate.Enabled = False
                If Val(dgAmtPaid.SelectedRows(0).Cells(24).Value) > 0 Then
                    If AppState.ClientModuleId = 1 Then
                        If 3 = DatabaseModule.ParseStoredValue(CInt(dgAmtPaid.SelectedRows(0).Cells(24).Value)) Then
                            If dgAmtPaid.SelectedRows(0).Cells(20).Value = True Then
                                btnDelete.Enabled = btnUpdate.Enabled
                            Else
                                btnDelete.Enabled = True
                            End If
                        Else
                            btnDelete.Enabled = True
                        End If
                    Else
                        btnDelete.Enabled = btnUpdate.Enabled
                    End If
                Else
                    If AppState.ClientModuleId = 1 Then
                        btnDelete.Enabled = True
                    Else
                        btnDelete.Enabled = btnUpdate.Enabled
                    End If
                End If
            Else
                Call RefreshButtonStates()
            End If

            With (dgAmtPaid.SelectedRows(0))
                ' Setting the date can raise ValueChanged and run ApplyButtonPermissions, which
                ' may re-enable btnUpdate and btnDelete; the disabling checks further down run
                ' after it and so take precedence.
                dtpPaymentDate.Value = CDate(.Cells(3).Value).Date
                If Val(.Cells(24).Value) > 0 Then
                    tabPaymentType.SelectedIndex = 0
                    ' The "Refund - " prefix is stripped so the text matches a plain pay type,
                    ' e.g. "Refund - Cash" becomes "Cash".
                    cboPayType.Text = Replace(CStr(.Cells(6).Value), "Refund - ", "")
                ElseIf Val(.Cells(25).Value) > 0 Then
                    tabPaymentType.SelectedIndex = _bankTabIndex
                    cboBusinessSource.SelectedValue = Val(.Cells(25).Value)
                Else
                    tabPaymentType.SelectedIndex = _otherTabIndex
                    ' Val turns a blank or non-numeric cell into 0, so CInt does not throw here.
                    _itemCount = CInt(Val(.Cells(26).Value))

                    strSQL = "SELECT VH.Hotel_Name, VH.Room_Bed, VH.Rate_Per_Night," & _
                    "VH.Ref_Person,CONVERT(VARCHAR(25),VD.TransactionDate,131) AS 'TransactionDt'" & _
                    " FROM V_Daily_Transaction_Master AS VH WITH (NOLOCK) INNER JOIN V_DailyTransactionDetails AS " & _
                    "VD  WITH (NOLOCK) ON VH.TransactionNo = VD.TransactionNo WHERE VH.ID=" & CStr(_itemCount)

                    cmdPayment = New SqlCommand
                    With cmdPayment
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strSQL
                        drPayment = .ExecuteReader
                    End With

                    If drPayment.HasRows Then
                        ' Each row read overwrites the unit, place and bed fields, so the last row
                        ' wins. _currencySign instead gains one line per non-empty value, with ")
                        ' " after the reference person.
                        While drPayment.Read
                            _authorizeNo = CStr(drPayment.Item("Ref_Person"))
                            _cardType = CStr(drPayment.Item("Hotel_Name"))
                            _swipeData = CStr(drPayment.Item("Room_Bed"))
                            If drPayment.Item("TransactionDt") <> "" Then
                                _currencySign = CStr(_currencySign & drPayment.Item("TransactionDt") & " " & vbCrLf)
                            End If
                            If drPayment.Item("Room_Bed") <> "" Then
                                _currencySign = CStr(_currencySign & drPayment.Item("Room_Bed") & " " & vbCrLf)
                            End If
                            If drPayment.Item("Ref_Person") <> "" Then
                                _currencySign = CStr(_currencySign & drPayment.Item("Ref_Person") & ") " & vbCrLf)
                            End If
                        End While
                    End If
                    ' The reader is closed before any other command uses the shared
                    ' AppState.DbConnection; the Finally block closes it too if an exception skips
                    ' this line.
                    drPayment.Close()
                End If

                If Val(.Cells(22).Value) <= 0 Then
                    chkDeposit.Checked = False
                Else
                    chkDeposit.Checked = True
                    cboDeposit.SelectedValue = Val(.Cells(22).Value)
                End If
                txtGuestName.Text = CStr(.Cells(5).Value)
                ' This is evaluated after chkDeposit is set above, so the deposit combo is enabled
                ' exactly when the row carries a deposit value above 0.
                cboDeposit.Enabled = (chkDeposit.CheckState <> CheckState.Unchecked)
                cboCreditCard.Text = CStr(.Cells(8).Value)
                txtAuthorizeNo.Text = CStr(.Cells(9).Value)

                txtReceiptNo.Text = CStr(.Cells(10).Value)
                txtCurrencyAmtPaid.Text = Format(Val(.Cells(11).Value), AppState.AmountFormat)

                cboCurrencySign.Text = CStr(.Cells(12).Value)
                txtExchangeRate.Text = Format(Val(.Cells(13).Value), flagFormatExchangeRate)
                txtTotalAmtPaid.Text = Format(Val(.Cells(14).Value), AppState.AmountFormat)
                txtRemark.Text = CStr(.Cells(17).Value)

                txtCardValidTill.Text = CStr(.Cells(18).Value)
                If Val(.Cells(19).Value) = 1 Then
                    chkAuthorize.Checked = True
                Else
                    chkAuthorize.Checked = False
                End If

                ' Any one of these conditions locks update: Cells(20) or Cells(21) True, a linked
                ' item in Cells(26), or an authorize-to-sale status. The block only ever disables
                ' the button.
                If (.Cells(20).Value = True) Or _
                (.Cells(21).Value = True) Or _
                 (Val(.Cells(26).Value) > 0) Or _
                  (.Cells(19).Value = gEnumAuthorizeStatus.AuthorizeToSale) Then
                    btnUpdate.Enabled = False
                End If

                ' _formMode is refreshed only when Cells(2) is positive; otherwise it keeps the
                ' value from an earlier selection. That value also feeds ApplyAddContextMenu
                ' below.
                If Val(.Cells(2).Value) > 0 Then
                    _formMode = AppState.NodeParentMap(CInt(Val(.Cells(24).Value)))
                    If _formMode = 3 Then btnUpdate.Enabled = False
                End If

                cboCreditCard.Tag = .Cells(34).Value

                ' A negative id in Cells(34) is clamped to 0, the same value ResetCreditCardTag
                ' and FillCreditCardDetails use for no card.
                If cboCreditCard.Tag < 0 Then cboCreditCard.Tag = 0

                If Val(.Cells(24).Value) > 0 Then
                    If .Cells(39).Value > 0 Then
                        btnUpdate.Enabled = False
                    Else
                        ' Scans every row for one whose Cells(39) equals this row's Cells(2), with
                        ' the same Cells(1) and Cells(31) False. The first match locks both update
                        ' and delete for this row.
                        iFlag = CInt(.Cells(1).Value)
                        nPayDateRes = CInt(.Cells(2).Value)
                        For i As Integer = 0 To dgAmtPaid.Rows.Count - 1
                            If (dgAmtPaid.Rows(i).Cells(39).Value = nPayDateRes) And _
                            (dgAmtPaid.Rows(i).Cells(1).Value = iFlag) And _
                            (dgAmtPaid.Rows(i).Cells(31).Value = False) Then
                                btnUpdate.Enabled = False
                                btnDelete.Enabled = False
                                Exit For
                            End If
                        Next
                    End If
                End If

            End With
            ' Controls are filled, so user changes to the card combo may populate card details
            ' again.
            _isRefund = False
            ' The selected-cell colour copies the row's own ForeColor, so selecting a row keeps
            ' its colour.
            dgAmtPaid.StateSelected.DataCell.Content.Color1 = CType(dgAmtPaid.SelectedRows(0), DataGridViewRow).DefaultCellStyle.ForeColor

            ' For rows that skipped the reference query, this shows empty reference boxes, since
            ' the fields were reset at entry.
            Call ShowRefTooltip()
            ' Unlike the check inside the With block, this applies to every tab, not only rows
            ' with Cells(24) > 0.
            If dgAmtPaid.SelectedRows(0).Cells(39).Value > 0 Then
                btnUpdate.Enabled = False
            End If

            If tabPaymentType.SelectedIndex = 0 And _formMode = 3 Then
                Call ApplyAddContextMenu(CInt(cboPayType.SelectedValue))
            Else
                Call ApplyAddContextMenu(0)
            End If

            ' Bifurcation and auth-to-sale need the same Cells(31) and Cells(42) values but
            ' opposite authorize statuses, so at most one of the two buttons ends up enabled.
            If dgAmtPaid.SelectedRows(0).Cells(31).Value = False And _
                dgAmtPaid.SelectedRows(0).Cells(42).Value > 0 And _
                dgAmtPaid.SelectedRows(0).Cells(19).Value <> gEnumAuthorizeStatus.AuthorizeOnly Then
                btnBifurcation.Enabled = True
                btnUpdate.Enabled = False
            Else
                btnBifurcation.Enabled = False
            End If

            If dgAmtPaid.SelectedRows(0).Cells(31).Value = False And _
                dgAmtPaid.SelectedRows(0).Cells(42).Value > 0 And _
                dgAmtPaid.SelectedRows(0).Cells(19).Value = gEnumAuthorizeStatus.AuthorizeOnly And _
                dgAmtPaid.SelectedRows(0).Cells(39).Value <= 0 Then
                btnCCAuthToSale.Enabled = True
            Else
                btnCCAuthToSale.Enabled = False
            End If

        Catch ex As Exception
            ' Clearing the flag here keeps a failed load from leaving FillCreditCardDetails
            ' suppressed for later user selections.
            _isRefund = False
            AppState.HandleError(_caption & "Select new grid row", ex.Message, "")
        Finally
            If Not IsNothing(drPayment) Then
                If Not drPayment.IsClosed Then drPayment.Close()
                drPayment = Nothing
            End If
            If Not IsNothing(cmdPayment) Then
                cmdPayment.Parameters.Clear()
                cmdPayment = Nothing
            End If
        End Try

    End Sub

    Private Sub SaveReferenceDetails(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click

        ' ShowSearch receives the date and the reference fields. When it returns True,
        ' ShowRefTooltip redisplays the fields in the reference boxes and tooltip.
        If My.Forms.StayHistorySearchForm.ShowSearch("Please enter Ref. Name/ Place", dtpPaymentDate.Value, _retryCount, _itemCount, _authorizeNo, _cardType, _swipeData, _currencySign) = True Then
            Call ShowRefTooltip()
        End If
        ' Clearing the default instance makes the next My.Forms.StayHistorySearchForm access create a fresh form.
        My.Forms.StayHistorySearchForm = Nothing

    End Sub

    Private Sub ShowRefTooltip()

        ' The unit box shows the reference person. The guest box shows the multi-line text built
        ' in LoadSelectedPayment, one line per date, bed and person value.
        txtRefUnitName.Text = _authorizeNo
        txtRefGuestName.Text = _currencySign
        ToolTip1.SetToolTip(lblRefUnitName, MessageCatalog.GetMessage(139, "Bed No.: ") & _swipeData & vbCrLf & _
                                              MessageCatalog.GetMessage(140, "Ref Place: ") & _cardType)

    End Sub

    Private Sub RefreshRefTooltip(sender As System.Object, e As System.EventArgs) Handles lblRefUnitName.MouseHover
        ' The tooltip is rebuilt from the current fields on each hover, so it follows field
        ' changes made without a call to ShowRefTooltip.
        ToolTip1.SetToolTip(lblRefUnitName, MessageCatalog.GetMessage(139, "Bed No.: ") & _swipeData & vbCrLf & _
                                              MessageCatalog.GetMessage(140, "Ref Place: ") & _cardType)
    End Sub

    ''' <summary>
    ''' For each of add, update and delete: when the back-dated right is not 1, a date before
    ''' ReferenceDate disables the button; otherwise the plain right must equal 1. When the
    ''' back-dated right is 1, the button is left as it was. Example: back-dated add right 0, add
    ''' right 1, date a day before ReferenceDate, so btnAdd is disabled.
    ''' </summary>
    Private Sub ApplyButtonPermissions(sender As System.Object, e As System.EventArgs) Handles dtpPaymentDate.ValueChanged
        'check historycal entry
        If AppState.AddBackDatedPaymentRight <> 1 Then
            If dtpPaymentDate.Value < AppState.ReferenceDate Then
                btnAdd.Enabled = False
            ElseIf AppState.AddPaymentRight = 1 Then
                btnAdd.Enabled = True
            Else
                btnAdd.Enabled = False
            End If
        End If

        If AppState.UpdateBackDatedPaymentRight <> 1 Then
            If dtpPaymentDate.Value < AppState.ReferenceDate Then
                btnUpdate.Enabled = False
            ElseIf AppState.UpdatePaymentRight = 1 Then
                btnUpdate.Enabled = True
            Else
                btnUpdate.Enabled = False
            End If
        End If

        If AppState.DeleteBackDatedPaymentRight <> 1 Then
            If dtpPaymentDate.Value < AppState.ReferenceDate Then
                btnDelete.Enabled = False
            ElseIf AppState.DeletePaymentRight = 1 Then
                btnDelete.Enabled = True
            Else
                btnDelete.Enabled = False
            End If
        End If
    End Sub


    Private Sub ReplaceUnitPlaceholders()
        Try
            ' Placeholder words in captions are replaced by MessageTokenOne or AppName. After one
            ' pass the placeholders are gone, so repeated calls change nothing unless a token
            ' itself contains a placeholder.
            lblGuestName.Text = Replace(lblGuestName.Text, "Ref. Guest", AppState.MessageTokenOne)

            tabPaymentType.Text = Replace(lblGuestName.Text, "Ref. Guest", AppState.MessageTokenOne)

            lblRefGuest.Text = Replace(lblRefGuest.Text, "Guest", AppState.MessageTokenOne)
            btnSearch.Text = Replace(btnSearch.Text, "Guest", AppState.MessageTokenOne)
            tpgUnit.Text = Replace(tpgUnit.Text, "Name", AppState.MessageTokenOne)

            ' This runs after the "Name" replacement on the same tab caption, so both placeholders
            ' are replaced in one pass.
            tpgUnit.Text = Replace(tpgUnit.Text, "Unit No.", AppState.AppName)
            gbTop.ValuesPrimary.Description = Replace(gbTop.ValuesPrimary.Description, "Unit No.", AppState.AppName)

            lblRefUnitName.Text = Replace(lblRefUnitName.Text, "Unit No.", AppState.AppName)
        Catch ex As Exception
            AppState.HandleError(_caption & "Reset Guest where refunding", ex.Message, "")
        End Try
    End Sub

    Private Sub PostSelectedRecord(sender As System.Object, e As System.EventArgs)
        ' Works only when ConfigValue07 is 1 and a row is selected. Val makes blank cells 0, and a
        ' 0 guest id opens nothing.
        If AppState.ConfigValue07 = 1 AndAlso dgAmtPaid.SelectedRows.Count > 0 Then
            Dim nGuestID As Integer = CInt(Val(dgAmtPaid.SelectedRows(0).Cells(34).Value))
            Dim nTransID As Integer = CInt(Val(dgAmtPaid.SelectedRows(0).Cells(36).Value))
            If nGuestID > 0 Then
                My.Forms.GuestFolioForm.ShowTransaction(nGuestID, nTransID)
                ' Clearing the default instance gives the next access a new form, as with the
                ' search form above.
                My.Forms.GuestFolioForm = Nothing
            End If
        End If
    End Sub

    Private Sub ResetCreditCardTag(sender As Object, e As KeyPressEventArgs) Handles cboCreditCard.KeyPress
        If _hasActivated = False Then Exit Sub
        ' Typing in the card combo drops the stored card id, so free text is not tied to an
        ' earlier card row.
        cboCreditCard.Tag = 0
    End Sub

    Private Sub FillCreditCardDetails(sender As System.Object, e As System.EventArgs) Handles cboCreditCard.SelectedIndexChanged
        If AppState.gCreditCardinCash = True Then Exit Sub
        Dim nSelectedCard As Integer
        Dim StrSQL As String = ""

        If _isRefund = True Then Exit Sub

        Try
            If _auditTable Is Nothing = False Then
                ' The combo index is used directly as a row index into _auditTable, so combo items
                ' and table rows must stay in the same order.
                nSelectedCard = cboCreditCard.SelectedIndex
                ' Raised while the pay type is set in code, so a SelectedIndexChanged that
                ' re-enters this handler returns at once.
                _isRefund = True
                If nSelectedCard >= 0 Then
                    cboPayType.SelectedValue = Val(_auditTable.Rows(nSelectedCard).Item(gCreditCardPayID))

                    _isRefund = False

                    If _auditTable.Rows(nSelectedCard).Item(gCreditCardValidity).ToString <> "" Then
                        ' Empty validity leaves the box unchanged, and the override value shows
                        ' "x". A date becomes month then year, with a zero added to one-digit
                        ' months, e.g. March gives "03" followed by the year. Other text is copied
                        ' as is.
                        If _auditTable.Rows(nSelectedCard).Item(gCreditCardValidity).ToString <> gOverrideValue Then
                            If IsDate(_auditTable.Rows(nSelectedCard).Item(gCreditCardValidity)) = True Then
                                txtCardValidTill.Text = IIf(Not (CDate(_auditTable.Rows(nSelectedCard).Item(gCreditCardValidity)).Month.ToString.Length = 2), CStr(0) & CDate(_auditTable.Rows(nSelectedCard).Item(gCreditCardValidity)).Month, CDate(_auditTable.Rows(nSelectedCard).Item(gCreditCardValidity)).Month) & CDate(_auditTable.Rows(nSelectedCard).Item(gCreditCardValidity)).Year
                            Else
                                txtCardValidTill.Text = _auditTable.Rows(nSelectedCard).Item(gCreditCardValidity).ToString
                            End If
                        Else
                            txtCardValidTill.Text = "x"
                        End If
                    End If

                    txtGuestName.Text = CStr(_auditTable.Rows(nSelectedCard).Item(gGuestName))

                    ' Here Tag becomes the trimmed id as a string, while the other paths store an
                    ' integer 0.
                    cboCreditCard.Tag = _auditTable.Rows(nSelectedCard).Item(gCreditCardID).ToString.Trim
                Else
                    cboCreditCard.Tag = 0

                    _isRefund = False
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_caption & "Selecting Credit Card", ex.Message, "")
        End Try
    End Sub

    Private Sub HandlePaymentTypeChanged(sender As Object, e As EventArgs) Handles tabPaymentType.SelectedPageChanged
        Try

            ' This is the same rule as at the end of LoadSelectedPayment: only the first tab in
            ' form mode 3 passes a real pay type. All other cases pass 0.
            If tabPaymentType.SelectedIndex = 0 And _formMode = 3 Then
                Call ApplyAddContextMenu(CInt(cboPayType.SelectedValue))
            Else
                Call ApplyAddContextMenu(0)
            End If

            ' Currency locking applies only when IsCodeHidden is set. Other tabs are then forced
            ' to the first currency and cannot change it.
            If Not AppState.IsCodeHidden Then Exit Sub

            If tabPaymentType.SelectedIndex = 0 Then
                cboCurrencySign.Enabled = True
            Else
                If (cboCurrencySign.Items.Count > 0) Then
                    cboCurrencySign.SelectedIndex = 0
                End If
                cboCurrencySign.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(_caption & "Refund Tab Main menu", ex.ToString, "")
        End Try
    End Sub

    Private Sub ApplyAddContextMenu(ByVal nPayTypeID As Integer)
        Try

            ' The menu is detached first, so it stays attached only while all four conditions
            ' below hold. With 0, it appears only if CodeNames has a key 0.
            btnAdd.ContextMenuStrip = Nothing
            If AppState.CodeNames.ContainsKey(nPayTypeID) And AppState.intNoOflineCredentials > 0 And AppState.blnPayOfline = True And AppState.ClientModuleId = 1 Then
                btnAdd.ContextMenuStrip = cmsAddOflinePayment
            End If

        Catch ex As Exception
            AppState.HandleError(_caption & " Enable add credit card menu", ex.Message, "")
        End Try
    End Sub

    Private Sub ForwardTabSelection(sender As Object, e As EventArgs) Handles tsOfflinePayment.Click

        ' The offline menu item saves only from the first tab. _isAmendment is True only while
        ' OnSaveClick runs, and Finally restores it even if the save throws.
        If tabPaymentType.SelectedIndex > 0 Then Exit Sub
        Try
            _isAmendment = True
            Call OnSaveClick(sender, e)
        Catch ex As Exception
            AppState.HandleError(_caption & "Add Offline payment", ex.Message, "")
        Finally
            _isAmendment = False
        End Try

    End Sub

End Class
