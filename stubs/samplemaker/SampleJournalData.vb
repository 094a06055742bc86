''' <summary>
''' Stand-in data for MainForm's Load Data and Directory Report: the period record, journal entries
''' dated inside and outside their periods, and line records of which some have no journal record,
''' with the accounts, names and payment types that the report looks up while it writes them.
''' </summary>
Public Module SampleJournalData

    ''' <summary>
    ''' How many of the journal entries that Load Data reads lie outside their period.
    ''' </summary>
    Public Const OutOfPeriodCount As Integer = 3
    ''' <summary>
    ''' The entry ids of the line records that have no journal record, which the Directory Report
    ''' lists: 500 and 501 (types 3 and 1, adjacent ids) and 600 and 610 (types 4 and 1) are pairs.
    ''' </summary>
    Public ReadOnly UnjournaledIds As Integer() = {500, 501, 600, 610, 700, 800, 900}
    Public Const CustomerId As Integer = 7
    Public Const VendorId As Integer = 9

    ''' <summary>
    ''' Adds the records to the files that SampleCompany.CreateDataFiles made.
    ''' </summary>
    Public Sub Make(ByVal names As ComClassExports.SecondaryComServer)
        AddPeriods(NamedFile(names.CompanyFileName()))
        AddEntries(NamedFile(names.JournalFileName()))
        AddLines()
        AddLookups(names)
    End Sub

    ''' <summary>
    ''' The period record (record id 4): twelve monthly periods a year in columns 1-12 (2019),
    ''' 15-26 (2020) and 29-40 (2021), each column holding its first and last day.
    ''' </summary>
    Private Sub AddPeriods(ByVal fileName As String)
        Dim file As CacheLookup = OpenData(fileName)
        Dim periods As New RecordAccessor2
        periods.TrySelectRecord(file.FileHandle())
        periods.Clear()
        ' No property of the record class holds the record id, so it is written at its offset.
        RecordStore.SetShort(file.FileHandle(), 0, 4S)
        periods.SetCount = 12
        For year As Integer = 0 To 2
            For month As Integer = 1 To 12
                Dim first As New Date(2019 + year, month, 1)
                periods.SetTimeColumn(CShort(14 * year + month)) = first
                periods.SetDateColumn(CShort(14 * year + month)) = first.AddMonths(1).AddDays(-1)
            Next
        Next
        Insert(file, 0)
        file.Close()
    End Sub

    ''' <summary>
    ''' Journal entries: period 0 counts as out of period from the first day of period 1 on.
    ''' Out of period: period 3 dated in May, period 12 dated in November, period 0 dated in 2019.
    ''' </summary>
    Private Sub AddEntries(ByVal fileName As String)
        Dim file As CacheLookup = OpenData(fileName)
        Dim entry As New RecordAccessor
        entry.TrySelectRecord(file.FileHandle())
        Dim sequence As Integer = 0
        For Each item As Object() In New Object() {
                New Object() {1S, #1/15/2019#}, New Object() {2S, #2/10/2019#}, New Object() {3S, #5/2/2019#},
                New Object() {12S, #11/30/2019#}, New Object() {0S, #12/20/2018#}, New Object() {0S, #1/5/2019#},
                New Object() {15S, #1/31/2020#}}
            sequence += 1
            entry.Reset()
            entry.Period = CShort(item(0))
            entry.JournalType = 0
            entry.Sequence = sequence
            entry.EntryDate = CDate(item(1))
            entry.TransactionDate = CDate(item(1))
            entry.DocumentKey = sequence
            Insert(file, 0)
        Next
        file.Close()
    End Sub

    ''' <summary>
    ''' Line records in "pjmp" and the one journal record in "jpac" that covers entry 100. Each
    ''' line of a pair appears twice (two lines with the same entry id), as the pairing requires.
    ''' </summary>
    Private Sub AddLines()
        Dim file As CacheLookup = OpenData(RecordStore.DataPath & "pjmp")
        Dim line As New EntryReader
        line.Attach(file.FileHandle())
        Dim document As Integer = 0
        ' entry id, journal type, date, customer, vendor, amount, times
        For Each item As Object() In New Object() {
                New Object() {100, 3, #3/1/2019#, CustomerId, 0, 10.0, 1},
                New Object() {-2, 3, #3/2/2019#, CustomerId, 0, 11.0, 1},
                New Object() {500, 3, #3/10/2019#, CustomerId, 0, 120.5, 2},
                New Object() {501, 1, #3/10/2019#, CustomerId, 0, 120.5, 2},
                New Object() {600, 4, #4/20/2019#, 0, VendorId, 75.0, 2},
                New Object() {610, 1, #4/20/2019#, 0, VendorId, 75.0, 2},
                New Object() {700, 0, #6/5/2019#, 0, 0, 30.0, 1},
                New Object() {800, 2, #7/1/2019#, 0, VendorId, 44.0, 1},
                New Object() {900, 5, #8/1/2019#, 0, 0, 55.0, 1}}
            document += 1
            For lineNumber As Integer = 1 To CInt(item(6))
                line.Clear()
                line.DocumentKey = document
                line.LineNumber = CShort(lineNumber)
                line.EntryId = CInt(item(0))
                line.JournalType = CInt(item(1))
                line.EntryDate = CDate(item(2))
                line.CustomerId = CInt(item(3))
                line.VendorId = CInt(item(4))
                line.Amount = CDbl(item(5))
                line.Quantity = 2
                line.Reference = "REF" & CStr(item(0))
                line.Description = "Line of entry " & CStr(item(0))
                Insert(file, 1)
            Next
        Next
        file.Close()

        Dim journal As CacheLookup = OpenData(RecordStore.DataPath & "jpac")
        Dim record As New RecordAccessor
        record.TrySelectRecord(journal.FileHandle())
        record.Reset()
        record.JournalType = 3
        record.Period = 3
        record.Sequence = 1
        record.DocumentKey = 100
        record.EntryDate = #3/1/2019#
        Insert(journal, 0)
        journal.Close()
    End Sub

    ''' <summary>
    ''' What the report looks up: the name list ("gap", key 1 = 1), the customer's terms ("jag"),
    ''' the customer's address (key 2 of "uo") and the vendor's (key 1 of "uo"), and the payment
    ''' type of record 5 ("agu").
    ''' </summary>
    Private Sub AddLookups(ByVal names As ComClassExports.SecondaryComServer)
        Dim file As CacheLookup = OpenData(RecordStore.DataPath & "gap")
        Dim view As New RecordView
        view.Load(file.FileHandle())
        view.Reset()
        view.ShortField3 = 1
        view.SetTitle(1, "Sample Salesperson")
        Insert(file, 0)
        file.Close()

        file = OpenData(RecordStore.DataPath & "jag" & names.FileExtension())
        Dim terms As New SlotRecord
        terms.Open(file.FileHandle())
        terms.CreateNew()
        terms.Nickname = "Sample terms"
        terms.Priority = CustomerId
        terms.IsHidden = False
        terms.Score = 30
        terms.Mode = 10
        terms.Hint = "Net 30"
        Insert(file, 0)
        file.Close()

        file = OpenData(RecordStore.DataPath & "uo")
        Dim address As New SummaryRecord
        address.Load(file.FileHandle())
        For Each item As Object() In New Object() {New Object() {1, CustomerId, 0, "Customer Seven"}, New Object() {2, 0, VendorId, "Vendor Nine"}}
            address.ClearRecord()
            address.Start = CInt(item(0))
            address.End = CInt(item(1))
            address.Step = CInt(item(2))
            address.Description = CStr(item(3))
            address.Comment = "1 Sample Street"
            address.Label = "Sampletown"
            Insert(file, 0)
        Next
        file.Close()

        file = OpenData(RecordStore.DataPath & "agu")
        Dim payment As New RecordView2
        payment.SetFileNumber(file.FileHandle())
        payment.ClearFields()
        payment.Number5 = 5
        payment.Choice1 = 3
        Insert(file, 4)
        file.Close()
    End Sub

End Module
