Namespace My

    'The program's settings, read through My.Settings; App.config holds their values.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        'Where the Rollback buttons download minecraft.jar from.
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("https://downloads.example")> _
        Public ReadOnly Property DownloadServer() As String
            Get
                Return CType(Me("DownloadServer"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.MIRITRA.My.MySettings
            Get
                Return Global.MIRITRA.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
