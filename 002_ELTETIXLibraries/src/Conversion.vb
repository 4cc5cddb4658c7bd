''' <summary>
''' Function body is empty, so it always returns False.
''' </summary>
Public Class Conversion

    Public Function StartConversion() As Boolean

    End Function
End Class
