''' <summary>
''' Stand-in data: the documents (document keys 1000-1999) that three Maintenance passes work on.
''' In the header and detail files of the file-name members: journal type 1
''' documents for "Remove Finance Charges" and journal type 2 documents for "Remove Frt - On All
''' Lines". In the files named by StringTable 1208447606 (headers) and 1208447666 (lines): journal
''' type 0 documents for "Remove Prepayments". The faults are listed beside each document; every line
''' carries a text of its own, which a line that a pass adds must not take over. And the setup
''' record that every Maintenance pass reads first.
''' </summary>
Public Module SampleMaintenanceA

    Private Const HeaderAccount As Integer = 1100
    ''' <summary>
    ''' The account of the setup record, which the passes write into the lines they add.
    ''' </summary>
    Private Const SetupAccount As Integer = 1900
    Private Const IncomeAccount As Integer = 4000
    Private ReadOnly Posted As New Date(2019, 4, 10)

    ''' <summary>
    ''' Adds the documents to the sample company selected in RecordStore.
    ''' </summary>
    Public Sub Make(ByVal names As ComClassExports.SecondaryComServer)
        AddSetupRecord()
        Dim headers As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.HeaderFileName()))
        Dim lines As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.DetailFileName()))
        ' Type 1: no line 0, and with the header amount the lines leave 15.00 to balance.
        AddHeader(headers, 1001, 1, "FC1001", 100)
        AddLine(lines, 1001, 1, 1, -60)
        AddLine(lines, 1001, 2, 1, -25)
        ' Type 1 in order: line 0 and a line that balances it.
        AddHeader(headers, 1002, 1, "FC1002", 50)
        AddLine(lines, 1002, 0, 1, 50)
        AddLine(lines, 1002, 1, 1, -50)
        ' Type 1 with its line 0, 10.00 off.
        AddHeader(headers, 1003, 1, "FC1003", 40)
        AddLine(lines, 1003, 0, 1, 40)
        AddLine(lines, 1003, 1, 1, -30)
        ' Type 1 that only lacks its line 0.
        AddHeader(headers, 1004, 1, "FC1004", 70)
        AddLine(lines, 1004, 1, 1, -70)
        ' Type 2: no line 0, and 5.00 off once it is added.
        AddHeader(headers, 1101, 2, "FRT1101", 80)
        AddLine(lines, 1101, 1, 2, -70)
        AddLine(lines, 1101, 2, 2, -5)
        ' Type 2 in order.
        AddHeader(headers, 1102, 2, "FRT1102", 30)
        AddLine(lines, 1102, 0, 2, 30)
        AddLine(lines, 1102, 1, 2, -30)
        headers.Close()
        lines.Close()

        headers = SampleCompany.OpenData(SampleCompany.TableFile(1208447606))
        lines = SampleCompany.OpenData(SampleCompany.TableFile(1208447666))
        ' Type 0 whose lines balance, followed by a type 0 document whose lines are 50.00 off.
        AddHeader(headers, 1201, 0, "PRE1201", 100)
        AddLine(lines, 1201, 1, 0, 100)
        AddLine(lines, 1201, 2, 0, -100)
        AddHeader(headers, 1202, 0, "PRE1202", 200)
        AddLine(lines, 1202, 0, 0, 200)
        AddLine(lines, 1202, 1, 0, -150)
        headers.Close()
        lines.Close()
    End Sub

    ''' <summary>
    ''' The setup record where the passes read it (MainForm2.GetDefaultAccount): in the file of
    ''' StringTable 1208453480 under the key text 1208463945, with the fields that "Rebuild Account
    ''' Balances" writes.
    ''' </summary>
    Private Sub AddSetupRecord()
        Dim file As CacheLookup = SampleCompany.OpenData(SampleCompany.TableFile(1208453480))
        Dim record As New RecordAccessor3
        record.Attach(file.FileHandle())
        RecordStore.ClearRecord(file.FileHandle())
        record.Name = StringTable.GetText(1208464891)
        record.Code = StringTable.GetText(1208463945)
        record.Number = 24S
        record.Count = SetupAccount
        record.Text = file.GetStamp()
        Insert(file, 0)
        file.Close()
    End Sub

    Private Sub AddHeader(ByVal file As CacheLookup, ByVal documentKey As Integer, ByVal journalType As Short, ByVal reference As String, ByVal amount As Double)
        Dim header As New RecordAccessor
        header.TrySelectRecord(file.FileHandle())
        header.Reset()
        header.Sequence = documentKey
        header.DocumentKey = documentKey
        header.JournalType = journalType
        header.Reference = reference
        header.Amount = amount
        header.AccountId = HeaderAccount
        header.TransactionDate = Posted
        header.DocumentDate = Posted
        Insert(file, 0)
    End Sub

    Private Sub AddLine(ByVal file As CacheLookup, ByVal documentKey As Integer, ByVal lineNumber As Short, ByVal journalType As Integer, ByVal amount As Double)
        Dim entry As New EntryReader
        entry.Attach(file.FileHandle())
        entry.Clear()
        entry.DocumentKey = documentKey
        entry.LineNumber = lineNumber
        entry.JournalType = journalType
        entry.Amount = amount
        entry.AccountId = If(lineNumber = 0, HeaderAccount, IncomeAccount)
        entry.Description = "Line " & lineNumber & " of " & documentKey
        entry.IsActive = True
        entry.EntryDate = Posted
        entry.PostedDate = Posted
        Insert(file, 1)
    End Sub

End Module
