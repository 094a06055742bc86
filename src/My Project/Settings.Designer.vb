Namespace My

    ''' <summary>
    ''' The user's settings: the selected company (name, folder and version) and whether logged
    ''' errors are shown. Save writes them to the user's configuration file.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CompanyName() As String
            Get
                Return CType(Me("CompanyName"), String)
            End Get
            Set(ByVal value As String)
                Me("CompanyName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CompanyPath() As String
            Get
                Return CType(Me("CompanyPath"), String)
            End Get
            Set(ByVal value As String)
                Me("CompanyPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Version() As String
            Get
                Return CType(Me("Version"), String)
            End Get
            Set(ByVal value As String)
                Me("Version") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property bDisplayMessages() As Boolean
            Get
                Return CType(Me("bDisplayMessages"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("bDisplayMessages") = value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()> _
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    <Global.System.Runtime.CompilerServices.CompilerGenerated()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeyword("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                ' Every call returns the same shared default settings instance.
                Return Global.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
