''' <summary>
''' The header record keeps its fields where the file's data version puts them: a record written in
''' a version 19 file and in a version 26 file is read back through a second lookup, and the name
''' that widens and the amounts that move at version 26 keep their values.
''' </summary>
Public Class RecordAccessorTests

    <Fact>
    Public Sub FieldsFollowTheDataVersion()
        Dim longName As String = New String("n"c, 60)
        For Each version As Double In {19.0, 26.0}
            ' Key 0 is the document key, an Integer at 37 in both layouts. The record is longer
            ' than RecordLength says, because the layouts from version 19 reach past 6197.
            Dim name As String = NewFolder() & "journal.dat"
            CreateFile(name, 6700, version, Segment(0, 37, 4, IntegerKey))
            Dim writer As New CacheLookup
            Dim record As New RecordAccessor
            Assert.Equal(0S, writer.Open(name, 0))
            Assert.True(record.TrySelectRecord(writer.FileHandle()))
            record.Reset()
            record.DocumentKey = 1234
            record.JournalType = 3
            record.AccountName = longName
            record.Balance = -120.5
            record.TaxAmount = 7.25
            Assert.Equal(0S, writer.Insert(0))
            writer.Close()

            Dim reader As New CacheLookup
            Dim copy As New RecordAccessor
            Assert.Equal(0S, reader.Open(name, -2))
            Assert.True(copy.TrySelectRecord(reader.FileHandle()))
            reader.SetKey(1234, 0)
            Assert.Equal(0S, reader.GetEqual(0))
            Assert.Equal(3S, copy.JournalType)
            ' The name slot is 31 bytes before version 26 and 51 from 26, one byte kept for the end.
            Assert.Equal(longName.Substring(0, If(version >= 26, 50, 30)), copy.AccountName)
            Assert.Equal(-120.5, copy.Balance)
            Assert.Equal(7.25, copy.TaxAmount)
            Assert.Equal(-120.5, RecordStore.GetDouble(reader.FileHandle(), If(version >= 26, 920, 828)))
            Assert.Equal(7.25, RecordStore.GetDouble(reader.FileHandle(), If(version >= 26, 451, 399)))
            reader.Close()
        Next
    End Sub

    ''' <summary>
    ''' Line 2 lies one line size after line 1 (70, 94 bytes) with its double and integer after
    ''' amounts of the layout's width (8, 20 bytes), and Text16, Text06 and Caption keep to their
    ''' slots without touching Key, Text07 or Active.
    ''' </summary>
    <Fact>
    Public Sub LinesAndTextsKeepToTheirSlots()
        For Each version As Double In {9.0, 11.0, 19.0}
            Dim name As String = NewFolder() & "journal.dat"
            CreateFile(name, 6700, version, Segment(0, 0, 1, IntegerKey))
            Dim file As New CacheLookup
            Dim record As New RecordAccessor
            Assert.Equal(0S, file.Open(name, 0))
            Assert.True(record.TrySelectRecord(file.FileHandle()))
            record.Key = "K1"
            record.Text07 = "T7"
            record.Active = True
            record.Text16 = "abc"
            record.Text06 = "T6"
            record.Caption = "C1"
            Assert.Equal("K1", record.Key)
            Assert.Equal("T7", record.Text07)
            Assert.True(record.Active)
            If version >= 11.0 Then
                record.DoubleAtIndex(2) = 2.5
                record.IntAtIndex(2) = 3
                Dim line2 As Integer = If(version >= 19.0, 5855 + 94, 5665 + 70)
                Assert.Equal(2.5, RecordStore.GetDouble(file.FileHandle(), line2 + If(version >= 19.0, 70, 58)))
                Assert.Equal(3, RecordStore.GetInteger(file.FileHandle(), line2 + If(version >= 19.0, 90, 66)))
            End If
            file.Close()
        Next
    End Sub

End Class
