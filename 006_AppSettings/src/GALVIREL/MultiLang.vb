' The resource manager of the MultiLang strings. Its table
' (MultiLang.resx) holds no texts, so each property returns Nothing.
Namespace Global.GALVIREL
    Partial Friend Class MultiLang

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("GALVIREL.MultiLang", GetType(MultiLang).Assembly)
                End If
                Return resourceMan
            End Get
        End Property
    End Class
End Namespace
