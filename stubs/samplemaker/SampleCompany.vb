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
    Private Function OpenFile(ByVal fileName As String) As CacheLookup
        Dim file As New CacheLookup
        Dim status As Short = file.Open(fileName, 0)
        If status <> 0 Then Throw New IOException("Open " & fileName & " gave status " & status)
        Return file
    End Function

    Private Sub Insert(ByVal file As CacheLookup, ByVal keyNumber As Integer)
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
        MakeCompanyFiles(RecordStore.gCoName, names)
    End Sub

    ''' <summary>
    ''' The files by which the company browser and the company search know a company folder: the
    ''' path file (its first record's Location is the version text), the company file (its first
    ''' record names the company) and the system file, and the search's three marker files.
    ''' </summary>
    Private Sub MakeCompanyFiles(ByVal folder As String, ByVal names As ComClassExports.SecondaryComServer)
        Dim pathFileName As String = folder & "\" & names.GetPathFileName()
        CreateFile(pathFileName, RecordLength, Version, Segment(0, 0, 4, IntegerKey))
        Dim pathFile As CacheLookup = OpenFile(pathFileName)
        Dim detail As New DetailRecord
        detail.Load(pathFile.FileHandle())
        detail.Heading()
        detail.Location = VersionText
        Insert(pathFile, 0)
        pathFile.Close()

        Dim companyFileName As String = folder & "\" & names.GetCompanyFileName()
        CreateFile(companyFileName, RecordLength, Version, Segment(0, 0, 4, IntegerKey, True))
        Dim companyFile As CacheLookup = OpenFile(companyFileName)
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
