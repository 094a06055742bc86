''' <summary>
''' A test on a made sample company that the running main window (MainForm's default instance)
''' shows, as for a user who chose the company before; the window is closed after the test.
''' </summary>
Public MustInherit Class SampleCompanyTest
    Implements IDisposable

    Protected ReadOnly company As String = NewFolder() & "company"

    Protected Sub New()
        SampleCompany.Make(company)
        My.Settings.CompanyName = SampleCompany.CompanyName
        My.Settings.CompanyPath = company
        My.Settings.Version = SampleCompany.VersionText
        Options.WriteReport = False
        My.MyProject.Forms.MainForm.Show()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Options.WriteReport = False
        My.MyProject.Forms.MainForm.Close()
        My.MyProject.Forms.MainForm = Nothing
    End Sub

End Class
