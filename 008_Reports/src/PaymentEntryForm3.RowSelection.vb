' When a payment row is selected in the grid, the form copies that row's cells into the entry
' controls, picks the pay type, business source or reference tab, and works out which of the Add,
' Refund, Update, Delete and auth-to-sale buttons stay enabled. Button state is set in several
' passes, so later checks override earlier ones. Reference rows read extra detail from the
' database into shared fields (_sourceId, _refUnitName, _cardNumber, _refGuestCode, _accountName),
' which RefreshReferenceDisplay then shows. The search button fills the same fields through the
' search form. Separate loaders bind the pay type and business source combos with date-dependent
' parameters, and a second click on the card combo opens card details.
Imports ELTETIX.Libraries

Partial Public Class PaymentEntryForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Runs on every selection change. The _gridLoaded check comes first, so selections raised
    ''' while the grid is still being filled return without touching any state.
    ''' </summary>
    Private Sub OnPaymentRowSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgAmtPaid.SelectionChanged

        ' Holds a linked row id taken from cell 26, 27 or 28. It stays 0 when none of the balance
        ' counters checked further down is positive.
        Dim v_Use_HC As Integer = 0

        If _gridLoaded = False Then
            Exit Sub
        End If

        ' The reference fields are cleared before the authorize and selection checks. An early
        ' exit at those checks therefore still leaves them empty, and LoadReferenceDetails can
        ' append to _accountName from an empty start.
        _sourceId = -1
        _refUnitName = ""
        _cardNumber = ""
        _refGuestCode = ""
        _accountName = ""

        Dim Count As Integer
        Try
            If Not _authorizeEnabled Or AppState.IsNoneSelected Or dgAmtPaid.Rows.Count = 0 Then
                Exit Sub
            End If
            If dgAmtPaid.SelectedRows.Count = 0 Then
                Exit Sub
            End If
            ' _isReadOnly stays True while the controls below are filled and is set back at the
            ' end. If anything throws in between, the Catch sets it back.
            _isReadOnly = True
            UpdateButtonStates()

            ' Cell 31 True disables Update. Delete then depends on the module id, on whether cell
            ' 19's pay type parses to 3, and on cell 15. Example: module 1, parsed value 3 and
            ' cell 15 True copy btnUpdate.Enabled, which was just set False, so Delete ends up
            ' off.
            If dgAmtPaid.SelectedRows(0).Cells(31).Value = True Then
                btnUpdate.Enabled = False
                If Val(dgAmtPaid.SelectedRows(0).Cells(19).Value) > 0.0 Then
                    If AppState.ClientModuleId = 1 Then
                        If 3 = DatabaseModule.ParseStoredValue(CInt(dgAmtPaid.SelectedRows(0).Cells(19).Value)) Then
                            If dgAmtPaid.SelectedRows(0).Cells(15).Value = True Then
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
                btnAdd.Enabled = False
                btnRefund.Enabled = False
            Else
                ' For rows without cell 31 set, a negative currency amount in cell 7 disables Add
                ' and Refund, while zero or a positive amount enables both.
                If Val(dgAmtPaid.SelectedRows(0).Cells(7).Value) < 0.0 Then
                    btnAdd.Enabled = False
                    btnRefund.Enabled = False
                Else
                    btnAdd.Enabled = True
                    btnRefund.Enabled = True
                End If

            End If

            With dgAmtPaid.SelectedRows(0)
                dtpPaymentDate.Value = CDate(.Cells(1).Value).Date
                _currencyId = 0
                ' Cell 19 wins over cell 20. If both are positive, the pay type tab is shown and
                ' the business source combo is not set.
                If Val(.Cells(19).Value) > 0.0 Then
                    tabPaymentType.SelectedIndex = 0
                    cboPayType.Text = Replace(.Cells(2).Value, " ", "")
                    ' _currencyId is cleared above and assigned only in this branch. For
                    ' business-source or reference rows it stays 0, so the checks on 3 below
                    ' treat them as non-card rows.
                    _currencyId = DatabaseModule.ParseStoredValue(CInt(Val(cboPayType.SelectedValue)))
                ElseIf Val(.Cells(20).Value) > 0.0 Then
                    tabPaymentType.SelectedIndex = _businessSourceTabIndex
                    cboBusinessSource.SelectedValue = Val(.Cells(20).Value)
                Else
                    tabPaymentType.SelectedIndex = _defaultTabIndex
                    ' _sourceId must be assigned before LoadReferenceDetails, which passes it as
                    ' the query parameter.
                    _sourceId = CInt(Val(.Cells(21).Value))
                    LoadReferenceDetails()
                End If
                ' Cell 17 is compared numerically with a value from the string table. A match
                ' means no deposit; any other value selects that deposit in the combo.
                If Val(.Cells(17).Value) = CDbl(Resources2.StringTable.GetString2(109928)) Then
                    chkDeposit.Checked = False
                Else
                    chkDeposit.Checked = True
                    cboDeposit.SelectedValue = Val(.Cells(17).Value)
                End If
                ' CheckState converts to Boolean, so Unchecked (0) disables the combo and Checked
                ' (1) enables it.
                cboDeposit.Enabled = chkDeposit.CheckState
                cboCreditCard.Text = .Cells(4).Value
                txtAuthorizeNo.Text = .Cells(5).Value
                txtReceiptNo.Text = .Cells(6).Value
                txtCurrencyAmtPaid.Text = Format(Val(.Cells(7).Value), AppState.AmountFormat)
                cboCurrencySign.Text = .Cells(8).Value
                txtExchangeRate.Text = Format(Val(.Cells(9).Value), "0.00000")
                txtTotalAmtPaid.Text = Format(Val(.Cells(10).Value), AppState.AmountFormat)
                txtRemark.Text = .Cells(12).Value
                txtCardValidTill.Text = .Cells(13).Value
                ' Only card rows, where _currencyId is 3, unlock the card number, validity,
                ' authorize and swipe controls.
                If _currencyId = 3 Then
                    txtCardValidTill.Enabled = True
                    txtAuthorizeNo.Enabled = True
                    chkAuthorize.Enabled = True
                    chkAuthorize.Checked = False
                    btnSwipeCard.Enabled = True
                    cboCreditCard.Enabled = True
                    ' For pay types listed in CodeNames, the calendar is pinned to ReferenceDate
                    ' alone. Otherwise it runs from the row's payment date to ReferenceDate, and
                    ' the row's date is preselected.
                    If AppState.CodeNames.ContainsKey(CInt(dgAmtPaid.SelectedRows(0).Cells(19).Value)) Then
                        kcmCalender.MinDate = AppState.ReferenceDate
                        kcmCalender.MaxDate = AppState.ReferenceDate
                    Else
                        kcmCalender.MinDate = Convert.ToDateTime(dgAmtPaid.SelectedRows(0).Cells(1).Value).Date
                        kcmCalender.MaxDate = AppState.ReferenceDate
                        kcmCalender.SelectionStart = Convert.ToDateTime(dgAmtPaid.SelectedRows(0).Cells(1).Value).Date
                    End If
                Else
                    txtCardValidTill.Enabled = False
                    txtAuthorizeNo.Enabled = False
                    chkAuthorize.Enabled = False
                    chkAuthorize.Checked = False
                    btnSwipeCard.Enabled = False
                    cboCreditCard.Enabled = False
                    kcmCalender.MinDate = Convert.ToDateTime(dgAmtPaid.SelectedRows(0).Cells(1).Value).Date
                    kcmCalender.MaxDate = AppState.ReferenceDate
                    kcmCalender.SelectionStart = Convert.ToDateTime(dgAmtPaid.SelectedRows(0).Cells(1).Value).Date
                End If

                ' Cell 14 equal to 1 marks an authorized row. The checkbox is forced on and
                ' locked, and Delete is recomputed from cell 31, the module id and cell 15,
                ' overriding the first pass.
                If Val(.Cells(14).Value) = 1 Then
                    chkAuthorize.Checked = True
                    chkAuthorize.Enabled = False
                    If .Cells(31).Value = True Then
                        If AppState.ClientModuleId = 1 Then
                            If _currencyId = 3 Then
                                If .Cells(15).Value = True Then
                                    btnDelete.Enabled = False
                                Else
                                    btnDelete.Enabled = True
                                End If
                            Else
                                btnDelete.Enabled = True
                            End If
                        Else
                            btnDelete.Enabled = False
                        End If

                        btnCCAuthToSale.Enabled = False
                    Else
                        btnDelete.Enabled = True
                        btnCCAuthToSale.Enabled = True
                    End If

                    ' Auth-to-sale stays available only if at least one of cells 26, 27 and 28 is
                    ' positive.
                    If .Cells(26).Value <= 0 And .Cells(28).Value <= 0 And .Cells(27).Value <= 0 Then
                        btnCCAuthToSale.Enabled = False
                    End If
                Else
                    If _currencyId = 3 Then
                        chkAuthorize.Checked = False
                        chkAuthorize.Enabled = True
                    Else
                        chkAuthorize.Checked = False
                        chkAuthorize.Enabled = False
                    End If
                    btnCCAuthToSale.Enabled = False
                End If

                chkIsDisplayOnFolio.Checked = CBool(.Cells(30).Value)
                ' Non-card rows get a further Delete pass. A positive cell 32 or a set cell 31
                ' takes the first branch; any other row enables Delete and then looks for linked
                ' rows.
                If _currencyId <> 3 Then
                    If (Val(.Cells(32).Value) > 0.0 Or _
                        .Cells(31).Value = True) Then
                        If .Cells(31).Value = True Then
                            If AppState.ClientModuleId = 1 Then
                                btnDelete.Enabled = True
                            Else
                                btnDelete.Enabled = False
                            End If
                        End If
                        If Val(txtCurrencyAmtPaid.Text) < 0 Then
                            btnAdd.Enabled = False
                            btnRefund.Enabled = False
                        End If
                    Else
                        btnDelete.Enabled = True
                        ' The linked id comes from the first positive counter, in the order
                        ' _creditsBalance, _authCount, _refundsBalance. Each counter selects a
                        ' different cell of the selected row.
                        If _creditsBalance > 0 Then
                            v_Use_HC = Me.dgAmtPaid.SelectedRows(0).Cells(26).Value
                        ElseIf _authCount > 0 Then
                            v_Use_HC = Me.dgAmtPaid.SelectedRows(0).Cells(27).Value
                        ElseIf _refundsBalance > 0 Then
                            v_Use_HC = Me.dgAmtPaid.SelectedRows(0).Cells(28).Value
                        End If
                        If v_Use_HC > 0 Then
                            ' Example: v_Use_HC is 12, and row 5 has cell 32 equal to 12 and cell
                            ' 31 False. Update and Delete are both disabled, and the scan stops at
                            ' row 5.
                            For Count = 0 To dgAmtPaid.Rows.Count - 1
                                If dgAmtPaid.Rows(Count).Cells(32).Value = v_Use_HC And dgAmtPaid.Rows(Count).Cells(31).Value = False Then
                                    btnUpdate.Enabled = False
                                    btnDelete.Enabled = False
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
                ' The card combo's Tag gets cell 33 when it is positive and 0 otherwise.
                ' OnCardSwipeMouseUp falls back to this Tag when _calendarColumn is not positive.
                _calendarColumn = .Cells(33).Value
                If _calendarColumn > 0 Then
                    Me.cboCreditCard.Tag = _calendarColumn
                Else
                    Me.cboCreditCard.Tag = 0
                End If
                ' Sale status takes the authorize reference from cell 39; every other status takes
                ' it from cell 35. The value is later handed to the card details form.
                If .Cells(14).Value = Enumerations.gEnumAuthorizeStatus.Sale Then
                    _authorizeRefId = .Cells(39).Value
                Else
                    _authorizeRefId = .Cells(35).Value
                End If
            End With
            ' The first UpdateButtonStates call ran with _isReadOnly set and this second one runs
            ' with it cleared. The checks after it then adjust the result again.
            _isReadOnly = False

            dgAmtPaid.StateSelected.DataCell.Content.Color1 = dgAmtPaid.SelectedRows(0).DefaultCellStyle.ForeColor
            RefreshReferenceDisplay()
            UpdateButtonStates()
            ' A positive cell 32 forces Update off after UpdateButtonStates, whatever that call
            ' decided.
            If Val(dgAmtPaid.SelectedRows(0).Cells(32).Value) > 0.0 And btnUpdate.Enabled = True Then
                btnUpdate.Enabled = False
            End If
            ' FindMatchingRow is consulted only while Delete is still enabled. A True result
            ' disables both Update and Delete.
            If btnDelete.Enabled = False Then
            ElseIf FindMatchingRow(dgAmtPaid.SelectedRows(0).Index) = True Then
                btnUpdate.Enabled = False
                btnDelete.Enabled = False
            End If

            ' On the credit card tab, _currencyId is recomputed from the combo and the add menu is
            ' built for that pay type. A DBNull selection or any other tab builds it with 0.
            If Not IsNothing(cboPayType) And tabPaymentType.SelectedIndex = _creditCardTabIndex Then
                If Not IsDBNull(cboPayType.SelectedValue) Then
                    _currencyId = DatabaseModule.ParseStoredValue(CInt(Val(cboPayType.SelectedValue)))
                    UpdateAddButtonMenu(cboPayType.SelectedValue)
                Else
                    UpdateAddButtonMenu(0)
                End If
            Else
                UpdateAddButtonMenu(0)
            End If
        Catch ex As Exception
            ' The flag is cleared here as well so that a failed selection does not leave the form
            ' read-only.
            _isReadOnly = False
            AppState.HandleError(_caption & ".Method = clsCorr_Amt_Paid.vb", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The display is refreshed only when the search returns True. The shared StayHistorySearchForm reference
    ''' is cleared either way.
    ''' </summary>
    Private Sub SavePayment2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        If My.Forms.StayHistorySearchForm.ShowSearch(Resources2.StringTable.GetString2(109940), dtpPaymentDate.Value, _creditsBalance, _sourceId, _refUnitName, _cardNumber, _refGuestCode, _accountName) Then
            RefreshReferenceDisplay()
        End If
        ' Clearing the My.Forms default instance disposes it, so the next search creates a fresh
        ' form.
        My.Forms.StayHistorySearchForm = Nothing
    End Sub

    ''' <summary>
    ''' Runs one text query with _sourceId as its only parameter and copies the result columns into
    ''' the reference fields. With several result rows, unit name, card number and guest code keep
    ''' the last row's values, while _accountName keeps growing.
    ''' </summary>
    Private Sub LoadReferenceDetails()
        Dim cmd As Data.SqlClient.SqlCommand
        Dim reader As Data.SqlClient.SqlDataReader
        Dim sql As String = ""

        reader = Nothing
        cmd = Nothing
        Try
            sql = Resources2.StringTable.GetString2(109944)
            cmd = New Data.SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(109948), _sourceId)
                reader = .ExecuteReader()
                If reader.HasRows Then
                    While reader.Read()
                        _refUnitName = reader(Resources2.StringTable.GetString2(109952))
                        _cardNumber = reader(Resources2.StringTable.GetString2(109956))
                        _refGuestCode = reader(Resources2.StringTable.GetString2(109960))
                        ' Three conditional appends each test one column for a non-empty value,
                        ' then append a column and a separator string to _accountName. Results
                        ' stay correct only because the caller cleared _accountName beforehand.
                        If reader(Resources2.StringTable.GetString2(109964)) <> "" Then
                            _accountName = _accountName & reader(Resources2.StringTable.GetString2(109968)) & Resources2.StringTable.GetString2(109972)
                        End If
                        If reader(Resources2.StringTable.GetString2(109976)) <> "" Then
                            _accountName = _accountName & reader(Resources2.StringTable.GetString2(109980)) & Resources2.StringTable.GetString2(109984)
                        End If
                        If reader(Resources2.StringTable.GetString2(109988)) <> "" Then
                            _accountName = _accountName & reader(Resources2.StringTable.GetString2(109992)) & Resources2.StringTable.GetString2(109996)
                        End If
                    End While
                End If
            End With
        Catch ex As Data.SqlClient.SqlException
            ' SQL errors include the query text and the source id in the logged detail, while
            ' other errors log only the message.
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(110000), ex.Message, sql & Resources2.StringTable.GetString2(110004) & CStr(_sourceId))
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(110008), ex.Message, "")
        Finally
            ' The reader is closed and the parameters cleared whether the query succeeded, failed
            ' or returned no rows.
            If reader IsNot Nothing Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The tooltip is set only when both guest code and card number are non-empty. Otherwise the
    ''' label keeps whatever tooltip it had before.
    ''' </summary>
    Private Sub RefreshReferenceDisplay()
        txtRefUnitName.Text = _refUnitName
        txtRefGuestName.Text = _accountName
        If _refGuestCode <> "" And _cardNumber <> "" Then
            ToolTip1.SetToolTip(lblRefUnitName, MessageCatalog.GetText(139, Resources2.StringTable.GetString2(110012)) & _refGuestCode & vbCrLf & MessageCatalog.GetText(140, Resources2.StringTable.GetString2(110020)) & _cardNumber)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the same tooltip on hover from the current fields, so it follows changes made by
    ''' search or row selection.
    ''' </summary>
    Private Sub ShowRefUnitToolTip(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRefUnitName.MouseHover
        If _refGuestCode <> "" And _cardNumber <> "" Then
            ToolTip1.SetToolTip(Me.lblRefUnitName, MessageCatalog.GetText(139, Resources2.StringTable.GetString2(110024)) & _refGuestCode & vbCrLf & MessageCatalog.GetText(140, Resources2.StringTable.GetString2(110032)) & _cardNumber)
        End If
    End Sub

    ''' <summary>
    ''' A payment date change refreshes only the button states; the grid row and the reference
    ''' fields are not touched.
    ''' </summary>
    Private Sub OnRefreshRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpPaymentDate.ValueChanged
        UpdateButtonStates()
    End Sub

    Private Sub LoadPayTypeList()
        Dim mv_Ind_where As Dictionary(Of String, String)

        Dim ls_Temp As String = ""

        Try

            mv_Ind_where = New Dictionary(Of String, String)
            ' Both dates become strings through FormatDate and are compared as numbers through
            ' Val. A current date later than ReferenceDate uses one query with one date parameter;
            ' any other case uses a second query bound with both dates.
            If Val(AppState.CurrentDateStringFormat) > Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                ls_Temp = Resources2.StringTable.GetString2(110036)
                mv_Ind_where.Add(Resources2.StringTable.GetString2(110040), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            Else
                ls_Temp = Resources2.StringTable.GetString2(110044)
                mv_Ind_where.Add(Resources2.StringTable.GetString2(110048), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                mv_Ind_where.Add(Resources2.StringTable.GetString2(110052), AppState.CurrentDateStringFormat)
            End If
            ' A fixed parameter with the value 4 is added in both branches.
            mv_Ind_where.Add(Resources2.StringTable.GetString2(110056), CStr(4))

            DatabaseModule.BindLookupWithParameters(ls_Temp, cboPayType, mv_Ind_where, False, False)
        Catch ex As Exception
            AppState.HandleError(_caption & ".Method = p_LoadAllowLedger", ex.Message, "")
        Finally
            mv_Ind_where = Nothing
        End Try
    End Sub

    Private Sub LoadBusinessSourceList()
        Dim mv_where As Dictionary(Of String, String)
        Dim sql As String = ""
        Try
            mv_where = New Dictionary(Of String, String)
            ' A check-in later than ReferenceDate selects the single-parameter query. Otherwise,
            ' check-in and payment date are bound alongside ReferenceDate. The same text from the
            ' string table is appended to either query.
            If Val(DateFormatting.FormatDate(CStr(_checkInDate), False, True, True)) > Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                sql = Resources2.StringTable.GetString2(110064)
                mv_where.Add(Resources2.StringTable.GetString2(110068), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            Else
                sql = Resources2.StringTable.GetString2(110072)
                mv_where.Add(Resources2.StringTable.GetString2(110076), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                mv_where.Add(Resources2.StringTable.GetString2(110080), DateFormatting.FormatDate(CStr(_checkInDate), False, True, True))
                mv_where.Add(Resources2.StringTable.GetString2(110084), DateFormatting.FormatDate(CStr(_paymentDate), False, True, True))
            End If
            sql &= Resources2.StringTable.GetString2(110088)
            ' Binding goes through the shared lookup helper. Any SqlException or other error is
            ' only logged, so the combo keeps its previous contents.
            DatabaseModule.BindLookupWithParameters(sql, cboBusinessSource, mv_where, False, False)
        Catch ex As Data.SqlClient.SqlException
            AppState.HandleError(_caption & ".Method = p_LoadBusinessSource", ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(_caption & ".Method = p_LoadBusinessSource", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adding a payment is refused when the application is locked, the pay type is in CodeNames and
    ''' LineHouseCode is positive. _isApplyingPayment is True only while SavePayment runs, even
    ''' when SavePayment throws.
    ''' </summary>
    Private Sub OnAddPaymentClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefund.Click
        ' The lock check runs before the flag is set, so a refused add never marks a payment as
        ' being applied.
        If AppState.IsLocked = True And AppState.CodeNames.ContainsKey(CInt(cboPayType.SelectedValue)) = True And AppState.LineHouseCode > 0 Then
            zaldetiaMsgBox.Show(MessageCatalog.GetText(141, Resources2.StringTable.GetString2(110100)), AppState.AppTitle, MessageBoxIcon.Stop)
            Exit Sub
        End If
        _isApplyingPayment = True
        Try
            SavePayment(sender, e)
        Finally
            _isApplyingPayment = False
        End Try
    End Sub

    Private Sub OnCardFieldEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCreditCard.DropDown
        ' Opening the drop-down or leaving the combo resets the click count, so only two clicks in
        ' a row without either event open the card details.
        _clickCount = 0
    End Sub

    Private Sub OnCardFieldLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCreditCard.Leave
        _clickCount = 0
    End Sub

    Private Sub OnCardSwipeMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboCreditCard.MouseClick
        ' Clicks are counted only when ConfigValue07 is 1. If no card id is known at the second
        ' click, the count passes 2 and cannot reach 2 again until a reset.
        If AppState.ConfigValue07 = 1 Then
            _clickCount += 1
            If _clickCount = 2 AndAlso (_calendarColumn > 0 Or Val(cboCreditCard.Tag) > 0) Then
                ' _calendarColumn is preferred over the Tag. Example: _calendarColumn 0 and Tag 15
                ' call ShowForIds(15, _authorizeRefId).
                My.Forms.CardDetailsForm.ShowForIds(CInt(IIf(_calendarColumn > 0, _calendarColumn, Val(cboCreditCard.Tag))), _authorizeRefId)
                ' Clearing the default instance disposes the card details form after it closes,
                ' and the count restarts at 0.
                My.Forms.CardDetailsForm = Nothing
                _clickCount = 0
            End If
        End If
    End Sub
End Class
