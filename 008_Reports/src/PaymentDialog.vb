' A payment-entry dialog for one reservation. The caller sets the guest name and reservation id,
' then Load creates a TransactionRecord tagged with a fresh GUID, fills the pay-type and currency
' lists, and shows the reservation's lines in dgList. Add, Update and Bifurcation first save
' through frmMainPayment.gfSaveARAmtTmp and then run pvValidDetail. For card pay types,
' pvValidDetail drives the PaymentOperations charge, batch, record and queue steps before writing
' the line. Delete posts a reversal through the same batch steps, then calls SaveTransaction.
' Three flags keep change handlers from reacting while code fills the controls, and on close the
' GUID goes to ReportGridController.SaveLabel.
Imports ZALDETIAPaymentGateway

Partial Public Class PaymentDialog
    '*********************************************************************************
    '*********************************************************************************
    '*********************************************************************************
    Dim csName As String = elteTixCommon.m_objCrypt.Decrypt("xQiK5gJ25N4EUuyqnIcM")
    '*********************************************************************************
    '*********************************************************************************
    '*********************************************************************************
    Dim pmvCard As TransactionRecord
    ''' <summary>
    ''' Reservation id from SetReservationId. Load copies it into pmvCard.TransactionId, and it is
    ''' passed to gfSaveARAmtTmp and GetAmount, so it must be set before the form loads.
    ''' </summary>
    Dim mpvRegNo As Integer
    ''' <summary>
    ''' Guest name from SetGuestName. It is read once during load, for the group header and
    ''' txtGuestName.
    ''' </summary>
    Dim mpvGuestName As String
    ''' <summary>
    ''' Id of the line being edited: -1 for a new line, otherwise the value of grid column 15 of the
    ''' selected row.
    ''' </summary>
    Dim pmvDetRowID As Integer
    ''' <summary>
    ''' GUID created on each load. It is stored as pmvCard.CustomerName, passed to every
    ''' gfSaveARAmtTmp call, and handed to ReportGridController when the form closes.
    ''' </summary>
    Dim pmvDetLoadID As String      'Temp Table ID
    '*********************************************************************************
    Dim pmvIsLoaded As Boolean      'Form Loaded 
    ''' <summary>
    ''' Filled by pmvCard.LoadTransactions. pvExRate searches it with Rows.Find, which needs a
    ''' primary key on this table.
    ''' </summary>
    Dim pmvDetailTbl As DataTable
    ''' <summary>
    ''' True only while pvCalTotalAmt writes the total. The currency and amount handlers return at
    ''' once while it is set.
    ''' </summary>
    Dim pmvIsCmbPayType As Boolean
    ''' <summary>
    ''' True while a grid row is copied into the editors, so setting cboPayType.Text does not make
    ''' pvPayType_Click clear the card fields.
    ''' </summary>
    Dim pmvDetIsCmbBox As Boolean
    ''' <summary>
    ''' ParseStoredValue result for the selected pay type. A value of 3 turns on the card entry
    ''' fields.
    ''' </summary>
    Dim pmvCCTable As Integer
    Dim pmvServiceType As Boolean
    ''' <summary>
    ''' Node name of the selected pay type from AppState.GetNodeName. It is passed to gfSaveARAmtTmp
    ''' as the authorization value.
    ''' </summary>
    Dim pmvAuthorizedNo As String

    Public Function GetGuestName() As String
        Return Me.mpvGuestName
    End Function
    Public Sub SetGuestName(ByVal value As String)
        Me.mpvGuestName = value
    End Sub
    Public Function GetReservationId() As Integer
        Return Me.mpvRegNo
    End Function
    ''' <summary>
    ''' Both setters only store values. Call them before the form is shown, because Load reads the
    ''' fields once.
    ''' </summary>
    Public Sub SetReservationId(ByVal value As Integer)
        Me.mpvRegNo = value
    End Sub

