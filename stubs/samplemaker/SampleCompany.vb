''' <summary>
''' Stand-in data: makes a sample company folder for trying and testing the program, on the Btrieve
''' stand-in (stubs/btrieve). Every file is named through the program's own expressions (the
''' file-name members, StringTable, RecordStore.DataPath) and filled through its own classes
''' (CacheLookup and the record classes), so that each job finds data to work on.
''' </summary>
Public Module SampleCompany

    ''' <summary>
    ''' The data version of every sample file; the path file's text ends with the matching year.
    ''' </summary>
    Public Const Version As Double = 26
    Public Const VersionText As String = "Sample Accounts 2019"
    Public Const CompanyName As String = "Sample Company Ltd"
    ''' <summary>
    ''' One record length for every file, enough for the largest record layout.
    ''' </summary>
    Private Const RecordLength As Short = 16384
    Public Const IntegerKey As Byte = 1
    Public Const TextKey As Byte = 11

    <Runtime.InteropServices.DllImport("w3btrv7.dll", EntryPoint:="BTRCALL")>
    Private Function BtrCall(ByVal operation As Short, ByVal positionBlock As Byte(), ByVal dataBuffer As Byte(), ByRef dataLength As Integer, ByVal keyBuffer As Byte(), ByVal keyLength As Byte, ByVal keyNumber As Short) As Short
    End Function

    ''' <summary>
    ''' One key segment: key number, 0-based position in the record, length, type, and whether the
    ''' key allows duplicates. A key of several segments lists them in order.
    ''' </summary>
    Public Function Segment(ByVal keyNumber As Byte, ByVal position As Short, ByVal length As Short, ByVal type As Byte, Optional ByVal duplicates As Boolean = False) As Short()
        Return New Short() {keyNumber, position, length, type, If(duplicates, 1S, 0S)}
    End Function

    ''' <summary>
    ''' Creates an empty data file through the record manager's Create operation (14).
    ''' </summary>
    Public Sub CreateFile(ByVal fileName As String, ByVal recordLength As Short, ByVal fileVersion As Double, ByVal ParamArray segments As Short()())
        Dim spec(18 + 16 * segments.Length - 1) As Byte
        BitConverter.GetBytes(recordLength).CopyTo(spec, 0)
        BitConverter.GetBytes(CShort(segments.Length)).CopyTo(spec, 4)
        BitConverter.GetBytes(fileVersion).CopyTo(spec, 10)
        For i As Integer = 0 To segments.Length - 1
            Dim s As Short() = segments(i)
            Dim at As Integer = 18 + 16 * i
            Dim continues As Boolean = i + 1 < segments.Length AndAlso segments(i + 1)(0) = s(0)
            BitConverter.GetBytes(CShort(s(1) + 1)).CopyTo(spec, at)
            BitConverter.GetBytes(s(2)).CopyTo(spec, at + 2)
            BitConverter.GetBytes(CShort(s(4) Or If(continues, &H10S, 0S))).CopyTo(spec, at + 4)
            spec(at + 10) = CByte(s(3))
            spec(at + 14) = CByte(s(0))
        Next
        Dim key(254) As Byte
        Text.Encoding.UTF8.GetBytes(fileName).CopyTo(key, 0)
        Dim status As Short = BtrCall(14, New Byte(127) {}, spec, spec.Length, key, 255, 0)
        If status <> 0 Then Throw New IOException("Create " & fileName & " gave status " & status)
    End Sub

    ''' <summary>
    ''' Opens a file made by CreateFile for writing, and fails loudly when it cannot.
    ''' </summary>
    Public Function OpenData(ByVal fileName As String) As CacheLookup
        Dim file As New CacheLookup
        Dim status As Short = file.Open(fileName, 0)
        If status <> 0 Then Throw New IOException("Open " & fileName & " gave status " & status)
        Return file
    End Function

    ''' <summary>
    ''' Inserts the handle's buffer as a new record, and fails loudly when the record manager refuses.
    ''' </summary>
    Public Sub Insert(ByVal file As CacheLookup, ByVal keyNumber As Integer)
        Dim status As Short = file.Insert(keyNumber)
        If status <> 0 Then Throw New IOException("Insert gave status " & status)
    End Sub

    ''' <summary>
    ''' Makes the sample company in folder (created if missing) and selects it in RecordStore.
    ''' </summary>
    Public Sub Make(ByVal folder As String)
        Directory.CreateDirectory(folder)
        RecordStore.DataPath = IO.Path.GetFullPath(folder)
        Dim names As New ComClassExports.SecondaryComServer
        MakeCompanyFiles(RecordStore.Path, names)
        CreateDataFiles(names)
        SamplePassesA.Make(names)
        SamplePassesB.Make(names)
        SamplePassesC.Make(names)
        SampleMaintenanceB.Make(names)
        SampleMaintenanceA.Make(names)
        SampleJournalData.Make(names)
    End Sub

    ''' <summary>
    ''' The path of a data file that the jobs name by a file-name member.
    ''' </summary>
    Public Function NamedFile(ByVal name As String) As String
        Return RecordStore.DataPath & StringTable.GetString(1208429051) & name
    End Function

    ''' <summary>
    ''' The path of a data file that the jobs name by a StringTable id.
    ''' </summary>
    Public Function TableFile(ByVal id As Integer) As String
        Return RecordStore.DataPath & StringTable.GetString(id)
    End Function

    ''' <summary>
    ''' Creates every data file that the jobs open, empty, with the keys by which the jobs read it
    ''' (positions are those of the record class's layout at the sample's version).
    ''' </summary>
    Private Sub CreateDataFiles(ByVal names As ComClassExports.SecondaryComServer)
        ' Header records (RecordAccessor): 0 = [type byte][Int32][period][journal type][byte]
        ' [sequence], 1 = document key, 7 = journal type, period and reference, 9 = journal type and
        ' reference.
        Dim headerKeys As Short()() = {Segment(0, 0, 1, IntegerKey), Segment(0, 1, 4, IntegerKey), Segment(0, 5, 2, IntegerKey), Segment(0, 7, 2, IntegerKey), Segment(0, 9, 1, IntegerKey), Segment(0, 13, 4, IntegerKey),
            Segment(1, 37, 4, IntegerKey, True), Segment(7, 7, 2, IntegerKey, True), Segment(7, 5, 2, IntegerKey, True), Segment(7, 876, 22, TextKey, True),
            Segment(9, 7, 2, IntegerKey, True), Segment(9, 876, 22, TextKey, True)}
        For Each fileName As String In {NamedFile(names.JournalFileName()), NamedFile(names.HeaderFileName()), TableFile(1208447606), TableFile(1208422750),
                NamedFile(names.PrimaryFileSuffix()), NamedFile(names.GetTransFileName()), NamedFile(names.LookupFileName()), NamedFile(names.DetailFile()),
                RecordStore.DataPath & "jpac", RecordStore.DataPath & "cp_AnalyzeApPayments", RecordStore.DataPath & "cp_AnalyzeApPayments_MarkCheckReviewed" & names.PrimaryFileSuffix()}
            CreateFile(fileName, RecordLength, Version, headerKeys)
        Next
        ' Line records (EntryReader): 1 = document key and line number (the item, account and tax
        ' lines of one group share a line number), 3 and 11 = document key.
        For Each fileName As String In {NamedFile(names.DetailFileName()), TableFile(1208447666), NamedFile(names.JournalDetailFileName()), NamedFile(names.SecondaryFileSuffix()),
                NamedFile(names.GetTransHeaderFileName()), RecordStore.DataPath & "pjmp", RecordStore.DataPath & "cp_AnalyzeApPayments_MarkCheckReviewed" & names.SecondaryFileSuffix()}
            CreateFile(fileName, RecordLength, Version, Segment(1, 0, 4, IntegerKey, True), Segment(1, 4, 2, IntegerKey, True), Segment(3, 0, 4, IntegerKey, True), Segment(11, 0, 4, IntegerKey, True))
        Next
        ' Company and period records (RecordAccessor2): 0 = record id.
        For Each fileName As String In {NamedFile(names.CompanyFileName()), NamedFile(names.MainFileName())}
            CreateFile(fileName, RecordLength, Version, Segment(0, 0, 2, IntegerKey))
        Next
        ' Account records (RecordAccessor3): 0 and 5 = code.
        For Each fileName As String In {TableFile(1208424694), TableFile(1208453480), NamedFile(names.CodeFileName())}
            CreateFile(fileName, RecordLength, Version, Segment(0, 0, 16, TextKey), Segment(5, 0, 16, TextKey))
        Next
        ' Summary records: 0 = start, 1 = step and end, 2 = end and step.
        For Each fileName As String In {NamedFile(names.BalanceInfoFile()), NamedFile(names.SummaryTable()), RecordStore.DataPath & "uo"}
            CreateFile(fileName, RecordLength, Version, Segment(0, 0, 4, IntegerKey), Segment(1, 8, 4, IntegerKey, True), Segment(1, 4, 4, IntegerKey, True), Segment(2, 4, 4, IntegerKey, True), Segment(2, 8, 4, IntegerKey, True))
        Next
        ' Slot records: 0 = nickname, 4 = priority.
        For Each fileName As String In {NamedFile(names.HistoryFile()), NamedFile(names.SlotTable()), RecordStore.DataPath & "jag" & names.FileExtension(), RecordStore.DataPath & "cp_AnalyzeApPayments_CreateRevPosting"}
            CreateFile(fileName, RecordLength, Version, Segment(0, 0, 21, TextKey, True), Segment(4, 2355, 4, IntegerKey, True))
        Next
        ' View records (RecordView3): 0 = offset, 2 = priority and enabled.
        CreateFile(NamedFile(names.RecordViewTable()), RecordLength, Version, Segment(0, 0, 4, IntegerKey), Segment(2, 530, 4, IntegerKey, True), Segment(2, 538, 1, IntegerKey, True))
        ' Master records (RecordView2): 3 and 4 = number.
        For Each fileName As String In {TableFile(1208445051), RecordStore.DataPath & "agu"}
            CreateFile(fileName, RecordLength, Version, Segment(3, 21, 4, IntegerKey), Segment(4, 21, 4, IntegerKey))
        Next
        ' Template records (RecordView): 0 = an Integer id, 1 = a Short id.
        For Each fileName As String In {RecordStore.DataPath & "gap", RecordStore.DataPath & "cp_AnalyzeApPayments_CheckRevRunNo"}
            CreateFile(fileName, RecordLength, Version, Segment(0, 18, 4, IntegerKey), Segment(1, 0, 2, IntegerKey))
        Next
        ' Target records (BtrieveRecord): 0 = category, 5 = number.
        For Each fileName As String In {NamedFile(names.PaymentFile()), TableFile(1208446107)}
            CreateFile(fileName, RecordLength, Version, Segment(0, 0, 21, TextKey, True), Segment(5, 2290, 4, IntegerKey))
        Next
        ' Template record (VersionedRecord): 0 = kind.
        CreateFile(TableFile(1208424404), RecordLength, Version, Segment(0, 0, 2, IntegerKey))
        ' Item lines (LineReader): 0 and 2 = item id.
        CreateFile(TableFile(1208422469), RecordLength, Version, Segment(0, 0, 4, IntegerKey, True), Segment(2, 0, 4, IntegerKey, True))
        ' Queue records (RecordQueue): 0 = note.
        CreateFile(NamedFile(names.QueueFileName()), RecordLength, Version, Segment(0, 0, 16, TextKey, True))
    End Sub

    ''' <summary>
    ''' The files by which the company browser and the company search know a company folder: the
    ''' path file (its first record's Location is the version text), the company file (its first
    ''' record names the company) and the system file, and the search's three marker files.
    ''' </summary>
    Private Sub MakeCompanyFiles(ByVal folder As String, ByVal names As ComClassExports.SecondaryComServer)
        Dim pathFileName As String = folder & "\" & names.GetPathFileName()
        CreateFile(pathFileName, RecordLength, Version, Segment(0, 0, 4, IntegerKey))
        Dim pathFile As CacheLookup = OpenData(pathFileName)
        Dim detail As New DetailRecord
        detail.Load(pathFile.FileHandle())
        detail.Heading()
        detail.Location = VersionText
        Insert(pathFile, 0)
        pathFile.Close()

        Dim companyFileName As String = folder & "\" & names.GetCompanyFileName()
        CreateFile(companyFileName, RecordLength, Version, Segment(0, 0, 4, IntegerKey, True))
        Dim companyFile As CacheLookup = OpenData(companyFileName)
        Dim company As New SlotRecord
        company.Open(companyFile.FileHandle())
        company.CreateNew()
        company.Title = CompanyName
        Insert(companyFile, 0)
        companyFile.Close()

        CreateFile(folder & "\" & names.GetSystemFileName(), RecordLength, Version, Segment(0, 0, 4, IntegerKey, True))
        For Each marker As String In {"MINIMUMATTEST.DAT", "REGCODE.DAT", "TMP.WRI"}
            File.WriteAllText(IO.Path.Combine(folder, marker), marker)
        Next
    End Sub

End Module
