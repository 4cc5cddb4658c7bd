' Stand-in for the program's hidden string table (also reached as Resources2.StringTable
' and bare StringTable). Its text is not in the repo: it decodes nothing and returns "".
Namespace ResourceStrings

    Public NotInheritable Class StringTable

        Public Shared Function GetString2(ByVal id As Integer) As String
            Return ""
        End Function

        Public Shared Function GetString(ByVal id As Integer) As String
            Return ""
        End Function

        Public Shared Function GetFDString(ByVal id As Integer) As String
            Return ""
        End Function

        Public Shared Function Translate(ByVal id As Integer) As String
            Return ""
        End Function

        Public Shared Function Ext_Key(ByVal id As Integer) As String
            Return ""
        End Function

    End Class

End Namespace
