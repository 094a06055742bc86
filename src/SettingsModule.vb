<Global.Microsoft.VisualBasic.HideModuleName()> _
<Global.System.Diagnostics.DebuggerNonUserCode()> _
Friend Module SettingsModule

    <Global.System.ComponentModel.Design.HelpKeyword("My.Settings")> _
    Friend ReadOnly Property AppSettings() As My.MySettings
        Get
            ' Every call returns the same shared default settings instance.
            Return My.MySettings.Default
        End Get
    End Property

End Module
