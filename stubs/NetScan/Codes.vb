' Stand-in for the ID-scanner SDK: the return codes it answers with, as the callers compare them.
' There is no scanner, no driver and no licence here, so every device call reports the scanner as
' not found and every licence or activation call refuses.
Friend Module Codes
    Friend Const SCANNER_NOT_FOUND As Integer = -4
    Friend Const INVALID_SCANNER As Integer = -1
    Friend Const LICENSE_INVALID As Integer = -21
    Friend Const NO_MORE_REGIONS As Integer = -9
    Friend Const NO_MORE_STATES As Integer = -11
    Friend Const NO_MATCH As Integer = -4
    Friend Const TWAIN_NOT_LOADED As Integer = -204
    Friend Const ACTIVATION_INVALID As Integer = -1
End Module
