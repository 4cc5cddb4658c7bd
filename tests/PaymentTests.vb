Imports Reports

''' <summary>
''' 008's payment entry (PaymentEntryForm3), opened the way the check-out folio opens it, and the
''' payment record it saves through. There is no database here, so the lookups take their error
''' paths (message boxes that a timer answers).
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

    Private Shared Function FirstButton(ByVal parent As Control) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Visible Then Return DirectCast(c, Button)
            Dim found As Button = FirstButton(c)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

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

End Class
