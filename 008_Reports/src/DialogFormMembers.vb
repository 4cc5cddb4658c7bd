' Missing pieces of the other small forms and dialogs: names that only these forms use and that
' exist nowhere in the repo, in the plainest form their callers imply. Texts that are not in the
' repo (messages, setting keys) are empty, like the hidden strings.

Partial Public Class RemarkForm
    ' Hidden-string lookup: decodes nothing.
    Private Function Language(ByVal id As String) As String
        Return ""
    End Function
End Class

Partial Public Class ExpireDateDialog
    Private Const msModule As String = ""
End Class

Partial Public Class UnitTypeForm
    Private Const g_sQuestionMark As String = "?"
End Class

Partial Public Class YearSelectionForm
    ' Setting key of the chosen year, and the month and day that turn the year into its first day.
    Private Const c20 As String = ""
    Private Const hm1 As String = "-01-01"
End Class

' The next three forms came from other products (students, clinical protocols, loans); these are
' the names they need to build.
Partial Public Class ListEditorForm2
    Private Const gsSTUDENT_MODULE_NAME As String = ""
    Private Const gsSTUDENT_MODULE_NAME_EXT As String = ""
    Private Const gsTERM_ID_GREATER As String = ""
    Private Const gsTERM_ID_LESS As String = ""
    Private Const gsDBO As String = "dbo."
    Private Const gsHEADING_STR_Total As String = ""
    Private Const gsNO_ITEMS_SELECTED As String = ""
    Private Const gsQUERY_DELETE As String = ""

    ' Database-name prefix of the procedures; empty uses the connection's database.
    Private Class rsDB
        Public Const ssZALVALIX_DB As String = ""
    End Class
End Class

Partial Public Class SelectionDialog
    Private Const colHeaderProtocolName As String = ""
    Private Const colHeaderPatCount As String = ""
    Private Const strProtocols As String = ""
    Private Const strSelectProtocol As String = ""
    Private Const cstrA0223 As String = ""
    Private Const cstrA0226 As String = ""
    Private Const cstrA0228 As String = ""
    Private Const cstrA022A As String = ""

    ' Hidden-string lookup: decodes nothing.
    Private Class ctResMan
        Public Shared Function GetString(ByVal name As String) As String
            Return ""
        End Function
    End Class
End Class

Partial Public Class RecordConsolidationDialog
    Private Class Forms
        Public Class Main
            Public Const ModuleDescription As String = ""
        End Class
    End Class

    Private Class IO
        Public Class Resources
            Public Const ErrorInCaption As String = ""
            Public Const ErrorInSubstitutingVariablesCaption As String = ""
            Public Const ErrorInFormClosedCaption As String = ""
            Public Const ErrorInFormLoadCaption As String = ""
            Public Const ErrorInMasterRecCaption As String = ""
            Public Const ErrorInConsolidateCaption As String = ""
            Public Const ConfRUSure As String = ""
            Public Const RepeatForEachDup As String = ""
            Public Const repUser As String = ""
            Public Const repLoanNumber As String = ""
        End Class
    End Class
End Class
