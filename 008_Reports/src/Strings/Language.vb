' Stand-in for the program's hidden name table (Language._ZZnnn). Its text is not in the repo:
' it decodes nothing: every name is "".
Public NotInheritable Class Language

    ''' <summary>
    ''' Shared ReadOnly fields, unlike Const, are read from this class at run time and set once by
    ''' its type initializer, and no other code can assign them.
    ''' </summary>
    Public Shared ReadOnly _ZZ156 As String = ""
    Public Shared ReadOnly _ZZ160 As String = ""
    Public Shared ReadOnly _ZZ161 As String = ""
    Public Shared ReadOnly _ZZ163 As String = ""
    Public Shared ReadOnly _ZZ164 As String = ""
    Public Shared ReadOnly _ZZ165 As String = ""
    Public Shared ReadOnly _ZZ166 As String = ""
    Public Shared ReadOnly _ZZ167 As String = ""
    Public Shared ReadOnly _ZZ168 As String = ""
    Public Shared ReadOnly _ZZ169 As String = ""
    Public Shared ReadOnly _ZZ170 As String = ""
    Public Shared ReadOnly _ZZ171 As String = ""
    Public Shared ReadOnly _ZZ172 As String = ""
    Public Shared ReadOnly _ZZ173 As String = ""
    Public Shared ReadOnly _ZZ174 As String = ""
    Public Shared ReadOnly _ZZ175 As String = ""
    Public Shared ReadOnly _ZZ176 As String = ""
    Public Shared ReadOnly _ZZ178 As String = ""
    Public Shared ReadOnly _ZZ179 As String = ""
    Public Shared ReadOnly _ZZ180 As String = ""
    Public Shared ReadOnly _ZZ181 As String = ""
    Public Shared ReadOnly _ZZ182 As String = ""
    Public Shared ReadOnly _ZZ183 As String = ""
    Public Shared ReadOnly _ZZ184 As String = ""
    ''' <summary>
    ''' _ZZ1382 holds the same value as every other field here, so callers reading any of these
    ''' fields receive identical text.
    ''' </summary>
    Public Shared ReadOnly _ZZ1382 As String = ""

End Class
