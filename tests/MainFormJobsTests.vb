''' <summary>
''' MainForm's jobs on a sample company, through its own buttons: Load Data counts the journal
''' entries dated outside their period, the Directory Report lists and pairs the line records that
''' have no journal record (its insert answer stops at a hidden string, NameList.FindDateColumn's
''' DateDiff interval, StringTable 1208443999), Exit closes the window and About shows the version.
''' </summary>
Public Class MainFormJobsTests
    Inherits SampleCompanyTest

    Public Overrides Sub Dispose()
        For Each review As DataTableForm In Application.OpenForms.OfType(Of DataTableForm)().ToList()
            review.Close()
        Next
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the Directory Report with the review answer and returns the table it shows.
    ''' </summary>
    Private Shared Function ReviewedTable() As DataTable
        Using dialogs As New DialogDriver With {.MessageAnswer = DialogResult.Yes}
            My.MyProject.Forms.MainForm.DirectoryReportButton.PerformClick()
            Assert.Single(dialogs.Messages)
        End Using
        Dim review As DataTableForm = Application.OpenForms.OfType(Of DataTableForm)().Single()
        Dim table As DataTable = DirectCast(review.TableGrid.DataSource, DataTable)
        review.Close()
        Return table
    End Function

    ''' <summary>
    ''' The number of journal records in "jpac".
    ''' </summary>
    Private Function JournalCount() As Integer
        Dim file As New CacheLookup
        Assert.Equal(0S, file.Open(RecordStore.DataPath & "jpac", -2))
        JournalCount = file.RecordCount()
        file.Close()
    End Function

    <Fact>
    Public Sub LoadDataCountsTheEntriesOutsideTheirPeriod()
        Dim main As MainForm = My.MyProject.Forms.MainForm
        Using dialogs As New DialogDriver
            main.LoadDataButton.PerformClick()
            Assert.Empty(dialogs.Messages)
        End Using
        Assert.StartsWith(SampleJournalData.OutOfPeriodCount & " Warning(s)", main.StatusLabel.Text)
        Assert.True(main.LoadDataButton.Enabled)
        ' Without the journal file the load shows its error and does not report success.
        File.Delete(SampleCompany.NamedFile(New ComClassExports.SecondaryComServer().JournalFileName()))
        Using dialogs As New DialogDriver
            main.LoadDataButton.PerformClick()
            Assert.Single(dialogs.Messages)
        End Using
        Assert.NotEqual("Job Completed successfully", main.StatusLabel.Text)
    End Sub

    <Fact>
    Public Sub DirectoryReportListsAndPairsTheUnjournaledEntries()
        Dim table As DataTable = ReviewedTable()
        Dim rows As Dictionary(Of Integer, DataRow) = table.Rows.Cast(Of DataRow)().ToDictionary(Function(row) CInt(row("t")))
        Assert.Equal(SampleJournalData.UnjournaledIds, rows.Keys.OrderBy(Function(id) id))
        ' 501 (type 1) pairs with 500 (type 3, one id lower); 610 (type 1) with 600 (type 4).
        Assert.True(CBool(rows(501)("Canceled")))
        Assert.Equal(500, CInt(rows(501)("Bill")))
        Assert.True(CBool(rows(610)("ELTEVEL BACK")))
        Assert.Equal(600, CInt(rows(610)("Bill")))
        Assert.True(CBool(rows(500)("Son Sold To")))
        Assert.True(CBool(rows(600)("Son Sold To")))
        Assert.False(CBool(rows(700)("Son Sold To")))
        Assert.Equal(1, JournalCount())
        Assert.Equal("Directory Report", My.MyProject.Forms.MainForm.DirectoryReportButton.Text)
    End Sub

    <Fact>
    Public Sub ExitClosesTheMainWindow()
        Dim main As MainForm = My.MyProject.Forms.MainForm
        main.ExitMenuItem.PerformClick()
        Assert.True(main.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Dim shown As String = Nothing
        Using dialogs As New DialogDriver
            dialogs.Answer(Of AboutForm)(
                Sub(about)
                    shown = about.VersionLabel.Text
                    about.OkButton.PerformClick()
                End Sub)
            My.MyProject.Forms.MainForm.AboutButton.PerformClick()
        End Using
        Assert.Contains(GetType(MainForm).Assembly.GetName().Version.ToString(), shown)
    End Sub

End Class
