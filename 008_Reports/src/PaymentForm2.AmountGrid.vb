' Runs the amount-paid grid and the payment-entry controls of PaymentForm2. ResetPaymentForm
' clears the inputs, binds the lookup combos, sets up the payment date picker through
' ConfigurePaymentDatePicker and fills the exchange rate through UpdateExchangeRate before it
' applies the add, update and delete rights. ConfigureAmtPaidGrid formats and lays out dgAmtPaid,
' then calls UpdateAmountTotals and ColorRowsByAuthorizeStatus. UpdateExchangeRate and
' UpdateTotalAmount convert between txtTotalAmtPaid and txtCurrencyAmtPaid through
' txtExchangeRate, and _isDepositRequired is True while they write. Each method catches its own
' exceptions and hands them to AppState.HandleError with _caption as a prefix, so no error leaves
' these methods.
Imports ELTETIX.Libraries.Enumerations

Partial Public Class PaymentForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Assign Colour to Row in Amount Paid Grid "
    ''' <summary>
    ''' Returns True once the grid is laid out, totalled and coloured, and False after reporting an
    ''' error. The column indexes are fixed positions, so the bound source needs at least 43 columns
    ''' (index 42 is hidden below); with fewer, the out-of-range index lands in the Catch and the
    ''' result is False.
    ''' </summary>
    Private Function ConfigureAmtPaidGrid() As Boolean
        Dim iCounter As Integer
        Dim s As String = ""
        Try
            With dgAmtPaid
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .RowsDefaultCellStyle.BackColor = Color.White
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .MultiSelect = False
                .BackgroundColor = Color.White

                ' Cell values are rewritten by matching each column's bound header text, so this
                ' loop has to run before the header texts are replaced below; after the renaming,
                ' none of these comparisons would match.
                For iRow As Integer = 0 To dgAmtPaid.Rows.Count - 1
                    s = ""

                    For iCol As Integer = 0 To .Columns.Count - 1
                        If .Columns(iCol).HeaderText = ResourceStrings.StringTable.GetString2(140940) Then
                            .Rows(iRow).Cells(iCol).Value = .Rows(iRow).Cells(iCol).Value

                        ElseIf .Columns(iCol).HeaderText = ResourceStrings.StringTable.GetString2(140944) Or .Columns(iCol).HeaderText = ResourceStrings.StringTable.GetString2(140948) Then
                            ' Format on the existing cell value stores the formatted text back
                            ' into the cell, so these two columns hold display strings in
                            ' AppState.AmountFormat rather than raw numbers.
                            .Rows(iRow).Cells(iCol).Value = Format(.Rows(iRow).Cells(iCol).Value, AppState.AmountFormat)

                        ElseIf .Columns(iCol).HeaderText = ResourceStrings.StringTable.GetString2(140952) Then
                            .Rows(iRow).Cells(iCol).Value = Format(.Rows(iRow).Cells(iCol).Value, ResourceStrings.StringTable.GetString2(140956))
                        ElseIf .Columns(iCol).HeaderText = ResourceStrings.StringTable.GetString2(140960) Then
                            ' A database null in this column becomes an empty string, so the cell
                            ' shows blank instead of the grid's null display.
                            If IsDBNull(.Rows(iRow).Cells(iCol).Value) Then
                                .Rows(iRow).Cells(iCol).Value = ""
                            End If
                        ElseIf .Columns(iCol).HeaderText = ResourceStrings.StringTable.GetString2(140964) Then
                            ' s is reset to an empty string at the start of every row and nothing
                            ' else writes it, so this column is blanked on each row.
                            .Rows(iRow).Cells(iCol).Value = s
                        End If
                    Next

                Next

                ' Headers 3 to 17 come from the string table. Header 4 begins with
                ' AppState.AppName, and header 5 has one token swapped for
                ' AppState.MessageTokenOne.
                .Columns(3).HeaderText = ResourceStrings.StringTable.GetString2(140968)
                .Columns(4).HeaderText = AppState.AppName & ResourceStrings.StringTable.GetString2(140972)
                .Columns(5).HeaderText = Replace(ResourceStrings.StringTable.GetString2(140976), ResourceStrings.StringTable.GetString2(140980), AppState.MessageTokenOne)
                .Columns(6).HeaderText = ResourceStrings.StringTable.GetString2(140984)
                .Columns(7).HeaderText = ResourceStrings.StringTable.GetString2(140988)
                .Columns(8).HeaderText = ResourceStrings.StringTable.GetString2(140992)
                .Columns(9).HeaderText = ResourceStrings.StringTable.GetString2(140996)
                .Columns(10).HeaderText = ResourceStrings.StringTable.GetString2(141000)
                .Columns(11).HeaderText = ResourceStrings.StringTable.GetString2(141004)
                .Columns(12).HeaderText = ResourceStrings.StringTable.GetString2(141008)
                .Columns(13).HeaderText = ResourceStrings.StringTable.GetString2(141012)
                .Columns(14).HeaderText = ResourceStrings.StringTable.GetString2(141016)
                .Columns(15).HeaderText = ResourceStrings.StringTable.GetString2(141020)
                .Columns(16).HeaderText = ResourceStrings.StringTable.GetString2(141024)
                .Columns(17).HeaderText = ResourceStrings.StringTable.GetString2(141028)

                ' A second token in headers 4 and 6 is replaced with AppState.AppName after the
                ' texts are set, so the replacement works on the new headers and not on the bound
                ' names.
                .Columns(4).HeaderText = Replace(.Columns(4).HeaderText, ResourceStrings.StringTable.GetString2(141032), AppState.AppName)
                .Columns(6).HeaderText = Replace(.Columns(6).HeaderText, ResourceStrings.StringTable.GetString2(141036), AppState.AppName)

                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(15).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                ' Columns 0–2, 4, 5, 7, 15 and 18–42 end up hidden. Column 13 is hidden here but
                ' shown again further down, depending on IsCodeHidden.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(2).Visible = False
                .Columns(7).Visible = False
                .Columns(13).Visible = False
                .Columns(39).Visible = False
                .Columns(40).Visible = False
                .Columns(15).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                .Columns(41).Visible = False
                .Columns(42).Visible = False
                For iCounter = 18 To 38
                    .Columns(iCounter).Visible = False

                Next

                .Columns(3).Width = 80
                .Columns(6).Width = 80
                .Columns(8).Width = 50
                .Columns(9).Width = 50
                .Columns(10).Width = 70
                .Columns(11).Width = 70
                .Columns(12).Width = 25
                .Columns(14).Width = 80
                .Columns(16).Width = 30

                ' These assignments come after the first width block, so column 14 ends at 50 and
                ' not 80.
                .Columns(14).Width = 50
                .Columns(15).Width = 50
                .Columns(13).Width = 50

                .Columns(13).Visible = True
                ' When IsCodeHidden is False, columns 12, 13 and 14 are hidden again, which undoes
                ' the Visible = True just above for column 13.
                If AppState.IsCodeHidden = False Then
                    .Columns(12).Visible = False
                    .Columns(13).Visible = False
                    .Columns(14).Visible = False
                    .Columns(17).Width = SalesHelpers.CalculateGridRemainingWidth(dgAmtPaid, 17, 14)
                End If
                .Columns(17).Width = SalesHelpers.CalculateGridRemainingWidth(dgAmtPaid, 17, 6)

                ' Columns 11, 14 and 15 display numbers in the AppState.AmountFormat format; column 13
                ' gets only the alignment.
                Dim dgClmn = .Columns(11)
                dgClmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgClmn.DefaultCellStyle.Format = AppState.AmountFormat
                dgClmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                dgClmn = Nothing

                dgClmn = .Columns(14)
                dgClmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgClmn.DefaultCellStyle.Format = AppState.AmountFormat
                dgClmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                dgClmn = Nothing

                dgClmn = .Columns(15)
                dgClmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgClmn.DefaultCellStyle.Format = AppState.AmountFormat
                dgClmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                dgClmn = Nothing


                dgClmn = .Columns(13)
                dgClmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgClmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                dgClmn = Nothing

                ' Every column except index 0 becomes read-only, so column 0 is the one column
                ' left editable in the grid.
                For Each col As DataGridViewColumn In dgAmtPaid.Columns
                    If col.Index <> 0 Then
                        col.ReadOnly = True
                    End If
                Next

            End With

            gbMiddle.ValuesSecondary.Heading = dgAmtPaid.RowCount & MessageCatalog.GetMessage(105, ResourceStrings.StringTable.GetString2(141040)) ' Records

            ' Any selection the grid made when it was filled is cleared, so no row shows as chosen
            ' until the user picks one.
            If dgAmtPaid.Rows.Count > 0 AndAlso dgAmtPaid.SelectedRows.Count > 0 Then
                dgAmtPaid.SelectedRows(0).Selected = False
            End If
            ' Totals are worked out before the rows are coloured, and both read the cell values as
            ' they stand after the formatting loop above.
            UpdateAmountTotals()
            ColorRowsByAuthorizeStatus()
            Return True
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141044), ex.Message, "")
            Return False
        End Try
    End Function

