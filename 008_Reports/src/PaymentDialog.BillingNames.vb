' PaymentDialog (the business source's commission payment, opened from BusinessSourceListForm) came
' from another program's billing code. The names below are that program's and are not in the repo.
' csName is a hidden string: elteTixCommon decodes nothing. frmMainPayment and frmOPMsgCenter are
' plain stand-ins for that program's payment and message-centre forms: nothing is saved to its
' temporary receivables table (the save answers False) and the message centre shows nothing.
Friend Module elteTixCommon
    Friend ReadOnly m_objCrypt As New HiddenCipher
End Module

Friend Class HiddenCipher
    Public Function Decrypt(ByVal cipherText As String) As String
        Return ""
    End Function
End Class

Partial Public Class PaymentDialog
    Private Const gc_2DPFormat As String = "0.00"
    Private Const gc_ExRate As String = "ExRate"
    Private Const gc_ShowPayment As String = "1"
    Private Const gc_ValueMember As String = "@ValueMember"
    Private Const gc_DisplayMember As String = "@DisplayMember"
End Class

Public Class frmMainPayment
    Inherits Form

    Public Function gfSaveARAmtTmp(ByVal loadId As String, ByVal regNo As Integer, ByVal guestName As String, ByRef rowId As Integer, ByVal amount As Double, ByVal authorizedNo As String, ByVal paymentDate As Date) As Boolean
        Return False
    End Function
End Class

Public Class frmOPMsgCenter
    Inherits Form

    Public Sub cnDispOPMsgCenter(ByVal regNo As Integer, ByVal billNo As Integer)
    End Sub
End Class
