''' <summary>
''' Stand-in data: the sample records of six check and repair passes (WriteBalanceReport,
''' CountMismatches, ReconcileOpenItems, ProcessRecords, ScanRecords, ScanSlots). For each pass it
''' adds records that the pass finds at fault and, beside them, records that it must leave alone.
''' The counts each pass gives on a new sample are listed at each pass's records.
''' </summary>
Public Module SamplePassesA

    ''' <summary>
    ''' Adds the records of the six passes to the sample company's files (already created, empty).
    ''' </summary>
    Public Sub Make(ByVal names As ComClassExports.SecondaryComServer)
        ' WriteBalanceReport: 1 (account 2301 shows 0 but its entries sum to 100).
        AddAccounts(SampleCompany.NamedFile(names.PrimaryFileSuffix()), SampleCompany.NamedFile(names.SecondaryFileSuffix()), 3, 2300)
        ' CountMismatches: 1 (record 2801 shows 0 but its entries sum to 100).
        AddAccounts(RecordStore.DataPath & "cp_AnalyzeApPayments_MarkCheckReviewed" & names.PrimaryFileSuffix(), RecordStore.DataPath & "cp_AnalyzeApPayments_MarkCheckReviewed" & names.SecondaryFileSuffix(), 4, 2800)
        ' ReconcileOpenItems: 2 (2902 and 2903 differ from their analysis).
        AddOpenItems(SampleCompany.NamedFile(names.GetTransFileName()), SampleCompany.NamedFile(names.GetTransHeaderFileName()))
        ' ProcessRecords: 1 in check mode (3201 can be relinked), 2 in repair mode (3202 has no
        ' detail and is deleted).
        AddJournal(SampleCompany.NamedFile(names.JournalFileName()), SampleCompany.NamedFile(names.JournalDetailFileName()))
        ' ScanRecords: 2 (3301 and 3302 are not marked); ScanSlots: 2 (3401 and 3402 are not
        ' processed).
        AddMarks(SampleCompany.TableFile(1208422750))
    End Sub

    ''' <summary>
    ''' Clears the record buffer of file and fills the fields that every header record has; key 0
    ''' stays unique through the sequence, which is the document key.
    ''' </summary>
    Private Function NewHeader(ByVal file As CacheLookup, ByVal journalType As Short, ByVal period As Short, ByVal documentKey As Integer, ByVal reference As String) As RecordAccessor
        Dim record As New RecordAccessor
        record.TrySelectRecord(file.FileHandle())
        record.Reset()
        record.JournalType = journalType
        record.Period = period
        record.DocumentKey = documentKey
        record.Sequence = documentKey
        record.Reference = reference
        Return record
    End Function

    ''' <summary>
    ''' Clears the record buffer of file and fills a line of document documentKey.
    ''' </summary>
    Private Function NewLine(ByVal file As CacheLookup, ByVal documentKey As Integer, ByVal lineNumber As Short, ByVal amount As Double) As EntryReader
        Dim line As New EntryReader
        line.Attach(file.FileHandle())
        line.Clear()
        line.DocumentKey = documentKey
        line.LineNumber = lineNumber
        line.Amount = amount
        Return line
    End Function

    Private Sub Save(ByVal file As CacheLookup)
        Insert(file, 0)
    End Sub

    ''' <summary>
    ''' Three accounts of journalType with their entries: first + 1 shows 0 but its entries do not
    ''' sum to 0 (at fault); first + 2 shows 0 and its entries sum to 0; first + 3 shows a balance,
    ''' so it is not recalculated.
    ''' </summary>
    Private Sub AddAccounts(ByVal ledgerName As String, ByVal entryName As String, ByVal journalType As Short, ByVal first As Integer)
        Dim ledger As CacheLookup = SampleCompany.OpenData(ledgerName)
        Dim entries As CacheLookup = SampleCompany.OpenData(entryName)
        Dim amounts As Double()() = {New Double() {40.25, 59.75}, New Double() {40, -40}, New Double() {10}}
        Dim balances As Double() = {0, 0, 12}
        For i As Integer = 0 To 2
            Dim account As RecordAccessor = NewHeader(ledger, journalType, 1, first + i + 1, "ACC-" & CStr(first + i + 1))
            account.AccountName = "Sample account " & CStr(first + i + 1)
            account.Balance = balances(i)
            Save(ledger)
            For j As Integer = 0 To amounts(i).Length - 1
                NewLine(entries, first + i + 1, CShort(j + 1), amounts(i)(j))
                Save(entries)
            Next
        Next
        entries.Close()
        ledger.Close()
    End Sub

    ''' <summary>
    ''' Ledger amounts and their analysis lines: 2901 matches (-250 against 250); 2902 does not
    ''' (-250 and a second row of -50 against 240 and 50); 2903 has no analysis; 2904 matches a
    ''' cash-management line, which counts with the opposite sign.
    ''' </summary>
    Private Sub AddOpenItems(ByVal transName As String, ByVal analysisName As String)
        Dim trans As CacheLookup = SampleCompany.OpenData(transName)
        Dim analysis As CacheLookup = SampleCompany.OpenData(analysisName)
        Dim types As Short() = {3, 4, 3, 3}
        Dim balances As Double() = {-250, -250, 100, 60}
        For i As Integer = 0 To 3
            Dim item As RecordAccessor = NewHeader(trans, types(i), 1, 2901 + i, "TR-" & CStr(2901 + i))
            item.Description = "Sample posting " & CStr(2901 + i)
            item.Balance = balances(i)
            Save(trans)
        Next
        Dim second As RecordAccessor = NewHeader(trans, 4, 1, 2902, "TR-2902")
        second.Sequence = 2905
        second.Balance = -50
        Save(trans)
        NewLine(analysis, 2901, 1, 250).ModuleType = 1
        Save(analysis)
        Dim line As EntryReader = NewLine(analysis, 2902, 1, 240)
        line.ModuleType = 2
        line.AllocationType = 5
        Save(analysis)
        NewLine(analysis, 2902, 2, 50).ModuleType = 1
        Save(analysis)
        line = NewLine(analysis, 2904, 1, 60)
        line.ModuleType = 3
        line.SourceType = 14
        Save(analysis)
        analysis.Close()
        trans.Close()
    End Sub

    ''' <summary>
    ''' Type-7 journal entries: 3201 has no link but a detail record (relinked to 9001), 3202 has
    ''' no link and no detail (deleted), 3203 is linked.
    ''' </summary>
    Private Sub AddJournal(ByVal journalName As String, ByVal detailName As String)
        Dim journal As CacheLookup = SampleCompany.OpenData(journalName)
        Dim details As CacheLookup = SampleCompany.OpenData(detailName)
        NewHeader(journal, 7, 0, 3201, "JNL-3201")
        Save(journal)
        NewHeader(journal, 7, 0, 3202, "JNL-3202")
        Save(journal)
        NewHeader(journal, 7, 0, 3203, "JNL-3203").LinkNumber = 9003
        Save(journal)
        NewLine(details, 3201, 0, 15).EntryId = 9001
        Save(details)
        details.Close()
        journal.Close()
    End Sub

    ''' <summary>
    ''' Type-10 records: 3301 (period 1) and 3302 (period 13) not marked for deletion, 3303 marked,
    ''' 3304 not marked but in period 14, past the periods scanned. Type-11 entries: 3401 (period
    ''' 0) and 3402 (period 6) not processed, 3403 processed.
    ''' </summary>
    Private Sub AddMarks(ByVal fileName As String)
        Dim file As CacheLookup = SampleCompany.OpenData(fileName)
        Dim periods As Short() = {1, 13, 2, 14}
        For i As Integer = 0 To 3
            Dim item As RecordAccessor = NewHeader(file, 10, periods(i), 3301 + i, "SN-" & CStr(3301 + i))
            item.ItemId = 501 + i
            item.SerialNumber = "SN-" & CStr(3301 + i)
            item.Quantity = 1
            item.MarkedForDeletion = (i = 2)
            Save(file)
        Next
        periods = New Short() {0, 6, 6}
        For i As Integer = 0 To 2
            Dim slot As RecordAccessor = NewHeader(file, 11, periods(i), 3401 + i, "RV-" & CStr(3401 + i))
            slot.Total = 80 + i
            slot.IsProcessed = (i = 2)
            Save(file)
        Next
        file.Close()
    End Sub

End Module
