' The flag that 008's DateRangeForm writes at a CRS engine's position in the engine code string.
' "1" turns the engine on, as checkEngineName and the request builders read the string.
Public NotInheritable Class CRSCode
    Public Const Sabre As String = "1"
    Public Const Apollo As String = "1"
    Public Const Amadeus As String = "1"
    Public Const WorldSpan As String = "1"
    Public Const Galileo As String = "1"
    Public Const Abacus As String = "1"
    Public Const Axess As String = "1"
    Public Const Infini As String = "1"
    Public Const Topas As String = "1"
    Public Const Pars As String = "1"
    Public Const Fantasia As String = "1"
End Class
