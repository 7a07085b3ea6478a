Namespace My

    'The settings of Settings.settings; AutoUpdate.exe.config can give each another value.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.quaneno.com/demo/patch/iserv/")> _
        Public ReadOnly Property iservPatchServer() As String
            Get
                Return CType(Me("iservPatchServer"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.patchhost.example/demo/patch/iss/")> _
        Public ReadOnly Property issPatchServer() As String
            Get
                Return CType(Me("issPatchServer"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("https://updates.example/demo/patch/issod/")> _
        Public ReadOnly Property issodPatchServer() As String
            Get
                Return CType(Me("issodPatchServer"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.AutoUpdate.My.MySettings
            Get
                Return Global.AutoUpdate.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
