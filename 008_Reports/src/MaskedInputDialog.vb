''' <summary>
''' Declares the dialog class; its body here holds no members.
''' </summary>
Public Class MaskedInputDialog

End Class