#Region "Functions"
    '*********************************************************************************
    'Valid Data in Details
    '*********************************************************************************
    Private Function pvValidDetail() As Boolean
        ' The three gateway ids start at 0. They stay 0 for any pay type that skips the card
        ' block, so such lines are saved with 0 in SurchargeAmount, CashbackAmount and FeeAmount.
        Dim lvResID_Det As Integer
        Dim lvResID_CC As Integer
        Dim lvResID_Amt As Integer
        Dim lvTrxCrCard As Integer
        Dim lvTrxDate As DateTime

        Try
            'Check Cash Accounts
            If Not AppState.CodeNames.ContainsKey(CInt(cboPayType.SelectedValue)) Then
                'Check the accounting code, is it credited card
                lvTrxCrCard = AppState.NodeParentMap(CInt(Val(cboPayType.SelectedValue)))

                'Credited card is selected here
                If lvTrxCrCard = 3 Then
                    ' A card account is one whose parent in NodeParentMap is 3; pay types listed
                    ' in CodeNames skip this block entirely. The steps run in order: ChargePayment
                    ' gives a card id, OpenBatch a batch id, RecordRoomCharge an amount id, and
                    ' QueueBatchProcess submits the batch. An id of 0 or below, or a False from
                    ' the queue, returns False before the local line is written.
                    lvResID_CC = PaymentOperations.ChargePayment(txtCardNo, Nothing, txtCardValidTill, txtGuestName, "", "", _
                                                          "", "", "", pmvServiceType, cboPayType, AppState.IsCloudOffline)

                    If lvResID_CC <= 0 Then
                        Return False
                    End If

                    lvResID_Det = PaymentOperations.OpenBatch()
                    If lvResID_Det <= 0 Then
                        Return False
                    End If

                    ' ShowParameters picks the posting stamp: the clock shifted by
                    ' ApplyTimeOffset, or the raw clock. Both branches take the payment date from
                    ' dtpPaymentDate.
                    If AppSettings.ShowParameters Then
                        lvTrxDate = DateTime.Now
                        lvTrxDate = AppState.ApplyTimeOffset(lvTrxDate)
                        ' For a charge, the fourth argument and the second-last argument are 0.
                        ' pvDelete_Click passes 1 and the stored amount id in those two places.
                        lvResID_Amt = PaymentOperations.RecordRoomCharge(lvResID_Det, lvResID_CC, Val(txtTotalAmtPaid.Text), 0, _
                                       DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 0, "", _
                                          0, 0, 0, 0, Format(lvTrxDate, "yyyy-MM-dd"), Format(lvTrxDate, "yyyy-MM-dd HH:mm:ss"), 0, False, 0, False)
                    Else
                        lvResID_Amt = PaymentOperations.RecordRoomCharge(lvResID_Det, lvResID_CC, Val(txtTotalAmtPaid.Text), 0, _
                                       DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 0, "", _
                                          0, 0, 0, 0, Format(Date.Now, "yyyy-MM-dd"), Format(Date.Now, "yyyy-MM-dd HH:mm:ss"), 0, False, 0, False)
                    End If

                    If lvResID_Amt <= 0 Then
                        Return False
                    End If
                    If PaymentOperations.QueueBatchProcess(lvResID_Det, lvResID_Amt, False, Nothing) = False Then
                        Return False
                    End If
                End If
            End If

            '*****************************************************************************
            'Add
            '*****************************************************************************
            With pmvCard
                .TransactionDate = dtpPaymentDate.Value
                .ReferenceNote = Trim(txtReceiptNo.Text)
                .Amount = Val(txtCurrencyAmtPaid.Text)
                ' Quantity holds the currency key and TaxAmount the exchange rate. For example,
                ' 100 entered at rate 3.75 is stored as Amount 100, TaxAmount 3.75 and TotalAmount
                ' 375, the total taken from the field pvCalTotalAmt fills.
                .Quantity = CInt(cboCurrencySign.SelectedValue)
                .TaxAmount = Val(txtExchangeRate.Text)
                .TotalAmount = Val(txtTotalAmtPaid.Text)
                .StatusCode = CInt(Me.cboPayType.SelectedValue)
                .CardHolderName = Trim(Me.txtRemark.Text)
                ' The card, batch and amount ids from the gateway steps are kept in the surcharge,
                ' cashback and fee fields of the record.
                .SurchargeAmount = lvResID_CC
                .CashbackAmount = lvResID_Det
                .FeeAmount = lvResID_Amt
                ' The method returns UpdateTransaction's result. pvAdd_Click refreshes the grid
                ' only on True, while Update and Bifurcation refresh whatever it returns.
                Return .UpdateTransaction()
            End With
        Catch Ex As Exception
            ' Any exception is reported under the csName prefix plus the method name and becomes a
            ' False result.
            AppState.HandleError(csName & "pvValidDetail()", Ex.Message, "")
            Return False
        End Try
    End Function
    '*********************************************************************************
    'Select all text when an entry field gets the focus
    '*********************************************************************************
    Private Sub pvSetFocusEvents()
        ' Each call adds handlers again without removing old ones, so this runs once, from Load.
        AddHandler txtAuthorizeNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCardNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCurrencyAmtPaid.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtExchangeRate.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtReceiptNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtTotalAmtPaid.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtRemark.GotFocus, AddressOf SalesHelpers.SelectAllText
        ' Grid clicks reuse the selection handler, so clicking a row that is already selected
        ' copies it into the editors again.
        AddHandler dgList.Click, AddressOf pvDgList_SelectionChanged
    End Sub
    '*********************************************************************************
    'Set Insert Table
    '*********************************************************************************
    Private Sub pvSetTable()
        Dim lvSQLstd As String = ""
        Try
            gbTop.ValuesPrimary.Description = mpvGuestName

            ' Resets the editor to "new line" before the detail table is rebuilt.
            pmvDetRowID = -1
            pmvDetIsCmbBox = False
            pmvDetailTbl = New DataTable

            ' pmvCard must already exist, which Load guarantees by creating it before calling this
            ' method.
            pmvCard.LoadTransactions(pmvDetailTbl)

            With dtpPaymentDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' The payment date is limited to the range from the last closed date to the
                ' reference date and starts at the reference date. The limits are set before Value
                ' because the picker rejects a value outside its range.
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
            End With

            ' Amounts are formatted with AppState.AmountFormat and exchange rates with gc_2DPFormat.
            txtCurrencyAmtPaid.Text = Format(0, AppState.AmountFormat)
            txtReceiptNo.Text = ""
            txtExchangeRate.Text = Format(0, gc_2DPFormat)
            txtCardValidTill.Text = ""
            txtCardNo.Text = ""
            txtAuthorizeNo.Text = ""
            txtRemark.Text = ""

            ' pvCmbPayType also selects the first item. pvPayType_Click ignores that change
            ' because pmvIsLoaded is still False, so the card fields keep their designer state
            ' until the user picks a type.
            pvCmbPayType()

            If cboPayType.Items.Count > 0 Then
                cboPayType.SelectedIndex = 0
            End If

            ' Currencies are the sub-codes under account code 5. Their accSubCodeid value is the
            ' key that pvExRate looks up in pmvDetailTbl.
            lvSQLstd = "SELECT A.accSubCodeid, A.accSubCdDesc FROM ACCSUBCODE AS A WHERE A.AccCodeID = 5 "
            DatabaseModule.BindLookupControl(lvSQLstd, cboCurrencySign, False, False)
            If cboCurrencySign.Items.Count > 0 Then cboCurrencySign.SelectedIndex = 0

            ' Called directly because the currency handler is still blocked by pmvIsLoaded at this
            ' point.
            pvExRate()
            btnUpdate.Enabled = False
            btnDelete.Enabled = False
            btnBifurcation.Enabled = False
            ' The swipe button starts from the AppState setting. pvPayType_Click later switches it
            ' by pay type.
            btnSwipeCard.Enabled = AppState.IsZebraStriped

            ' The rate and total fields and their labels are shown only when AppState.IsCodeHidden
            ' is True; they are filled either way.
            lblExRate.Visible = AppState.IsCodeHidden
            lblTotalAmt.Visible = AppState.IsCodeHidden
            txtExchangeRate.Visible = AppState.IsCodeHidden
            txtTotalAmtPaid.Visible = AppState.IsCodeHidden

        Catch Ex As Exception
            AppState.HandleError(csName & "pvSetTable()", Ex.Message, "")
        End Try

    End Sub

    '*********************************************************************************
    'Exchange Rate
    '*********************************************************************************
    Private Sub pvExRate()
        Try
            Dim datarow As DataRow
            Dim lvKey As Integer = CInt(cboCurrencySign.SelectedValue)
            ' If no row matches the currency key, the rate shows 0.00 and the total is not
            ' recalculated, so the previous total stays on screen.
            datarow = pmvDetailTbl.Rows.Find(lvKey)

            If (datarow IsNot Nothing) Then
                txtExchangeRate.Text = Format(datarow(gc_ExRate), gc_2DPFormat)
                pvCalTotalAmt()
            Else
                txtExchangeRate.Text = Format(0, gc_2DPFormat)
            End If

        Catch Ex As Exception
            AppState.HandleError(csName & "pvExRate()", Ex.Message, "")
        End Try
    End Sub
    '*********************************************************************************
    'Calculate Total Amount Entered
    '*********************************************************************************
    Private Sub pvCalTotalAmt()
        Try
            pmvIsCmbPayType = True
            ' Val stops at the first character it cannot read as a number, so the product uses
            ' only the leading numeric part of each field. For example, 100 at rate 3.75 gives
            ' 375, formatted with AmountFormat.
            txtTotalAmtPaid.Text = Format(Val(txtCurrencyAmtPaid.Text) * Val(txtExchangeRate.Text), AppState.AmountFormat)
            pmvIsCmbPayType = False

        Catch Ex As Exception
            AppState.HandleError(csName & "pvTotalAmt()", Ex.Message, "")
        End Try
    End Sub

    '*********************************************************************************
    'Set Button Enabled or Disabled 
    '*********************************************************************************
    Private Sub pvSetEditorShowHide()
        Try
            ' Update, Delete and Bifurcation are enabled exactly when the grid has at least one
            ' row.
            btnUpdate.Enabled = CBool(IIf(dgList.RowCount = 0, False, True))
            btnDelete.Enabled = CBool(IIf(dgList.RowCount = 0, False, True))
            btnBifurcation.Enabled = CBool(IIf(dgList.RowCount = 0, False, True))

        Catch Ex As Exception
            AppState.HandleError(csName & "pvSetEditorShowHide()", Ex.Message, "")
        End Try
    End Sub
    '*********************************************************************************
    'Total and Summary Set Data inside Screen Grid
    '*********************************************************************************
    Private Sub pvTotNSumAmt()
        Dim lvTot As Double

        Try
            'Total Amount Converted of Current Grid
            For i As Integer = 0 To dgList.RowCount - 1
                ' Column 8 is each line's converted total, the same column the selection handler
                ' copies into txtTotalAmtPaid. Lines of 375 and 125 give 500.
                lvTot = lvTot + Val(dgList.Rows(i).Cells(8).Value)
            Next
            '
            gbMiddle.ValuesSecondary.Description = MessageCatalog.GetText(106, "") & Format(lvTot, AppState.AmountFormat)
            gbMiddle.ValuesSecondary.Heading = CStr(dgList.RowCount) & MessageCatalog.GetText(105, "")
            '
        Catch Ex As Exception
            AppState.HandleError(csName & "pvTotNSumAmt()", Ex.Message, "")
        End Try
    End Sub

    '*********************************************************************************
    'Update Grid after Add, Edit Or Delete Process
    '*********************************************************************************
    Private Function pvResetGrid() As Boolean
        Try

            ' After the grid reloads, the amount field receives GetAmount for the reservation.
            ' That raises its TextChanged event, which recomputes the total with the current rate.
            pmvCard.FillPaymentGrid(dgList)
            txtCurrencyAmtPaid.Text = Format(pmvCard.GetAmount(mpvRegNo), AppState.AmountFormat)

            pvTotNSumAmt()
            pvSetEditorShowHide()
        Catch Ex As Exception
            AppState.HandleError(csName & "pvResetGrid()", Ex.Message, "")
            Return False
        End Try
    End Function
    '*********************************************************************************
    'Set Back Colors of the Entry Fields
    '*********************************************************************************
    Public Sub ApplyBackColors()
        ' Public, so the same input back color can be applied to every editor and both combos from
        ' outside the form.
        txtAuthorizeNo.BackColor = AppState.InputBackColor
        txtCardNo.BackColor = AppState.InputBackColor
        txtCardValidTill.BackColor = AppState.InputBackColor
        txtCurrencyAmtPaid.BackColor = AppState.InputBackColor
        txtExchangeRate.BackColor = AppState.InputBackColor
        txtReceiptNo.BackColor = AppState.InputBackColor
        txtTotalAmtPaid.BackColor = AppState.InputBackColor
        cboCurrencySign.BackColor = AppState.InputBackColor
        cboPayType.BackColor = AppState.InputBackColor
        txtRemark.BackColor = AppState.InputBackColor
    End Sub