#End Region
#Region "To show Amout paid in form currency"
    ''' <summary>
    ''' Shows the rate for the selected currency and fills the form-currency amount from it. If the
    ''' currency is missing from _amountPaidTable, the rate is set to zero and the amounts are left
    ''' as they are.
    ''' </summary>
    Private Sub UpdateExchangeRate()
        Try
            Dim dr As DataRow
            ' SelectedValue is converted to Integer, so the currency combo must be bound with
            ' numeric values; a non-numeric value fails the conversion and goes to HandleError.
            Dim lCurrencyID As Integer = cboCurrencySign.SelectedValue
            ' Rows.Find searches by the table's primary key and returns Nothing when no row has
            ' that key; the key comes from _paymentRecord.LoadTable in ResetPaymentForm.
            dr = _amountPaidTable.Rows.Find(lCurrencyID)
            If Not dr Is Nothing Then
                txtExchangeRate.Text = Format(dr(ResourceStrings.StringTable.GetString2(141048)), ResourceStrings.StringTable.GetString2(141052))
                _isDepositRequired = True
                ' txtCurrencyAmtPaid is total times rate. For example, a total of 100 at rate 2
                ' gives 200, and UpdateTotalAmount then divides 200 by 2 to give back 100 in
                ' txtTotalAmtPaid.
                txtCurrencyAmtPaid.Text = Format(Val(txtTotalAmtPaid.Text) * Val(txtExchangeRate.Text), AppState.AmountFormat)
                _isDepositRequired = False

                UpdateTotalAmount()
            Else
                txtExchangeRate.Text = Format(0, ResourceStrings.StringTable.GetString2(141056))
            End If

        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141060), ex.Message, "")
        End Try
    End Sub
#End Region
#Region "Filling Payment Date"
    ''' <summary>
    ''' Limits the payment date picker to the range from a date queried for the current branch up to
    ''' AppState.ReferenceDate, and picks a starting value inside that range.
    ''' </summary>
    Private Sub ConfigurePaymentDatePicker()
        Dim dtMinPayDate As Date
        Dim s_pds As String

        Dim sdate As String = ""
        Dim stq1 As String = ""
        s_pds = ""

        Try
            ' The query is built by joining string-table pieces with _branchId, which is inserted
            ' four times.
            stq1 = ResourceStrings.StringTable.GetString2(141064) _
            & _branchId _
            & ResourceStrings.StringTable.GetString2(141068) _
            & _branchId _
            & ResourceStrings.StringTable.GetString2(141072) _
            & _branchId _
            & ResourceStrings.StringTable.GetString2(141076) _
            & _branchId _
            & ResourceStrings.StringTable.GetString2(141080)
            s_pds = DatabaseModule.QueryString(stq1)

            ' An empty query result means there is no stored lower bound, so the reference date is
            ' used as the minimum and the picker is pinned to that single day.
            If s_pds <> "" Then
                dtMinPayDate = CDate(DateFormatting.FormatDate(s_pds, True, True, True))
            Else
                dtMinPayDate = AppState.ReferenceDate
            End If

            With dtpPaymentDate
                .MinDate = dtMinPayDate.Date
                .MaxDate = AppState.ReferenceDate

                ' In the usual case the minimum is on or before the reference date, and the picker
                ' opens on the reference date, for example a minimum a week earlier still opens on
                ' the reference date.
                If AppState.ReferenceDate >= dtMinPayDate Then
                    .Value = AppState.ReferenceDate
                ElseIf dtMinPayDate.Date > AppState.ReferenceDate Then
                    .Value = CDate(s_pds).Date
                Else
                    .Value = dtMinPayDate.Date
                End If

            End With
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141084), ex.Message, "")
        End Try
    End Sub
#End Region
#Region "Binding combos on form With Default setting"
    ''' <summary>
    ''' Puts the form back to a fresh entry state. The order matters: the amount table and the
    ''' currency combo must be loaded before UpdateExchangeRate runs, and the date picker must be
    ''' set before the rights checks compare its value with the reference date.
    ''' </summary>
    Private Sub ResetPaymentForm()
        Dim sQuery As String = ""
        Dim s_pds As String = ""
        Try
            _isRefund = False
            ' A new table replaces the previous one, so any earlier rows are dropped before
            ' LoadTable fills it again for the exchange-rate lookup.
            _amountPaidTable = New DataTable
            _paymentRecord.LoadTable(_amountPaidTable)
            With dtpPaymentDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
            End With
            ' The custom format is set first so the picker shows dates in AppState.DateFormat once
            ' its range and value are assigned.
            ConfigurePaymentDatePicker()

            btnBifurcation.Visible = True
            btnBifurcation.Enabled = True

            btnCCAuthToSale.Enabled = False

            ' The guest name is cleared here and then set to _memo further down, so it ends up
            ' holding _memo.
            txtGuestName.Text = ""

            txtCurrencyAmtPaid.Text = Format(_amountPaid, AppState.AmountFormat)
            txtReceiptNo.Text = ""
            txtExchangeRate.Text = Format(0, ResourceStrings.StringTable.GetString2(141088))
            cboCreditCard.Text = ""
            txtCardValidTill.Text = ""
            txtAuthorizeNo.Text = ""
            txtGuestName.Text = _memo
            txtRemark.Text = ""
            chkDeposit.Checked = False
            cboDeposit.Enabled = False

            'fill payment type first
            sQuery = ResourceStrings.StringTable.GetString2(141092) & 4 & ResourceStrings.StringTable.GetString2(141096)
            ' The pay-type query is built with the literal 4 between two string-table pieces, and
            ' the first entry is selected when the list is not empty.
            DatabaseModule.BindLookupControl(sQuery, cboPayType, False, False)

            If cboPayType.Items.Count > 0 Then
                cboPayType.SelectedIndex = 0
            End If

            sQuery = ResourceStrings.StringTable.GetString2(141100)
            DatabaseModule.BindLookupControl(sQuery, cboDeposit, False, False)

            sQuery = ResourceStrings.StringTable.GetString2(141104)
            DatabaseModule.BindLookupControl(sQuery, cboBusinessSource, False, False)
            If cboBusinessSource.Items.Count > 0 Then
                cboBusinessSource.SelectedIndex = 0
            End If

            ' When _pendingCount is positive, it is tried as a business-source value. If no entry
            ' has that value, SelectedValue reads Nothing and the first entry is used instead; the
            ' tab is then switched to _bankTabIndex as it stands at this point.
            If _pendingCount > 0 And cboBusinessSource.Items.Count > 0 Then
                cboBusinessSource.SelectedValue = _pendingCount
                If cboBusinessSource.SelectedValue Is Nothing Then
                    cboBusinessSource.SelectedIndex = 0
                End If
                tabPaymentType.SelectedIndex = _bankTabIndex
            End If
            sQuery = ResourceStrings.StringTable.GetString2(141108)

            DatabaseModule.BindLookupControl(sQuery, cboCurrencySign, False, False)

            If cboCurrencySign.Items.Count > 0 Then
                cboCurrencySign.SelectedIndex = 0
            End If
            ' This runs after the currency combo has selected its first entry, so the rate and the
            ' converted amount match that currency.
            UpdateExchangeRate()
            btnUpdate.Enabled = False
            btnDelete.Enabled = False
            btnSwipeCard.Visible = AppState.IsZebraStriped
            'by showing only specific tabs with in tabpayment according to user selection for Charge Posting
            If AppState.IsMaintenanceMode = False Then
                ' Page 2 is removed before page 1, so the index of the earlier page does not move
                ' before it is removed itself.
                tabPaymentType.Pages.RemoveAt(2)
            End If
            If AppState.ShowManualGiftCertificate = False Then
                tabPaymentType.Pages.RemoveAt(1)
                ' With page 1 gone, the other-payment tab index becomes 1 and the bank tab index
                ' becomes -1, so later code that reads these fields does not point to a removed
                ' page.
                If AppState.IsMaintenanceMode = True Then
                    _otherTabIndex = 1
                    _bankTabIndex = -1
                End If
            End If
            ' The description is the catalog message 477 followed by _currencyCode.
            gbTop.ValuesPrimary.Description = MessageCatalog.GetMessage(477, ResourceStrings.StringTable.GetString2(141112)) & _currencyCode
            ' AddPaymentRight, UpdatePaymentRight and DeletePaymentRight grant add, update and delete;
            ' the three BackDated rights allow the same on a back-dated payment. Without the
            ' back-date right the button is off when the picker is before the reference date, so
            ' ConfigurePaymentDatePicker must run first.
            If AppState.AddPaymentRight = 1 Then
                btnAdd.Enabled = True
                If AppState.AddBackDatedPaymentRight <> 1 Then
                    If dtpPaymentDate.Value < AppState.ReferenceDate Then
                        btnAdd.Enabled = False
                    End If
                End If
            Else
                btnAdd.Enabled = False
            End If
            If AppState.UpdatePaymentRight = 1 Then
                btnUpdate.Enabled = True
                If AppState.UpdateBackDatedPaymentRight <> 1 Then
                    If dtpPaymentDate.Value < AppState.ReferenceDate Then
                        btnUpdate.Enabled = False
                    End If
                End If
            Else
                btnUpdate.Enabled = False
            End If
            If AppState.DeletePaymentRight = 1 Then
                btnDelete.Enabled = True
                If AppState.DeleteBackDatedPaymentRight <> 1 Then
                    If dtpPaymentDate.Value < AppState.ReferenceDate Then
                        btnDelete.Enabled = False
                    End If
                End If
            Else
                btnDelete.Enabled = False
            End If

            ' The exchange-rate and total-amount labels and boxes are shown only when
            ' AppState.IsCodeHidden is True.
            lblExRate.Visible = AppState.IsCodeHidden
            lblTotalAmt.Visible = AppState.IsCodeHidden
            txtExchangeRate.Visible = AppState.IsCodeHidden
            txtTotalAmtPaid.Visible = AppState.IsCodeHidden
            Call _allocator.LoadPayments(_cardNumber)
            ' The first pay type is selected again after LoadPayments, so the combo starts from
            ' the same entry it had after binding.
            If cboPayType.Items.Count > 0 Then
                cboPayType.SelectedIndex = 0
            End If

            _auditTable = _paymentRecord.LoadPaymentRecords(_cardNumber)
            If _auditTable IsNot Nothing AndAlso _auditTable.Rows.Count > 0 Then
                ' AppState.IsDatabind is True only while the card combo is bound and its first
                ' entry selected, so any code that reads the flag during that binding sees True.
                AppState.IsDatabind = True
                With cboCreditCard
                    .DataSource = _auditTable
                    .DisplayMember = ResourceStrings.StringTable.GetString2(141116)
                    .ValueMember = ResourceStrings.StringTable.GetString2(141120)
                    .SelectedIndex = 0
                End With

                AppState.IsDatabind = False
                ' The pay type is taken from the first audit row, and a database null there
                ' becomes 0 through the IIf.
                cboPayType.SelectedValue = Val(IIf(IsDBNull(_auditTable.Rows(0)(ResourceStrings.StringTable.GetString2(141124))), 0, _auditTable.Rows(0)(ResourceStrings.StringTable.GetString2(141128))))
                ' The card combo's Tag keeps a value from the first audit row, next to the display
                ' and value members bound above.
                cboCreditCard.Tag = _auditTable.Rows(0)(ResourceStrings.StringTable.GetString2(141132))
            End If
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141136), ex.Message, "")
        End Try
    End Sub
