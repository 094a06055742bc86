''' <summary>
''' Six check and repair passes (ExportRecords, the two ImportRecords, CleanMarkedLines, SyncTable,
''' ImportPairs) on a made sample company while MainForm shows the company:
''' the check counts the planted faults, the repair mends them, and a second check finds none.
''' </summary>
Public Class PassesCTests
    Inherits SampleCompanyTest

    ''' <summary>
    ''' Runs a pass with the report setting as given, and returns its count and the text of the report
    ''' it wrote (Nothing when it wrote none).
    ''' </summary>
    Private Shared Function Run(ByVal pass As Func(Of Boolean, Integer), ByVal repair As Boolean, ByVal report As Boolean, ByRef reportText As String) As Integer
        Dim before As String() = Directory.GetFiles(RecordStore.DataPath, "*", SearchOption.AllDirectories)
        Options.WriteReport = report
        Run = pass(repair)
        Dim written As String() = Directory.GetFiles(RecordStore.DataPath, "*", SearchOption.AllDirectories).Except(before).ToArray()
        reportText = If(written.Length = 0, Nothing, File.ReadAllText(written.Single()))
    End Function

    ''' <summary>
    ''' Check without and with a report, repair with a report, then check again without one: the
    ''' counts of the runs and, where written, the reports (whose total line starts with total).
    ''' </summary>
    Private Shared Sub CheckRepairCheck(ByVal pass As Func(Of Boolean, Integer), ByVal faults As Integer, Optional ByVal total As String = Nothing)
        Dim report As String = Nothing
        If total Is Nothing Then total = StringTable.GetString(1208419908)
        Assert.Equal(faults, Run(pass, False, False, report))
        Assert.Null(report)
        Assert.Equal(faults, Run(pass, False, True, report))
        Assert.Contains(SampleCompany.CompanyName, report)
        Assert.Contains(total & CStr(faults), report)
        Assert.Equal(faults, Run(pass, True, True, report))
        Assert.Contains(total & CStr(faults), report)
        Assert.Equal(0, Run(pass, False, False, report))
        Assert.Null(report)
    End Sub

    <Fact>
    Public Sub ExportRecordsCopiesEachMissingNumberOnce()
        Dim report As String = Nothing
        Assert.Equal(SamplePassesC.ExportFaults, Run(AddressOf RecordExporter.ExportRecords, False, True, report))
        Assert.Contains("5001", report)
        Assert.Contains("5002", report)
        Assert.DoesNotContain("5003", report)
        CheckRepairCheck(AddressOf RecordExporter.ExportRecords, SamplePassesC.ExportFaults)
        Dim master As New CacheLookup
        Dim item As New RecordView2
        Assert.Equal(0S, master.Open(SampleCompany.TableFile(1208445051), -2))
        item.SetFileNumber(master.FileHandle())
        master.SetKey(5002, 0)
        Assert.Equal(0S, master.GetEqual(3))
        Assert.Equal("EXP-B", item.Text15)
        Assert.Equal(3, master.RecordCount())
        master.Close()
    End Sub

    <Fact>
    Public Sub RevenuePostingsAreCreatedForPaymentsWithoutOne()
        CheckRepairCheck(AddressOf RecordImporter2.ImportRecords, SamplePassesC.RevenuePostingFaults, "Successfully processed transactions: ")
        Dim postings As New CacheLookup
        Dim slot As New SlotRecord
        Assert.Equal(0S, postings.Open(RecordStore.DataPath & "cp_AnalyzeApPayments_CreateRevPosting", -2))
        slot.Open(postings.FileHandle())
        postings.SetKey(3101, 0)
        Assert.Equal(0S, postings.GetEqual(4))
        Assert.Equal("XX3101", slot.Nickname)
        Assert.Equal(#4/2/2019#, slot.Modified)
        Assert.Equal(#4/5/2019#, slot.Expires)
        Assert.Equal(20.0, slot.Cost)
        Assert.Equal(21.0, slot.Progress)
        Assert.Equal(7, slot.Level)
        postings.Close()
    End Sub

    <Fact>
    Public Sub QueueEntriesWithoutAnAccountAreRemoved()
        CheckRepairCheck(AddressOf RecordImporter.ImportRecords, SamplePassesC.QueueFaults)
        Dim queue As New CacheLookup
        Assert.Equal(0S, queue.Open(SampleCompany.NamedFile(New ComClassExports.SecondaryComServer().QueueFileName()), -2))
        Assert.Equal(1, queue.RecordCount())
        queue.Close()
    End Sub

    ''' <summary>
    ''' The marker that the pass looks for is a hidden string, so the sample plants no marked line:
    ''' both modes run through the lines and report none.
    ''' </summary>
    <Fact>
    Public Sub CleanMarkedLinesRunsInBothModes()
        Dim report As String = Nothing
        Assert.Equal(0, Run(AddressOf MarkedLineCleaner.CleanMarkedLines, False, True, report))
        Assert.Contains(StringTable.GetString(1208419908) & "0", report)
        Assert.Equal(0, Run(AddressOf MarkedLineCleaner.CleanMarkedLines, True, True, report))
        Assert.Contains(StringTable.GetString(1208423396), report)
    End Sub

    <Fact>
    Public Sub SyncTableCreatesTheMissingTargets()
        ' The count includes the keys of the type-10 records of other samples, so the planted
        ' keys are looked for in the report.
        Dim report As String = Nothing
        Dim found As Integer = Run(AddressOf TableSyncer.SyncTable, False, True, report)
        Dim listed As String() = report.Split(ControlChars.Lf).Where(Function(line) line.Contains(StringTable.GetString(1208446888))).ToArray()
        Assert.Equal(found, listed.Length)
        For Each key As String In {"3901", "3902"}
            Assert.Single(listed, Function(line) line.Contains(StringTable.GetString(1208446888) & key & StringTable.GetString(1208446873)))
        Next
        Assert.DoesNotContain(listed, Function(line) line.Contains(StringTable.GetString(1208446888) & "3903" & StringTable.GetString(1208446873)))
        Assert.Equal(found, Run(AddressOf TableSyncer.SyncTable, True, False, report))
        Assert.Equal(0, Run(AddressOf TableSyncer.SyncTable, False, True, report))
        Assert.Contains(StringTable.GetString(1208419908) & "0", report)
        Dim targets As New CacheLookup
        Dim target As New BtrieveRecord
        Assert.Equal(0S, targets.Open(SampleCompany.TableFile(1208446107), -2))
        target.Initialize(targets.FileHandle())
        targets.SetKey(3901, 0)
        Assert.Equal(0S, targets.GetEqual(5))
        Assert.Equal("SYNC-A", target.Comment)
        Assert.Equal(#5/1/2019#, target.Timestamp)
        Assert.Equal(30.0, target.Total)
        Assert.Equal(31.0, target.Rate)
        Assert.Equal("TEMPLATE", target.Subtitle)
        targets.Close()
        ' The pass closed the template file: once gone from disk, it cannot be opened again.
        File.Delete(SampleCompany.TableFile(1208424404))
        Assert.Equal(12S, targets.Open(SampleCompany.TableFile(1208424404), -2))
    End Sub

    <Fact>
    Public Sub ImportPairsCopiesTheTextToTheLinkedRecord()
        CheckRepairCheck(AddressOf PairImporter.ImportPairs, SamplePassesC.PairFaults)
        Dim records As New CacheLookup
        Dim record As New RecordAccessor
        Assert.Equal(0S, records.Open(SampleCompany.NamedFile(New ComClassExports.SecondaryComServer().PrimaryFileSuffix()), -2))
        record.TrySelectRecord(records.FileHandle())
        records.SetKey(4004, 0)
        Assert.Equal(0S, records.GetEqual(1))
        Assert.Equal("NEW-2", record.Text19)
        records.Close()
    End Sub

End Class
