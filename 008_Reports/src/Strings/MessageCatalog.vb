' Stand-in for the program's message catalog (also reached as Localizer). No language file
' is in the repo: it decodes nothing, and each lookup gives back the caller's own default text.
Public NotInheritable Class MessageCatalog

    ''' <summary>
    ''' The id is never read. GetMessage hands back defaultText itself, so a Nothing default comes
    ''' back as Nothing and the caller's text is shown unchanged.
    ''' </summary>
    Public Shared Function GetMessage(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    ''' <summary>
    ''' GetText and every later function here that takes an Integer id and a default text share this
    ''' body, so the choice of function makes no difference to the result.
    ''' </summary>
    Public Shared Function GetText(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function Translate(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function LangFileText(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function LookupString(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function GetLExString(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function LanguageString(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function GetAppResourceString(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function fgLanguage(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function getStr(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function foxFiles(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function GetPhrase(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function GetLanguage(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function zaldetiaLangDictionary(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function ReadLanguage(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function GetLanguageConstant(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    ''' <summary>
    ''' No id is ever looked up, so an id without an entry cannot raise an error in any of these
    ''' functions.
    ''' </summary>
    Public Shared Function GetTranslation(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function GetLabel(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function GetCaption(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function GetTerm(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function GetMessageByNumber(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function GetResourceString(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function getMsg(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    ''' <summary>
    ''' CICache keeps nothing between calls, since the class has no fields, so repeated calls with
    ''' one id return whatever default is passed each time.
    ''' </summary>
    Public Shared Function CICache(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    Public Shared Function GetString(ByVal id As Integer, ByVal defaultText As String) As String
        Return defaultText
    End Function

    ''' <summary>
    ''' ST takes its id as Object, so an ASISTMSG value is boxed when passed. Unlike the functions
    ''' above, it has no default text and returns an empty string for every id.
    ''' </summary>
    Public Shared Function ST(ByVal id As Object) As String
        Return ""
    End Function

    ''' <summary>
    ''' The word argument is not read, so every id and word give the same result as ST.
    ''' </summary>
    Public Shared Function GetSpecifiedWord(ByVal id As Integer, ByVal word As Object) As String
        Return ""
    End Function

    ''' <summary>
    ''' Like GetSpecifiedWord, category is ignored, so the wording cannot vary by category or id.
    ''' </summary>
    Public Shared Function GetMessageWordingText(ByVal id As Integer, ByVal category As Object) As String
        Return ""
    End Function

End Class
