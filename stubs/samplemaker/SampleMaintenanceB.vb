''' <summary>
''' Stand-in data: the documents that four Maintenance passes work on (document keys 2000-2999).
''' In the files named by StringTable 1208447606 (headers) and 1208447666 (lines): journal type 11
''' documents for "Apply Discounts - Per Document" and a journal type 10 document for "Remove Fixed
''' Frt - Tax Exempt". In the header and detail files of the file-name members: journal type 3
''' documents for "Apply Discounts - Per Item" with their linked type 11 document, and a journal
''' type 4 document for "Recalculate Item/Service Costs" with its linked type 10 document. In the
''' item line file (StringTable 1208422469): the two account numbers of the items these lines carry.
''' </summary>
Public Module SampleMaintenanceB

    Private ReadOnly Posted As New Date(2019, 3, 15)

    ''' <summary>
    ''' Adds the documents and item lines to the sample company selected in RecordStore.
    ''' </summary>
    Public Sub Make(ByVal names As ComClassExports.SecondaryComServer)
        Dim headers As CacheLookup = SampleCompany.OpenData(SampleCompany.TableFile(1208447606))
        Dim lines As CacheLookup = SampleCompany.OpenData(SampleCompany.TableFile(1208447666))
        ' Type 11, lines 1 and 2 (2.50 x 3 with no amount): no line 0, and the lines with the header
        ' amount leave 12.50 to balance.
        AddHeader(headers, 2001, 11, "DIS2001", String.Empty, -80, 0)
        AddLine(lines, 2001, 1, 11, 0, 100, 0, 0, 0, 0, 4000)
        AddLine(lines, 2001, 2, 11, 0, 0, 2.5, 3, 0, 0, 4000)
        ' Type 11 of document kind 8 that balances once line 0 is added.
        AddHeader(headers, 2002, 11, "DIS2002", String.Empty, -50, 8)
        AddLine(lines, 2002, 1, 11, 0, 50, 0, 0, 0, 0, 4000)
        ' Type 11 with a line 0, off by the amount of its type 6 line; summed as Doubles, its lines
        ' come to that amount less a residue of about 3E-15.
        AddHeader(headers, 2003, 11, "DIS2003", String.Empty, -100.3, 0)
        AddLine(lines, 2003, 0, 11, 0, -100.3, 0, 0, 0, 0, 1200)
        AddLine(lines, 2003, 1, 11, 0, 100.1, 0, 0, 0, 0, 4000)
        AddLine(lines, 2003, 2, 11, 0, 0.2, 0, 0, 0, 0, 4000)
        AddLine(lines, 2003, 3, 11, 6, 5, 0, 0, 0, 0, 4050)
        ' Type 10 without a line 0, 10.00 off.
        AddHeader(headers, 2101, 10, "FRT2101", String.Empty, -30, 0)
        AddLine(lines, 2101, 1, 10, 0, 40, 0, 0, 0, 0, 4400)
        headers.Close()
        lines.Close()

        headers = SampleCompany.OpenData(SampleCompany.NamedFile(names.HeaderFileName()))
        lines = SampleCompany.OpenData(SampleCompany.NamedFile(names.DetailFileName()))
        ' Type 3 whose group 1 has only its item line (12.00 x 5 with no amount), and its linked
        ' type 11 document.
        AddHeader(headers, 2201, 3, "PUR2201", "DIS2211", -50, 0)
        AddLine(lines, 2201, 1, 3, 0, 0, 12, 5, 2901, 1, 5000)
        AddHeader(headers, 2211, 11, "DIS2211", String.Empty, -60, 0)
        AddLine(lines, 2211, 1, 11, 0, 60, 12, 5, 2901, 1, 5000)
        ' Type 3 whose group 1 has only its account line (2.50 x 4, amount -20.00).
        AddHeader(headers, 2202, 3, "PUR2202", "DIS2211", -4, 0)
        AddLine(lines, 2202, 1, 3, 1, -20, 2.5, 4, 2902, 1, 5100)
        ' Type 4 whose group 1 has only its item line (10.00 x 3 with no amount), and its linked
        ' type 10 document.
        AddHeader(headers, 2301, 4, "CST2301", "FRT2311", -20, 0)
        AddLine(lines, 2301, 1, 4, 0, 0, 10, 3, 2901, 1, 5000)
        AddHeader(headers, 2311, 10, "FRT2311", String.Empty, -30, 0)
        AddLine(lines, 2311, 1, 10, 0, 30, 10, 3, 2901, 1, 5000)
        headers.Close()
        lines.Close()

        Dim items As CacheLookup = SampleCompany.OpenData(SampleCompany.TableFile(1208422469))
        AddItem(items, 2901, 4200, 4300, "Sample item 2901")
        AddItem(items, 2902, 4210, 4310, "Sample item 2902")
        items.Close()
    End Sub

    Private Sub AddHeader(ByVal file As CacheLookup, ByVal documentKey As Integer, ByVal journalType As Short, ByVal reference As String, ByVal linkedReference As String, ByVal amount As Double, ByVal entryKind As Short)
        Dim header As New RecordAccessor
        header.TrySelectRecord(file.FileHandle())
        RecordStore.ClearRecord(file.FileHandle())
        header.Sequence = documentKey
        header.DocumentKey = documentKey
        header.JournalType = journalType
        header.Reference = reference
        header.LinkedReference = linkedReference
        header.Amount = amount
        header.EntryKind = entryKind
        header.AccountId = 1200
        header.TransactionDate = Posted
        header.DocumentDate = Posted
        Insert(file, 0)
    End Sub

    Private Sub AddLine(ByVal file As CacheLookup, ByVal documentKey As Integer, ByVal lineNumber As Short, ByVal journalType As Integer, ByVal lineType As Integer, ByVal amount As Double, ByVal unitPrice As Double, ByVal quantity As Double, ByVal itemId As Integer, ByVal group As Short, ByVal accountId As Integer)
        Dim entry As New EntryReader
        entry.Attach(file.FileHandle())
        entry.Clear()
        entry.DocumentKey = documentKey
        entry.LineNumber = lineNumber
        entry.JournalType = journalType
        entry.LineType = lineType
        entry.Amount = amount
        entry.UnitPrice = unitPrice
        entry.Quantity = quantity
        entry.ItemId = itemId
        entry.GroupNumber = group
        entry.LinkNumber = group
        entry.AccountId = accountId
        entry.IsActive = True
        entry.EntryDate = Posted
        entry.PostedDate = Posted
        Insert(file, 1)
    End Sub

    ''' <summary>
    ''' An item line: the item id and its two account numbers at the offsets LineReader reads.
    ''' </summary>
    Private Sub AddItem(ByVal file As CacheLookup, ByVal itemId As Integer, ByVal primaryValue As Integer, ByVal secondaryValue As Integer, ByVal text As String)
        Dim item As New LineReader
        item.Attach(file.FileHandle())
        RecordStore.ClearRecord(file.FileHandle())
        RecordStore.SetInteger(file.FileHandle(), 0, itemId)
        RecordStore.SetInteger(file.FileHandle(), 4, primaryValue)
        RecordStore.SetInteger(file.FileHandle(), 8, secondaryValue)
        item.LineText = text
        Insert(file, 0)
    End Sub

End Module
