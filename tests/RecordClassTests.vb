''' <summary>
''' The record classes whose layout follows the file's data version: a record written in a file of
''' one version and in a file of another is read back through a second lookup, and the fields the
''' jobs use that move or change width between the two versions keep their values.
''' </summary>
Public Class RecordClassTests

    Private Shared ReadOnly LongText As String = New String("x"c, 60)

    <Fact>
    Public Sub DetailRecordModeKeepsSlot()
        Dim record As New DetailRecord
        Dim file As CacheLookup = WriteAndRead(17.0, 1300, Segment(0, 0, 4, IntegerKey), Sub(h) record.Load(h),
            Sub()
                record.Heading()
                record.Slot = 7
                record.Mode = 3
            End Sub)
        Assert.Equal(3S, record.Mode)
        Assert.Equal(7S, record.Slot)
        file.Close()
    End Sub

    ''' <summary>
    ''' Creates a file of the given version and record length with key 0 on one field, inserts one
    ''' record through a lookup (attach with its handle, then fill, which clears and sets the
    ''' fields), and returns a second lookup on that record, attached the same way.
    ''' </summary>
    Private Shared Function WriteAndRead(ByVal version As Double, ByVal recordLength As Short, ByVal key As Short(), ByVal attach As Action(Of Short), ByVal fill As Action) As CacheLookup
        Dim name As String = NewFolder() & "record.dat"
        CreateFile(name, recordLength, version, key)
        Dim writer As New CacheLookup
        Assert.Equal(0S, writer.Open(name, 0))
        attach(writer.FileHandle())
        fill()
        Assert.Equal(0S, writer.Insert(0))
        writer.Close()

        Dim reader As New CacheLookup
        Assert.Equal(0S, reader.Open(name, -2))
        attach(reader.FileHandle())
        Assert.Equal(0S, reader.GetFirst(0))
        Return reader
    End Function

    <Fact>
    Public Sub RecordAccessor2MovesPeriodDatesAndTextGroups()
        For Each version As Double In {14.0, 16.0}
            Dim record As New RecordAccessor2
            Dim file As CacheLookup = WriteAndRead(version, 1300, Segment(0, 22, 8, TextKey), Sub(h) record.TrySelectRecord(h),
                Sub()
                    record.Clear()
                    record.SetCode = "P1"
                    record.SetTimeColumn(41) = #1/1/2024#
                    record.SetDateColumn(41) = #1/31/2024#
                    record.PrimaryCode = "A100"
                    record.SecondaryKey = "K200"
                    record.SetSelected = True
                End Sub)
            Assert.Equal(#1/1/2024#, record.SetTimeColumn(41))
            Assert.Equal(#1/31/2024#, record.SetDateColumn(41))
            Assert.Equal(#1/31/2024#, RecordStore.GetDate(file.FileHandle(), If(version >= 16, 96, 446) + 41 * 8 + 4))
            Assert.Equal("A100", record.PrimaryCode)
            Assert.Equal("K200", record.SecondaryKey)
            Assert.True(record.SetSelected)
            Assert.False(record.SetChecked)
            file.Close()
        Next
    End Sub

    <Fact>
    Public Sub RecordAccessor3WidensPeriodColumnsFromVersion19()
        For Each version As Double In {14.0, 19.0}
            Dim record As New RecordAccessor3
            Dim file As CacheLookup = WriteAndRead(version, 3100, Segment(0, 0, 16, TextKey), Sub(h) record.Attach(h),
                Sub()
                    record.ClearRecord()
                    record.Code = "1000"
                    record.TotalValue(41) = 1.5
                    record.PeriodValue(41) = 2.25
                    record.PrimaryValue(41) = 3.75
                    record.GroupRate(1) = 4.5
                    record.GroupValue(0) = 5.5
                End Sub)
            Assert.Equal(1.5, record.TotalValue(41))
            Assert.Equal(2.25, record.PeriodValue(41))
            Assert.Equal(3.75, record.PrimaryValue(41))
            ' Group columns exist from version 16; each group is three columns wide.
            Assert.Equal(If(version >= 16, 4.5, 0.0), record.GroupRate(1))
            Assert.Equal(If(version >= 16, 5.5, 0.0), record.GroupValue(0))
            Assert.Equal(3.75, RecordStore.GetDouble(file.FileHandle(), If(version >= 19, 70 + 40 + 41 * 60, 70 + 24 + 41 * 36)))
            file.Close()
        Next
    End Sub

    <Fact>
    Public Sub RecordViewMovesTemplateFieldsAtVersion21()
        For Each version As Double In {19.0, 21.0}
            Dim view As New RecordView
            Dim file As CacheLookup = WriteAndRead(version, 6200, Segment(0, 0, 2, IntegerKey), Sub(h) view.Load(h),
                Sub()
                    view.Reset()
                    view.ShortField3 = 1
                    view.IntegerField1 = 11
                    view.IntegerField2 = 12
                    view.IntegerField12 = 13
                    view.StringField15 = "label"
                    view.StringField3 = "title"
                    view.StringField4 = "owner"
                    view.StringField18 = "code"
                    view.SetTitle(10, "last title")
                    view.SetFlag(1, True)
                    view.SetFlag(2, True)
                    view.SetLabel(3, "L3")
                End Sub)
            Assert.Equal(11, view.IntegerField1)
            Assert.Equal(11, RecordStore.GetInteger(file.FileHandle(), If(version >= 21, 4167, 4163)))
            Assert.Equal(12, view.IntegerField2)
            Assert.Equal(13, view.IntegerField12)
            Assert.Equal("label", view.StringField15)
            Assert.Equal("title", view.StringField3)
            Assert.Equal("owner", view.StringField4)
            Assert.Equal("code", view.StringField18)
            Assert.Equal("last title", view.GetTitle(10))
            Assert.Equal(2S, view.LabelCount)
            file.Close()
        Next
    End Sub

    <Fact>
    Public Sub RecordView2WidensCustomerAndMovesPaymentType()
        For Each version As Double In {14.0, 19.0}
            Dim row As New RecordView2
            Dim file As CacheLookup = WriteAndRead(version, 20000, Segment(0, 21, 4, IntegerKey), Sub(h) row.SetFileNumber(h),
                Sub()
                    row.ClearFields()
                    row.Number5 = 7
                    row.Text15 = LongText
                    row.Choice1 = 3
                End Sub)
            Assert.Equal(LongText.Substring(0, If(version >= 16, 45, 39)), row.Text15)
            Assert.Equal(3, row.Choice1)
            Assert.Equal(3, RecordStore.GetByte(file.FileHandle(), If(version >= 19, 430, 9190)))
            file.Close()
        Next
    End Sub

    <Fact>
    Public Sub RecordView2KeepsLineItemAndFlagSlotsApart()
        For Each version As Double In {8.0, 11.0, 14.0}
            Dim row As New RecordView2
            Dim file As CacheLookup = WriteAndRead(version, 20000, Segment(0, 21, 4, IntegerKey), Sub(h) row.SetFileNumber(h),
                Sub()
                    row.ClearFields()
                    row.SetOptionAt(1, True)
                    row.Amount26 = 2.5
                    row.SetNumberAt(20, 5)
                    row.Flag9 = True
                    row.SetPairChoiceAt(1, 1, 5)
                    row.SetChoiceAt(30, 1, 7)
                    row.SetMarkAt(0, True)
                End Sub)
            Assert.True(row.GetOptionAt(1))
            Assert.Equal(2.5, row.Amount26)
            Assert.Equal(5, row.GetNumberAt(20))
            Assert.Equal(CByte(5), row.GetPairChoiceAt(1, 1))
            Assert.False(row.GetToggleAt(30))
            Assert.True(row.GetMarkAt(0))
            file.Close()
        Next
    End Sub

    <Fact>
    Public Sub BtrieveRecordMovesNumberAndNarrowsCommentBeforeVersion9()
        For Each version As Double In {8.0, 19.0}
            Dim record As New BtrieveRecord
            Dim file As CacheLookup = WriteAndRead(version, 3100, Segment(0, 0, 21, TextKey), Sub(h) record.Initialize(h),
                Sub()
                    record.Reset()
                    record.Category = "C1"
                    record.Number = 42
                    record.Comment = LongText
                    record.Extra = "E1"
                    record.Notes = "N1"
                End Sub)
            Assert.Equal(42, record.Number)
            Assert.Equal(42, RecordStore.GetInteger(file.FileHandle(), If(version >= 19, 2290, 1455)))
            Assert.Equal(LongText.Substring(0, If(version >= 9, 39, 30)), record.Comment)
            Assert.Equal("E1", RecordStore.GetString(file.FileHandle(), If(version >= 19, 2359, 1524), 256))
            file.Close()
        Next
    End Sub

    <Fact>
    Public Sub VersionedRecordMovesTemplateFieldsAtVersion19()
        For Each version As Double In {17.0, 19.0}
            Dim template As New VersionedRecord
            Dim file As CacheLookup = WriteAndRead(version, 11600, Segment(0, 0, 2, IntegerKey), Sub(h) template.TrySelectRecord(h),
                Sub()
                    template.Clear()
                    template.Kind = 2
                    template.Count = 1
                    template.Index = 2
                    template.Offset = 3
                    template.Title = "T1"
                    template.Description = "D1"
                    template.Label = "L1"
                    template.Note = "N1"
                End Sub)
            Assert.Equal(1, template.Count)
            Assert.Equal(1, RecordStore.GetInteger(file.FileHandle(), If(version >= 19, 3811, 7921)))
            Assert.Equal(2, template.Index)
            Assert.Equal(3, template.Offset)
            Assert.Equal("T1", template.Title)
            Assert.Equal("D1", template.Description)
            Assert.Equal("L1", template.Label)
            Assert.Equal("N1", template.Note)
            file.Close()
        Next
    End Sub

    <Fact>
    Public Sub VersionedRecordKeepsKindSlotsAndDataBytesApart()
        For Each version As Double In {8.0, 13.0, 14.0}
            Dim template As New VersionedRecord
            Dim file As CacheLookup = WriteAndRead(version, 11600, Segment(0, 0, 2, IntegerKey), Sub(h) template.TrySelectRecord(h),
                Sub()
                    template.Clear()
                    template.Kind = 2
                    template.SlotText(4) = "S4"
                    template.Title = "T1"
                    template.DataByte(2) = 7
                    template.DataByte(1) = 5
                End Sub)
            Assert.Equal(2S, template.Kind)
            Assert.Equal("S4", template.SlotText(4))
            Assert.Equal(7, template.DataByte(2))
            file.Close()
        Next
    End Sub

    <Fact>
    Public Sub SlotRecordMovesHistoryFieldsAtVersion19()
        For Each version As Double In {18.0, 19.0}
            Dim slot As New SlotRecord
            Dim file As CacheLookup = WriteAndRead(version, 3300, Segment(0, 0, 21, TextKey), Sub(h) slot.Open(h),
                Sub()
                    slot.CreateNew()
                    slot.Nickname = "XX5"
                    slot.Priority = 5
                    slot.Comment = "paid"
                    slot.IsHidden = True
                    slot.Score = 30
                    slot.Hint = "N30"
                    slot.Mode = 1
                End Sub)
            Assert.Equal(5, slot.Priority)
            Assert.Equal(5, RecordStore.GetInteger(file.FileHandle(), If(version >= 19, 2355, 1643)))
            Assert.Equal("paid", slot.Comment)
            Assert.True(slot.IsHidden)
            Assert.Equal(30, slot.Score)
            Assert.Equal("N30", slot.Hint)
            Assert.Equal(1, slot.Mode)
            file.Close()
        Next
    End Sub

    <Fact>
    Public Sub SlotRecordKeepsNicknameDepthAndBodyAtEveryLevel()
        For Each version As Double In {8.0, 9.0, 19.0, 26.0}
            Dim slot As New SlotRecord
            Dim file As CacheLookup = WriteAndRead(version, 3300, Segment(0, 0, 21, TextKey), Sub(h) slot.Open(h),
                Sub()
                    slot.CreateNew()
                    slot.Nickname = "N1"
                    slot.Depth = 300
                    slot.IsCompleted = True
                    slot.Body = "B1"
                    slot.Path = "P1"
                    slot.Remark = "R1"
                    slot.Zone = "Z1"
                    slot.Description = "D1"
                End Sub)
            Assert.Equal("N1", slot.Nickname)
            Assert.Equal(If(version < 11, 300S, 0S), slot.Depth)
            Assert.Equal("B1", RecordStore.GetString(file.FileHandle(), If(version >= 19, 2359, If(version >= 9, 2880, 2790)), 256))
            file.Close()
        Next
    End Sub

    <Fact>
    Public Sub SummaryRecordWidensCommentAndNoteFromVersion26()
        For Each version As Double In {19.0, 26.0}
            Dim summary As New SummaryRecord
            Dim file As CacheLookup = WriteAndRead(version, 300, Segment(0, 0, 4, IntegerKey), Sub(h) summary.Load(h),
                Sub()
                    summary.ClearRecord()
                    summary.Start = 58
                    summary.Comment = LongText
                    summary.Note = LongText
                    summary.Label = "L1"
                    summary.Code = "C1"
                    summary.Prefix = "P1"
                    summary.Suffix = "S1"
                End Sub)
            Dim width As Integer = If(version >= 26, 50, 30)
            Assert.Equal(LongText.Substring(0, width), summary.Comment)
            Assert.Equal(LongText.Substring(0, width), summary.Note)
            Assert.Equal("L1", summary.Label)
            Assert.Equal("L1", RecordStore.GetString(file.FileHandle(), If(version >= 26, 179, 139), 21))
            Assert.Equal("C1", summary.Code)
            Assert.Equal("P1", summary.Prefix)
            Assert.Equal("S1", summary.Suffix)
            file.Close()
        Next
    End Sub

End Class
