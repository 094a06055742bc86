''' <summary>
''' The company browser's Windows calls and the browser as outside clients use it.
''' </summary>
Public Class WindowsCallsTests

    <Fact>
    Public Sub IniFileReadsTheValueOfACompanysSettingsFile()
        Dim folder As String = NewFolder()
        File.WriteAllText(folder & "ATU.MDB", "[Other]" & vbCrLf & "Select Guid from Login=wrong" & vbCrLf & "[Guid]" & vbCrLf & "Select Guid from Login = C:\Data\Company " & vbCrLf)
        Dim settings As New IniFile(folder.Replace("/", "\") & "ATU.MDB")
        Assert.Equal("C:\Data\Company", settings.ReadString("Guid", "Select Guid from Login", String.Empty))
        Assert.Equal("none", settings.ReadString("Guid", "Missing", "none"))
    End Sub

    <Fact>
    Public Sub AClientPlacesTheBrowserBesideItsWindowAndNamesTheCompany()
        Using owner As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(100, 50)}, dialogs As New DialogDriver
            owner.Show()
            Dim shownAt As Drawing.Point
            dialogs.Answer(Of FolderBrowserForm)(
                Sub(browser)
                    shownAt = browser.Location
                    browser.btnSelect.PerformClick()
                End Sub)
            Using host As New ComWindowHost
                host.MoveRelativeTo(owner.Handle, 20, 40)
                host.Title = "Client Co"
                host.DocumentPath = "Client Accounts 2019"
                Assert.Equal("Client Co", host.Title)
                Assert.Equal("Client Accounts 2019", host.DocumentPath)
                host.Execute()
            End Using
            Assert.Equal(New Drawing.Point(120, 90), shownAt)
        End Using
    End Sub

End Class
