' Stand-in for the hidden default language texts (ZALDETIA.Language.DefaultLanguageConfig).
' Its text is not in the repo: it decodes nothing: every text is "".
Namespace Global.ZALDETIA.Language

    Public NotInheritable Class DefaultLanguageConfig

        Public Const E10_V_03_Msg011 As String = ""
        Public Const E10_V_04_Label_Text_040 As String = ""
        Public Const E10_V_04_Label_Text_043 As String = ""
        Public Const E10_V_07_Label_Text_001 As String = ""
        Public Const E10_V_07_Label_Text_002 As String = ""
        Public Const E10_V_BookingControlRulesConfirm As String = ""
        Public Const E10_V_GalileoMsgGenerate As String = ""
        Public Const E10_V_GalileoMsgRemove As String = ""
        Public Const E10_V_Msg_Ignore_Past As String = ""
        Public Const E10_V_ValidateMsg As String = ""
        Public Const E3_S_Input_Err_Low_High_DAY As String = ""
        Public Const Error_Point As String = ""
        Public Const Pp_Factor_032 As String = ""

    End Class

End Namespace
