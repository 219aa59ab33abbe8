Namespace My

    ' The user's settings, saved by My.Settings.Save.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LastEM4Path() As String
            Get
                Return CType(Me("LastEM4Path"), String)
            End Get
            Set(ByVal value As String)
                Me("LastEM4Path") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property CheckEveryStart() As Boolean
            Get
                Return CType(Me("CheckEveryStart"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("CheckEveryStart") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("2010-12-01")>
        Public Property LastCheck() As Date
            Get
                Return CType(Me("LastCheck"), Date)
            End Get
            Set(ByVal value As Date)
                Me("LastCheck") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property LastFileCount() As Long
            Get
                Return CType(Me("LastFileCount"), Long)
            End Get
            Set(ByVal value As Long)
                Me("LastFileCount") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property LastRevision() As Long
            Get
                Return CType(Me("LastRevision"), Long)
            End Get
            Set(ByVal value As Long)
                Me("LastRevision") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LastUsername() As String
            Get
                Return CType(Me("LastUsername"), String)
            End Get
            Set(ByVal value As String)
                Me("LastUsername") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LastPW() As String
            Get
                Return CType(Me("LastPW"), String)
            End Get
            Set(ByVal value As String)
                Me("LastPW") = value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.ElsaNo.Emergency.ERSBerlin.My.MySettings
            Get
                Return Global.ElsaNo.Emergency.ERSBerlin.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
