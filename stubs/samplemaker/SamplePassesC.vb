''' <summary>
''' Stand-in data: the sample records of six check and repair passes (RecordExporter.ExportRecords,
''' RecordImporter2.ImportRecords, RecordImporter.ImportRecords, MarkedLineCleaner.CleanMarkedLines,
''' TableSyncer.SyncTable, PairImporter.ImportPairs). For each pass some records that its check
''' finds at fault and some that it passes; the Faults constants say how many faults each check finds.
''' Document keys of each pass lie in a range of their own, and no record has a journal type that
''' another pass on the same file reads (3, 10, 11). SyncTable, though, also reads the type-10 records
''' that other passes' samples put in the same file, and counts their keys too. CleanMarkedLines
''' looks for a marker that is a hidden string, so no item line is shaped for it; it scans the item
''' lines of the other samples.
''' </summary>
Public Module SamplePassesC

    ''' <summary>
    ''' Type-5 records of the journal table whose number the master table lacks.
    ''' </summary>
    Public Const ExportFaults As Integer = 2
    ''' <summary>
    ''' Payment ids with no revenue-posting slot.
    ''' </summary>
    Public Const RevenuePostingFaults As Integer = 2
    ''' <summary>
    ''' Queue entries whose note names no account code.
    ''' </summary>
    Public Const QueueFaults As Integer = 2
    ''' <summary>
    ''' Linked records whose Text19 differs from the Text19 of the record that links to them.
    ''' </summary>
    Public Const PairFaults As Integer = 2

    ''' <summary>
    ''' Adds the records of the passes to the sample company's files (already created, empty).
    ''' </summary>
    Public Sub Make(ByVal names As ComClassExports.SecondaryComServer)
        MakeExportRecords()
        MakeRevenuePostings()
        MakeQueue(names)
        MakeSyncRecords()
        MakePairs(names)
    End Sub

    ''' <summary>
    ''' Adds a header record (RecordAccessor) with a unique key 0 (by its sequence).
    ''' </summary>
    Private Sub AddHeader(ByVal file As CacheLookup, ByVal record As RecordAccessor, ByVal sequence As Integer, ByVal journalType As Short, ByVal documentKey As Integer, ByVal reference As String, ByVal day As Date, ByVal amount As Double)
        record.Reset()
        record.Sequence = sequence
        record.JournalType = journalType
        record.DocumentKey = documentKey
        record.Reference = reference
        record.AccountName = reference
        record.TransactionDate = day
        record.Amount = amount
        Insert(file, 0)
    End Sub

    ''' <summary>
    ''' ExportRecords: type-5 records 5001 (twice) and 5002 have no master record, 5003 has one.
    ''' </summary>
    Private Sub MakeExportRecords()
        Dim journal As CacheLookup = SampleCompany.OpenData(SampleCompany.TableFile(1208422750))
        Dim header As New RecordAccessor
        header.TrySelectRecord(journal.FileHandle())
        AddHeader(journal, header, 5001, 5, 5001, "EXP-A", #3/1/2019#, 10)
        AddHeader(journal, header, 5002, 5, 5001, "EXP-A", #3/2/2019#, 11)
        AddHeader(journal, header, 5003, 5, 5002, "EXP-B", #3/3/2019#, 12)
        AddHeader(journal, header, 5004, 5, 5003, "EXP-C", #3/4/2019#, 13)
        journal.Close()

        Dim master As CacheLookup = SampleCompany.OpenData(SampleCompany.TableFile(1208445051))
        Dim item As New RecordView2
        item.SetFileNumber(master.FileHandle())
        item.ClearFields()
        item.Number5 = 5003
        item.Text11 = "EXP-C"
        item.Text15 = "EXP-C"
        Insert(master, 3)
        master.Close()
    End Sub

    ''' <summary>
    ''' RecordImporter2.ImportRecords: payment ids 3101 (types 3 and 1) and 3102 (type 11) have no
    ''' revenue-posting slot, 3103 has one; the run record has id 1.
    ''' </summary>
    Private Sub MakeRevenuePostings()
        Dim payments As CacheLookup = SampleCompany.OpenData(RecordStore.DataPath & "cp_AnalyzeApPayments")
        Dim header As New RecordAccessor
        header.TrySelectRecord(payments.FileHandle())
        AddHeader(payments, header, 3101, 3, 3101, "REV-A", #4/5/2019#, 20)
        AddHeader(payments, header, 3102, 1, 3101, "REV-A", #4/2/2019#, 21)
        AddHeader(payments, header, 3103, 11, 3102, "REV-B", #4/3/2019#, 0)
        AddHeader(payments, header, 3104, 3, 3103, "REV-C", #4/4/2019#, 22)
        payments.Close()

        Dim postings As CacheLookup = SampleCompany.OpenData(RecordStore.DataPath & "cp_AnalyzeApPayments_CreateRevPosting")
        Dim slot As New SlotRecord
        slot.Open(postings.FileHandle())
        slot.CreateNew()
        slot.Priority = 3103
        slot.Nickname = "XX3103"
        slot.Comment = "REV-C"
        Insert(postings, 4)
        postings.Close()

        Dim runs As CacheLookup = SampleCompany.OpenData(RecordStore.DataPath & "cp_AnalyzeApPayments_CheckRevRunNo")
        Dim run As New RecordView
        run.Load(runs.FileHandle())
        run.Reset()
        run.IntegerField10 = 1
        run.IntegerField1 = 7
        run.StringField3 = "RUN"
        Insert(runs, 0)
        runs.Close()
    End Sub

    ''' <summary>
    ''' RecordImporter.ImportRecords: queue entries C900 and C901 name no account code, C100 does.
    ''' </summary>
    Private Sub MakeQueue(ByVal names As ComClassExports.SecondaryComServer)
        Dim codes As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.CodeFileName()))
        Dim account As New RecordAccessor3
        account.Attach(codes.FileHandle())
        account.ClearRecord()
        account.Code = "C100"
        account.Name = "Queued account"
        Insert(codes, 0)
        codes.Close()

        Dim queueFile As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.QueueFileName()))
        Dim queue As New RecordQueue
        queue.SelectRow(queueFile.FileHandle())
        For Each note As String In {"C100", "C900", "C901"}
            queue.FreeSpace()
            queue.Note = note
            queue.Title = "Q " & note
            Insert(queueFile, 0)
        Next
        queueFile.Close()
    End Sub

    ''' <summary>
    ''' SyncTable: document keys 3901 (types 4 and 2) and 3902 (type 2) have no target record, 3903
    ''' (type 4) has one; the template record has kind 2.
    ''' </summary>
    Private Sub MakeSyncRecords()
        Dim journal As CacheLookup = SampleCompany.OpenData(SampleCompany.TableFile(1208422750))
        Dim header As New RecordAccessor
        header.TrySelectRecord(journal.FileHandle())
        AddHeader(journal, header, 3901, 4, 3901, "SYNC-A", #5/1/2019#, 30)
        AddHeader(journal, header, 3902, 2, 3901, "SYNC-A", #5/2/2019#, 31)
        AddHeader(journal, header, 3903, 2, 3902, "SYNC-B", #5/3/2019#, 32)
        AddHeader(journal, header, 3904, 4, 3903, "SYNC-C", #5/4/2019#, 33)
        journal.Close()

        Dim targets As CacheLookup = SampleCompany.OpenData(SampleCompany.TableFile(1208446107))
        Dim target As New BtrieveRecord
        target.Initialize(targets.FileHandle())
        target.Reset()
        target.Number = 3903
        target.Comment = "SYNC-C"
        Insert(targets, 5)
        targets.Close()

        Dim templates As CacheLookup = SampleCompany.OpenData(SampleCompany.TableFile(1208424404))
        Dim template As New VersionedRecord
        template.TrySelectRecord(templates.FileHandle())
        template.Clear()
        template.Kind = 2
        template.Name = "TEMPLATE"
        template.Title = "T"
        Insert(templates, 0)
        templates.Close()
    End Sub

    ''' <summary>
    ''' ImportPairs: 4001 links (line 1) to 4002 and 4003 to 4004, whose Text19 differs; 4005 links
    ''' to 4006, whose Text19 is the same.
    ''' </summary>
    Private Sub MakePairs(ByVal names As ComClassExports.SecondaryComServer)
        Dim sources As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.PrimaryFileSuffix()))
        Dim header As New RecordAccessor
        header.TrySelectRecord(sources.FileHandle())
        For Each pair As Object() In {New Object() {4001, "NEW-1"}, New Object() {4002, "OLD-1"}, New Object() {4003, "NEW-2"},
                New Object() {4004, String.Empty}, New Object() {4005, "SAME"}, New Object() {4006, "SAME"}}
            header.Reset()
            header.Sequence = CInt(pair(0))
            header.JournalType = 1
            header.DocumentKey = CInt(pair(0))
            header.Text19 = CStr(pair(1))
            header.TransactionDate = #6/1/2019#
            Insert(sources, 0)
        Next
        sources.Close()

        Dim links As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.SecondaryFileSuffix()))
        Dim link As New EntryReader
        link.Attach(links.FileHandle())
        For Each pair As Integer() In {New Integer() {4001, 4002}, New Integer() {4003, 4004}, New Integer() {4005, 4006}}
            link.Clear()
            link.DocumentKey = pair(0)
            link.LineNumber = 1
            link.ReferenceKey = pair(1)
            Insert(links, 1)
        Next
        links.Close()
    End Sub

End Module
