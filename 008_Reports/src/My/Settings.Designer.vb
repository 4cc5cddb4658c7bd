' My.Settings of this program. The form-password check of LoginForm reads its password here, so an
' installation can set its own in the program's .config file.
Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("77547")>
        Public ReadOnly Property FormPassword() As String
            Get
                Return CType(Me("FormPassword"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Reports.My.MySettings
            Get
                Return Global.Reports.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