#End Region
#Region "Colouring-Rows-In-Current-Amt-Paid-Grid"
    ''' <summary>
    ''' Colours the text of rows that have a positive value in column 2, a parsed column 24 equal to
    ''' 3 and column 31 False: bright green for Authorize, blue for AuthorizeNext and dark green for
    ''' Sale. Rows that fail any test keep their current colour.
    ''' </summary>
    Private Sub ColorRowsByAuthorizeStatus()
        Dim iCount As Integer
        Try
            With dgAmtPaid
                If .RowCount > 0 Then
                    For iCount = 0 To .RowCount - 1
                        If .Rows(iCount).Cells(2).Value > 0 Then
                            If DatabaseModule.ParseStoredValue(CInt(.Rows(iCount).Cells(24).Value)) = 3 Then
                                If .Rows(iCount).Cells(19).Value = gEnumAuthorizeStatus.Authorize And .Rows(iCount).Cells(31).Value = False Then
                                    .Rows(iCount).DefaultCellStyle.ForeColor = Color.FromArgb(45, 216, 35)
                                    ' The selected-cell colour belongs to the whole grid, so after
                                    ' the loop it holds the colour of the last row that matched,
                                    ' not a colour for each row.
                                    dgAmtPaid.StateSelected.DataCell.Content.Color1 = Color.FromArgb(45, 216, 35)
                                ElseIf .Rows(iCount).Cells(19).Value = gEnumAuthorizeStatus.AuthorizeNext And .Rows(iCount).Cells(31).Value = False Then
                                    .Rows(iCount).DefaultCellStyle.ForeColor = Color.Blue
                                    dgAmtPaid.StateSelected.DataCell.Content.Color1 = Color.Blue
                                ElseIf .Rows(iCount).Cells(19).Value = gEnumAuthorizeStatus.Sale And .Rows(iCount).Cells(31).Value = False Then
                                    .Rows(iCount).DefaultCellStyle.ForeColor = Color.FromArgb(20, 95, 16)
                                    dgAmtPaid.StateSelected.DataCell.Content.Color1 = Color.FromArgb(20, 95, 16)
                                End If
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141140), ex.Message, "")
        End Try
    End Sub
#End Region
#Region "Converting  amt paid into form currency"
    ''' <summary>
    ''' Turns the form-currency amount back into the base amount by dividing by the rate, which is
    ''' the reverse of the product used in UpdateExchangeRate.
    ''' </summary>
    Private Sub UpdateTotalAmount()
        Try
            ' _isDepositRequired is True only while the total box is written, so any code that
            ' reads it while that text changes sees True.
            _isDepositRequired = True
            ' Val reads the leading number in each box, so text that does not start with a digit
            ' counts as 0; a rate of 0 makes this a division by zero on Doubles.
            txtTotalAmtPaid.Text = Format(Val(txtCurrencyAmtPaid.Text) / Val(txtExchangeRate.Text), AppState.AmountFormat)
            _isDepositRequired = False
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141144), ex.Message, "")
        End Try

    End Sub
#End Region
#Region "Calculate Total Amount Paid"
    ''' <summary>
    ''' Column 14 is summed for rows whose column 31 is False. AuthorizeNext rows count toward the
    ''' shown total but are not subtracted from the amount to pay (_amountPaid). Example: 100 Sale, 50 AuthorizeNext, and 30
    ''' with column 31 True, with _amountPaid 200, give a total of 150 and 100 in txtCurrencyAmtPaid.
    ''' </summary>
    Private Sub UpdateAmountTotals()
        Dim dblAmountPaid As Double = 0
        Dim dblRefundPaid As Double = 0
        Dim iCount As Integer
        Try
            For iCount = 0 To dgAmtPaid.Rows.Count - 1
                If dgAmtPaid.Rows(iCount).Cells(31).Value = False Then
                    dblAmountPaid = dblAmountPaid + Val(dgAmtPaid.Rows(iCount).Cells(14).Value)
                    If dgAmtPaid.Rows(iCount).Cells(19).Value <> gEnumAuthorizeStatus.AuthorizeNext Then
                        dblRefundPaid = dblRefundPaid + Val(dgAmtPaid.Rows(iCount).Cells(14).Value)
                    End If
                End If
            Next
            ' The record count is the grid's row count, including rows whose column 31 is True,
            ' even though those rows are left out of the sums.
            gbMiddle.ValuesSecondary.Heading = dgAmtPaid.RowCount & MessageCatalog.GetMessage(105, ResourceStrings.StringTable.GetString2(141148)) ' Records
            gbMiddle.ValuesSecondary.Description = MessageCatalog.GetMessage(106, ResourceStrings.StringTable.GetString2(141152)) & Format(dblAmountPaid, AppState.AmountFormat)
            ' The remaining amount is _amountPaid minus the non-AuthorizeNext sum. For example,
            ' with _amountPaid 500 and rows of 120 Sale and 80 Authorize, 300 is left; a negative
            ' result means more than _amountPaid has been taken.
            _amountTolerance = Format(_amountPaid - dblRefundPaid, AppState.AmountFormat)
            txtCurrencyAmtPaid.Text = Format(_amountTolerance, AppState.AmountFormat)
            ' Focus goes to the amount box, so the user can type the next payment straight into
            ' the proposed remainder.
            txtCurrencyAmtPaid.Focus()
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(141156), ex.Message, "")
        End Try

    End Sub
#End Region

End Class
