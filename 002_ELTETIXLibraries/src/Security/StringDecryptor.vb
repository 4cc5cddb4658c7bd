' The project's own hidden-string lookup, whose table is not in the repo: it decodes nothing,
' so every text comes back empty and no payload is found.
Namespace Global.App.Security

    Public NotInheritable Class StringDecryptor

        Public Shared Function DecryptString2(ByVal intID As Integer) As String
            Return ""
        End Function

        Public Shared Function TryDecryptPayload(ByVal intID As Integer) As Boolean
            Return False
        End Function

    End Class

End Namespace