#End Region

#Region "Events"
    Private Sub frmHKCSPayment_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub
    '*********************************************************************************
    ' Form Close
    '*********************************************************************************
    Private Sub frmHKCSPayment_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including btnClose, handing this session's GUID to
        ' ReportGridController before pmvCard is released.
        With New ReportGridController
            .Label = pmvDetLoadID
            .SaveLabel()
        End With
        pmvCard = Nothing
    End Sub
    '*********************************************************************************
    'Load Data Into Form
    '*********************************************************************************
    Private Sub frmHKCSPayment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            pmvIsLoaded = False
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome

            ' A new GUID ties the temporary rows saved through gfSaveARAmtTmp to this opening of
            ' the dialog.
            pmvDetLoadID = System.Guid.NewGuid.ToString
            pmvCard = New TransactionRecord
            pmvCard.TransactionId = mpvRegNo
            ' -1 marks that no existing line is selected yet.
            pmvCard.InvoiceNumber = -1
            pmvCard.CustomerName = pmvDetLoadID

            txtGuestName.TextBoxType = pgTextBox.TextBoxTypes.Name
            txtCardNo.TextBoxType = pgTextBox.TextBoxTypes.CCExpiryValidation
            txtSwipeCard.TextBoxType = pgTextBox.TextBoxTypes.SwipeCard
            cboPayType.ComboBoxType = pgComboBox.ComboBoxTypes.BusinessFrom
            txtGuestName.Text = mpvGuestName

            ' Order matters: pvSetTable needs pmvCard for LoadTransactions, and pvResetGrid relies
            ' on the lists and rate that pvSetTable prepared.
            pvSetFocusEvents()
            pvSetTable()
            pvResetGrid()
            pmvIsLoaded = True

            ' Clears the grid's default first-row selection. The selection handler returns when no
            ' row is selected.
            If dgList.RowCount > 0 Then
                dgList.Rows(0).Selected = False
            End If

            ' pvResetGrid enabled these buttons if rows exist; they are turned off again so
            ' nothing acts on a line until the user picks one.
            btnBifurcation.Enabled = False
            btnDelete.Enabled = False
            btnUpdate.Enabled = False

            txtSwipeCard.SwipeStringProcessInterval = AppState.SwipeStringProcInterval
        Catch Ex As Exception
            AppState.HandleError(csName & "frmHKCSPayment_Load()", Ex.Message, "")
        End Try
    End Sub


    Private Sub pvHKCSPayment_CurrChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCurrencySign.SelectedIndexChanged
        Try
            ' Ignored during load and while pvCalTotalAmt is writing. An index of -1 means no
            ' currency is selected.
            If pmvIsLoaded = False Or pmvIsCmbPayType = True Then Return
            If cboCurrencySign.SelectedIndex = -1 Then Return

            pvExRate()

        Catch Ex As Exception
            AppState.HandleError(csName & "pvHKCSPayment_CurrChanged()", Ex.Message, "")
        End Try

    End Sub

    Private Sub pvPayType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPayType.SelectedIndexChanged
        Dim lvAccount As New PaymentRecord7
        Try
            ' Skipped while a grid row is being copied in, while combo events are disabled
            ' app-wide, and before load completes.
            If pmvDetIsCmbBox = True Or AppState.IsDisableCmbEvents = True Then Return
            If pmvIsLoaded = False Then Return
            ' A ParseStoredValue result of 3 enables card number (up to 16 characters), validity,
            ' authorization and swipe. Any other value disables and clears them, so card data is
            ' not carried into a non-card line. pvValidDetail and pvDelete_Click make their own
            ' card checks by other lookups.
            pmvCCTable = DatabaseModule.ParseStoredValue(CInt(Val(cboPayType.SelectedValue)))
            pmvAuthorizedNo = AppState.GetNodeName(CInt(Val(cboPayType.SelectedValue)))
            If pmvCCTable = 3 Then
                txtCardNo.MaxLength = 16
                txtCardNo.Enabled = True
                txtCardValidTill.Enabled = True
                txtAuthorizeNo.Enabled = True
                btnSwipeCard.Enabled = True
            Else
                txtCardNo.MaxLength = 0
                txtCardNo.Enabled = False
                txtCardValidTill.Enabled = False
                txtAuthorizeNo.Enabled = False
                btnSwipeCard.Enabled = False
                txtCardNo.Text = ""
                txtCardValidTill.Text = ""
                txtAuthorizeNo.Text = ""
            End If

        Catch Ex As Exception
            AppState.HandleError(csName & "cmbPayType_Click()", Ex.Message, "")
        End Try
    End Sub
    '*********************************************************************************
    'Credit Card Swipe - Designed for Swipping Credit Card 

    Private Sub pvCardSwipe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSwipeCard.Click
        Try
            ' AcceptButton is cleared so the Enter key at the end of swiped data does not press
            ' the default button. The swipe box is shown and focused to receive the data.
            AcceptButton = Nothing  'Clear Enter key.
            txtSwipeCard.Visible = True
            txtSwipeCard.Focus()
            txtSwipeCard.Text = ""

        Catch Ex As Exception
            Dim lvTempVar As Object = MessageCatalog.GetText(136, "Error") & vbCrLf & MessageCatalog.GetText(137, "Swiped data is too long")
            AppState.HandleError(csName & "chkST_Click()", Ex.Message, "")
        End Try
    End Sub
    Private Sub pvHKCSPayment_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCurrencyAmtPaid.KeyPress
        Try
            ' The key is dropped whenever the helper returns True, because that value becomes
            ' e.Handled.
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtCurrencyAmtPaid, True, True)
        Catch Ex As Exception
            AppState.HandleError(csName & "gfTextKeyPressNumOnly()", Ex.Message, "")
        End Try
    End Sub
    '*********************************************************************************
    'AR Amount Paid by Guest
    '*********************************************************************************
    Private Sub pvArAmtPaid_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurrencyAmtPaid.TextChanged
        Try
            ' Returns while pvCalTotalAmt itself is writing, to avoid re-entering it.
            If pmvIsCmbPayType = True Then Return

            pvCalTotalAmt()
        Catch Ex As Exception
            AppState.HandleError(csName & "gfTextKeyPressNumOnly()", Ex.Message, "")
        End Try
    End Sub

    '*********************************************************************************
    'Add Click
    '*********************************************************************************
    Private Sub pvAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' An amount that Val reads as 0 returns focus to the amount field and adds nothing.
            If Val(txtCurrencyAmtPaid.Text) = 0 Then
                txtCurrencyAmtPaid.Focus()
                Return
            End If

            'Add AR Amt Temp Record
            pmvDetRowID = -1
            ' -1 tells both gfSaveARAmtTmp and pmvCard that this is a new line.
            pmvCard.InvoiceNumber = pmvDetRowID

            ' AndAlso makes pvValidDetail, and with it any gateway charge, run only after the
            ' temporary save succeeds. The grid refresh and the clearing of the card fields need
            ' both steps to succeed.
            If frmMainPayment.gfSaveARAmtTmp(pmvDetLoadID, mpvRegNo, mpvGuestName, _
            pmvDetRowID, Val(txtTotalAmtPaid.Text), pmvAuthorizedNo, dtpPaymentDate.Value.Date) AndAlso pvValidDetail() Then
                pvResetGrid()
                'clear text
                txtCardNo.Text = ""
                txtCardValidTill.Text = ""
            End If
            frmMainPayment = Nothing
        Catch Ex As Exception
            AppState.HandleError(csName & "pvAdd_Click()", Ex.Message, "")
        End Try


    End Sub

    '*********************************************************************************
    'Delete
    '*********************************************************************************
    Private Sub pvDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim lvResID_Det As Integer
        Dim lvTrxCrCard As Integer
        Dim lvResID_CC As Integer
        Dim lvResID_Amt As Integer
        Dim lvTrxDate As DateTime

        Try
            ' Needs at least one row and a Yes answer; No returns with nothing changed.
            If dgList.RowCount = 0 Then Return
            If zaldetiaMsgBox.Show("Are you sure you want to delete the record(s)", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.No Then Return

            '*****************************************************************************
            'Check Cash Accounts and if it is Credit Card,delete Credit Card
            '*****************************************************************************
            If Not AppState.CodeNames.ContainsKey(CInt(cboPayType.SelectedValue)) Then
                'Check the accounting code, is it credited card
                lvTrxCrCard = CInt(DatabaseModule.QueryString("SELECT ACCCODEID AS accCode FROM ACCSUBCODE WHERE ACCSUBCODEID = " & CStr(Val(cboPayType.SelectedValue)) & ""))

                'Credited card is selected here
                If lvTrxCrCard = 3 Then

                    ' Card and amount ids come from columns 18 and 20 of the selected row. An
                    ' amount id of 0 or below, or a failed OpenBatch, stops the delete with
                    ' nothing changed.
                    lvResID_CC = CInt(Val(dgList.SelectedRows(0).Cells(18).Value))
                    lvResID_Amt = CInt(Val(dgList.SelectedRows(0).Cells(20).Value))

                    If lvResID_Amt <= 0 Then Return

                    lvResID_Det = PaymentOperations.OpenBatch()
                    If lvResID_Det <= 0 Then Return
                    If AppSettings.ShowParameters Then
                        lvTrxDate = DateTime.Now
                        lvTrxDate = AppState.ApplyTimeOffset(lvTrxDate)
                        ' This is the reversal posting: the fourth argument is 1 and the original
                        ' amount id sits in the second-last argument. The id returned replaces
                        ' lvResID_Amt.
                        lvResID_Amt = PaymentOperations.RecordRoomCharge(lvResID_Det, lvResID_CC, Val(txtTotalAmtPaid.Text), 1, _
                                DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 0, "", _
                                0, 0, 0, 0, Format(lvTrxDate, "yyyy-MM-dd"), Format(lvTrxDate, "yyyy-MM-dd HH:mm:ss"), 0, False, lvResID_Amt, False)
                    Else
                        lvResID_Amt = PaymentOperations.RecordRoomCharge(lvResID_Det, lvResID_CC, Val(txtTotalAmtPaid.Text), 1, _
                                DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpPaymentDate.Value), False, True, True), 0, "", _
                                0, 0, 0, 0, Format(Date.Now, "yyyy-MM-dd"), Format(Date.Now, "yyyy-MM-dd HH:mm:ss"), 0, False, lvResID_Amt, False)
                    End If
                    ' If the reversal cannot be queued, the local line is kept.
                    If PaymentOperations.QueueBatchProcess(lvResID_Det, lvResID_Amt, False, Nothing) = False Then Return
                End If
            End If

            With pmvCard
                ' The line id comes from column 15. The reversal's batch and amount ids are stored
                ' on the record before SaveTransaction; both are 0 for non-card lines.
                .InvoiceNumber = CInt(Me.dgList.SelectedRows(0).Cells(15).Value)
                .CashbackAmount = lvResID_Det
                .FeeAmount = lvResID_Amt

                If .SaveTransaction() = True Then
                    pvResetGrid()
                End If
            End With
        Catch Ex As Exception
            AppState.HandleError(csName & "pvDelete_Click()", Ex.Message, "")
        End Try

    End Sub

    '**********************************************************************************************************
    '******************************************** Open Bifurcation ********************************************
    '**********************************************************************************************************
    Private Sub pvOpenBifurcation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBifurcation.Click
        If dgList.RowCount = 0 Then Return

        ' Follows the same save path as Update: the line id from column 15, the temporary save,
        ' then pvValidDetail and a grid reload. Unlike the other handlers, it has no exception
        ' handler of its own.
        pmvDetRowID = CInt(dgList.SelectedRows(0).Cells(15).Value)
        pmvCard.InvoiceNumber = pmvDetRowID

        If frmMainPayment.gfSaveARAmtTmp(pmvDetLoadID, mpvRegNo, mpvGuestName, _
        pmvDetRowID, Val(txtTotalAmtPaid.Text), pmvAuthorizedNo, dtpPaymentDate.Value.Date) = True Then
            pvValidDetail()
            pvResetGrid()
        End If
        frmMainPayment = Nothing
    End Sub

    '*********************************************************************************
    'Show Selected Row in the Editor
    '*********************************************************************************
    Private Sub pvDgList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.SelectionChanged
        Try
            ' Returns when nothing is selected, before load completes, or when
            ' AppState.IsNoneSelected is True.
            If dgList.SelectedRows.Count = 0 Or pmvIsLoaded = False Or AppState.IsNoneSelected Then Return

            btnUpdate.Enabled = True
            btnDelete.Enabled = True
            btnBifurcation.Enabled = True

            ' Blocks pvPayType_Click so that setting the pay type by text keeps the card fields
            ' from the row.
            pmvDetIsCmbBox = True
            With dgList.SelectedRows(0)
                pmvDetRowID = CInt(dgList.SelectedRows(0).Cells(15).Value)
                ' Both combos are matched by display text, from columns 1 and 6.
                cboPayType.Text = CStr(.Cells(1).Value)
                dtpPaymentDate.Value = CDate(.Cells(0).Value).Date
                txtCardNo.Text = CStr(.Cells(2).Value)
                txtCardValidTill.Text = CStr(.Cells(11).Value)
                txtAuthorizeNo.Text = CStr(.Cells(3).Value)
                ' Setting the amount and the currency raises handlers that recompute the rate and
                ' total. Columns 7 and 8 are written after them, so the row's stored rate and
                ' total are what stays on screen.
                txtCurrencyAmtPaid.Text = Format(Val(.Cells(5).Value), AppState.AmountFormat)
                cboCurrencySign.Text = CStr(.Cells(6).Value)
                txtExchangeRate.Text = Format(Val(.Cells(7).Value), gc_2DPFormat)
                txtTotalAmtPaid.Text = Format(Val(.Cells(8).Value), AppState.AmountFormat)
                txtReceiptNo.Text = CStr(.Cells(4).Value)
                txtRemark.Text = CStr(.Cells(10).Value)

                ' When column 13 holds a positive id whose ParseStoredValue is 3, Update is
                ' disabled. Such card lines remain reachable through Delete and Bifurcation.
                If Val(.Cells(13).Value) > 0 Then
                    pmvAuthorizedNo = AppState.GetNodeName(CInt(Val(cboPayType.SelectedValue)))
                    If DatabaseModule.ParseStoredValue(CInt(.Cells(13).Value)) = 3 Then
                        btnUpdate.Enabled = False
                    End If
                End If
            End With
            pmvDetIsCmbBox = False
        Catch Ex As Exception
            AppState.HandleError(csName & "pvDgList_SelectionChanged()", Ex.Message, "")
        End Try
    End Sub
