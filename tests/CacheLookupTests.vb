<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A data file as the jobs use it: filled, walked in key order, found by key, changed mid-walk.
''' </summary>
Public Class CacheLookupTests

    ''' <summary>
    ''' Makes a file with a unique number (key 0) and a type and reference (key 7, duplicates)
    ''' holding four records, and returns its path.
    ''' </summary>
    Private Shared Function FilledFile() As String
        Dim name As String = NewFolder() & "entries.dat"
        CreateFile(name, 40, 20, Segment(0, 0, 4, IntegerKey), Segment(7, 4, 2, IntegerKey, True), Segment(7, 6, 21, TextKey, True))
        Dim file As New CacheLookup
        Assert.Equal(0S, file.Open(name, 0))
        For Each record As Object() In {New Object() {30, 2S, "C"}, New Object() {10, 1S, "B"}, New Object() {20, 2S, "A"}, New Object() {40, 1S, "A"}}
            RecordStore.ClearRecord(file.FileHandle())
            RecordStore.SetInteger(file.FileHandle(), 0, CInt(record(0)))
            RecordStore.SetShort(file.FileHandle(), 4, CShort(record(1)))
            RecordStore.SetString(file.FileHandle(), 6, CStr(record(2)), 21)
            Assert.Equal(0S, file.Insert(0))
        Next
        file.Close()
        Return name
    End Function

    Private Shared Function Walk(ByVal file As CacheLookup, ByVal keyNumber As Integer) As List(Of Integer)
        Dim numbers As New List(Of Integer)
        Dim status As Short = file.GetFirst(keyNumber)
        While status = 0
            numbers.Add(RecordStore.GetInteger(file.FileHandle(), 0))
            status = file.GetNext(keyNumber)
        End While
        Assert.Equal(9S, status)
        Return numbers
    End Function

    <Fact>
    Public Sub ReadsInKeyOrderAndFindsByKey()
        Dim file As New CacheLookup
        Assert.Equal(0S, file.Open(FilledFile(), -2))
        Assert.Equal(4, file.RecordCount())
        Assert.Equal({40, 10, 20, 30}, Walk(file, 7))
        Assert.Equal({10, 20, 30, 40}, Walk(file, 0))

        file.SetKey(30, 0)
        Assert.Equal(0S, file.GetEqual(0))
        Assert.Equal("C", RecordStore.GetString(file.FileHandle(), 6, 21))
        file.SetKey(35, 0)
        Assert.Equal(4S, file.GetEqual(0))

        ' A seek with the type alone and an empty reference starts at the first record of that type.
        file.SetKey(2S, 0)
        file.SetKey(String.Empty, 1, 2)
        Assert.Equal(0S, file.GetGreaterOrEqual(7))
        Assert.Equal(20, RecordStore.GetInteger(file.FileHandle(), 0))
        file.SetKey(3S, 0)
        Assert.Equal(9S, file.GetGreaterOrEqual(7))
        file.Close()
    End Sub

    <Fact>
    Public Sub UpdateAndDeleteInTheMiddleOfAWalk()
        Dim name As String = FilledFile()
        Dim file As New CacheLookup
        Assert.Equal(0S, file.Open(name, 0))
        Dim h As Short = file.FileHandle()
        file.GetFirst(0)
        Assert.Equal(0S, file.GetNext(0))
        RecordStore.SetDouble(h, 28, 12.5)
        Assert.Equal(0S, file.Update(0))
        Assert.Equal(0S, file.GetNext(0))
        Assert.Equal(30, RecordStore.GetInteger(h, 0))
        Assert.Equal(0S, file.Delete())
        Assert.Equal(0S, file.GetNext(0))
        Assert.Equal(40, RecordStore.GetInteger(h, 0))

        ' A unique key that is taken refuses the insert.
        RecordStore.SetInteger(h, 0, 10)
        Assert.Equal(5S, file.Insert(0))
        file.Close()

        Dim reader As New CacheLookup
        Assert.Equal(0S, reader.Open(name, -2))
        Assert.Equal({10, 20, 40}, Walk(reader, 0))
        reader.SetKey(20, 0)
        reader.GetEqual(0)
        Assert.Equal(12.5, RecordStore.GetDouble(reader.FileHandle(), 28))
        reader.Close()
    End Sub

    <Fact>
    Public Sub MissingFileGivesItsStatusAndCloseStillAnswers()
        Dim file As New CacheLookup
        Assert.Equal(12S, file.Open(NewFolder() & "missing.dat", -2))
        Assert.Equal(-1S, file.FileHandle())
        Assert.NotEqual(0S, file.GetFirst(0))
        Assert.NotEqual(0S, file.Close())
    End Sub

End Class
