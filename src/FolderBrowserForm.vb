Imports Microsoft.Win32
Imports Microsoft.Win32.Registry
Imports System.IO

Public Class FolderBrowserForm
#Region "Class Level Variables declaration"
    Private strPathDrive As String = String.Empty
    Private strCompanyPath As String = String.Empty
    Private strDataDir As String = String.Empty
    Private strDbName As String = String.Empty
    Private strGuidOver As String = String.Empty
    Private strAccessDir As String = String.Empty
    Private strGuid As String = String.Empty
    Private intLeft As Integer = 0
    Private intTop As Integer = 0
    Private blAppStart As Boolean = False
    Private blDBMode As Boolean = False
    Private mSageData As New ComClassExports.SecondaryComServer
#End Region
#Region "Class Form Level Methods and Properties"
    Public Function bIsCancel() As Boolean
        Return RecordStore.bCancel
    End Function

    Public Sub LoadIcon(sAppName As String)
        Me.Icon = EmbeddedResources.LoadIcon(Me.GetType(), sAppName)
    End Sub

    Public Sub SetAtu(ByVal sGuid As String)
        strGuid = sGuid
    End Sub

    ''' <summary>
    ''' Returns the column 1 data-directory value; the folder path comes from GetCompPathDir.
    ''' </summary>
    Public Function GetCompPath() As String
        Return strDataDir
    End Function

    Public Function GetCompPathDir() As String
        Return strCompanyPath
    End Function

    ''' <summary>
    ''' Must be called before the form loads, because Load reads strCompanyPath.
    ''' </summary>
    Public Sub SetCompPath(ByVal sCoName As String)
        strCompanyPath = FileInfoReader.GetLongPath(sCoName)
        strCompanyPath = strCompanyPath.Replace("/", "\")
    End Sub

    Public Function GetCompName() As String
        Return strDbName
    End Function

    ''' <summary>
    ''' Sets the company name that GetCompName returns, for clients that name the company.
    ''' </summary>
    Public Sub SetFormName(ByVal sDbName As String)
        strDbName = sDbName
    End Sub

    ''' <summary>
    ''' Sets the column 1 data-directory value that GetCompPath returns.
    ''' </summary>
    Public Sub SetLocation(ByVal sCoDir As String)
        strDataDir = sCoDir
    End Sub

    Public Sub SetLeftTop(ByVal Left As Integer, ByVal Top As Integer)
        intLeft = Left
        intTop = Top
    End Sub
#End Region
#Region "Class methods for Event handling"
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' The shared cancel flag is what bIsCancel reports. Load resets it on every showing.
        RecordStore.bCancel = True
        strCompanyPath = String.Empty
        strDataDir = String.Empty
        strDbName = String.Empty
        Me.Close()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim objPaths As New ScanForm
        Dim sCohold As String = strCompanyPath
        Dim sCoDirHold As String = strDataDir

        objPaths.ShowDialog()

        If objPaths.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
            ' Cancelling ScanForm restores the values held before it opened.
            strCompanyPath = sCohold
            strDataDir = sCoDirHold
            If blDBMode Then
                lvCompany.Focus()
            Else
                tvFolders.Focus()
            End If
        ElseIf objPaths.DialogResult = System.Windows.Forms.DialogResult.OK Then
            ' Mapped the same way as in SelectButtonProcedures.
            strCompanyPath = RecordStore.Path
            strDataDir = RecordStore.gdataDir
            strDbName = RecordStore.gDbName
            Me.Close()

        End If


        objPaths.Close()
        objPaths = Nothing
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        SelectButtonProcedures()
        ' Closes even with nothing selected, leaving every output empty.
        Me.Close()
    End Sub

    Private Sub cbDrive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDrive.SelectedIndexChanged

        Dim DirToPopulate As DirectoryInfo
        Dim RootNode As TreeNode
        Dim nCurLevel As Integer
        Dim nLastDir As Integer
        Dim sSubDir As String
        Dim blFound As Boolean
        Dim tnCurParent As TreeNode
        Dim tnSubNode As TreeNode


        ' Combo items are the drive name plus the volume label, so the item's path root gives
        ' the root, e.g. "C:\" or "/".
        strPathDrive = IO.Path.GetPathRoot(cbDrive.SelectedItem.ToString())

        DirToPopulate = New DirectoryInfo(strPathDrive)
        RootNode = New TreeNode(strPathDrive)

        Me.Cursor = Cursors.WaitCursor
        tvFolders.Nodes.Clear()
        tvFolders.Nodes.Add(RootNode)

        ' Fill the root node with folders below it here.

        PopulateChildLevels(DirToPopulate, RootNode)
        If Not tvFolders.Nodes(0).FirstNode Is Nothing Then tvFolders.Nodes(0).FirstNode.EnsureVisible()

        ' DB mode needs the path file, the company file and ATU.mdb together. Failure to delete
        ' ATU.mdb is ignored.
        If File.Exists(strCompanyPath & "\" & mSageData.GetPathFileName()) And _
            File.Exists(strCompanyPath & "\" & mSageData.GetCompanyFileName()) And _
             File.Exists(strCompanyPath & "\ATU.mdb") Then
            blDBMode = True
            'remove ATU.mbd file if present
            If File.Exists(strCompanyPath & "\atu.mdb") Then
                Try
                    File.Delete(strCompanyPath & "\atu.mdb")

                Catch
                    'do nothing.
                End Try
            End If
        Else
            blDBMode = False
        End If

        ' Split the current directory into an array
        Dim saNodes() As String
        ' Example: "C:\Data\Co1" splits into {"C:", "Data", "Co1"}, so nLastDir is 3. A trailing
        ' backslash adds an empty last element, which is why nLastDir drops by one below.
        saNodes = strCompanyPath.Split(CChar("\"))
        nCurLevel = 1
        nLastDir = saNodes.Length
        If strCompanyPath.EndsWith("\") Then
            nLastDir -= 1
        End If

        'loop thru each level, expanding the nodes.
        tnCurParent = RootNode
        For Each sSubDir In saNodes
            If nCurLevel = 1 Then
                ' Check that ending backslash.
                If sSubDir.ToUpper & "\" <> strPathDrive.ToUpper Then
                    tvFolders.SelectedNode = RootNode
                    Exit For
                End If
            Else

                ' Look for that branch next up, and expand it
                blFound = False
                For Each tnSubNode In tnCurParent.Nodes
                    If tnSubNode.Text = sSubDir Then
                        tnCurParent = tnSubNode
                        strCompanyPath = FolderPath(tnCurParent)
                        ' If we're not at the last level, expand the branch
                        If nCurLevel < nLastDir Then
                            ' expand the treenode
                            tnCurParent.Expand()
                            If Not tnCurParent.FirstNode Is Nothing Then tnCurParent.FirstNode.EnsureVisible()
                        End If

                        ' We found it, no need to keep looking, so exit the loop
                        blFound = True
                        Exit For
                    End If
                Next

                ' If we didn't find that next branch here, don't keep looking
                If blFound = False Then
                    Exit For
                End If
                ' Make this node, even if we've only expanding one level below the drive.
                tvFolders.SelectedNode = tnCurParent
            End If

            ' If we're on the 2nd-to-last level, save the stopping point
            ' to be used with the new ATU process.
            If nCurLevel = nLastDir - 1 Then
                strAccessDir = FolderPath(tnCurParent)
                ' If we're at the last level, Show its files
                ' and get out of this routine
            ElseIf nCurLevel = nLastDir Then

                ' show the access files
                txtCurDir.Text = FolderPath(tnCurParent)
                'If the path has access file then save the company name which will be used as the 
                'Guid Only in selection of Company.
                If blDBMode = True Then
                    ' In DB mode the last folder name is kept so ListCompanies can preselect its
                    ' row and fill the output values.
                    strGuidOver = sSubDir
                Else
                    'for AtU path.
                    strAccessDir = FolderPath(tnCurParent)
                End If

                ListCompanies()

                Exit For
            End If

            ' Move to the next level
            nCurLevel += 1
        Next

        Me.Cursor = Cursors.Default
        ' blAppStart stays True from Load until the first tree build ends. This makes
        ' tvFolders_AfterSelect ignore the selections made while expanding, so the company list is
        ' only filled by the explicit ListCompanies call.
        blAppStart = False
    End Sub

    Private Sub FolderBrowserForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim omydrive As DriveInfo
        Dim sGuid As String
        Dim oAtu As IniFile
        Dim sAtuLoc As String
        'set fields to no display
        blAppStart = True
        ' The flag lives in RecordStore and outlives this form, so it must be reset here.
        RecordStore.bCancel = False
        Me.Cursor = Cursors.WaitCursor
        'size the screen according to it position.
        If intLeft <> 0 Or intTop <> 0 Then
            Me.Left = intLeft
            Me.Top = intTop
        End If

        'Create the Combo Box with the drives to Searh

        For Each omydrive In System.IO.DriveInfo.GetDrives()
            ' Only ready fixed or network drives are listed; VolumeLabel throws on a drive that is
            ' not ready.
            If omydrive.IsReady And (omydrive.DriveType = DriveType.Fixed Or omydrive.DriveType = DriveType.Network) Then
                If strPathDrive = String.Empty Then
                    strPathDrive = omydrive.Name
                End If
                cbDrive.Items.Add(omydrive.Name & "  " & omydrive.VolumeLabel)
            End If
        Next

        ' A path of just "\" means no start location was given. The registry is tried first, then
        ' the ATU.MDB settings file in the user profile.
        If strCompanyPath = "\" Then
            sAtuLoc = GetUserAcctPath()

            If sAtuLoc <> String.Empty Then
                strCompanyPath = System.IO.Path.GetFullPath(sAtuLoc)
            Else
                If strGuid = String.Empty Then
                    Dim myProfile As String = System.Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                    ' Only the top of the profile folder is searched. If there are several
                    ' matches, the last one is used.
                    Dim files As String() = IO.Directory.GetFiles(myProfile, "ATU.MDB", IO.SearchOption.TopDirectoryOnly)
                    For Each strAtu As String In files
                        strGuid = strAtu
                    Next
                End If

                oAtu = New IniFile(strGuid)


                sGuid = FileInfoReader.GetLongPath(oAtu.ReadString("Guid", "Select Guid from Login", String.Empty))
                If sGuid.Length <> 0 Then
                    strCompanyPath = sGuid
                End If
            End If
        End If
        'remove \ if pressent in company name
        If strCompanyPath.EndsWith("\") Then
            strCompanyPath = strCompanyPath.Substring(0, strCompanyPath.Length - 1)
        End If

        If strCompanyPath.Length >= 3 Then
            strPathDrive = strCompanyPath.Substring(0, 3)
        Else
            strPathDrive = "C:\"

        End If
        ' From here on, any error in this procedure is skipped and execution goes on with the next
        ' statement. This includes errors raised while the drive selection builds the tree.
        On Error Resume Next
        'Check if the Data Directory is in the list
        For Each item As Object In cbDrive.Items
            If item.ToString().Substring(0, 3).ToUpper = strPathDrive.ToUpper Then

                txtCurDir.Text = strCompanyPath
                ' Selecting the item raises cbDrive_SelectedIndexChanged at once, which builds the
                ' tree and expands it down to strCompanyPath. If no listed drive matches, the tree
                ' stays empty.
                cbDrive.SelectedItem = item
                Exit For
            End If
        Next
        'set focus to flds.
        If blDBMode Then
            lvCompany.Focus()
        Else
            tvFolders.Focus()
        End If

        Me.Cursor = Cursors.Default
    End Sub
    Private Function GetUserAcctPath() As String
        'This Key Holds infomation where the location of the data files has been moved to
        'to get Registry key

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim RegKey, RegKey2, RegKey3, RegKeyCur As Microsoft.Win32.RegistryKey
        Dim sFullname, AtuLocation, sCoLoc As String
        Dim nEndPath As Integer
        Dim sValue As String
        Dim sRegValue As String
        Dim regkeyValues() As String
        Dim softwareValues() As String
        Dim companyValues() As String
        Dim versionValues() As String


        RegKey = CurrentUser.OpenSubKey("Software", False)
        softwareValues = RegKey.GetSubKeyNames
        sCoLoc = String.Empty
        'check for the registry 
        For Each sFullname In softwareValues
            If sFullname = "SelmeLio" Then

                Try

                    ' Walks LastAccountData\<company>\Settings\<version> and reads only the first
                    ' value of each version key. Because every key is visited, the last path found
                    ' wins.
                    AtuLocation = "Software\SelmeLio\Settings\LastAccountData"
                    RegKeyCur = CurrentUser.OpenSubKey(AtuLocation, False)
                    If Not RegKeyCur Is Nothing Then

                        companyValues = RegKeyCur.GetSubKeyNames()
                        For j = 0 To companyValues.Length - 1
                            Dim sCompanyValue As String
                            sCompanyValue = companyValues(j)
                            sValue = AtuLocation & "\" & sCompanyValue & "\Settings"
                            RegKey2 = CurrentUser.OpenSubKey(sValue, False)
                            If Not RegKey2 Is Nothing Then
                                versionValues = RegKey2.GetSubKeyNames()
                                For k = 0 To versionValues.Length - 1

                                    Dim sKeyValue As String

                                    sKeyValue = sValue & "\" & versionValues(k)
                                    RegKey3 = CurrentUser.OpenSubKey(sKeyValue, False)
                                    If Not RegKey3 Is Nothing Then
                                        regkeyValues = RegKey3.GetValueNames
                                        For i = 0 To regkeyValues.Length - 1

                                            sRegValue = RegKey3.GetValue(regkeyValues(i)).ToString
                                            nEndPath = sRegValue.LastIndexOf("\"c)
                                            ' The file name is dropped; a value with no backslash
                                            ' past position 0 leaves sCoLoc unchanged.
                                            If nEndPath > 0 Then
                                                sCoLoc = sRegValue.Remove(nEndPath)
                                            End If
                                            Exit For
                                        Next
                                        RegKey3.Close()

                                    End If
                                Next
                                RegKey2.Close()

                            End If
                        Next
                        RegKeyCur.Close()
                    End If
                Catch
                    'do nothing
                End Try
            End If
        Next
        RegKey.Close()


        Return sCoLoc
    End Function
    Private Sub lvCompany_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCompany.DoubleClick
        SelectButtonProcedures()
        Me.Close()

    End Sub

    Private Sub lvCompany_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCompany.Click
        ' A single click fills the outputs and the path box; a double click also closes.
        SelectButtonProcedures()
        'set access file in text box
        txtCurDir.Text = RecordStore.Path

    End Sub

    Private Sub tvFolders_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvFolders.AfterSelect
        If blAppStart Then
            Exit Sub
        End If
        'set the text box with the company path.
        txtCurDir.Text = FolderPath(e.Node)
        strAccessDir = txtCurDir.Text
        ListCompanies()
    End Sub

    Private Sub tvFolders_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvFolders.BeforeExpand
        Dim DirToPopulate As DirectoryInfo

        If e.Node.Nodes.Count > 0 Then
            If e.Node.FirstNode.Text = "Dummy" Then
                ' Remove the Dummy node, Replace with all child folders.
                e.Node.FirstNode.Remove()
                DirToPopulate = New DirectoryInfo(FolderPath(e.Node))

                PopulateChildLevels(DirToPopulate, e.Node)
                ' Expanding a folder also lists the companies in its subfolders.
                strAccessDir = DirToPopulate.FullName
                ListCompanies()
            End If
        End If

    End Sub
#End Region
#Region "Class Private Methods"
    ''' <summary>
    ''' The folder that a tree node stands for. FullPath joins the root's text, which already ends
    ''' with a separator, to the next folder with another one, and a path that starts with two
    ''' separators ("/\tmp") is not a folder outside Windows; the tree's separator is written as
    ''' this machine's ("/tmp/books").
    ''' </summary>
    Private Function FolderPath(ByVal node As TreeNode) As String
        Return node.FullPath.Replace(strPathDrive & tvFolders.PathSeparator, strPathDrive) _
            .Replace(tvFolders.PathSeparator, IO.Path.DirectorySeparatorChar)
    End Function

    Private Sub PopulateChildLevels(ByVal ParentDirectory As DirectoryInfo, ByVal ParentNode As TreeNode)
        Dim SubDirectory As DirectoryInfo
        Dim ChildNode As TreeNode

        Try

            ' For each subdirectory of the parent, add a tree node, then a Dummy node so a + sign
            ' appears if there are sud folders under it.
            For Each SubDirectory In ParentDirectory.GetDirectories
                ChildNode = New TreeNode(SubDirectory.Name)

                ParentNode.Nodes.Add(ChildNode)
                ' The placeholder makes a + sign show; tvFolders_BeforeExpand swaps it for the
                ' real subfolders the first time the node opens.
                ChildNode.Nodes.Add("Dummy")
            Next

        Catch
            'Do Nothing
        End Try

    End Sub

    Private Sub ListCompanies()
        Dim Directory As DirectoryInfo
        Dim File As FileInfo

        Dim files As FileInfo()
        Dim dirs As DirectoryInfo() = {}

        Dim nFiles As Integer = 0
        Dim oDatasource As CacheLookup
        Dim oPathRecord As DetailRecord
        Dim lvDir As ListView
        Dim lvItem As ListViewItem

        Me.Cursor = Cursors.WaitCursor
        'clear the listview box
        lvDir = lvCompany
        lvDir.Items.Clear()
        ' Switched to Details at run time so the column headers show; the designer sets List.
        lvDir.View = View.Details


        Dim DirToPopulate As New DirectoryInfo(strAccessDir)

        ' A folder that cannot be listed, such as one the user may not read, shows no companies.
        Try
            dirs = DirToPopulate.GetDirectories()
        Catch
            'Do Nothing
        End Try

        For Each Directory In dirs
            'Find the path, company and system files in the directory

            nFiles = 0
            Try
                files = Directory.GetFiles()
                For Each File In files
                    Try
                        ' Names shorter than 11 characters are never compared.
                        If Len(File.Name) >= 11 Then
                            If File.Name.ToUpper = mSageData.GetPathFileName().ToUpper() Then
                                If File.Length <> 0 Then
                                    nFiles += 1
                                End If
                            ElseIf File.Name.ToUpper = mSageData.GetCompanyFileName().ToUpper() Then
                                If File.Length <> 0 Then
                                    nFiles += 1
                                End If
                            ElseIf File.Name.ToUpper = mSageData.GetSystemFileName().ToUpper() Then
                                nFiles += 1
                            End If
                        End If


                        ' A folder counts as a company only when all three files are found. The
                        ' path and company files must also be non-empty, while the system file
                        ' counts at any size.
                        If nFiles = 3 Then
                            Exit For
                        End If
                    Catch
                        ' Do Nothing
                    End Try
                Next

                If nFiles = 3 Then
                    'get opendatasource class
                    oDatasource = New CacheLookup
                    oPathRecord = New DetailRecord
                    'open path file
                    RecordStore.gErrorCode = oDatasource.Open(Directory.FullName & "\" & mSageData.GetPathFileName(), -2)
                    If RecordStore.gErrorCode = 0 Then
                        oPathRecord.Load(oDatasource.FileHandle())
                        oDatasource.GetFirst(0)
                        'add item to list box with company name and date
                        lvItem = New ListViewItem(Directory.FullName)

                        lvItem.SubItems.Add(oPathRecord.Location)
                        Dim CompanyFile As IO.FileInfo

                        Dim sDbName As String = String.Empty
                        Dim nVersion As Double = 0.0
                        FileInfoReader.GetCompanyNameAndVersion(Directory.FullName, sDbName, nVersion)
                        lvItem.SubItems.Add(sDbName)


                        'Do all file system type stuff here
                        CompanyFile = New IO.FileInfo(Directory.FullName & "\" & mSageData.GetCompanyFileName())
                        ' The date column shows the company file's last write time as
                        ' month/day/year.
                        Dim dtLastWrite As DateTime = CompanyFile.LastWriteTime()

                        lvItem.SubItems.Add(dtLastWrite.ToString("MM/dd/yyyy"))
                        If Directory.Name.ToUpper() = strGuidOver.ToUpper() Then
                            lvItem.Selected = True
                        End If

                        'Add List Item to box
                        lvDir.Items.Add(lvItem)
                        'remove object
                        oPathRecord = Nothing
                        'close the path file
                        oDatasource.Close()


                        'check if we have the company we were looking for
                        If Directory.Name.ToUpper() = strGuidOver.ToUpper() Then
                            'found company the user was looking for so update screen fields
                            SelectButtonProcedures()
                        End If
                    End If
                    'remove object
                    oDatasource = Nothing
                End If
            Catch
                ' Do nothing.
            End Try


        Next
        lvDir = Nothing
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The globals are cleared first, so with nothing selected every output is empty. With several
    ''' rows selected, the last one wins.
    ''' </summary>
    Private Sub SelectButtonProcedures()
        ' Just set the path value and close.
        Dim slvItems As ListView.SelectedListViewItemCollection

        'get the selected listview item
        slvItems = lvCompany.SelectedItems

        RecordStore.gdataDir = String.Empty
        RecordStore.Path = String.Empty
        RecordStore.gDbName = String.Empty

        For Each lvItem As ListViewItem In slvItems
            'Set output directory from listview info
            RecordStore.Path = lvItem.Text()
            RecordStore.gdataDir = lvItem.SubItems.Item(1).Text
            RecordStore.gDbName = lvItem.SubItems.Item(2).Text
            strCompanyPath = RecordStore.Path
            strDataDir = RecordStore.gdataDir
            strDbName = RecordStore.gDbName
            RecordStore.DataVersion = RecordStore.GetDataVersion(RecordStore.Path & "\" & mSageData.GetPathFileName())
        Next
    End Sub

    ''' <summary>
    ''' Focus set during Load has no effect before the form is visible, so it is set again here.
    ''' </summary>
    Private Sub FolderBrowserForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If blDBMode Then
            lvCompany.Focus()
        Else
            tvFolders.Focus()
        End If

    End Sub
#End Region
End Class
