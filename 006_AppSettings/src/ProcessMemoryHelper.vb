' The project's own missing hidden-string lookup (App.Localization). No table is in the repo:
' it decodes nothing and returns "".
Imports System.Reflection

Namespace Global.App.Localization
    Public NotInheritable Class ProcessMemoryHelper

        Public Shared Function ResolveName(ByVal id As Integer) As String
            Return ""
        End Function

        Public Shared Function GetAssemblyLocation(ByVal asm As Assembly) As String
            Return asm.Location
        End Function
    End Class

    ''' <summary>
    ''' Localized text by number. No language table is in the repo, so the caller's own text is
    ''' used.
    ''' </summary>
    Public NotInheritable Class ResourceHelper

        ' The language codes of the table: none is in the repo.
        Friend Shared _resourceNames As New List(Of String)

        Public Shared Function GetLocalizedString(ByVal id As Integer, Optional ByVal defaultText As String = "") As String
            Return defaultText
        End Function
    End Class
End Namespace
