' Runs a dialog that lists data folders and lets the user pick one, storing the choice in
' RecordStore. On load, LoadKnownCompanies gathers folder paths from current-user registry Title
' values and from dbPath*.ini files under ALLUSERSPROFILE. It keeps each folder whose
' comServer.GetPathFileName file CacheLookup.Open accepts. ScanButton starts a scan that walks
' every ready fixed drive through SearchAllDrives, SearchDirectory and CheckDirectory on the UI
' thread, adding highlighted rows for unlisted folders that hold three marker files.
' Application.DoEvents keeps the form responsive and lets ToggleButton set cancelRequested, which
' every level polls, while StoreSelection copies the first selected row into RecordStore on
' clicks, double-clicks, the toggle and closing.
Option Strict Off
Option Explicit On
Imports System.IO
Imports Microsoft.Win32

Friend NotInheritable Class ScanForm

    ''' <summary>
    ''' The header that currently carries a "? " or "v " sort prefix; it stays Nothing until the
    ''' first column click, so ResultsList_ColumnClick only strips a prefix once one has been added.
    ''' </summary>
    Private sortColumn As ColumnHeader
    Private searchLog As String
    ''' <summary>
    ''' Folder paths of the rows present when a scan starts, stored from index 1 to knownCount so
    ''' CheckDirectory can skip folders already listed; index 0 is left unset.
    ''' </summary>
    Private knownPaths() As String 'destinations
    ''' <summary>
    ''' Row count taken at scan start; CShort throws OverflowException once the list holds more than
    ''' 32767 rows.
    ''' </summary>
    Private knownCount As Short
    ''' <summary>
    ''' Rows added by scans; once it is above zero, EnableScanButton keeps ScanButton disabled.
    ''' </summary>
    Private foundCount As Short
    ''' <summary>
    ''' Set by ToggleButton during a scan and polled between drives, folders and files;
    ''' SearchAllDrives clears it both at the start and after a cancelled scan.
    ''' </summary>
    Private cancelRequested As Boolean
    Private comServer As ComClassExports.SecondaryComServer
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Windows.Forms.ColumnHeader.set_Text(System.String)")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
    Public Sub New()

        ' comServer supplies the names joined to each folder: GetPathFileName for the lookup and for
        ' StoreSelection, GetCompanyFileName for the file whose write time is shown.
        comServer = New ComClassExports.SecondaryComServer

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub ScanButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScanButton.Click
        ' The scan runs synchronously inside this handler, so the wait cursor spans the whole
        ' search and is restored only when SearchAllDrives returns, whether it finished or was
        ' cancelled.
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Call Me.SearchAllDrives()
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Requests to enable are overridden while foundCount is above zero, so after a scan has found
    ''' anything the button stays off. Example: foundCount 2 with enable True gives Enabled False;
    ''' enable False always gives False. SearchAllDrives re-enables the button directly after a
    ''' cancelled scan.
    ''' </summary>
    Private Sub EnableScanButton(ByVal enable As Boolean)
        If enable And foundCount > 0 Then
            ScanButton.Enabled = False
        Else
            ScanButton.Enabled = enable
        End If
    End Sub
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Windows.Forms.Control.set_Text(System.String)")> _
    Private Sub ToggleButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleButton.Click
        ' The caption doubles as state: it reads "Stop &Search" only while SearchAllDrives runs
        ' and "Cancel &Search" otherwise. During a scan the click only sets cancelRequested and
        ' swaps the caption, and DoEvents lets pending messages run before control returns to the
        ' scan loop that polls the flag.
        If ToggleButton.Text = "Stop &Search" Then
            cancelRequested = True
            ToggleButton.Text = "Cancel &Search"
            Application.DoEvents()
            Exit Sub
        End If
        ' Outside a scan the button accepts the choice: the first selected row goes to
        ' RecordStore, then DialogResult OK is set before Close so the caller sees it. FormClosing
        ' calls StoreSelection again with the same selection.
        Call Me.StoreSelection()
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Windows.Forms.Control.set_Text(System.String)")> _
    Private Sub SearchAllDrives()

        Dim drives() As DriveInfo

        Dim Drive As DriveInfo

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Counts only the rows this scan adds, and the button stays disabled for the whole walk.
        foundCount = 0
        Call Me.EnableScanButton(False)

        ' searchLog restarts with a heading, and CheckDirectory appends one line for each folder
        ' that holds all three marker files.
        searchLog = "Location of files matching criteria:" + vbCrLf


        ' This caption makes ToggleButton act as the stop button and makes CloseButton ignore
        ' clicks until the caption is reset at the end.
        ToggleButton.Text = "Stop &Search"
        cancelRequested = False
        ' The rows already listed are captured here, so rows added during this scan are not in
        ' knownPaths.
        knownCount = CShort(ResultsList.Items.Count)

        ' ReDim to knownCount gives indexes 0 to knownCount. The loop below increments i before
        ' storing, so the first row lands at 1, matching the 1 To knownCount loop in
        ' CheckDirectory. Example: three rows fill knownPaths(1) to knownPaths(3).
        ReDim knownPaths(knownCount)
        Dim i As Integer = 0
        Dim lvi As ListViewItem


        For Each lvi In ResultsList.Items
            i = i + 1
            ' SubItems(1) is the folder path column that both LoadKnownCompanies and
            ' CheckDirectory write.
            knownPaths(i) = lvi.SubItems(1).Text
        Next

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        drives = DriveInfo.GetDrives

        For Each Drive In drives
            ' Only ready fixed drives are walked; removable, network, optical and not-ready drives
            ' are skipped.
            If Drive.IsReady And Drive.DriveType = DriveType.Fixed Then

                Dim rootDir As DirectoryInfo
                Dim rootPath As String = Drive.Name
                rootDir = New DirectoryInfo(rootPath)

                Call Me.SearchDirectory(rootDir)
                ' Checked after each drive, so a stop request ends the walk without starting the
                ' next drive.
                If cancelRequested Then Exit For

            End If
        Next

        StatusLabel.Text = String.Empty
        Me.Cursor = System.Windows.Forms.Cursors.Default


        ' After a completed scan this disables ScanButton if anything was found. After a cancel,
        ' the next lines turn it back on and clear the flag so the next scan starts clean.
        Call Me.EnableScanButton(True)
        If cancelRequested Then
            ScanButton.Enabled = True
            cancelRequested = False
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' Restoring this caption returns ToggleButton to accepting a selection and lets
        ' CloseButton close the form again.
        ToggleButton.Text = "Cancel &Search"
    End Sub
    Private Sub ScanForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close path, including CloseButton, ToggleButton and the double-click, so
        ' the first selected row is copied to RecordStore whenever one exists.
        Call Me.StoreSelection()
    End Sub
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Windows.Forms.Control.set_Text(System.String)")> _
    Private Sub ScanForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DoEvents lets the wait cursor appear before the registry and file lookups block the UI
        ' thread.
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        foundCount = 0
        cancelRequested = False
        FoundCountLabel.Text = String.Empty
        CurrentPathLabel.Text = String.Empty
        MinimizeBox = False
        ' Only CloseButton sets bCancel to True, so it is reset here on every load.
        RecordStore.bCancel = False
        ' The button is disabled while loading; because foundCount was just zeroed, the call after
        ' loading enables it.
        Call Me.EnableScanButton(False)
        Call Me.LoadKnownCompanies()
        Call Me.EnableScanButton(True)
        Show()
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' A single click stores the current selection at once, so RecordStore follows the latest
    ''' choice even before the form closes.
    ''' </summary>
    Private Sub ResultsList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResultsList.Click
        Call Me.StoreSelection()
    End Sub

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Windows.Forms.ListView.set_ListViewItemSorter(System.Collections.IComparer)")> _
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Windows.Forms.ColumnHeader.set_Text(System.String)")> _
    Private Sub ResultsList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ResultsList.ColumnClick
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Example: the first click on column 2 sorts ascending and adds the "? " prefix. A second
        ' click on it sees that prefix and sorts descending with "v ", and a third sees "v " and
        ' goes back to ascending. Clicking another column always starts ascending.
        Dim clickedColumn As ColumnHeader = ResultsList.Columns(e.Column)
        Dim order As SortOrder
        If sortColumn Is Nothing Then
            order = SortOrder.Ascending
        Else
            If clickedColumn.Equals(sortColumn) Then
                If sortColumn.Text.StartsWith("? ") Then
                    order = SortOrder.Descending
                Else
                    order = SortOrder.Ascending
                End If
            Else
                order = SortOrder.Ascending
            End If
            ' Drops the two-character "? " or "v " prefix from the previously sorted header before
            ' the new one is marked, so each prefix must stay exactly two characters long.
            sortColumn.Text = sortColumn.Text.Substring(2)
        End If

        sortColumn = clickedColumn
        If order = SortOrder.Ascending Then
            sortColumn.Text = "? " & sortColumn.Text
        Else
            sortColumn.Text = "v " & sortColumn.Text
        End If
        ' ListViewItemComparer is given the clicked column index and the chosen order, and Sort
        ' then reorders the existing rows.
        ResultsList.ListViewItemSorter = New ListViewItemComparer(e.Column, order)
        ResultsList.Sort()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub ResultsList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResultsList.DoubleClick
        Call Me.StoreSelection()
        Me.Close()
    End Sub
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Windows.Forms.ColumnHeader.set_Text(System.String)")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Windows.Forms.ColumnHeader..ctor(System.String)")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Windows.Forms.StatusStrip.set_Text(System.String)")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Windows.Forms.ListViewItem.set_Text(System.String)")> _
    Private Sub LoadKnownCompanies()
        ' lastFileMatch is the list index of the row to preselect, with -1 meaning none. itemIndex
        ' rises by one exactly when a row is added, which keeps it equal to that row's position in
        ' the freshly cleared list.
        Dim lastFileMatch As Short = -1
        Dim itemIndex As Short = -1
        Dim dt As Date
        Dim companyDir As String
        Dim listedDir As String
        ' Floor for the newest-write comparison, used when RecordStore.DataPath is empty.
        Dim lastFileDate As Date = #1/1/1900#

        Dim subkey As String
        Dim strPathData As String
        Dim i As Integer
        Dim rowCount As Integer


        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        StatusLabel.Text = "Please Wait: "


        With ResultsList
            ' Clear also removes the columns, so all four are re-added on each load: DetailRecord
            ' location, folder path, database name and the company file's last write time.
            .Clear()
            .Columns.Add("FileName", 215, HorizontalAlignment.Left)
            .Columns.Add("Company Directory Path", 315, HorizontalAlignment.Left)
            .Columns.Add("Company Database (.SAI)", 130, HorizontalAlignment.Left)
            .Columns.Add("Company Data File Size", 104, HorizontalAlignment.Right)
        End With

        Dim status As Integer
        Dim dbName As String
        Dim dataVersion As Double
        Dim listVersion As Double
        Dim iniVersion As Double

        Dim companies() As String
        Dim lvi As ListViewItem
        Dim vendorKey As RegistryKey
        Dim companyKey As RegistryKey
        Dim companyTitleKey As RegistryKey
        Dim valueNames() As String
        Dim valueName As String
        Dim listRootPath As String
        Dim listKey As RegistryKey
        Dim listNames() As String
        Dim listName As String
        Dim titlePath As String
        Dim titleKey As RegistryKey
        Dim entryNames() As String
        Dim entryName As String
        Dim entryPath As String
        Dim entryKey As RegistryKey
        Dim companyKeyName As String
        Dim companyKeyNames() As String


        ' Opened read-only. If the key is missing nothing is loaded, not even the ini files,
        ' because they are read inside this If, and the list stays empty.
        vendorKey = Registry.CurrentUser.OpenSubKey("Software\Intuit\Intuit", False)
        'Get every company from the registry that Quickbooks has opened
        If Not vendorKey Is Nothing Then

            companies = vendorKey.GetSubKeyNames
            For Each subkey In companies
                ' The length guard keeps Substring(0, 9) from throwing on short subkey names, and
                ' only names starting with "Company F" take this branch.
                If subkey.Length >= 9 Then
                    If subkey.Substring(0, 9) = "Company F" Then
                        ' Any exception raised inside silently abandons the rest of this subkey,
                        ' and the loop moves on to the next one.
                        Try
                            companyKey = Registry.CurrentUser.OpenSubKey("Software\Intuit\Intuit\" & subkey, False)
                            If Not companyKey Is Nothing Then
                                companyKeyNames = companyKey.GetSubKeyNames
                                For Each companyKeyName In companyKeyNames
                                    ' Each child of the subkey is expected to have a Title subkey
                                    ' whose values are folder paths; children without one are
                                    ' skipped.
                                    companyTitleKey = Registry.CurrentUser.OpenSubKey("Software\Intuit\Intuit\" & subkey & "\" & companyKeyName & "\Title", False)
                                    If Not companyTitleKey Is Nothing Then
                                        valueNames = companyTitleKey.GetValueNames
                                        For Each valueName In valueNames
                                            Dim lookup As New CacheLookup
                                            Dim row As New DetailRecord

                                            ' The data of each value, whatever the value's name,
                                            ' is taken as a folder path.
                                            companyDir = companyTitleKey.GetValue(valueName).ToString
                                            Try
                                                ' FullName normalizes the path so it compares
                                                ' consistently with RecordStore.DataPath and
                                                ' knownPaths. If FileInfo rejects a path, Exit For
                                                ' skips the remaining values of this Title key.
                                                Dim pathInfo As New FileInfo(companyDir)
                                                companyDir = pathInfo.FullName
                                            Catch
                                                Exit For
                                            End Try

                                            ' A row is added only when Open returns 0 for the folder
                                            ' joined with comServer.GetPathFileName.
                                            status = lookup.Open(companyDir + "\" + comServer.GetPathFileName, 0)
                                            If status = 0 Then
                                                ' row.Location, loaded through the open lookup
                                                ' handle, becomes the first column of the row.
                                                row.Load(lookup.FileHandle)

                                                itemIndex = CShort(itemIndex + 1)

                                                Dim subkeySuffix As String

                                                subkeySuffix = subkey
                                                status = lookup.GetFirst(0)
                                                If subkeySuffix.Substring(0, 9) = "Company F" Then
                                                    subkeySuffix = subkeySuffix.Substring(10)
                                                End If

                                                'CLS check begin
                                                dbName = String.Empty
                                                ' dbName is reset first and then filled by
                                                ' reference; the version output is not shown in the
                                                ' row.
                                                FileInfoReader.GetCompanyNameAndVersion(companyDir, dbName, dataVersion)
                                                Dim companyFile As New FileInfo(companyDir & "\" & comServer.GetCompanyFileName)

                                                lvi = New ListViewItem(row.Location)
                                                lvi.SubItems.Add(companyDir)
                                                lvi.SubItems.Add(dbName)
                                                dt = companyFile.LastWriteTime
                                                ' When no folder was stored before, the row whose
                                                ' comServer.GetCompanyFileName was written most recently is
                                                ' preselected. Otherwise it is the row whose folder
                                                ' equals RecordStore.DataPath, ignoring case, and a later
                                                ' duplicate wins. FileInfo reports a missing file as
                                                ' 1 January 1601, which never beats the 1 January
                                                ' 1900 starting value.
                                                If RecordStore.DataPath = String.Empty Then
                                                    If dt > lastFileDate Then
                                                        lastFileMatch = itemIndex
                                                        lastFileDate = dt
                                                    End If
                                                Else
                                                    If RecordStore.DataPath.ToUpper = companyDir.ToUpper Then lastFileMatch = itemIndex
                                                End If
                                                ' The fourth column shows the full month name, the
                                                ' two-digit day and the four-digit year, separated
                                                ' by slashes.
                                                lvi.SubItems.Add(dt.ToString("MMMM/dd/yyyy"))
                                                ResultsList.Items.Add(lvi)
                                                'CLS check end

                                            End If
                                            ' Close runs for every lookup, matched or not, before the
                                            ' objects are released.
                                            status = lookup.Close

                                            lookup = Nothing
                                            row = Nothing
                                        Next
                                    End If
                                Next
                            End If
                        Catch
                        End Try
                    End If
                Else
                    ' This branch walks three levels: list entries, their Title subkey, then each
                    ' entry under Title. It treats every value of that entry as a folder path and
                    ' handles it the same way as the branch above.
                    If subkey = "Company File List" Then
                        Try
                            listRootPath = "Software\Intuit\Intuit\Company File List"

                            listKey = Registry.CurrentUser.OpenSubKey(listRootPath, False)
                            If Not listKey Is Nothing Then

                                listNames = listKey.GetSubKeyNames
                                For Each listName In listNames
                                    titlePath = listRootPath & "\" & listName & "\Title"
                                    titleKey = Registry.CurrentUser.OpenSubKey(titlePath, False)

                                    If Not titleKey Is Nothing Then
                                        entryNames = titleKey.GetSubKeyNames
                                        For Each entryName In entryNames
                                            entryPath = titlePath & "\" & entryName
                                            entryKey = Registry.CurrentUser.OpenSubKey(entryPath, False)

                                            If Not entryKey Is Nothing Then
                                                valueNames = entryKey.GetValueNames
                                                For Each valueName In valueNames
                                                    Dim lookup As New CacheLookup
                                                    Dim row As New DetailRecord
                                                    listedDir = entryKey.GetValue(valueName).ToString


                                                    Try
                                                        Dim pathInfo As New FileInfo(listedDir)
                                                        listedDir = pathInfo.FullName
                                                    Catch
                                                        ' As above, an invalid path ends the value loop for
                                                        ' this entry key only.
                                                        Exit For

                                                    End Try

                                                    status = lookup.Open(listedDir + "\" + comServer.GetPathFileName, 0)
                                                    If status = 0 Then
                                                        row.Load(lookup.FileHandle)

                                                        itemIndex = CShort(itemIndex + 1)


                                                        status = lookup.GetFirst(0)


                                                        dbName = String.Empty
                                                        FileInfoReader.GetCompanyNameAndVersion(listedDir, dbName, listVersion)
                                                        Dim companyFile As New FileInfo(listedDir & "\" & comServer.GetCompanyFileName)

                                                        lvi = New ListViewItem(row.Location)
                                                        lvi.SubItems.Add(listedDir)
                                                        lvi.SubItems.Add(dbName)
                                                        dt = companyFile.LastWriteTime
                                                        If RecordStore.DataPath = String.Empty Then
                                                            If dt > lastFileDate Then
                                                                lastFileMatch = itemIndex
                                                                lastFileDate = dt

                                                            End If
                                                        Else
                                                            If RecordStore.DataPath.ToUpper = listedDir.ToUpper Then lastFileMatch = itemIndex

                                                        End If
                                                        lvi.SubItems.Add(dt.ToString("MMMM/dd/yyyy"))
                                                        ResultsList.Items.Add(lvi)


                                                    End If


                                                    status = lookup.Close

                                                    lookup = Nothing
                                                    row = Nothing
                                                Next
                                            End If
                                        Next
                                    End If
                                Next

                            End If
                        Catch
                        End Try
                    End If
                End If

            Next

            ' GetEnvironmentVariable returns Nothing when ALLUSERSPROFILE is unset, and GetFiles
            ' then throws. No Try surrounds this call, so such an exception leaves
            ' LoadKnownCompanies and the Load handler.
            Dim arrList() As String = System.IO.Directory.GetFiles(System.Environment.GetEnvironmentVariable("ALLUSERSPROFILE"), "dbPath*.ini")
            Dim item As String
            For Each item In arrList
                Dim reader As New IniFile(item)

                ' Each ini file holds up to ten paths, keyed FileName0 to FileName9 in section
                ' dbPath, and the first empty or missing key ends that file. Example: with
                ' FileName0 and FileName1 set and FileName2 absent, two paths are read.
                For i = 0 To 9
                    strPathData = reader.ReadString("dbPath", "FileName" & i, String.Empty)
                    If strPathData = String.Empty Then Exit For
                    Dim lookup As New CacheLookup
                    Dim row As New DetailRecord
                    ' Unlike the registry paths, these are used exactly as read, without FileInfo
                    ' normalization; preselection still compares them case-insensitively.
                    status = lookup.Open(strPathData + "\" + comServer.GetPathFileName, 0)
                    If status = 0 Then
                        row.Load(lookup.FileHandle)
                        itemIndex = CShort(itemIndex + 1)
                        status = lookup.GetFirst(0)

                        dbName = String.Empty
                        FileInfoReader.GetCompanyNameAndVersion(strPathData, dbName, iniVersion)
                        lvi = New ListViewItem(row.Location)
                        lvi.SubItems.Add(strPathData)
                        lvi.SubItems.Add(dbName)
                        Dim companyFile As New FileInfo(strPathData & "\" & comServer.GetCompanyFileName)
                        dt = companyFile.LastWriteTime

                        If RecordStore.DataPath = String.Empty Then
                            If dt > lastFileDate Then
                                lastFileMatch = itemIndex
                                lastFileDate = dt
                            End If
                        Else
                            If RecordStore.DataPath.ToUpper = strPathData.ToUpper Then lastFileMatch = itemIndex
                        End If

                        lvi.SubItems.Add(dt.ToString("MMMM/dd/yyyy"))
                        ResultsList.Items.Add(lvi)
                        'CLS check end

                    End If
                    status = lookup.Close
                    lookup = Nothing
                    row = Nothing
                Next
            Next
        End If

        StatusLabel.Text = String.Empty

        With ResultsList
            ' If nothing matched, no row is selected and StoreSelection leaves RecordStore
            ' unchanged until the user picks one.
            If lastFileMatch >= 0 Then
                .Items(lastFileMatch).Selected = True
                .Items(lastFileMatch).EnsureVisible()
                .Select()
            End If
            rowCount = .Items.Count
        End With

        ' The count covers the rows from every source. A folder listed by several sources is
        ' added, and counted, once per source.
        If rowCount = 1 Then
            CurrentPathLabel.Text = "1 NetworkQB file found."
        Else
            CurrentPathLabel.Text = rowCount & " NetworkQB files found."
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Only the first selected row is copied, and with no selection RecordStore is left as it was.
    ''' The location, folder and database name columns go to gdataDir, DataPath and gDbName.
    ''' DataVersion is re-read from the folder's comServer.GetPathFileName file rather than taken
    ''' from the row.
    ''' </summary>
    Private Sub StoreSelection()

        Dim lvi As ListViewItem
        Dim selectedItems As ListView.SelectedListViewItemCollection
        selectedItems = ResultsList.SelectedItems
        For Each lvi In selectedItems
            RecordStore.gdataDir = lvi.Text
            RecordStore.DataPath = lvi.SubItems(1).Text
            RecordStore.gDbName = lvi.SubItems(2).Text
            RecordStore.DataVersion = RecordStore.GetDataVersion(RecordStore.DataPath + "\" + comServer.GetPathFileName)
            Exit For
        Next lvi

    End Sub

    ''' <summary>
    ''' The walk is depth-first: a folder's own files are checked before its subfolders, and the
    ''' recursion depth follows the folder nesting.
    ''' </summary>
    Private Sub SearchDirectory(ByVal folder As DirectoryInfo)


        'This subroutine recursively searches the entire filesystem starting
        'at the given folder.


        'If the search is cancelled, we want to get out of here.

        Call Me.CheckDirectory(folder)
        If cancelRequested Then Exit Sub

        Dim sDir As DirectoryInfo

        ' An exception from GetDirectories, such as denied access, is swallowed, so that folder's
        ' subtree is skipped and the walk continues with its siblings.
        Try
            For Each sDir In folder.GetDirectories
                If cancelRequested Then Exit Sub
                ' A linked folder is not followed, so that a link back up the tree cannot make
                ' the search endless.
                If (sDir.Attributes And FileAttributes.ReparsePoint) = 0 Then
                    ' Each recursive call has its own Try, so one failing subfolder does not end
                    ' the loop over its siblings.
                    Try
                        Call Me.SearchDirectory(sDir)
                    Catch
                    End Try
                End If
            Next

        Catch
        End Try
    End Sub
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Windows.Forms.Control.set_Text(System.String)")> _
    Private Sub CheckDirectory(ByVal folder As DirectoryInfo)


        Dim f As FileInfo
        Dim folderPath As String
        Dim rowCount As Integer
        Dim dbName As String
        Dim dataVersion As Double
        Dim status As Integer
        Dim markerCount As Short
        Dim companyFile As FileInfo
        Dim knownIndex As Integer
        Dim row As DetailRecord
        Dim lookup As CacheLookup
        Dim lvi As ListViewItem
        Dim lastWrite As DateTime
        Try
            folderPath = String.Empty
            markerCount = 0
            folderPath = folder.FullName


            'If the path is in knownPaths() then don't add it. This specifically
            'covers the default directories but will also mean that if it can be
            'reached by another path, then find will stop there.

            For knownIndex = 1 To knownCount
                ' The comparison ignores case. A match skips only this folder's files;
                ' SearchDirectory still descends into its subfolders.
                If knownPaths(knownIndex).ToUpper = folderPath.ToUpper Then Exit Sub
            Next

            StatusLabel.Text = "Looking in: " & folderPath
            ' DoEvents repaints the status line and processes a stop click; it runs once per
            ' folder checked and again after each three-marker folder.
            Application.DoEvents()

            For Each f In folder.GetFiles
                If cancelRequested Then Exit Sub
                Try
                    ' A folder qualifies only when all three markers are seen. MINIMUMATTEST.DAT
                    ' and REGCODE.DAT count only if non-empty, while TMP.WRI counts at any size.
                    ' Names are compared upper-cased, so case is ignored.
                    If Len(f.Name) >= 7 Then
                        If f.Name.ToUpper = "MINIMUMATTEST.DAT" Then
                            If f.Length <> 0 Then markerCount = CShort(markerCount + 1)
                        ElseIf f.Name.ToUpper = "REGCODE.DAT" Then
                            If f.Length <> 0 Then markerCount = CShort(markerCount + 1)
                        ElseIf f.Name.ToUpper = "TMP.WRI" Then
                            markerCount = CShort(markerCount + 1)
                        End If
                    End If
                    ' Any SIGNATURE.DAT met in a scanned folder is deleted, candidate or not, and
                    ' a failure shows a message box while the scan goes on. Files enumerated after
                    ' the third marker are not reached, so a SIGNATURE.DAT listed later stays.
                    If Len(f.Name) = 13 Then
                        If f.Name.ToUpper = "SIGNATURE.DAT" Then
                            Try
                                f.Delete()
                            Catch
                                MsgBox("Can't remove Signature file from " + folder.FullName + vbCrLf + "Do you have write permission to this directory?")
                            End Try
                        End If
                    End If
                    ' Stops reading files once all three markers are counted.
                    If markerCount = 3 Then Exit For
                Catch
                End Try
            Next
            ' Example: a folder with non-empty MINIMUMATTEST.DAT and REGCODE.DAT plus TMP.WRI
            ' reaches 3. If REGCODE.DAT is empty the count stays at 2 and the folder is ignored.
            If markerCount = 3 Then
                dbName = String.Empty
                lookup = New CacheLookup
                row = New DetailRecord
                ' A candidate folder still needs Open to return 0 on its comServer.GetPathFileName
                ' file before a row is added.
                status = lookup.Open(folderPath & "\" + comServer.GetPathFileName, 0)

                If status = 0 Then
                    row.Load(lookup.FileHandle)
                    status = lookup.GetFirst(0)
                    FileInfoReader.GetCompanyNameAndVersion(folderPath, dbName, dataVersion)

                    companyFile = New FileInfo(folderPath & "\" & comServer.GetCompanyFileName)

                    lvi = New ListViewItem(row.Location)
                    lvi.SubItems.Add(folderPath)
                    lvi.SubItems.Add(dbName)
                    ' Blue on light yellow marks rows found by a scan, as opposed to the rows
                    ' loaded at startup.
                    lvi.ForeColor = Color.Blue
                    lvi.BackColor = Color.LightYellow
                    lastWrite = companyFile.LastWriteTime
                    lvi.SubItems.Add(lastWrite.ToString("MMMM/dd/yyyy"))
                    ResultsList.Items.Add(lvi)
                    foundCount = CShort(foundCount + 1)
                    With ResultsList
                        rowCount = (.Items.Count)
                        ' The newest row is focused and scrolled into view, so the list follows
                        ' the scan as it runs.
                        .Items(rowCount - 1).Focused = True
                        .Items(rowCount - 1).EnsureVisible()
                        .Select()
                    End With

                    If foundCount = 1 Then
                        FoundCountLabel.Text = "One QuickBooks data file found."
                    Else
                        FoundCountLabel.Text = foundCount & " QuickBooks data files found."
                    End If
                End If
                Application.DoEvents()
                ' Close and the searchLog line run for every three-marker folder, even when Open
                ' failed and no row was added.
                status = lookup.Close
                lookup = Nothing
                row = Nothing

                searchLog = searchLog & vbCrLf & "- " & folderPath
            End If

        Catch ex As Exception
            If Err.Number = 5 Then
                Exit Sub
            End If
        End Try

    End Sub
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Windows.Forms.Control.set_Text(System.String)")> _
    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click

        ' Acts only when no scan is running; during a scan this button does nothing. FormClosing
        ' then runs StoreSelection, so a selected row is still copied to RecordStore when bCancel
        ' is set.
        If ToggleButton.Text = "Cancel &Search" Then
            RecordStore.bCancel = True
            DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

End Class
