''' <summary>
''' Six check and repair passes on a sample company (WriteBalanceReport, CountMismatches,
''' ReconcileOpenItems, ProcessRecords, ScanRecords, ScanSlots): the check counts the faults that
''' the sample plants, the repair mends them and writes its report, and a second check finds none;
''' and a pass run from the Options window.
''' </summary>
Public Class PassesATests
    Inherits SampleCompanyTest

    Private ReadOnly names As New ComClassExports.SecondaryComServer

    ''' <summary>
    ''' Runs pass in check mode, in repair mode with the report written, and in check mode again,
    ''' and returns the three counts.
    ''' </summary>
    Private Shared Function CheckRepairCheck(ByVal pass As Func(Of Boolean, Integer)) As Integer()
        Dim found As Integer = pass(False)
        Options.WriteReport = True
        Dim mended As Integer = pass(True)
        Options.WriteReport = False
        Return {found, mended, pass(False)}
    End Function

    ''' <summary>
    ''' The text of the one report written. ReportWriter creates its folder in the company folder
    ''' and joins the file name to it with a StringTable text, which here is no folder separator,
    ''' so the report's path starts with the folder's path.
    ''' </summary>
    Private Function Report() As String
        Dim folder As String = Directory.GetDirectories(company).Single()
        Return File.ReadAllText(Directory.GetFiles(company).Single(Function(f) f.StartsWith(folder)))
    End Function

    ''' <summary>
    ''' Reads a field of the header record of file with documentKey (through key 1), or Nothing
    ''' when there is none.
    ''' </summary>
    Private Shared Function Header(ByVal fileName As String, ByVal documentKey As Integer, ByVal field As Func(Of RecordAccessor, Object)) As Object
        Dim file As New CacheLookup
        Assert.Equal(0S, file.Open(fileName, -2))
        Dim record As New RecordAccessor
        record.TrySelectRecord(file.FileHandle())
        file.SetKey(documentKey, 0)
        Header = If(file.GetEqual(1) = 0, field(record), Nothing)
        file.Close()
    End Function

    <Fact>
    Public Sub WriteBalanceReportGivesAZeroBalanceItsEntriesNegatedSum()
        ' The pass picks its entry key by the data version that the start read from the path file.
        Assert.Equal(SampleCompany.Version, RecordStore.DataVersion)
        Assert.Equal({1, 1, 0}, CheckRepairCheck(AddressOf BalanceReportWriter.WriteBalanceReport))
        Assert.Contains(StringTable.GetString(1208425594) & "2301", Report())
        Assert.Equal(-100.0, Header(SampleCompany.NamedFile(names.PrimaryFileSuffix()), 2301, Function(r) r.Balance))
        Assert.Equal(0.0, Header(SampleCompany.NamedFile(names.PrimaryFileSuffix()), 2302, Function(r) r.Balance))
    End Sub

    <Fact>
    Public Sub CountMismatchesGivesAZeroRecordItsEntriesNegatedSum()
        Assert.Equal({1, 1, 0}, CheckRepairCheck(AddressOf ReconciliationChecker.CountMismatches))
        Assert.Contains("Cust invoice = 2801", Report())
        Assert.Equal(-100.0, Header(RecordStore.DataPath & "cp_AnalyzeApPayments_MarkCheckReviewed" & names.PrimaryFileSuffix(), 2801, Function(r) r.Balance))
    End Sub

    <Fact>
    Public Sub ReconcileOpenItemsSetsTheLedgerAmountToTheNegatedAnalysis()
        Assert.Equal({2, 2, 0}, CheckRepairCheck(AddressOf ReconciliationModule.ReconcileOpenItems))
        Assert.Contains("Journal Nr: 2902", Report())
        ' Journal 2902 has two ledger rows: its first takes the difference (-250 + 10).
        Assert.Equal(-240.0, Header(SampleCompany.NamedFile(names.GetTransFileName()), 2902, Function(r) r.Balance))
        Assert.Equal(0.0, Header(SampleCompany.NamedFile(names.GetTransFileName()), 2903, Function(r) r.Balance))
        Assert.Equal(60.0, Header(SampleCompany.NamedFile(names.GetTransFileName()), 2904, Function(r) r.Balance))
    End Sub

    ''' <summary>
    ''' The check counts only the entry that can be relinked; the repair also deletes the entry
    ''' that has no detail.
    ''' </summary>
    <Fact>
    Public Sub ProcessRecordsRelinksOrDeletesUnlinkedEntries()
        Assert.Equal({1, 2, 0}, CheckRepairCheck(AddressOf RecordProcessor.ProcessRecords))
        Assert.Contains(StringTable.GetString(1208425594) & "3202" & StringTable.GetString(1208425564), Report())
        Dim journal As String = SampleCompany.NamedFile(names.JournalFileName())
        Assert.Equal(9001, Header(journal, 3201, Function(r) r.LinkNumber))
        Assert.Null(Header(journal, 3202, Function(r) r.LinkNumber))
        Assert.Equal(9003, Header(journal, 3203, Function(r) r.LinkNumber))
    End Sub

    <Fact>
    Public Sub ScanRecordsMarksTheRecordsOfPeriods0To13()
        Assert.Equal({2, 2, 0}, CheckRepairCheck(AddressOf RecordScanner.ScanRecords))
        Assert.Contains(StringTable.GetString(1208425594) & "502", Report())
        Assert.Equal(False, Header(SampleCompany.TableFile(1208422750), 3304, Function(r) r.MarkedForDeletion))
    End Sub

    <Fact>
    Public Sub ScanSlotsMarksTheEntriesProcessed()
        Assert.Equal({2, 2, 0}, CheckRepairCheck(AddressOf SlotScanner.ScanSlots))
        Assert.Contains(StringTable.GetString(1208425594) & "3402", Report())
    End Sub

    <Fact>
    Public Sub OptionsShowsTheCountOfTheSelectedPassOrItsError()
        Using dialogs As New DialogDriver, form As New OptionsForm
            form.Show()
            form.PassList.SelectedItem = "ScanSlots"
            form.CheckButton.PerformClick()
            Assert.Equal("ScanSlots: 2", form.ResultLabel.Text)
            File.Delete(SampleCompany.NamedFile(names.PrimaryFileSuffix()))
            form.PassList.SelectedItem = "WriteBalanceReport"
            form.RepairButton.PerformClick()
            Assert.Equal("WriteBalanceReport: " & StringTable.GetString(1208424465) & "12", form.ResultLabel.Text)
            ' With the report's plain name and its numbered names up to 100 taken, the pass stops
            ' with the writer's error.
            For i As Integer = 1 To 100
                Call New ReportWriter(StringTable.GetString(1208446680), String.Empty).Close()
            Next
            form.ReportCheckBox.Checked = True
            form.PassList.SelectedItem = "ScanSlots"
            form.CheckButton.PerformClick()
            Assert.Equal("ScanSlots: " & StringTable.GetString(1208419812) & StringTable.GetString(1208446680), form.ResultLabel.Text)
            Assert.Empty(dialogs.Messages)
        End Using
    End Sub

End Class
