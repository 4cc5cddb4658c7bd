Public Class ServicePack

    ''' <summary>
    ''' Function body is empty, so it always returns False.
    ''' </summary>
    Public Function StartServicePack() As Boolean

    End Function
End Class
