''' <summary>
''' The Maintenance window (MainForm2) on a sample company, through its own buttons: "Rebuild
''' Account Balances" creates the setup record, the seven passes stop where they look for it, and
''' three buttons show a fixed message. Each press closes the window after it, and its report must then be
''' closed and hold what the pass wrote.
''' </summary>
Public Class MaintenanceTests
    Inherits SampleCompanyTest

    Private report As String

    ''' <summary>
    ''' Opens Maintenance, presses one of its buttons, closes the window and returns the messages
    ''' shown. The report, read into report, must be closed by then.
    ''' </summary>
    Private Function Press(ByVal button As Func(Of MainForm2, Button)) As List(Of String)
        Dim reportPath As String
        Using dialogs As New DialogDriver
            Using maintenance As New MainForm2
                maintenance.Show()
                Dim writer As ReportWriter = DirectCast(GetType(MainForm2).GetField("_reportWriter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(maintenance), ReportWriter)
                reportPath = writer.GetFilePath()
                button(maintenance).PerformClick()
                maintenance.Close()
            End Using
            Using closed As New FileStream(reportPath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                report = New StreamReader(closed).ReadToEnd()
            End Using
            Assert.Contains(SampleCompany.CompanyName, report)
            Return dialogs.Messages
        End Using
    End Function

    ''' <summary>
    ''' The lines of one document in line number order: number, amount, account and kind.
    ''' </summary>
    Private Shared Function DocumentLines(ByVal fileName As String, ByVal documentKey As Integer) As List(Of (Number As Short, Amount As Double, Account As Integer, Kind As Integer))
        Dim result As New List(Of (Number As Short, Amount As Double, Account As Integer, Kind As Integer))
        Dim file As New CacheLookup
        Assert.Equal(0S, file.Open(fileName, -2))
        Dim entry As New EntryReader
        entry.Attach(file.FileHandle())
        file.SetKey(documentKey, 0)
        file.SetKey(0S, 4)
        Dim status As Short = file.SeekGreaterOrEqual(1)
        While status = 0 AndAlso entry.DocumentKey = documentKey
            result.Add((entry.LineNumber, entry.Amount, entry.AccountId, entry.TransactionKind))
            status = file.MoveNext(1)
        End While
        file.Close()
        Return result
    End Function

    Private Shared Function DetailFile() As String
        Return SampleCompany.NamedFile(New ComClassExports.SecondaryComServer().DetailFileName())
    End Function

    <Fact>
    Public Sub RebuildAccountBalancesCreatesTheSetupRecord()
        Assert.Equal({StringTable.GetText(1208464863)}, Press(Function(f) f.RegisterButton))
        Dim file As New CacheLookup
        Assert.Equal(0S, file.Open(SampleCompany.TableFile(1208424694), -2))
        Dim record As New RecordAccessor3
        record.Attach(file.FileHandle())
        file.SetKey(StringTable.GetText(1208463927), 16, 0)
        Assert.Equal(0S, file.SeekEqual(0))
        Assert.Equal(StringTable.GetText(1208464891), record.Name)
        Assert.Equal(24S, record.Number)
        Assert.Equal(0, record.Count)
        Assert.NotEqual(String.Empty, record.Text)
        file.Close()
        Assert.Contains(StringTable.GetText(1208464795) & Environment.NewLine & StringTable.GetText(1208464776), report)
    End Sub

    ''' <summary>
    ''' Every pass reads its balancing account from the setup record, in file StringTable 1208453480
    ''' under key text 1208463945, while Rebuild Account Balances writes it into file 1208424694
    ''' under code 1208463927: with the stand-in's texts the two never meet, so each pass stops with
    ''' its message and changes no document, even after the setup record was made.
    ''' </summary>
    <Fact>
    Public Sub EveryPassStopsWithoutTheSetupRecordAndChangesNothing()
        Press(Function(f) f.RegisterButton)
        Dim passes As New List(Of Func(Of MainForm2, Button)) From {
            Function(f) f.StandardReportButton, Function(f) f.DetailReportButton, Function(f) f.ResetButton,
            Function(f) f.SummaryReportButton, Function(f) f.AuditReportButton, Function(f) f.ExportButton,
            Function(f) f.ExtendedReportButton}
        For Each pass As Func(Of MainForm2, Button) In passes
            Assert.Equal({StringTable.GetText(1208464656)}, Press(pass))
        Next
        Assert.Equal(2, DocumentLines(DetailFile(), 1001).Count)
        Assert.Equal(2, DocumentLines(DetailFile(), 1101).Count)
        Assert.Equal(2, DocumentLines(SampleCompany.TableFile(1208447666), 1202).Count)
        Assert.Equal(2, DocumentLines(SampleCompany.TableFile(1208447666), 2001).Count)
    End Sub

    <Fact>
    Public Sub ReverseCostAdjustmentsShowsItsMessage()
        Assert.Equal({StringTable.GetText(1208464682)}, Press(Function(f) f.HelpButton))
    End Sub

    <Fact>
    Public Sub CleanupLastYearCostsShowsItsMessage()
        Assert.Equal({StringTable.GetText(1208464682)}, Press(Function(f) f.AboutButton))
    End Sub

    <Fact>
    Public Sub CleanupPreviousYearTaxShowsItsMessage()
        Assert.Equal({StringTable.GetText(1208464682)}, Press(Function(f) f.SettingsButton))
    End Sub

End Class
