Namespace My

    ' The program's settings, kept per user; the code saves them with My.Settings.Save.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ConxSQL() As String
            Get
                Return CType(Me("ConxSQL"), String)
            End Get
            Set(value As String)
                Me("ConxSQL") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Serial() As String
            Get
                Return CType(Me("Serial"), String)
            End Get
            Set(value As String)
                Me("Serial") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property EmpAct() As String
            Get
                Return CType(Me("EmpAct"), String)
            End Get
            Set(value As String)
                Me("EmpAct") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PaisAct() As String
            Get
                Return CType(Me("PaisAct"), String)
            End Get
            Set(value As String)
                Me("PaisAct") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property VerSaint() As String
            Get
                Return CType(Me("VerSaint"), String)
            End Get
            Set(value As String)
                Me("VerSaint") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LicenSaintClient() As String
            Get
                Return CType(Me("LicenSaintClient"), String)
            End Get
            Set(value As String)
                Me("LicenSaintClient") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DesUsua() As String
            Get
                Return CType(Me("DesUsua"), String)
            End Get
            Set(value As String)
                Me("DesUsua") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CodUsua() As String
            Get
                Return CType(Me("CodUsua"), String)
            End Get
            Set(value As String)
                Me("CodUsua") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CodNivl() As String
            Get
                Return CType(Me("CodNivl"), String)
            End Get
            Set(value As String)
                Me("CodNivl") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DesNivl() As String
            Get
                Return CType(Me("DesNivl"), String)
            End Get
            Set(value As String)
                Me("DesNivl") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DesEmail() As String
            Get
                Return CType(Me("DesEmail"), String)
            End Get
            Set(value As String)
                Me("DesEmail") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TlfUsua() As String
            Get
                Return CType(Me("TlfUsua"), String)
            End Get
            Set(value As String)
                Me("TlfUsua") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.EldaTia.My.MySettings
            Get
                Return Global.EldaTia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
