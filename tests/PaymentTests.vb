Imports Reports

''' <summary>
''' 008's payment entry (PaymentEntryForm3), opened the way the check-out folio opens it, and the
''' payment record it saves through; and the amounts that the payment, other-charges, rate and
''' discount dialogs hand back to the open booking (ReservationForm), check-out folio
''' (CheckOutFolioForm) or guest folio (GuestFolioForm2). There is no database here, so the lookups
''' take their error paths (message boxes that a timer answers).
''' </summary>
Public Class PaymentTests

    ' Opens the payment entry as CheckOutFolioForm does (batch 4), answers every other form (the
    ' error paths' message boxes) with its first button from a timer, and runs look on the payment
    ' form once it is the only form open; returns look's result.
    Private Shared Function OpenPaymentEntry(ByVal look As Func(Of PaymentEntryForm3, Object)) As Object
        Dim seen As Object = Nothing
        Dim paymentForm As PaymentEntryForm3 = Reports.My.MyProject.Forms.PaymentEntryForm3
        Dim codeMap As New Dictionary(Of Integer, String)
        For Each key As Integer In {1, 2, 91, 96, 98, 100, 107, 108, 109, 159, 178, 190, 201, 211, 216}
            codeMap(key) = "0"
        Next
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If open IsNot paymentForm Then
                        Dim answer As Button = FirstButton(open)
                        If answer IsNot Nothing Then answer.PerformClick() Else open.Close()
                        Exit Sub
                    End If
                Next
                ' Only the payment form is open: its Load has run to the end. It is closed from the
                ' message loop, so that the boxes its closing shows get this timer's answers too.
                If seen Is Nothing Then seen = look(paymentForm) Else paymentForm.BeginInvoke(New Action(AddressOf paymentForm.Close))
            End Sub
        timer.Start()
        paymentForm._guestName = ""
        paymentForm.SetCodeMap(codeMap)
        paymentForm.SetAmountPaid(180)
        paymentForm.SetReservationId(0)
        paymentForm.SetFirstLoad(False)
        paymentForm.ShowPaymentDialog("F100", 4, 1, 2, 0, 0, "", Date.Today, False, 0, Date.Today, Date.MinValue, Date.MinValue)
        timer.Stop()
        Reports.My.MyProject.Forms.PaymentEntryForm3 = Nothing
        Return seen
    End Function

    ' Runs act while a timer answers every other form that comes up (the error paths' message
    ' boxes) with answer and, once a form of type T is up with nothing over it (its Load has run to
    ' the end), runs look on it once; it closes the form if look leaves it open.
    Private Shared Sub WithDialog(Of T As Form)(ByVal act As Action, ByVal look As Action(Of T), Optional ByVal answer As DialogResult = DialogResult.No)
        Dim looked As Boolean = False
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form)().Except(before).Where(Function(f) f.Visible).ToList()
                Dim other As Form = open.FirstOrDefault(Function(f) Not TypeOf f Is T)
                If other IsNot Nothing Then
                    other.BeginInvoke(Sub() If other.Modal Then other.DialogResult = answer Else other.Close())
                    Exit Sub
                End If
                Dim dialog As T = open.OfType(Of T)().FirstOrDefault()
                If dialog Is Nothing Then Exit Sub
                If looked Then dialog.BeginInvoke(New Action(AddressOf dialog.Close)) Else looked = True : dialog.BeginInvoke(look, dialog)
            End Sub
        timer.Start()
        Try
            act()
        Finally
            timer.Stop()
        End Try
    End Sub

    ' Presses a link of form: the handler that its click runs.
    Private Shared Sub Press(ByVal form As Form, ByVal handler As String, ByVal link As Object)
        form.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {GetType(Object), GetType(EventArgs)}, Nothing).Invoke(form, {link, EventArgs.Empty})
    End Sub

    Private Shared Function FirstButton(ByVal parent As Control) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Visible Then Return DirectCast(c, Button)
            Dim found As Button = FirstButton(c)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub TheFolioPaymentEntryEnablesUpdateOnlyWithTheUsersUpdateRight()
        Dim enabled As New List(Of Object)
        AppState.UpdateBackDatedPaymentRight = 1
        For Each right As Integer In {1, 0}
            AppState.UpdatePaymentRight = right
            enabled.Add(OpenPaymentEntry(
                Function(f)
                    f.dgAmtPaid.ColumnCount = 40
                    f.dgAmtPaid.Rows.Add()
                    f.dgAmtPaid.Rows(0).Selected = True
                    GetType(PaymentEntryForm3).GetMethod("UpdateButtonStates", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
                    Return f.btnUpdate.Enabled
                End Function))
        Next
        AppState.UpdateBackDatedPaymentRight = 0
        Assert.Equal(New Object() {True, False}, enabled)
    End Sub

    <Fact>
    Public Sub WithTheAddRightTheFolioPaymentEntryOffersNoRefundForANegativeAmount()
        Dim enabled As New List(Of Object)
        AppState.AddPaymentRight = 1
        For Each amount As String In {"-5", "5"}
            enabled.Add(OpenPaymentEntry(
                Function(f)
                    f.txtCurrencyAmtPaid.Text = amount
                    Return f.btnRefund.Enabled
                End Function))
        Next
        AppState.AddPaymentRight = 0
        Assert.Equal(New Object() {False, True}, enabled)
    End Sub

    <Fact>
    Public Sub AnAmountPaidInAForeignCurrencyIsConvertedAtTheExchangeRate()
        Dim total As Object = OpenPaymentEntry(
            Function(f)
                f.txtExchangeRate.Text = "1.5"
                f.txtCurrencyAmtPaid.Text = "150"
                Return f.txtTotalAmtPaid.Text
            End Function)
        Assert.Equal("100", total)
    End Sub

    <Fact>
    Public Sub ARowWithNoSettlementReferenceNeedsNoLookupAndLeavesTheNamesAsTheyAre()
        ' The delete and edit paths go ahead when LoadFirstMatch answers True.
        Dim name As String = "unchanged", code As String = "unchanged"
        Assert.True(New PaymentRecord7().LoadFirstMatch(name, code, 0, 0, 7, Nothing))
        Assert.Equal("unchanged", name)
        Assert.Equal("unchanged", code)
    End Sub

    <Fact>
    Public Sub TheBookingsPaymentsPutTheirTotalsInTheBookingsAmountPaidBoxes()
        Dim booking As ReservationForm = Reports.My.MyProject.Forms.ReservationForm
        Try
            ' The booking's Load sets the booking service up; the link does nothing without it.
            GetType(ReservationForm).GetField("_bookingService", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(booking, New CheckInInfoLoader)
            booking.FieldValues = New Dictionary(Of Integer, String)
            For Each key As Integer In {1, 2, 91, 96, 98, 100, 107, 108, 109, 117, 159, 178, 190, 201, 211, 216}
                booking.FieldValues(key) = "0"
            Next
            booking.txtTotalAmtPaid.Text = "55"
            booking.txtAuthorizePayment.Text = "5"
            ' The payments grid takes its size from resources under hidden names; at its default
            ' width the grid's last column would get a negative width.
            Reports.My.MyProject.Forms.PaymentEntryForm3.dgAmtPaid.Width = 1000
            WithDialog(Of PaymentEntryForm3)(Sub() Press(booking, "lnkAmountPaid_LinkClicked", booking.lnkAmountPaid), Sub(f) f.Close())
            Assert.Equal(Format(0, AppState.AmountFormat), booking.txtTotalAmtPaid.Text)
            Assert.Equal(Format(0, AppState.AmountFormat), booking.txtAuthorizePayment.Text)
        Finally
            Reports.My.MyProject.Forms.ReservationForm = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub TheFoliosPaymentsPutTheirTotalInTheFoliosAmountPaid()
        ' The folio's summary links are built only once its report is read from the database
        ' (CheckOutFolioForm.RefreshReport); this is the step under its amount-paid link
        ' (ApplyDailyCharge): the payment entry opened as that link opens it.
        Dim folio As CheckOutFolioForm = Reports.My.MyProject.Forms.CheckOutFolioForm
        Try
            folio.SetTotalAmountPaid(55)
            Reports.My.MyProject.Forms.PaymentEntryForm3.dgAmtPaid.Width = 1000 ' as above
            OpenPaymentEntry(Function(f) f)
            Assert.Equal(0.0, folio.GetTotalAmountPaid())
        Finally
            Reports.My.MyProject.Forms.CheckOutFolioForm = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub TheBookingsOtherChargesPutTheirTotalInTheBookingsOtherChargesBox()
        Dim booking As ReservationForm = Reports.My.MyProject.Forms.ReservationForm
        Try
            booking.FieldValues = New Dictionary(Of Integer, String) From {{216, "0"}}
            booking.txtTotalOtherChargesAmt.Text = "55"
            WithDialog(Of OtherChargesForm)(Sub() Press(booking, "lnkOtherCharges_LinkClicked", booking.lnkOtherCharges), Sub(f) f.Close())
            Assert.Equal(Format(0, AppState.AmountFormat), booking.txtTotalOtherChargesAmt.Text)
        Finally
            Reports.My.MyProject.Forms.ReservationForm = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub TheFoliosOtherChargesPutTheirTotalInTheFoliosOtherCharges()
        ' The folio's summary links are built only once its report is read from the database; this
        ' is the step under its other-charges link (ApplyRentalCharge): the dialog opened as that
        ' link opens it (type 4).
        Dim folio As CheckOutFolioForm = Reports.My.MyProject.Forms.CheckOutFolioForm
        Try
            folio.SetOtherChargesAmount(55)
            WithDialog(Of OtherChargesForm)(Sub() Reports.My.MyProject.Forms.OtherChargesForm.OpenForCharge("F100", 4, 1, 2, 0, 0, "", Date.Today, Date.Today, False), Sub(f) f.Close())
            Assert.Equal(0.0, folio.GetOtherChargesAmount())
        Finally
            Reports.My.MyProject.Forms.OtherChargesForm = Nothing
            Reports.My.MyProject.Forms.CheckOutFolioForm = Nothing
            Reports.My.MyProject.Forms.ReservationForm = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub TheFoliosRatesPutTheirTotalInTheFoliosRent()
        ' The folio's summary links are built only once its report is read from the database, and
        ' its rate link (RecalculateRoomRate) then sets the rent itself from the dialog's totals;
        ' this is the dialog's own hand-back: the dialog opened as that link opens it (action 4)
        ' and its OK pressed.
        Dim folio As CheckOutFolioForm = Reports.My.MyProject.Forms.CheckOutFolioForm
        Dim info As New Dictionary(Of Integer, String)
        For Each key As Integer In {1, 89, 90, 112, 117, 153, 159, 172, 180, 211}
            info(key) = "0"
        Next
        info(96) = CStr(Date.Today)
        info(98) = CStr(Date.Today.AddDays(1))
        Try
            folio.SetTotalRentAmount(55)
            WithDialog(Of RateEntryDialog)(Sub() Reports.My.MyProject.Forms.RateEntryDialog.EditRates("F100", 4, info, False, False, False, False, Nothing, ""), Sub(f) f.btnOK.PerformClick())
            Assert.Equal(0.0, folio.GetTotalRentAmount())
        Finally
            Reports.My.MyProject.Forms.RateEntryDialog = Nothing
            Reports.My.MyProject.Forms.CheckOutFolioForm = Nothing
            Reports.My.MyProject.Forms.ReservationForm = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub TheBookingsDiscountDialogShowsAndKeepsTheBookingsDiscount()
        Dim cap As Double = AppState.MaxDiscountPercent
        Dim booking As ReservationForm = Reports.My.MyProject.Forms.ReservationForm
        Dim shown As String = "", remark As String = ""
        Try
            AppState.MaxDiscountPercent = 100
            booking.SetAmount1(12.5)
            booking.SetText1("R-C-")
            booking.SetFlag2(True)
            booking.SetText2("last")
            WithDialog(Of DiscountDialog)(Sub() Press(booking, "lnkDiscount_LinkClicked", booking.lnkDiscount),
                Sub(f)
                    shown = f.txtDiscountPercentage.Text
                    remark = f.txtRemarkDiscount.Text
                    f.txtDiscountPercentage.Text = "10"
                    f.txtRemarkDiscount.Text = "new"
                    f.btnOK.PerformClick()
                End Sub)
            Assert.Equal("12.5", shown)
            Assert.Equal("last", remark)
            Assert.Equal(10.0, booking.GetAmount1())
            Assert.Equal("new", booking.GetText2())
        Finally
            AppState.MaxDiscountPercent = cap
            Reports.My.MyProject.Forms.ReservationForm = Nothing
            Reports.My.MyProject.Forms.DiscountDialog = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ACoPayersDiscountReachesTheGuestFoliosDiscountBox()
        ' The guest folio's discount link sets the dialog's type from a hidden string, which is
        ' empty here, so it never takes the co-payer ("C") branch; this is the dialog opened as that
        ' link opens it, with the type "C", and its question answered Yes.
        Dim cap As Double = AppState.MaxDiscountPercent
        Dim folio As GuestFolioForm2 = Reports.My.MyProject.Forms.GuestFolioForm2
        Try
            AppState.MaxDiscountPercent = 100
            Dim dialog As DiscountDialog = Reports.My.MyProject.Forms.DiscountDialog
            dialog.DiscountType = "C"
            dialog.Quantity = 1
            WithDialog(Of DiscountDialog)(Sub() dialog.ShowTotals(100, 0, 100, 0, 0, 0, 0),
                Sub(f)
                    f.chkRent.Checked = True
                    f.rdbtnAmount.Checked = True
                    f.txtDiscountAmount.Text = "25"
                    f.btnOK.PerformClick()
                End Sub, DialogResult.Yes)
            Assert.Equal(Format(25, AppState.AmountFormat), folio.txtDiscountAmount.Text)
        Finally
            AppState.MaxDiscountPercent = cap
            Reports.My.MyProject.Forms.DiscountDialog = Nothing
            Reports.My.MyProject.Forms.GuestFolioForm2 = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ACoPayersDiscountAnsweredNoStillKeepsTheMasterSettings()
        ' No on the co-payer question is "update only master settings": the dialog still reports
        ' the discount as taken.
        Dim cap As Double = AppState.MaxDiscountPercent
        Dim dialog As DiscountDialog = Reports.My.MyProject.Forms.DiscountDialog
        Try
            AppState.MaxDiscountPercent = 100
            dialog.DiscountType = "C"
            Dim taken As Boolean = False
            WithDialog(Of DiscountDialog)(Sub() taken = dialog.ShowTotals(100, 0, 100, 0, 0, 0, 0),
                Sub(f)
                    f.chkRent.Checked = True
                    f.rdbtnAmount.Checked = True
                    f.txtDiscountAmount.Text = "25"
                    f.btnOK.PerformClick()
                End Sub, DialogResult.No)
            Assert.True(taken)
        Finally
            AppState.MaxDiscountPercent = cap
            Reports.My.MyProject.Forms.DiscountDialog = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub APaymentTypeOfTheCardKindOpensTheCardFieldsAndColoursItsRow()
        ' The start-up's node tables map payment type 5 to kind 3 (card) and 6 to kind 1 (cash).
        Dim saved As Dictionary(Of Integer, Integer) = AppState.NodeParentMap
        AppState.NodeParentMap = New Dictionary(Of Integer, Integer) From {{-1, 0}, {0, 0}, {5, 3}, {6, 1}}
        Try
            Dim cardFields As New List(Of Boolean)
            WithDialog(Of PaymentEntryForm)(Sub() Call New PaymentEntryForm().ShowForPayment(0),
                Sub(f)
                    f.cboPayType.DisplayMember = "Value" : f.cboPayType.ValueMember = "Key"
                    f.cboPayType.DataSource = New Dictionary(Of Integer, String) From {{5, "Card"}, {6, "Cash"}}.ToList()
                    cardFields.Add(f.txtCardNo.Enabled)
                    f.cboPayType.SelectedIndex = 1
                    cardFields.Add(f.txtCardNo.Enabled)
                    f.Close()
                End Sub)
            Assert.Equal({True, False}, cardFields)

            ' The folio's payments grid colours a payment row (column 14 = 0) by the kind of its
            ' payment type (column 19).
            Reports.My.MyProject.Forms.PaymentEntryForm3.dgAmtPaid.Width = 1000 ' as above
            Dim colour As Object = OpenPaymentEntry(
                Function(f)
                    f.dgAmtPaid.ColumnCount = 40
                    f.dgAmtPaid.Rows.Add()
                    f.dgAmtPaid.Rows(0).Cells(14).Value = 0 : f.dgAmtPaid.Rows(0).Cells(19).Value = 5 : f.dgAmtPaid.Rows(0).Cells(31).Value = False
                    GetType(PaymentEntryForm3).GetMethod("ColorizePaymentRows", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
                    Return f.dgAmtPaid.Rows(0).DefaultCellStyle.ForeColor
                End Function)
            Assert.Equal(Color.FromArgb(45, 216, 35), colour)
        Finally
            AppState.NodeParentMap = saved
        End Try
    End Sub

    <Fact>
    Public Sub CancelOnTheUnsavedChangesQuestionKeepsTheAllocationDialogOpen()
        ' The allocation dialog's Cancel, with an amount changed in column 7, asks whether to save
        ' first; answering Cancel there keeps the dialog and its edits open.
        Dim kept As Boolean = False, closed As Boolean = False
        Using dialog As New PaymentForm
            AddHandler dialog.FormClosed, Sub() closed = True
            WithDialog(Of PaymentForm)(Sub() dialog.ShowPaymentDialog("", 0, "", 0, 100, "", Date.Today),
                Sub(f)
                    If f.dgList.ColumnCount < 8 Then f.dgList.ColumnCount = 8
                    f.dgList.Rows.Add()
                    f.dgList.Rows(0).Cells(7).Value = 50
                    f.btnCancel.PerformClick()
                    ' Looked at once the click's own closing has been handled.
                    f.BeginInvoke(New Action(Sub() kept = f.Visible AndAlso Not closed))
                End Sub, DialogResult.Cancel)
        End Using
        Assert.True(kept)
    End Sub

    <Fact>
    Public Sub SelectingAGuestPaymentCopiesTheRowIntoTheEditor()
        ' The guest payments form (PaymentForm2) copies the selected row into its editor, the
        ' deposit (column 22, 0 for none) before the guest name (column 5).
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    Dim answer As Button = FirstButton(open)
                    If answer IsNot Nothing Then answer.PerformClick() Else open.Close()
                Next
            End Sub
        timer.Start()
        Try
            Using payments As New PaymentForm2
                payments.dgAmtPaid.ColumnCount = 43
                payments.dgAmtPaid.Rows.Add()
                With payments.dgAmtPaid.Rows(0)
                    .Cells(3).Value = Date.Today : .Cells(5).Value = "Ann Lee" : .Cells(22).Value = 0
                    .Cells(24).Value = 5 : .Cells(31).Value = False : .Cells(39).Value = 0 : .Cells(42).Value = 0
                    .Selected = True
                End With
                For Each flag As String In {"_isLoaded", "_hasActivated"}
                    GetType(PaymentForm2).GetField(flag, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(payments, True)
                Next
                GetType(PaymentForm2).GetMethod("LoadSelectedPayment", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(payments, {payments.dgAmtPaid, EventArgs.Empty})
                Assert.Equal("Ann Lee", payments.txtGuestName.Text)
                Assert.False(payments.chkDeposit.Checked)
            End Using
        Finally
            timer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ARemarkTypedIntoANewPaymentIsAskedAboutOnClose()
        ' Closing the payment entry (PaymentEntryForm2) with a typed remark asks whether to save
        ' it; Cancel on that question keeps the form open.
        Dim kept As Boolean = False, closed As Boolean = False
        Using entry As New PaymentEntryForm2
            AddHandler entry.FormClosed, Sub() closed = True
            WithDialog(Of PaymentEntryForm2)(Sub() entry.ShowForTransaction(0),
                Sub(f)
                    f.txtRemark.Text = "late checkout"
                    f.Close()
                    f.BeginInvoke(New Action(Sub()
                                                 kept = f.Visible AndAlso Not closed
                                                 f.txtRemark.Text = ""
                                             End Sub))
                End Sub, DialogResult.Cancel)
        End Using
        Assert.True(kept)
    End Sub

    <Fact>
    Public Sub TheProportionateSplitSharesThePaymentOnlyAmongRowsWithABalance()
        ' The allocation dialog's Proportionate button splits the payment evenly over the rows with
        ' a balance (column 8) and writes the shares to column 9; a row with nothing due gets none.
        Using dialog As New AllocationDialog
            dialog.dgList.ColumnCount = 10
            For Each balance As Integer In {60, 0, 30}
                dialog.dgList.Rows.Add(0, 0, 0, 0, 0, 0, 0, 0, balance, 0)
            Next
            dialog.txtAmount.Text = "90"
            GetType(AllocationDialog).GetMethod("AllocateAmount", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dialog, {1})
            Assert.Equal({45.0, 0.0, 45.0}, dialog.dgList.Rows.Cast(Of DataGridViewRow)().Select(Function(r) Val(r.Cells(9).Value)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub AnAllocationThatFailsToSaveKeepsTheDialogOpen()
        ' OK on the allocation dialog saves through the process grid manager; a save that fails
        ' (here, with no database) keeps the dialog open, so ShowForPayment returns False.
        Dim saved As Boolean = True
        Using dialog As New AllocationDialog
            WithDialog(Of AllocationDialog)(Sub() saved = dialog.ShowForPayment("", 0, "", 0, Date.Today, "", 1, 2026, 2026, False),
                Sub(f) f.btnOK.PerformClick(), DialogResult.OK)
        End Using
        Assert.False(saved)
    End Sub

    <Fact>
    Public Sub RefreshingTheAllocationGridAgainKeepsNoRowsOfTheLastRefresh()
        ' The allocation dialog's Cancel refreshes its grid through the process grid manager; the
        ' rows of the last refresh go, so none is listed (and saved) twice. No database here: the
        ' structure query fails through its message box, which the timer closes, and lists nothing.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
        Using dialog As New AllocationDialog
            dialog.dgList.ColumnCount = 10
            dialog.dgList.Rows.Add(1, 0, 0, 0, 0, "Unit", 0, 0, 0, 0)
            timer.Start()
            Try
                Call New ProcessGridManager().RefreshProcessGrid(dialog.dgList, 1, True)
            Finally
                timer.Stop()
            End Try
            Assert.Equal(0, dialog.dgList.RowCount)
        End Using
    End Sub

End Class
