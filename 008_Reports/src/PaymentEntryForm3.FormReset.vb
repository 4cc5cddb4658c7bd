' Resets and loads a payment entry dialog, keeps running totals of the payments in its grid, and
' enables the add, refund, update and delete buttons from user rights and dates. HandleFormLoad
' creates _amountPaidLoader and passes it the status values and _codeMap. It must do this before
' calling ResetPaymentForm, which calls SetPrimaryKey and LoadPayments on that loader.
' UpdateAmountTotals sums the grid rows and pushes the totals to ReservationForm or
' CheckOutFolioForm, depending on _batchNo. HandleFormClosed checks for saved rows, writes through
' the loader for some batch values, then drops _currencyTable and the loader, so nothing may use
' them afterwards. Most methods send any exception to AppState.HandleError with _caption prefixed.
Partial Public Class PaymentEntryForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Restores inputs to defaults, binds the lookup lists, chooses tabs and sets button
    ''' availability. An exception anywhere jumps to the handler, so the steps after the failing one
    ''' never run and the form stays partly reset.
    ''' </summary>
    Private Sub ResetPaymentForm()
        Dim strSQL As String = ""
        Dim strLastDate As String = ""
        Try
            Saved = False
            _isReadOnly = False

            ' A new table replaces the previous one, and the loader sets its primary key before
            ' anything else touches it.
            _currencyTable = New DataTable
            _amountPaidLoader.SetPrimaryKey(_currencyTable)
            With dtpPaymentDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' The custom display format from AppState.dateFormat is set before the picker's
                ' range is refreshed.
                UpdateDatePickerRange()
            End With

            'Load guest data
            txtGuestName.Text = _authorizationCode
            ' UpdateAmountTotals later overwrites this box with the amount still due.
            txtCurrencyAmtPaid.Text = Format(_amountPaid, AppState.AmountFormat)

            ' With IsWrapped, the receipt number comes from the payment model and is locked.
            ' _currencyId2 keeps it so that HandleFormClosed can compare it with the receipt id
            ' read at close. CInt throws on non-numeric text, which skips the rest of the reset.
            If AppState.IsWrapped Then
                'auto generated
                txtReceiptNo.Text = CStr(_paymentModel.GetValue(Resources2.StringTable.GetString2(109156)))
                _currencyId2 = CInt(txtReceiptNo.Text)
                txtReceiptNo.ReadOnly = True
            Else
                txtReceiptNo.Text = ""
            End If

            txtReceiptNo.TextAlign = HorizontalAlignment.Right


            ' The rate starts at zero, and ComputeTotalAmountPaid divides by this box. For
            ' Doubles, dividing by zero gives Infinity or NaN rather than an exception, so
            ' RefreshExchangeRate must supply a rate before a total is computed.
            txtExchangeRate.Text = Format(0, Resources2.StringTable.GetString2(109160))
            txtCardValidTill.Text = "" ' "MM/YY"
            txtCardNo.Text = "" ' "000000000000"
            txtAuthorizeNo.Text = ""
            txtRemark.Text = ""
            chkDeposit.Checked = False
            cboDeposit.Enabled = False
            btnCCAuthToSale.Visible = False

            LoadPayTypeList()

            ' Selecting index 0 in an empty combo would throw, so the selection happens only when
            ' the list has items.
            If cboPayType.Items.Count > 0 Then
                cboPayType.SelectedIndex = 0
            End If

            ' The result can be Nothing, which the grid-binding block below tests for.
            _amountPaidTable = _amountPaidLoader.LoadPayments(_currencyCode)

            ' Val returns 0 for blank or non-numeric text, so an empty entry 201 is also filled
            ' from the database when the refunds balance is positive.
            If Val(_codeMap(201)) = 0 And _refundsBalance > 0 Then
                _codeMap(201) = DatabaseModule.QueryString(Resources2.StringTable.GetString2(109164) & _refundsBalance)
            End If

            ' _cardTypeMap is built only in mode 2. The lookup further down that reads it is
            ' guarded by the same test, so the map exists whenever it is read.
            If Val(_codeMap(201)) = 2 Then
                _cardTypeMap = New Dictionary(Of Integer, Integer)
                _cardTypeMap.Clear()
                'Populate as blocking
                DatabaseModule.LoadDictionaryFromRows(_refundsBalance, _cardTypeMap)
            End If



            ' The folio checkbox defaults to the inverse of _displayOnFolioDefault and may be
            ' changed once payments are bound.
            chkIsDisplayOnFolio.Checked = Not _displayOnFolioDefault

            If Not _amountPaidTable Is Nothing AndAlso _amountPaidTable.Rows.Count > 0 Then
                ' AppState.boolPaymentLoading is True only while the credit card list is rebound
                ' and its first row is selected.
                AppState.boolPaymentLoading = True
                'refresh creditCard list
                With cboCreditCard
                    .DataSource = _amountPaidTable
                    .DisplayMember = Resources2.StringTable.GetString2(109168)
                    .ValueMember = Resources2.StringTable.GetString2(109172)
                    .SelectedIndex = 0
                End With
                AppState.boolPaymentLoading = False

                ' The pay type comes from the first payment row, and a DBNull value gives 0. IIf
                ' evaluates both of its arguments before choosing one.
                cboPayType.SelectedValue = Val(IIf(IsDBNull(_amountPaidTable.Rows(0)(Resources2.StringTable.GetString2(109176))),
                                                   0, _amountPaidTable.Rows(0)(Resources2.StringTable.GetString2(109180))))

                ' The Tag holds a first-row value that serves as the key into _cardTypeMap.
                cboCreditCard.Tag = _amountPaidTable.Rows(0)(Resources2.StringTable.GetString2(109184))

                chkIsDisplayOnFolio.Checked = Not _displayOnFolioDefault

                ' In mode 2, a card whose Tag is in _cardTypeMap forces the checkbox off; every
                ' other path ends with Not _displayOnFolioDefault. For example, a default of False
                ' with an unlisted card leaves the box checked.
                If Not IsNothing(cboCreditCard.Tag) Then
                    If Val(_codeMap(201)) = 2 Then
                        If _cardTypeMap.ContainsKey(cboCreditCard.Tag) Then
                            chkIsDisplayOnFolio.Checked = False
                        ElseIf Not chkIsDisplayOnFolio.Checked Then
                            chkIsDisplayOnFolio.Checked = Not _displayOnFolioDefault
                        End If
                    Else
                        chkIsDisplayOnFolio.Checked = Not _displayOnFolioDefault
                    End If
                Else
                    chkIsDisplayOnFolio.Checked = Not _displayOnFolioDefault
                End If
            End If

            strSQL = Resources2.StringTable.GetString2(109188)

            ' Deposit choices are bound from a stored query; the combo stays disabled until
            ' chkDeposit is ticked.
            DatabaseModule.BindLookupControl(strSQL, cboDeposit, False, False)

            LoadBusinessSourceList()

            If cboBusinessSource.Items.Count > 0 Then
                cboBusinessSource.SelectedIndex = 0
            End If

            'default to deposit tab if Bus Source selection is provided.
            If _guestId > 0 AndAlso Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(109192) &
                                                                   _guestId &
                                                                   Resources2.StringTable.GetString2(109196))) > 0 Then
                ' When the count query for a positive _guestId returns more than zero, the second
                ' tab opens with that business source selected.
                tabPaymentType.SelectedIndex = 1
                cboBusinessSource.SelectedValue = _guestId
            End If


            'Load Currency Sign
            strSQL = Resources2.StringTable.GetString2(109200)

            DatabaseModule.BindLookupControl(strSQL, cboCurrencySign, False, False)

            If cboCurrencySign.Items.Count > 0 Then
                cboCurrencySign.SelectedIndex = 0
            End If

            ' Runs after the first currency sign has been selected.
            RefreshExchangeRate()

            If _creditsBalance < 0 Then
                btnCCAuthToSale.Enabled = False
            Else
                btnCCAuthToSale.Enabled = True
            End If

            ' These are re-evaluated from rights below, and HandleFormLoad disables them again
            ' after the reset.
            btnUpdate.Enabled = False
            btnDelete.Enabled = False

            btnSwipeCard.Visible = AppState.IsZebraStriped

            ' Page 2 is always removed before page 1, so both indexes refer to the original order.
            ' Example: maintenance mode on with ShowDepositTab off removes only the original page
            ' 1. The original page 2 then sits at index 1, which matches _defaultTabIndex = 1.
            If (_authCount > 0 Or _refundsBalance > 0) And _creditsBalance <= 0 Then
                tabPaymentType.Pages.RemoveAt(2)
            Else
                If AppState.IsMaintenanceMode = False Then
                    tabPaymentType.Pages.RemoveAt(2)
                End If
                If AppState.ShowDepositTab = False Then
                    tabPaymentType.Pages.RemoveAt(1)
                    'default payment to authorize tab
                    If AppState.IsMaintenanceMode = True Then
                        _defaultTabIndex = 1
                        _businessSourceTabIndex = -1
                    End If
                End If
            End If



            ' The query is keyed by _paymentTypeId when that is positive, otherwise by
            ' _lodgingKind. The result is kept in _currencyLabel.
            If _lodgingKind > 0 Then
                If _paymentTypeId > 0 Then
                    strSQL = Resources2.StringTable.GetString2(109204) & _paymentTypeId
                Else
                    strSQL = Resources2.StringTable.GetString2(109208) & _lodgingKind
                End If
                strLastDate = DatabaseModule.QueryString(strSQL)
                _currencyLabel = strLastDate

            Else
                ' TranslateCaptions later runs Replace on this description, and an empty
                ' description stays empty.
                gbTop.ValuesPrimary.Description = ""
            End If

            'Start permisson setting

            'user permission
            'Add
            If AppState.AddPaymentRight = 1 Then
                ' Adding and refunding share one right flag.
                btnAdd.Enabled = True
                btnRefund.Enabled = True
                'not change payment day that less than last arrangement day
                If AppState.AddBackDatedPaymentRight <> 1 Then
                    ' Unless AddBackDatedPaymentRight is 1, adding and refunding stop for any payment
                    ' date before ReferenceDate.
                    If dtpPaymentDate.Value < AppState.ReferenceDate Then
                        btnAdd.Enabled = False
                        btnRefund.Enabled = False
                    End If
                End If

            Else
                btnAdd.Enabled = False
                btnRefund.Enabled = False
            End If

            ' Any back-dated value other than 1 blocks here, while UpdateButtonStates blocks only
            ' on 0. The picker value includes the time of day.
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

            ' The exchange rate and local total controls are shown or hidden together.
            lblExRate.Visible = AppState.IsCodeHidden
            lblTotalAmt.Visible = AppState.IsCodeHidden
            txtExchangeRate.Visible = AppState.IsCodeHidden
            txtTotalAmtPaid.Visible = AppState.IsCodeHidden

            ' Clearing the text means that when no balance or count is positive, the query is
            ' skipped and the button stays hidden.
            strSQL = ""

            ' Only the first positive value in the order credits, then authorizations, then
            ' refunds builds the query. Example: credits 0 and authorizations 3 use the
            ' authorization query.
            If _creditsBalance > 0 Then
                strSQL = Resources2.StringTable.GetString2(109212) _
                                   & _creditsBalance & Resources2.StringTable.GetString2(109216)
            ElseIf _authCount > 0 Then
                strSQL = Resources2.StringTable.GetString2(109220) _
                                   & _authCount & Resources2.StringTable.GetString2(109224)
            ElseIf _refundsBalance > 0 Then
                strSQL = Resources2.StringTable.GetString2(109228) _
                                   & _refundsBalance & Resources2.StringTable.GetString2(109232)
            End If

            If Len(strSQL) > 0 Then
                If DatabaseModule.QueryHasRows(strSQL) Then
                    btnCCAuthToSale.Visible = True
                Else
                    btnCCAuthToSale.Visible = False
                End If
            End If

            ' The button is disabled here whatever the rows query decided.
            btnCCAuthToSale.Enabled = False
            If _creditsBalance > 0 Then
                ' The blank test runs before CBool, which throws on empty text. Text that converts
                ' to True unchecks and hides the authorize box.
                If Not _codeMap(114).Trim = "" AndAlso CBool(_codeMap(114)) Then
                    chkAuthorize.Checked = False
                    chkAuthorize.Visible = False
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109236), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Total equals the currency amount divided by the rate. For example, 150 and 1.5 give 100,
    ''' formatted with AppState.AmountFormat. _isLoading marks the write to the total box.
    ''' </summary>
    Private Sub ComputeTotalAmountPaid()
        Try
            _isLoading = True

            txtTotalAmtPaid.Text = Format(Val(txtCurrencyAmtPaid.Text) / Val(txtExchangeRate.Text), AppState.AmountFormat)

            _isLoading = False


        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109240), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Scans every grid row whose column 31 is False, splitting the column 10 amounts into
    ''' authorize and paid sums by column 14. It then shows the count and paid sum and pushes both
    ''' sums to a parent form.
    ''' </summary>
    Private Sub UpdateAmountTotals()
        ' Holds the running authorize sum as a Double.
        Dim strSelectedAuthorizePayment As Double = 0
        Dim dblSelectedAmtTotal As Double = 0
        Dim i As Integer

        Try
            dblSelectedAmtTotal = 0
            ' Both the paid sum and _amountToApply restart at zero on each call.
            _amountToApply = 0

            For i = 0 To dgAmtPaid.Rows.Count - 1
                If dgAmtPaid.Rows(i).Cells(31).Value = False Then
                    If dgAmtPaid.Rows(i).Cells(14).Value = 1 Then
                        'Crediatable authorize amount
                        strSelectedAuthorizePayment += Val(dgAmtPaid.Rows(i).Cells(10).Value)
                    Else
                        dblSelectedAmtTotal += Val(dgAmtPaid.Rows(i).Cells(10).Value)
                    End If

                    ' Adds column 10 to _amountToApply when the currency index in column 19 has a
                    ' rate of 1 and column 29 matches either stored string. This happens whatever
                    ' column 14 holds.
                    If AppState.boolConvertCurrencyToLocal Then
                        If AppState.ArrExchangedRate(dgAmtPaid.Rows(i).Cells(19).Value) = 1 _
                            AndAlso (dgAmtPaid.Rows(i).Cells(29).Value = Resources2.StringTable.GetString2(109244) _
                                    Or dgAmtPaid.Rows(i).Cells(29).Value = Resources2.StringTable.GetString2(109248)) Then

                            _amountToApply +=
                                dgAmtPaid.Rows(i).Cells(10).Value
                        End If
                    End If
                End If
            Next
            ' A negative authorize sum is clamped to zero, but the paid sum is not. For example,
            ' 50 and -80 give -30, which becomes 0.
            If strSelectedAuthorizePayment < 0 Then
                strSelectedAuthorizePayment = 0
            End If

            ' RowCount includes rows whose column 31 is True, which the sums skip.
            gbMiddle.ValuesSecondary.Heading = dgAmtPaid.RowCount & Localizer.GetText(105, Resources2.StringTable.GetString2(109252))
            gbMiddle.ValuesSecondary.Description = Localizer.GetText(106, Resources2.StringTable.GetString2(109256)) & Format(dblSelectedAmtTotal, AppState.AmountFormat)

            ' Due is _amountPaid minus the paid sum. For example, 500 minus 320 gives 180, which
            ' is written back to the amount box.
            _amountDue = Format(_amountPaid - dblSelectedAmtTotal, AppState.AmountFormat)
            txtCurrencyAmtPaid.Text = Format(_amountDue, AppState.AmountFormat)

            ' Batch values 0 to 3 update ReservationForm and 4 updates CheckOutFolioForm. Other
            ' values push nothing.
            If _batchNo = 1 Or _batchNo = 2 Or _batchNo = 0 Or _batchNo = 3 Then
                My.Forms.ReservationForm.txtTotalAmtPaid.Text = Format(dblSelectedAmtTotal, AppState.AmountFormat)
                My.Forms.ReservationForm.txtAuthorizePayment.Text = Format(strSelectedAuthorizePayment, AppState.AmountFormat)
            ElseIf _batchNo = 4 Then
                My.Forms.CheckOutFolioForm.SetTotalAmountPaid(Format(dblSelectedAmtTotal, AppState.AmountFormat))
            End If
            'to avoid transfer amount to be payment amount.
            txtCurrencyAmtPaid.Focus()
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109260), ex.Message, "")

        End Try
    End Sub
    ''' <summary>
    ''' Each call adds the handlers again; HandleFormLoad calls this once.
    ''' </summary>
    Private Sub WireUpFocusHandlers()
        AddHandler txtCardNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCurrencyAmtPaid.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtExchangeRate.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtGuestName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtReceiptNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtTotalAmtPaid.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtRemark.GotFocus, AddressOf SalesHelpers.SelectAllText
        ' Clicking the grid routes to OnPaymentRowSelected.
        AddHandler dgAmtPaid.Click, AddressOf OnPaymentRowSelected
    End Sub

    ''' <summary>
    ''' Applies AppState.InputBackColor to the editable inputs.
    ''' </summary>
    Public Sub SetInputBackColors()
        txtAuthorizeNo.BackColor = AppState.InputBackColor
        txtCardNo.BackColor = AppState.InputBackColor
        txtCardValidTill.BackColor = AppState.InputBackColor
        txtCurrencyAmtPaid.BackColor = AppState.InputBackColor
        txtExchangeRate.BackColor = AppState.InputBackColor
        txtGuestName.BackColor = AppState.InputBackColor
        txtReceiptNo.BackColor = AppState.InputBackColor
        txtTotalAmtPaid.BackColor = AppState.InputBackColor
        cboBusinessSource.BackColor = AppState.InputBackColor
        cboCurrencySign.BackColor = AppState.InputBackColor
        cboDeposit.BackColor = AppState.InputBackColor
        cboPayType.BackColor = AppState.InputBackColor
        txtRemark.BackColor = AppState.InputBackColor

    End Sub
    ''' <summary>
    ''' Replaces placeholder tokens in captions with AppState.MessageTokenOne or AppState.AppName.
    ''' Replace changes every occurrence, so a second call finds no tokens unless the substituted
    ''' text contains one.
    ''' </summary>
    Private Sub TranslateCaptions()
        Try
            lblGuestName.Text = Replace(lblGuestName.Text, Resources2.StringTable.GetString2(109264), _
                                        AppState.MessageTokenOne)
            lblRefGuest.Text = Replace(lblRefGuest.Text, Resources2.StringTable.GetString2(109268), _
                                        AppState.MessageTokenOne)

            btnSearch.Text = Replace(btnSearch.Text, Resources2.StringTable.GetString2(109272), _
                                        AppState.MessageTokenOne)

            tpgUnit.Text = Replace(tpgUnit.Text, Resources2.StringTable.GetString2(109276), _
                                        AppState.MessageTokenOne)
            ' The tab text gets two substitutions in a row, and the second also sees text added by
            ' the first.
            tpgUnit.Text = Replace(tpgUnit.Text, Resources2.StringTable.GetString2(109280), _
                                        AppState.AppName)


            ' Runs after ResetPaymentForm, which may have emptied this description.
            gbTop.ValuesPrimary.Description = Replace(gbTop.ValuesPrimary.Description, Resources2.StringTable.GetString2(109284), _
                                        AppState.AppName)

            lblRefUnitName.Text = Replace(lblRefUnitName.Text, Resources2.StringTable.GetString2(109288), _
                                        AppState.AppName)
            ToolTip1.ToolTipTitle = Replace(ToolTip1.ToolTipTitle, Resources2.StringTable.GetString2(109292), _
                                        AppState.AppName)
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109296), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Recomputes button availability. It compares the DateFormatting.FormatDate results of the
    ''' dates rather than raw DateTime values, and it uses the first selected grid row's date in
    ''' column 1.
    ''' </summary>
    Private Sub UpdateButtonStates()
        Try
            'user permission
            'Add
            If AppState.AddPaymentRight = 1 Then
                ' Unlike ResetPaymentForm, only a back-dated value of exactly 0 blocks here.
                btnAdd.Enabled = True
                btnRefund.Enabled = True
                If AppState.AddBackDatedPaymentRight = 0 Then
                    If DateFormatting.FormatDate(dtpPaymentDate.Value, False, True, True) < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                        btnAdd.Enabled = False
                        btnRefund.Enabled = False
                    End If
                End If
            Else
                btnAdd.Enabled = False
                btnRefund.Enabled = False
            End If

            'Update can see only if row is selected.
            If dgAmtPaid.SelectedRows.Count > 0 Then

                ' Update and delete are considered only when a row is selected.
                If AppState.UpdatePaymentRight = 1 Then
                    btnUpdate.Enabled = True
                    ' With UpdateBackDatedPaymentRight at 0, Update needs both the row date and the picker
                    ' date to be on or after ReferenceDate. Delete checks only the row date.
                    If AppState.UpdateBackDatedPaymentRight = 0 Then
                        If DateFormatting.FormatDate(dgAmtPaid.SelectedRows(0).Cells(1).Value, False, True, True) < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                            btnUpdate.Enabled = False
                        End If
                        ' .Date drops the time of day before comparing with ReferenceDate.
                        If dtpPaymentDate.Value.Date < AppState.ReferenceDate Then
                            btnUpdate.Enabled = False
                        End If
                    End If
                Else
                    btnUpdate.Enabled = False
                End If
                'Delete can see only if row is selected.

                If AppState.DeletePaymentRight = 1 Then
                    btnDelete.Enabled = True
                    If AppState.DeleteBackDatedPaymentRight = 0 Then
                        If DateFormatting.FormatDate(dgAmtPaid.SelectedRows(0).Cells(1).Value, False, True, True) < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                            btnDelete.Enabled = False
                        End If
                    End If
                Else
                    btnDelete.Enabled = False
                End If
            Else
                ' With no row selected, both stay off whatever the rights.
                btnUpdate.Enabled = False
                btnDelete.Enabled = False

            End If

        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109300), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns True at the first row whose column 31 is False and whose column 17 is above zero. An
    ''' empty grid gives False.
    ''' </summary>
    Private Function HasOutstandingRows() As Boolean
        Dim blnRet As Boolean = False
        Dim i As Integer = 0
        For i = 0 To dgAmtPaid.Rows.Count - 1
            If dgAmtPaid.Rows(i).Cells(31).Value = False _
                AndAlso dgAmtPaid.Rows(i).Cells(17).Value > 0 Then
                blnRet = True
                Exit For
            End If
        Next
        Return blnRet
    End Function

    ''' <summary>
    ''' _authorizeEnabled is reset in HandleFormLoad, so the guarded block runs on the first
    ''' activation after each load.
    ''' </summary>
    Private Sub HandleFormActivated(sender As Object, e As EventArgs) Handles Me.Activated
        'to avoid multiple active calls;
        If Not _authorizeEnabled Then

            If _batchNo = 2 Or _batchNo = 3 Then
                chkAuthorize.Checked = False
                ' The authorize box reappears only when the date in entry 96 formats the same as
                ' ReferenceDate.
                If DateFormatting.FormatDate(_codeMap(96), False, True, True) = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                    chkAuthorize.Visible = True
                End If
            End If
            _authorizeEnabled = True
        End If
        ' Runs on every activation, including those after the first.
        Me.BringToFront()

    End Sub

    Private Sub HandleFormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim strMsg As String = ""
        Dim ret As Integer = 0
        Dim strRet As String = ""
        Dim strAsk As String = ""

        Dim intReceiptID As Integer
        Try
            ' Saved reflects whether the stored query finds rows for _currencyCode when the form
            ' closes.
            Saved = DatabaseModule.QueryHasRows(Resources2.StringTable.GetString2(109304) & _currencyCode & Resources2.StringTable.GetString2(109308))

            If _guestName = Resources2.StringTable.GetString2(109312) Then
                My.Forms.frmReservation.blnAnyDeposited = Saved
            ElseIf (_guestName = Resources2.StringTable.GetString2(109316) _
            Or _guestName = Resources2.StringTable.GetString2(109320)) AndAlso Saved Then
                If _calendarRow > 0 And AppState.IsLocked Then
                    ' A failed batch check returns early, which also skips clearing _currencyTable
                    ' and releasing the loader.
                    If Not PaymentOperations.CheckBatchStatus(_currencyCode, _calendarRow) Then
                        Exit Sub
                    End If
                End If

                ' Without a stored receipt id, intReceiptID stays 0.
                If _paymentModel.GetValue(Resources2.StringTable.GetString2(109324)) <> "" Then
                    intReceiptID = CInt(_paymentModel.GetValue(Resources2.StringTable.GetString2(109328)))
                End If


                _receiptModel = New CheckInInfoLoader

                ' Batches 1, 4 and 5 create a record with _creditsBalance. Batch 2 saves details
                ' with _authCount. Other values write nothing. When IsWrapped is set and the
                ' receipt id differs from the one fixed at reset, a warning is queued with the
                ' loader's BuyerID.
                If _batchNo = 1 Or _batchNo = 4 Or _batchNo = 5 Then
                    If AppState.IsWrapped AndAlso _currencyId2 <> intReceiptID Then
                        _receiptModel.ShowWarningAndQueue(_amountPaidLoader.BuyerID, intReceiptID)
                        _receiptModel = Nothing

                    End If
                    _amountPaidLoader.CreateRecord(_currencyCode, _creditsBalance, _lodgingKind, _sessionUserId, _paymentDate)
                ElseIf _batchNo = 2 Then

                    If AppState.IsWrapped AndAlso _currencyId2 <> intReceiptID Then
                        _receiptModel.ShowWarningAndQueue(_amountPaidLoader.BuyerID, intReceiptID)
                    End If
                    _receiptModel = Nothing
                    _amountPaidLoader.SaveDetails(_currencyCode, _authCount, _lodgingKind, _sessionUserId, _paymentDate)

                End If
            End If
            ' After this, _currencyTable and _amountPaidLoader are Nothing, so later calls on them
            ' would fail.
            _currencyTable.Clear()
            _currencyTable = Nothing
            _amountPaidLoader = Nothing
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109332), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The loader must exist before ResetPaymentForm runs. The grid is configured after the reset
    ''' and translation.
    ''' </summary>
    Private Sub HandleFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            _authorizeEnabled = False
            Me.Icon = My.Forms.TapeChartForm.Icon

            'for form square screen
            AllowFormChrome = AppState.allowFormChrome

            WireUpFocusHandlers()

            ' The three balance and count fields map to ThirdStatusId, SecondStatusId and
            ' FirstStatusId, and _codeMap goes to PayDistrictList.
            _amountPaidLoader = New PaymentRecord7
            With _amountPaidLoader
                .ThirdStatusId = _refundsBalance
                .SecondStatusId = _authCount
                .FirstStatusId = _creditsBalance
                .PayDistrictList = _codeMap
            End With

            ' The gateway control types are set before the reset fills these controls.
            txtSwipeCard.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.CreditCard_SwipeCard
            txtGuestName.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.CreditCard_CardHolderName
            cboCreditCard.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.CreditCard
            cboPayType.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.PayType

            ' Hidden here even though ResetPaymentForm may enable it.
            btnRefund.Visible = False

            ResetPaymentForm()

            TranslateCaptions()

            ConfigureAmountGrid()

            ' Leaves no row selected after the grid is configured, matching the disabled update
            ' and delete buttons below.
            If dgAmtPaid.RowCount > 0 AndAlso dgAmtPaid.SelectedRows.Count > 0 Then
                dgAmtPaid.SelectedRows(0).Selected = False
            End If

            txtSwipeCard.SwipeStringProcessInterval = AppState.GetSwipePeriod

            btnDelete.Enabled = False
            btnUpdate.Enabled = False

            ' An empty payment table disables the authorize fields, while a table that is Nothing
            ' leaves them as they were.
            If Not _amountPaidTable Is Nothing Then
                If _amountPaidTable.Rows.Count = 0 Then
                    txtAuthorizeNo.Enabled = False
                    chkAuthorize.Enabled = False
                End If
            End If

            If Not IsNothing(cboPayType) AndAlso Not IsDBNull(cboPayType.SelectedValue) Then

                ' _currencyId is derived from the selected pay type's numeric value.
                _currencyId = DatabaseModule.ParseStoredValue(CInt(Val(cboPayType.SelectedValue)))

            End If


        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(109336), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' CheckState Unchecked (0) gives False. Checked (1) and Indeterminate (2) both give True when
    ''' converted to Boolean.
    ''' </summary>
    Private Sub ToggleDepositEnabled(sender As Object, e As EventArgs) Handles chkDeposit.CheckedChanged
        cboDeposit.Enabled = chkDeposit.CheckState
    End Sub

End Class
