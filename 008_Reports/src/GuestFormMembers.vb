' Missing members of guest and housekeeping forms that build on their own: members their callers
' use that exist nowhere else. Texts that stood in resource or constant files that are not in the
' repo come back empty, like the hidden strings.

Partial Public Class WakeupCallForm
    ''' <summary>Text resources of the wake-up call list (resource file not in the repo).</summary>
    Private NotInheritable Class zaldetiaResXRM
        Friend Shared Function GetString(ByVal name As String) As String
            Return ""
        End Function
    End Class
End Class

Partial Public Class UnitBlockForm
    ''' <summary>Column names of the selection table.</summary>
    Private NotInheritable Class MemberNames
        Friend Const UnitId As String = "UnitId"
        Friend Const DateFrom As String = "DateFrom"
        Friend Const DateTo As String = "DateTo"
    End Class
End Class

Partial Public Class SignatureForm
    ' Hidden file-name and tablet texts.
    Private NotInheritable Class MGAAADNe
        Friend Shared ReadOnly AAAADMNe As String = ""
    End Class
    Private NotInheritable Class ARGU
        Friend Shared ReadOnly GVVG As String = "", AAAEMN As String = "", AAEEMN As String = ""
    End Class
    Private NotInheritable Class GEAE
        Friend Shared ReadOnly ADEGVf As String = "", AADEGVf As String = ""
    End Class
    Private NotInheritable Class ADVe
        Friend Shared ReadOnly GAAADNMe As String = ""
    End Class
    Private NotInheritable Class VEG
        Friend Shared ReadOnly AAADGMNe As String = "", AADEGMNe As String = ""
    End Class
End Class

Partial Public Class HouseKeepingTaskForm
    Private Const conMethodBefore As String = "."
    ' LoadFields splits the stored time on this separator.
    Private Const Seperator_Colon As String = ":"
End Class

Partial Public Class RecordEntity
    Public Property OwnerUnitId As Integer
End Class
