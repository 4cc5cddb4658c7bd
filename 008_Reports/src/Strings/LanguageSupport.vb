Namespace Global.ZALDETIA.Language

    ''' <summary>
    ''' Translates a text of the program into the chosen language. No language file is in the repo,
    ''' so every text stays as it is.
    ''' </summary>
    Public NotInheritable Class LanguageSupport

        Public Shared Function Translate(ByVal text As String) As String
            Return text
        End Function

    End Class

End Namespace
