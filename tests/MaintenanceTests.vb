''' <summary>
''' The Maintenance window (MainForm2) on a sample company, through its own buttons: "Rebuild
''' Account Balances" creates the setup record, the seven passes mend the sample documents with the
''' sample's setup record (and stop without it), and three buttons show a fixed message. Each press
''' closes the window after it, and its report must then be closed and hold what the pass wrote.
''' </summary>
Public Class MaintenanceTests
    Inherits SampleCompanyTest

    Private report As String

    ''' <summary>
    ''' Opens Maintenance, presses one of its buttons, closes the window and returns the messages
    ''' shown; with no button, the window is disposed without being shown. The report, read into
    ''' report, must be closed by then.
    ''' </summary>
    Private Function Press(ByVal button As Func(Of MainForm2, Button)) As List(Of String)
        Dim reportPath As String
        Using dialogs As New DialogDriver
            Using maintenance As New MainForm2
                Dim writer As ReportWriter = DirectCast(GetType(MainForm2).GetField("_reportWriter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(maintenance), ReportWriter)
                reportPath = writer.GetFilePath()
                If button IsNot Nothing Then
                    maintenance.Show()
                    button(maintenance).PerformClick()
                    maintenance.Close()
                End If
            End Using
            Using closed As New FileStream(reportPath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                report = New StreamReader(closed).ReadToEnd()
            End Using
            Assert.Contains(SampleCompany.CompanyName, report)
            Return dialogs.Messages
        End Using
    End Function

    ''' <summary>
    ''' Presses a pass twice: the first press shows firstMessages, the second finds nothing more to
    ''' do and leaves the documents as the first press left them.
    ''' </summary>
    Private Sub PressTwice(ByVal button As Func(Of MainForm2, Button), ByVal firstMessages As String(), ByVal secondMessages As String(), ByVal fileName As String, ByVal ParamArray documents As Integer())
        Assert.Equal(firstMessages, Press(button))
        Dim afterFirst As List(Of String)() = documents.Select(Function(d) DocumentLines(fileName, d)).ToArray()
        Assert.Equal(secondMessages, Press(button))
        Assert.Equal(afterFirst, documents.Select(Function(d) DocumentLines(fileName, d)).ToArray())
    End Sub

    ''' <summary>
    ''' The lines of one document in line number order, each as "number amount account kind".
    ''' </summary>
    Private Shared Function DocumentLines(ByVal fileName As String, ByVal documentKey As Integer) As List(Of String)
        Dim result As New List(Of String)
        Dim file As New CacheLookup
        Assert.Equal(0S, file.Open(fileName, -2))
        Dim entry As New EntryReader
        entry.Attach(file.FileHandle())
        file.SetKey(documentKey, 0)
        file.SetKey(0S, 4)
        Dim status As Short = file.GetGreaterOrEqual(1)
        While status = 0 AndAlso entry.DocumentKey = documentKey
            result.Add(FormattableString.Invariant($"{entry.LineNumber} {entry.Amount} {entry.AccountId} {entry.TransactionKind}"))
            status = file.GetNext(1)
        End While
        file.Close()
        Return result
    End Function

    ''' <summary>
    ''' Item, quantity and text of each document's line 0 as "item quantity 'text'". A pass that adds
    ''' line 0 builds it from the header alone, so these read "0 0 ''".
    ''' </summary>
    Private Shared Function LineZeroRest(ByVal fileName As String, ByVal ParamArray documentKeys As Integer()) As List(Of String)
        Dim result As New List(Of String)
        Dim file As New CacheLookup
        Assert.Equal(0S, file.Open(fileName, -2))
        Dim entry As New EntryReader
        entry.Attach(file.FileHandle())
        For Each documentKey As Integer In documentKeys
            file.SetKey(documentKey, 0)
            file.SetKey(0S, 4)
            Assert.Equal(0S, file.GetEqual(1))
            result.Add(FormattableString.Invariant($"{entry.ItemId} {entry.Quantity} '{entry.Description}'"))
        Next
        file.Close()
        Return result
    End Function

    ''' <summary>
    ''' The line file of the journal type 1-4 documents (the header and detail files of the
    ''' file-name members).
    ''' </summary>
    Private Shared Function DetailFile() As String
        Return SampleCompany.NamedFile(New ComClassExports.SecondaryComServer().DetailFileName())
    End Function

    ''' <summary>
    ''' The line file of the journal type 0, 10 and 11 documents.
    ''' </summary>
    Private Shared Function TableLines() As String
        Return SampleCompany.TableFile(1208447666)
    End Function

    ''' <summary>
    ''' A message as the passes show it: a count, when there is one, followed by its text.
    ''' </summary>
    Private Shared Function Message(ByVal id As Integer, Optional ByVal count As Integer = 0) As String
        Return If(count = 0, String.Empty, CStr(count)) & StringTable.GetText(id)
    End Function

    <Fact>
    Public Sub RebuildAccountBalancesCreatesTheSetupRecord()
        Assert.Equal({StringTable.GetText(1208464863)}, Press(Function(f) f.RebuildAccountBalancesButton))
        Dim file As New CacheLookup
        Assert.Equal(0S, file.Open(SampleCompany.TableFile(1208424694), -2))
        Dim record As New RecordAccessor3
        record.Attach(file.FileHandle())
        file.SetKey(StringTable.GetText(1208463927), 16, 0)
        Assert.Equal(0S, file.GetEqual(0))
        Assert.Equal(StringTable.GetText(1208464891), record.Name)
        Assert.Equal(24S, record.Number)
        Assert.Equal(0, record.Count)
        Assert.NotEqual(String.Empty, record.Text)
        file.Close()
        Assert.Contains(StringTable.GetText(1208464795) & Environment.NewLine & StringTable.GetText(1208464776), report)
    End Sub

    <Fact>
    Public Sub APassWithoutTheSetupRecordStopsAndChangesNothing()
        Dim file As New CacheLookup
        Assert.Equal(0S, file.Open(SampleCompany.TableFile(1208453480), 0))
        file.SetKey(StringTable.GetText(1208463945), 16, 0)
        Assert.Equal(0S, file.GetEqual(0))
        Assert.Equal(0S, file.Delete())
        file.Close()
        Assert.Equal({Message(1208464656)}, Press(Function(f) f.RemoveFinanceChargesButton))
        Assert.Equal(2, DocumentLines(DetailFile(), 1001).Count)
    End Sub

    <Fact>
    Public Sub RemoveFinanceChargesAddsLineZeroAndBalancesToTheSetupAccount()
        PressTwice(Function(f) f.RemoveFinanceChargesButton, {Message(1208464400, 4)}, {Message(1208464442)}, DetailFile(), 1001, 1002, 1003, 1004)
        Assert.Equal({"0 100 1100 2", "1 -60 4000 0", "2 -25 4000 0", "3 -15 1900 0"}, DocumentLines(DetailFile(), 1001))
        Assert.Equal({"0 50 1100 0", "1 -50 4000 0"}, DocumentLines(DetailFile(), 1002))
        Assert.Equal({"0 40 1100 0", "1 -30 4000 0", "2 -10 1900 0"}, DocumentLines(DetailFile(), 1003))
        Assert.Equal({"0 70 1100 2", "1 -70 4000 0"}, DocumentLines(DetailFile(), 1004))
        Assert.Equal({"1 -70 4000 0", "2 -5 4000 0"}, DocumentLines(DetailFile(), 1101))
        Assert.Equal({"0 0 ''", "0 0 ''"}, LineZeroRest(DetailFile(), 1001, 1004))
    End Sub

    <Fact>
    Public Sub RemoveFrtOnAllLinesAddsLineZeroAndBalancesToTheSetupAccount()
        PressTwice(Function(f) f.RemoveFrtOnAllLinesButton, {Message(1208464400, 2)}, {Message(1208464442)}, DetailFile(), 1101, 1102)
        Assert.Equal({"0 80 1100 5", "1 -70 4000 0", "2 -5 4000 0", "3 -5 1900 0"}, DocumentLines(DetailFile(), 1101))
        Assert.Equal({"0 30 1100 0", "1 -30 4000 0"}, DocumentLines(DetailFile(), 1102))
        Assert.Equal({"0 0 ''"}, LineZeroRest(DetailFile(), 1101))
    End Sub

    <Fact>
    Public Sub RemovePrepaymentsBalancesEachDocumentByItsOwnLines()
        PressTwice(Function(f) f.RemovePrepaymentsButton, {Message(1208465285, 1)}, {Message(1208464442)}, TableLines(), 1201, 1202)
        Assert.Equal({"1 100 4000 0", "2 -100 4000 0"}, DocumentLines(TableLines(), 1201))
        Assert.Equal({"0 200 1100 0", "1 -150 4000 0", "2 -50 1900 2"}, DocumentLines(TableLines(), 1202))
    End Sub

    <Fact>
    Public Sub ApplyDiscountsPerDocumentAddsLinesOrMendsLineZeroAndTheHeader()
        PressTwice(Function(f) f.ApplyDiscountsPerDocumentButton, {Message(1208465285, 3), Message(1208465120, 1)}, {Message(1208464442), Message(1208465172)}, TableLines(), 2001, 2002, 2003)
        Assert.Equal({"0 -80 1200 27", "1 100 4000 0", "2 0 4000 0", "3 -12.5 1900 27"}, DocumentLines(TableLines(), 2001))
        Assert.Equal({"0 -50 1200 28", "1 50 4000 0"}, DocumentLines(TableLines(), 2002))
        Assert.Equal({"0 -105.3 1200 0", "1 100.1 4000 0", "2 0.2 4000 0", "3 5 4050 0"}, DocumentLines(TableLines(), 2003))
        Dim headers As New CacheLookup
        Assert.Equal(0S, headers.Open(SampleCompany.TableFile(1208447606), -2))
        Dim header As New RecordAccessor
        header.TrySelectRecord(headers.FileHandle())
        headers.SetKey(2003, 0)
        Assert.Equal(0S, headers.GetEqual(1))
        Assert.Equal(-105.3, header.Amount)
        headers.Close()
    End Sub

    <Fact>
    Public Sub ApplyDiscountsPerItemCompletesEachGroupAndBalancesTheDocument()
        PressTwice(Function(f) f.ApplyDiscountsPerItemButton, {Message(1208464400, 8)}, {Message(1208464442)}, DetailFile(), 2201, 2202)
        Assert.Equal({"0 -50 1200 9", "1 0 5000 0", "1 0 4200 0", "1 0 5000 0", "2 50 1200 9"}, DocumentLines(DetailFile(), 2201))
        Assert.Equal({"0 -4 1200 9", "1 -20 5100 0", "1 10 4310 10", "1 -20 4310 0", "2 34 1200 9"}, DocumentLines(DetailFile(), 2202))
        Assert.Equal({"0 0 ''", "0 0 ''"}, LineZeroRest(DetailFile(), 2201, 2202))
    End Sub

    <Fact>
    Public Sub RemoveFixedFrtTaxExemptAddsLineZeroAndAnInactiveBalancingLine()
        PressTwice(Function(f) f.RemoveFixedFrtTaxExemptButton, {Message(1208465285, 2), Message(1208465172)}, {Message(1208464442), Message(1208465172)}, TableLines(), 2101)
        Assert.Equal({"0 -30 1200 26", "1 40 4400 0", "2 -10 1900 26"}, DocumentLines(TableLines(), 2101))
    End Sub

    <Fact>
    Public Sub RecalculateItemServiceCostsCompletesTheGroupAndBalancesTheDocument()
        PressTwice(Function(f) f.RecalculateItemServiceCostsButton, {Message(1208464400, 4)}, {Message(1208464442)}, DetailFile(), 2301)
        Assert.Equal({"0 -20 1200 2", "1 0 5000 0", "1 0 4200 0", "1 0 5000 0", "2 20 1200 16"}, DocumentLines(DetailFile(), 2301))
        Assert.Equal({"0 0 ''"}, LineZeroRest(DetailFile(), 2301))
    End Sub

    <Fact>
    Public Sub AWindowDisposedWithoutBeingShownClosesItsReport()
        Assert.Empty(Press(Nothing))
    End Sub

    <Fact>
    Public Sub ReverseCostAdjustmentsShowsItsMessage()
        Assert.Equal({StringTable.GetText(1208464682)}, Press(Function(f) f.ReverseCostAdjustmentsButton))
    End Sub

    <Fact>
    Public Sub CleanupLastYearCostsShowsItsMessage()
        Assert.Equal({StringTable.GetText(1208464682)}, Press(Function(f) f.CleanupLastYearCostsButton))
    End Sub

    <Fact>
    Public Sub CleanupPreviousYearTaxShowsItsMessage()
        Assert.Equal({StringTable.GetText(1208464682)}, Press(Function(f) f.CleanupPreviousYearTaxButton))
    End Sub

End Class
