Namespace My
    ''' <summary>
    ''' The program's settings: the user-scoped ones are saved by the form, the application-scoped
    ''' ones come from WelveVio.exe.config.
    ''' </summary>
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
        Public Property EVENTID() As String
            Get
                Return CType(Me("EVENTID"), String)
            End Get
            Set
                Me("EVENTID") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property EVENTSUBID() As String
            Get
                Return CType(Me("EVENTSUBID"), String)
            End Get
            Set
                Me("EVENTSUBID") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property WSC_Pin() As String
            Get
                Return CType(Me("WSC_Pin"), String)
            End Get
            Set
                Me("WSC_Pin") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property BMD_IP() As String
            Get
                Return CType(Me("BMD_IP"), String)
            End Get
            Set
                Me("BMD_IP") = Value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1")>
        Public ReadOnly Property Version_Major() As Integer
            Get
                Return CType(Me("Version_Major"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public ReadOnly Property Version_Minor() As Integer
            Get
                Return CType(Me("Version_Minor"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public ReadOnly Property Version_Revision() As Integer
            Get
                Return CType(Me("Version_Revision"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property Version_Comment() As String
            Get
                Return CType(Me("Version_Comment"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://waterskiconnect.com:40000")>
        Public ReadOnly Property WSC_URL() As String
            Get
                Return CType(Me("WSC_URL"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://waterskiconnect.com:44000")>
        Public ReadOnly Property WSC_SSL_URL() As String
            Get
                Return CType(Me("WSC_SSL_URL"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.WelveVio.My.MySettings
            Get
                Return Global.WelveVio.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
