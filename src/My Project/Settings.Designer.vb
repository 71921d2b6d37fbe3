Namespace My
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Public Shared ReadOnly Property [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")>
        Public Property DBPath As String
            Get
                Return CType(Me("DBPath"), String)
            End Get
            Set(value As String)
                Me("DBPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("-1")>
        Public Property LastDB As Integer
            Get
                Return CType(Me("LastDB"), Integer)
            End Get
            Set(value As Integer)
                Me("LastDB") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")>
        Public Property CloudURL As String
            Get
                Return CType(Me("CloudURL"), String)
            End Get
            Set(value As String)
                Me("CloudURL") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")>
        Public Property CloudUSER As String
            Get
                Return CType(Me("CloudUSER"), String)
            End Get
            Set(value As String)
                Me("CloudUSER") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")>
        Public Property CloudPASSWORD As String
            Get
                Return CType(Me("CloudPASSWORD"), String)
            End Get
            Set(value As String)
                Me("CloudPASSWORD") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings As Global.RKVConfigurator.My.MySettings
            Get
                Return Global.RKVConfigurator.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
