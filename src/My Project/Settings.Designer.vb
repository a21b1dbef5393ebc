Namespace My

    ''' <summary>
    ''' The program's settings. theRootURL is the vendor's server; SelviRo.exe.config points it at
    ''' the stand-in on this machine.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.vendor-site.example/")>
        Public ReadOnly Property theRootURL() As String
            Get
                Return CType(Me("theRootURL"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.SelviRo.My.MySettings
            Get
                Return Global.SelviRo.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
