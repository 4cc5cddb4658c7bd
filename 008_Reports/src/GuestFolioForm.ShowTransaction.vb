' ShowTransaction is missing from GuestFolioForm. PaymentForm2.RowSelection.vb's PostSelectedRecord calls it with a
' paid row's guest and transaction ids, then drops the default instance: it opens the guest list as
' a dialog. The list has no filter by guest or transaction id, so the ids select nothing.
Partial Public Class GuestFolioForm
    Public Sub ShowTransaction(ByVal guestId As Integer, ByVal transId As Integer)
        Me.ShowDialog()
    End Sub
End Class
