Namespace My

    ' The service's settings, read from ServicioEldaTia.exe.config (applicationSettings).
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("07:00:00")>
        Public ReadOnly Property HoraEnvReport() As String
            Get
                Return CType(Me("HoraEnvReport"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("00:00:00")>
        Public ReadOnly Property HORAINIREP() As String
            Get
                Return CType(Me("HORAINIREP"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("23:59:59")>
        Public ReadOnly Property HORAFINREP() As String
            Get
                Return CType(Me("HORAFINREP"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property RutaReporte1() As String
            Get
                Return CType(Me("RutaReporte1"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property RutaReporte2() As String
            Get
                Return CType(Me("RutaReporte2"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property Correo1() As String
            Get
                Return CType(Me("Correo1"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property Correo2() As String
            Get
                Return CType(Me("Correo2"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property Correo3() As String
            Get
                Return CType(Me("Correo3"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.ServicioEldaTia.My.MySettings
            Get
                Return Global.ServicioEldaTia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