#End Region

    '*********************************************************************************
    'Update Update Data Into Screen Grid
    '*********************************************************************************
    Private Sub pvUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            If dgList.RowCount = 0 Then Return

            ' Re-saves the selected line through gfSaveARAmtTmp and pvValidDetail. For card pay
            ' types, pvValidDetail runs the full charge sequence again.
            pmvDetRowID = CInt(dgList.SelectedRows(0).Cells(15).Value)
            pmvCard.InvoiceNumber = pmvDetRowID

            If frmMainPayment.gfSaveARAmtTmp(pmvDetLoadID, mpvRegNo, mpvGuestName, _
            pmvDetRowID, Val(txtTotalAmtPaid.Text), pmvAuthorizedNo, dtpPaymentDate.Value.Date) = True Then

                pvValidDetail()
                pvResetGrid()
            End If
            frmMainPayment = Nothing
        Catch Ex As Exception
            AppState.HandleError(csName & "pvUpdate_Click()", Ex.Message, "")
        End Try

    End Sub

    Private Sub pvClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing raises FormClosing, which saves the session label.
        Me.Close()
    End Sub

    '*********************************************************************************
    'Dropdown Payment List
    '*********************************************************************************
    Private Sub pvCmbPayType()

        Dim lvSQL As String
        Dim tmpValue As Dictionary(Of String, String)

        Try
            tmpValue = New Dictionary(Of String, String)
            ' Pay types are sub-codes joined to ACCDETAIL and CARDDETAIL whose card validity date
            ' is on or after the reference date, limited to rows flagged with gc_ShowPayment.
            lvSQL = "Select sc.accSubCode,sc.accSubCdDesc from ACCSUBCODE AS sc,ACCDETAIL AS d,CARDDETAIL AS cr " & _
                    " WHERE sc.ACCSUBCodeID=d.accDtCode AND d.ACCDTCMD=cr.CARDID " & _
                    " AND cr.CCVALIDDATE>='" & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & "' " & _
                    " AND d.accDtCode=4 AND accCode=4 AND accDtShow=" & gc_ShowPayment
            ' BindLookupWithParameters receives the formatted reference date under gc_ValueMember
            ' and "4" under gc_DisplayMember.
            tmpValue.Add(gc_ValueMember, DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            tmpValue.Add(gc_DisplayMember, CStr(4))
            '
            DatabaseModule.BindLookupWithParameters(lvSQL, cboPayType, tmpValue, False, False)
            '
            If cboPayType.Items.Count > 0 Then cboPayType.SelectedIndex = 0
            '
        Catch Ex As Exception
            AppState.HandleError(csName & "pvCmbPayType()", Ex.Message, "")
        Finally
            tmpValue = Nothing
        End Try
    End Sub

    Private Sub pvDgList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCardNo.DoubleClick
        ' Wired to double-click in the card number box. When ConfigValue07 is 1, it opens
        ' frmOPMsgCenter with columns 18 and 20 of the selected row, but only if the column-18 id
        ' is positive.
        If AppState.ConfigValue07 = 1 Then
            If dgList.SelectedRows.Count > 0 Then
                Dim lvRegNo As Integer = CInt(Val(dgList.SelectedRows(0).Cells(18).Value))
                Dim lvBillNo As Integer = CInt(Val(dgList.SelectedRows(0).Cells(20).Value))
                If lvRegNo > 0 Then
                    frmOPMsgCenter.cnDispOPMsgCenter(lvRegNo, lvBillNo)
                    frmOPMsgCenter = Nothing
                End If
            End If
        End If
    End Sub

End Class
