''' <summary>
''' Shows the program's title and version; OK closes it.
''' </summary>
Public NotInheritable Class AboutForm

    Public Sub New()
        InitializeComponent()
        TitleLabel.Text = "DataAnalysis 3"
        VersionLabel.Text = "Version: " & My.Application.Info.Version.ToString()
    End Sub

End Class
