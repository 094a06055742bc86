''' <summary>
''' Each field encoding written into a record buffer, stored, and read back from another handle.
''' </summary>
Public Class RecordStoreTests

    <Fact>
    Public Sub FieldsRoundTripThroughTheFile()
        Dim name As String = NewFolder() & "fields.dat"
        CreateFile(name, 64, 19, Segment(0, 0, 4, IntegerKey))
        Dim writer As New CacheLookup
        writer.Open(name, 0)
        Dim h As Short = writer.FileHandle()
        RecordStore.ClearRecord(h)
        RecordStore.SetInteger(h, 0, -123456)
        RecordStore.SetString(h, 4, "ABCDEFGHIJKL", 10)
        RecordStore.SetShort(h, 14, -2)
        RecordStore.SetDouble(h, 16, 1234.56)
        RecordStore.SetBoolean(h, 24, True)
        RecordStore.PutDate(h, 25, #2/29/2024#)
        RecordStore.SetString(h, 33, "sixteen wide text")
        ' A field that the record's version does not hold has a negative offset, or one past the end.
        RecordStore.SetInteger(h, -4, 7)
        RecordStore.SetInteger(h, 62, 7)
        Assert.Equal(0S, writer.Insert(0))
        writer.Close()

        Dim reader As New CacheLookup
        reader.Open(name, -2)
        h = reader.FileHandle()
        Assert.Equal(0S, reader.GetFirst(0))
        Assert.Equal(-123456, RecordStore.GetInteger(h, 0))
        Assert.Equal("ABCDEFGHI", RecordStore.GetString(h, 4, 10))
        Assert.Equal(-2S, RecordStore.GetShort(h, 14))
        Assert.Equal(1234.56, RecordStore.GetDouble(h, 16))
        Assert.True(RecordStore.GetBoolean(h, 24))
        Assert.Equal(#2/29/2024#, RecordStore.GetDate(h, 25))
        Assert.Equal(Date.MinValue, RecordStore.GetDate(h, 29))
        Assert.Equal("sixteen wide te", RecordStore.GetString(h, 33))
        Assert.Equal(0, RecordStore.GetInteger(h, -4))
        Assert.Equal(0, RecordStore.GetInteger(h, 62))
        reader.Close()
    End Sub

    <Fact>
    Public Sub TheFilesVersionDecidesTheCompanyBlock()
        Dim folder As String = NewFolder()
        Dim expected As New Dictionary(Of Double, Integer) From {{25, 62}, {26, 102}}
        For Each version As Double In expected.Keys
            CreateFile(folder & version & ".dat", 200, version, Segment(0, 0, 4, IntegerKey))
            Assert.Equal(version, RecordStore.GetDataVersion(folder & version & ".dat"))
            Dim file As New CacheLookup
            file.Open(folder & version & ".dat", 0)
            Dim h As Short = file.FileHandle()
            Assert.Equal(version, RecordStore.Files(h).Version)
            RecordStore.PrecalCoreCo()
            Assert.Equal(expected(version), RecordStore.CompanyAddressLn)
            RecordStore.SetString(h, RecordStore.CompanyNameLn, New String("n"c, 60), RecordStore.LocalLoadNameLn)
            RecordStore.SetString(h, RecordStore.LocalLoadNameLn, "second", RecordStore.LocalLoadNameLn)
            Assert.Equal(RecordStore.LocalLoadNameLn - 1, RecordStore.GetString(h, RecordStore.CompanyNameLn, RecordStore.LocalLoadNameLn).Length)
            file.Close()
        Next
    End Sub

    <Fact>
    Public Sub DataPathEndsWithTheSeparatorThatPathLacks()
        RecordStore.Path = "company"
        Assert.Equal("company" & IO.Path.DirectorySeparatorChar, RecordStore.DataPath)
        Assert.Equal("company", RecordStore.Path)
        RecordStore.DataPath = String.Empty
        Assert.Equal(String.Empty, RecordStore.DataPath)
    End Sub

End Class
