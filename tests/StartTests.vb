''' <summary>
''' The start and the choice of a company: MainForm, the company browser and the company search on
''' a sample company.
''' </summary>
Public Class StartTests

    Private Shared Sub SaveCompany(ByVal name As String, ByVal folder As String, ByVal version As String)
        My.Settings.CompanyName = name
        My.Settings.CompanyPath = folder
        My.Settings.Version = version
    End Sub

    ''' <summary>
    ''' Opens the tree of the browser down to folder, as a user expands it, and selects that node.
    ''' </summary>
    Private Shared Sub OpenFolder(ByVal browser As FolderBrowserForm, ByVal folder As String)
        browser.cbDrive.SelectedIndex = 0
        Dim node As TreeNode = browser.tvFolders.Nodes(0)
        For Each name As String In folder.Split(IO.Path.DirectorySeparatorChar).Where(Function(part) part <> String.Empty)
            node.Expand()
            node = node.Nodes.Cast(Of TreeNode)().Single(Function(child) child.Text = name)
        Next
        browser.tvFolders.SelectedNode = node
    End Sub

    <Fact>
    Public Sub StartWithASavedCompanyShowsIt()
        SaveCompany("Saved Co", "/data/saved", "Accounts 2019")
        Using main As New MainForm
            Assert.Equal("Saved Co", main.CompanyNameLabel.Text)
            Assert.Equal("/data/saved", main.CompanyPathLabel.Text)
            Assert.Equal("Accounts 2019", main.VersionLabel.Text)
            Assert.Equal("/data/saved", RecordStore.Path)
            Assert.True(main.LoadDataButton.Enabled)
            ' Leaving the browse of Select Company keeps the company shown and saved.
            Using dialogs As New DialogDriver
                dialogs.Answer(Of FolderBrowserForm)(Sub(browser) browser.btnBack.PerformClick())
                main.SelectCompanyMenuItem.PerformClick()
            End Using
            Assert.Equal("Saved Co", main.CompanyNameLabel.Text)
            Assert.Equal("Saved Co", My.Settings.CompanyName)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingTheSampleInTheBrowserSelectsAndSavesIt()
        Dim parent As String = NewFolder()
        SampleCompany.Make(parent & "company")
        SaveCompany(String.Empty, String.Empty, String.Empty)
        Using dialogs As New DialogDriver
            dialogs.Answer(Of FolderBrowserForm)(
                Sub(browser)
                    OpenFolder(browser, parent)
                    browser.lvCompany.Items(0).Selected = True
                    browser.btnSelect.PerformClick()
                End Sub)
            Using main As New MainForm
                Assert.Equal(SampleCompany.CompanyName, main.CompanyNameLabel.Text)
                Assert.True(main.LoadDataButton.Enabled)
            End Using
        End Using
        Assert.Equal(parent & "company", RecordStore.Path)
        Assert.Equal(SampleCompany.CompanyName, RecordStore.Company)
        Assert.Equal(SampleCompany.VersionText, RecordStore.Version)
        Assert.Equal(2019S, RecordStore.RelYear)
        My.Settings.Reload()
        Assert.Equal(parent & "company", My.Settings.CompanyPath)
    End Sub

    <Fact>
    Public Sub TheBrowserShowsFoldersAsThisMachineWritesThemAndListsTheDriveRoot()
        Dim parent As String = NewFolder()
        SampleCompany.Make(parent & "company")
        SaveCompany(String.Empty, String.Empty, String.Empty)
        Dim folderShown, rootShown As String
        Using dialogs As New DialogDriver
            dialogs.Answer(Of FolderBrowserForm)(
                Sub(browser)
                    Try
                        OpenFolder(browser, parent)
                        folderShown = browser.txtCurDir.Text
                        browser.tvFolders.SelectedNode = browser.tvFolders.Nodes(0)
                        rootShown = browser.txtCurDir.Text
                    Finally
                        browser.btnBack.PerformClick()
                    End Try
                End Sub)
            Using main As New MainForm
            End Using
        End Using
        Assert.Equal(parent.TrimEnd(IO.Path.DirectorySeparatorChar), folderShown)
        Assert.Equal(IO.Path.GetPathRoot(parent), rootShown)
    End Sub

    <Fact>
    Public Sub SelectingAFolderThatCannotBeListedRestoresTheCursor()
        Dim parent As String = NewFolder()
        IO.Directory.CreateDirectory(parent & "gone")
        SaveCompany(String.Empty, String.Empty, String.Empty)
        Dim cursorShown As Cursor
        Using dialogs As New DialogDriver
            dialogs.Answer(Of FolderBrowserForm)(
                Sub(browser)
                    Try
                        OpenFolder(browser, parent & "gone")
                        Dim gone As TreeNode = browser.tvFolders.SelectedNode
                        IO.Directory.Delete(parent & "gone")
                        browser.tvFolders.SelectedNode = gone.Parent
                        browser.tvFolders.SelectedNode = gone
                        cursorShown = browser.Cursor
                    Finally
                        browser.btnBack.PerformClick()
                    End Try
                End Sub)
            Using main As New MainForm
            End Using
        End Using
        Assert.Equal(Cursors.Default, cursorShown)
    End Sub

    <Fact>
    Public Sub TheSearchListsAFolderHoldingTheSample()
        Dim parent As String = NewFolder()
        SampleCompany.Make(parent & "found" & IO.Path.DirectorySeparatorChar & "company")
        File.WriteAllText(parent & "found" & IO.Path.DirectorySeparatorChar & "SIGNATURE.DAT", "signature")
        Using search As New ScanForm
            search.GetType().GetMethod("SearchDirectory", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(search, {New DirectoryInfo(parent)})
            Assert.False(File.Exists(parent & "found" & IO.Path.DirectorySeparatorChar & "SIGNATURE.DAT"))
            Dim row As ListViewItem = search.ResultsList.Items.Cast(Of ListViewItem)().Single()
            Assert.Equal(parent & "found" & IO.Path.DirectorySeparatorChar & "company", row.SubItems(1).Text)
            Assert.Equal(SampleCompany.CompanyName, row.SubItems(2).Text)
            row.Selected = True
            search.ToggleButton.PerformClick()
        End Using
        Assert.Equal(parent & "found" & IO.Path.DirectorySeparatorChar & "company" & IO.Path.DirectorySeparatorChar, RecordStore.DataPath)
    End Sub

    <Fact>
    Public Sub LeavingTheBrowserWithoutACompanyKeepsTheButtonsDisabled()
        SaveCompany(String.Empty, String.Empty, String.Empty)
        Using dialogs As New DialogDriver
            dialogs.Answer(Of FolderBrowserForm)(Sub(browser) browser.btnBack.PerformClick())
            Using main As New MainForm
                Assert.False(main.LoadDataButton.Enabled)
                Assert.False(main.OptionsButton.Enabled)
            End Using
            Assert.Equal("No Company Selected; Program Aborted", dialogs.Messages.Single())
        End Using
    End Sub

End Class
