''' <summary>
''' Reads and writes the fields of one record held by RecordStore, exposed as a COM class.
''' TrySelectRecord takes a file handle, reads that file's Version and has SetOffsets pick one of
''' four byte layouts: 16 and up, 14 up to 16, 11 up to 14, and below 11. The properties then hand
''' recordIndex and a field offset, plus a byte length for strings, to RecordStore's typed get and
''' set calls. Indexed properties pass the index through RecordStore.Clamp and add it times the
''' element width to a base offset. Only TrySelectRecord sets recordIndex and the offsets, so it has
''' to succeed first; until then every offset is 0.
''' </summary>
<ComClass("5E798DB5-E851-4437-A45D-CA23513AFC6F", "2AC9EE46-6573-48ef-89C4-E4F512950259", "D369960B-014E-4d1c-A195-B9797AD851B1")>
Public NotInheritable Class RecordAccessor2
    'Wrapper for the peek and put functions of one record buffer.

    Private recordIndex As Short
    ''' <summary>
    ''' Version of the selected file, set by TrySelectRecord. SetOffsets chooses the layout from it,
    ''' and the line-slot, Checked and Selected properties test it again on every access.
    ''' </summary>
    Private fileVersion As Double
    ''' <summary>
    ''' Start of the five line slots. It is negative in files below version 11, where the line-slot
    ''' properties never use it because they test fileVersion first.
    ''' </summary>
    Private lineBaseOffset As Short
    Private extraOffset As Short
    Private sequenceOffset As Short
    Private shortArrayOffset As Short
    Private flagArrayOffset As Short
    Private counterOffset As Short
    Private statusOffset As Short
    Private serialOffset As Short
    Private activeOffset As Short
    Private categoryOffset As Short
    Private createdOffset As Short
    Private nameOffset As Short
    Private pathOffset As Short
    Private optionFlagArrayOffset As Short
    Private headerOffset As Short
    Private textItemArrayOffset As Short
    Private enabledOffset As Short
    Private lengthOffset As Short
    Private indexOffset As Short
    Private countOffset As Short
    Private totalOffset As Short
    Private limitOffset As Short
    Private typeOffset As Short
    Private startedOffset As Short
    Private updatedOffset As Short
    Private expiresOffset As Short
    ''' <summary>
    ''' Start of the 42 eight-byte period columns read by SetTimeColumn and SetDateColumn.
    ''' </summary>
    Private dateColumnOffset As Short
    Private priorityOffset As Short
    Private levelOffset As Short
    Private totalCountOffset As Short
    Private lockedOffset As Short
    Private stageOffset As Short
    Private checkedOffset As Short
    Private selectedOffset As Short
    Private codeOffset As Short
    Private visibleOffset As Short
    Private readOnlyOffset As Short
    Private hiddenOffset As Short
    Private deletedOffset As Short
    Private lineIntOffset As Short
    Private lineLabelOffset As Short
    Private lineTextOffset As Short
    ''' <summary>
    ''' Width of one line slot: a 4-byte integer, an 11-byte label and a 2-byte text make 17 bytes,
    ''' so five slots take 85.
    ''' </summary>
    Private lineSize As Short
    Private primaryOffset As Short
    Private secondaryOffset As Short
    Private groupTitleOffset As Short
    Private groupCaptionOffset As Short
    Private groupCodeOffset As Short
    Private groupKeyOffset As Short
    Private groupRemarkOffset As Short

    ''' <summary>
    ''' Selects no record. fileVersion and every offset stay 0 until TrySelectRecord succeeds.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Stores the handle as recordIndex and, when it is not negative, reads that file's Version
    ''' from RecordStore.Files and recomputes every offset. A negative handle returns False before
    ''' any of that, so fileVersion and the offsets keep whatever they held, while recordIndex
    ''' already holds the negative value.
    ''' </summary>
    Public Function TrySelectRecord(ByVal handle As Short) As Boolean
        recordIndex = handle
        If recordIndex < 0 Then
            Return False
        End If
        fileVersion = RecordStore.Files(recordIndex).Version
        SetOffsets()
        Return True
    End Function

    ''' <summary>
    ''' Hands the whole record buffer to RecordStore.ClearRecord and returns 0 whatever that call
    ''' does. fileVersion and the offsets are unchanged.
    ''' </summary>
    Public Function Clear() As Short
        RecordStore.ClearRecord(recordIndex)
        Return 0
    End Function

    ''' <summary>
    ''' Makes the 42 period columns ready to read. The record already stores both dates of every
    ''' column (the start at +0, read by SetTimeColumn, and the end at +4, read by SetDateColumn),
    ''' so there is nothing to work out and nothing is changed.
    ''' </summary>
    Public Sub CalculatePeriods()
    End Sub

    ''' <summary>
    ''' The index passes through RecordStore.Clamp with bounds 1 and 5 and then picks one 17-byte
    ''' line slot; the label is the 11 bytes at +4 in that slot. Files below version 11 have no
    ''' slots, so the getter returns an empty string and the setter writes nothing.
    ''' </summary>
    Public Property SetLabel(ByVal index As Short) As String
        Get
            Dim slot As Short = RecordStore.Clamp(1, 5, index)
            If fileVersion >= 11 Then
                ' Example in a version 16 file: slot 3 gives 578 + 2 * 17 + 4 = 616.
                Return RecordStore.GetString(recordIndex, lineBaseOffset + (slot - 1S) * lineSize + lineLabelOffset, 11)
            End If
            Return String.Empty
        End Get
        Set(ByVal value As String)
            Dim slot As Short = RecordStore.Clamp(1, 5, index)
            If fileVersion >= 11 Then
                RecordStore.SetString(recordIndex, lineBaseOffset + (slot - 1S) * lineSize + lineLabelOffset, value, 11)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same slot arithmetic with the 4-byte integer at +0, so slot 1 in a version 14 file
    ''' is at 928. Below version 11 the getter returns 0.
    ''' </summary>
    Public Property SetIntValue(ByVal index As Short) As Integer
        Get
            Dim slot As Short = RecordStore.Clamp(1, 5, index)
            If fileVersion >= 11 Then
                Return RecordStore.GetInteger(recordIndex, lineBaseOffset + (slot - 1S) * lineSize + lineIntOffset)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            Dim slot As Short = RecordStore.Clamp(1, 5, index)
            If fileVersion >= 11 Then
                RecordStore.SetInteger(recordIndex, lineBaseOffset + (slot - 1S) * lineSize + lineIntOffset, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The 2-byte text at +15 closes each slot, since 4 + 11 + 2 = 17, the slot width. Slot 5 in a
    ''' version 11 file has its text at 908 + 4 * 17 + 15 = 991 and ends at 993, where primaryOffset
    ''' starts.
    ''' </summary>
    Public Property SetText(ByVal index As Short) As String
        Get
            Dim slot As Short = RecordStore.Clamp(1, 5, index)
            If fileVersion >= 11 Then
                Return RecordStore.GetString(recordIndex, lineBaseOffset + (slot - 1S) * lineSize + lineTextOffset, 2)
            End If
            Return String.Empty
        End Get
        Set(ByVal value As String)
            Dim slot As Short = RecordStore.Clamp(1, 5, index)
            If fileVersion >= 11 Then
                RecordStore.SetString(recordIndex, lineBaseOffset + (slot - 1S) * lineSize + lineTextOffset, value, 2)
            End If
        End Set
    End Property

    ''' <summary>
    ''' An Integer with no version test. In a version 16 file it sits at 553, between the Locked
    ''' byte at 552 and the Active byte at 557, so it takes 4 bytes.
    ''' </summary>
    Public Property SetSequence() As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, sequenceOffset)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordIndex, sequenceOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' Fifteen 2-byte values, with the index clamped to bounds 0 and 14. In a version 16 file slot
    ''' 14 is at 38 + 28 = 66 and the array ends at 68, where Deleted starts.
    ''' </summary>
    Public Property SetShortValue(ByVal index As Short) As Short
        Get
            Dim slot As Short = RecordStore.Clamp(0, 14, index)
            Return RecordStore.GetShort(recordIndex, shortArrayOffset + slot * 2S)
        End Get
        Set(ByVal value As Short)
            Dim slot As Short = RecordStore.Clamp(0, 14, index)
            RecordStore.SetShort(recordIndex, shortArrayOffset + slot * 2S, value)
        End Set
    End Property

    ''' <summary>
    ''' Fifteen 1-byte flags. In a version 16 file they run from 80 to 94, just before Enabled at
    ''' 95.
    ''' </summary>
    Public Property SetFlagValue(ByVal index As Short) As Boolean
        Get
            Dim slot As Short = RecordStore.Clamp(0, 14, index)
            Return RecordStore.GetBoolean(recordIndex, flagArrayOffset + slot)
        End Get
        Set(ByVal value As Boolean)
            Dim slot As Short = RecordStore.Clamp(0, 14, index)
            RecordStore.SetBoolean(recordIndex, flagArrayOffset + slot, value)
        End Set
    End Property

    Public Property SetCounter() As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, counterOffset)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordIndex, counterOffset, value)
        End Set
    End Property

    Public Property SetStatus() As Short
        Get
            Return RecordStore.GetShort(recordIndex, statusOffset)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordIndex, statusOffset, value)
        End Set
    End Property

    Public Property SetSerial() As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, serialOffset)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordIndex, serialOffset, value)
        End Set
    End Property

    Public Property SetActive() As Boolean
        Get
            Return RecordStore.GetBoolean(recordIndex, activeOffset)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordIndex, activeOffset, value)
        End Set
    End Property

    Public Property SetCategory() As Short
        Get
            Return RecordStore.GetShort(recordIndex, categoryOffset)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordIndex, categoryOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' Dates go through GetDate and PutDate and take 4 bytes in every layout, as the gaps show: in
    ''' a version 16 file Created is at 558 and Counter at 562.
    ''' </summary>
    Public Property SetCreated() As Date
        Get
            Return RecordStore.GetDate(recordIndex, createdOffset)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(recordIndex, createdOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' A 6-byte string. In a version 16 file it follows the last text item, which ends at 432 + 15
    ''' * 6 = 522.
    ''' </summary>
    Public Property SetName() As String
        Get
            Return RecordStore.GetString(recordIndex, nameOffset, 6)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, nameOffset, value, 6)
        End Set
    End Property

    ''' <summary>
    ''' Uses the RecordStore string calls without a length. In files below version 14, pathOffset is
    ''' -1 and that value is passed on unchanged.
    ''' </summary>
    Public Property SetPath() As String
        Get
            Return RecordStore.GetString(recordIndex, pathOffset)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, pathOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' Fifteen 1-byte flags. Only a version 16 file places them at a positive offset, 663 to 677,
    ''' straight after the line slots end at 578 + 85 = 663. Older layouts give -10000 plus the
    ''' slot, and unlike the line-slot properties this one makes no version test.
    ''' </summary>
    Public Property SetOptionFlag(ByVal index As Short) As Boolean
        Get
            Dim slot As Short = RecordStore.Clamp(0, 14, index)
            Return RecordStore.GetBoolean(recordIndex, optionFlagArrayOffset + slot)
        End Get
        Set(ByVal value As Boolean)
            Dim slot As Short = RecordStore.Clamp(0, 14, index)
            RecordStore.SetBoolean(recordIndex, optionFlagArrayOffset + slot, value)
        End Set
    End Property

    ''' <summary>
    ''' Fifteen 6-byte strings. In a version 16 file slot 2 is at 432 + 2 * 6 = 444, and the array
    ''' ends at 522.
    ''' </summary>
    Public Property SetTextItem(ByVal index As Short) As String
        Get
            Dim slot As Short = RecordStore.Clamp(0, 14, index)
            Return RecordStore.GetString(recordIndex, textItemArrayOffset + slot * 6S, 6)
        End Get
        Set(ByVal value As String)
            Dim slot As Short = RecordStore.Clamp(0, 14, index)
            RecordStore.SetString(recordIndex, textItemArrayOffset + slot * 6S, value, 6)
        End Set
    End Property

    Public Property SetEnabled() As Boolean
        Get
            Return RecordStore.GetBoolean(recordIndex, enabledOffset)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordIndex, enabledOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' In a version 16 file Length is at 574, and its 4 bytes end at 578 where the line slots
    ''' begin. In version 14 it is at 924, before 928.
    ''' </summary>
    Public Property SetLength() As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, lengthOffset)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordIndex, lengthOffset, value)
        End Set
    End Property

    Public Property SetIndex() As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, indexOffset)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordIndex, indexOffset, value)
        End Set
    End Property

    Public Property SetCount() As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, countOffset)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordIndex, countOffset, value)
        End Set
    End Property

    Public Property SetTotal() As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, totalOffset)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordIndex, totalOffset, value)
        End Set
    End Property

    Public Property SetLimit() As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, limitOffset)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordIndex, limitOffset, value)
        End Set
    End Property

    Public Property SetType() As Short
        Get
            Return RecordStore.GetShort(recordIndex, typeOffset)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordIndex, typeOffset, value)
        End Set
    End Property

    Public Property SetStarted() As Date
        Get
            Return RecordStore.GetDate(recordIndex, startedOffset)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(recordIndex, startedOffset, value)
        End Set
    End Property

    Public Property SetUpdated() As Date
        Get
            Return RecordStore.GetDate(recordIndex, updatedOffset)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(recordIndex, updatedOffset, value)
        End Set
    End Property

    Public Property SetExpires() As Date
        Get
            Return RecordStore.GetDate(recordIndex, expiresOffset)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(recordIndex, expiresOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' 42 columns of 8 bytes each, with the index clamped to bounds 0 and 41. This property reads
    ''' the 4-byte date at +4 and SetTimeColumn reads the one at +0. In a version 16 file column 41
    ''' has its dates at 424 and 428, and the block ends at 96 + 42 * 8 = 432, where the text items
    ''' start.
    ''' </summary>
    Public Property SetDateColumn(ByVal index As Short) As Date
        Get
            Dim slot As Short = RecordStore.Clamp(0, 41, index)
            Return RecordStore.GetDate(recordIndex, dateColumnOffset + slot * 8S + 4S)
        End Get
        Set(ByVal value As Date)
            Dim slot As Short = RecordStore.Clamp(0, 41, index)
            RecordStore.PutDate(recordIndex, dateColumnOffset + slot * 8S + 4S, value)
        End Set
    End Property

    Public Property SetTimeColumn(ByVal index As Short) As Date
        Get
            Dim slot As Short = RecordStore.Clamp(0, 41, index)
            Return RecordStore.GetDate(recordIndex, dateColumnOffset + slot * 8S)
        End Get
        Set(ByVal value As Date)
            Dim slot As Short = RecordStore.Clamp(0, 41, index)
            RecordStore.PutDate(recordIndex, dateColumnOffset + slot * 8S, value)
        End Set
    End Property

    ''' <summary>
    ''' A 2-byte value. In a version 16 file Priority at 70 and Status at 72 sit between Hidden at
    ''' 69 and ReadOnly at 74.
    ''' </summary>
    Public Property SetPriority() As Short
        Get
            Return RecordStore.GetShort(recordIndex, priorityOffset)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordIndex, priorityOffset, value)
        End Set
    End Property

    Public Property SetLevel() As Short
        Get
            Return RecordStore.GetShort(recordIndex, levelOffset)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordIndex, levelOffset, value)
        End Set
    End Property

    Public Property SetTotalCount() As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, totalCountOffset)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordIndex, totalCountOffset, value)
        End Set
    End Property

    Public Property SetLocked() As Boolean
        Get
            Return RecordStore.GetBoolean(recordIndex, lockedOffset)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordIndex, lockedOffset, value)
        End Set
    End Property

    Public Property SetStage() As Short
        Get
            Return RecordStore.GetShort(recordIndex, stageOffset)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordIndex, stageOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' Stored as a 2-byte value, and any non-zero value reads as True. True is written as 1 in
    ''' files below version 14 and as -1 from version 14 on, and False always as 0, so a version 16
    ''' record set to True holds -1 at offset 78.
    ''' </summary>
    Public Property SetChecked() As Boolean
        Get
            Dim stored As Short = RecordStore.GetShort(recordIndex, checkedOffset)
            If stored = 0 Then
                Return False
            End If
            Return True
        End Get
        Set(ByVal value As Boolean)
            If value Then
                If fileVersion < 14 Then
                    RecordStore.SetShort(recordIndex, checkedOffset, 1)
                Else
                    RecordStore.SetShort(recordIndex, checkedOffset, -1)
                End If
            Else
                RecordStore.SetShort(recordIndex, checkedOffset, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same encoding as SetChecked, in the 2 bytes just before it: 76 in a version 16 file, 426 in
    ''' version 14.
    ''' </summary>
    Public Property SetSelected() As Boolean
        Get
            Dim stored As Short = RecordStore.GetShort(recordIndex, selectedOffset)
            If stored = 0 Then
                Return False
            End If
            Return True
        End Get
        Set(ByVal value As Boolean)
            If value Then
                If fileVersion < 14 Then
                    RecordStore.SetShort(recordIndex, selectedOffset, 1)
                Else
                    RecordStore.SetShort(recordIndex, selectedOffset, -1)
                End If
            Else
                RecordStore.SetShort(recordIndex, selectedOffset, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' An 8-byte string. In a version 16 file it runs from 22 to 30, where Category starts.
    ''' </summary>
    Public Property SetCode() As String
        Get
            Return RecordStore.GetString(recordIndex, codeOffset, 8)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, codeOffset, value, 8)
        End Set
    End Property

    Public Property SetVisible() As Boolean
        Get
            Return RecordStore.GetBoolean(recordIndex, visibleOffset)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordIndex, visibleOffset, value)
        End Set
    End Property

    Public Property SetReadOnly() As Boolean
        Get
            Return RecordStore.GetBoolean(recordIndex, readOnlyOffset)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordIndex, readOnlyOffset, value)
        End Set
    End Property

    Public Property SetHidden() As Boolean
        Get
            Return RecordStore.GetBoolean(recordIndex, hiddenOffset)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordIndex, hiddenOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' In every layout Deleted and Hidden are the two bytes right after the short array, 30 bytes
    ''' past its start.
    ''' </summary>
    Public Property SetDeleted() As Boolean
        Get
            Return RecordStore.GetBoolean(recordIndex, deletedOffset)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordIndex, deletedOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' The record holds two groups of five texts, primary and secondary, each laid out like the
    ''' lookup record's Title (31), Caption (21), Code (16), Key (16) and Remark (21): 105 bytes
    ''' from primaryOffset or secondaryOffset. In a version 16 file the primary caption is at
    ''' 678 + 31 = 709.
    ''' </summary>
    Public Property PrimaryTitle() As String
        Get
            Return RecordStore.GetString(recordIndex, primaryOffset + groupTitleOffset, 31)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, primaryOffset + groupTitleOffset, value, 31)
        End Set
    End Property

    Public Property PrimaryCaption() As String
        Get
            Return RecordStore.GetString(recordIndex, primaryOffset + groupCaptionOffset, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, primaryOffset + groupCaptionOffset, value, 21)
        End Set
    End Property

    Public Property PrimaryCode() As String
        Get
            Return RecordStore.GetString(recordIndex, primaryOffset + groupCodeOffset, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, primaryOffset + groupCodeOffset, value, 16)
        End Set
    End Property

    Public Property PrimaryKey() As String
        Get
            Return RecordStore.GetString(recordIndex, primaryOffset + groupKeyOffset, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, primaryOffset + groupKeyOffset, value, 16)
        End Set
    End Property

    Public Property PrimaryRemark() As String
        Get
            Return RecordStore.GetString(recordIndex, primaryOffset + groupRemarkOffset, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, primaryOffset + groupRemarkOffset, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' The secondary group reuses the same five group offsets from secondaryOffset, which is always
    ''' primaryOffset + 105: 783, 1118, 1098 or 1033.
    ''' </summary>
    Public Property SecondaryTitle() As String
        Get
            Return RecordStore.GetString(recordIndex, secondaryOffset + groupTitleOffset, 31)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, secondaryOffset + groupTitleOffset, value, 31)
        End Set
    End Property

    Public Property SecondaryCaption() As String
        Get
            Return RecordStore.GetString(recordIndex, secondaryOffset + groupCaptionOffset, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, secondaryOffset + groupCaptionOffset, value, 21)
        End Set
    End Property

    Public Property SecondaryCode() As String
        Get
            Return RecordStore.GetString(recordIndex, secondaryOffset + groupCodeOffset, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, secondaryOffset + groupCodeOffset, value, 16)
        End Set
    End Property

    Public Property SecondaryKey() As String
        Get
            Return RecordStore.GetString(recordIndex, secondaryOffset + groupKeyOffset, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, secondaryOffset + groupKeyOffset, value, 16)
        End Set
    End Property

    Public Property SecondaryRemark() As String
        Get
            Return RecordStore.GetString(recordIndex, secondaryOffset + groupRemarkOffset, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, secondaryOffset + groupRemarkOffset, value, 21)
        End Set
    End Property

    'Sets the field offsets for the version of the data file.
    Private Sub SetOffsets()
        ' The branches are tested from the highest version down, so each one covers versions from
        ' its bound up to the next: 16 and above, 14 up to 16, 11 up to 14, and everything below
        ' 11.
        If fileVersion >= 16 Then
            headerOffset = 0
            pathOffset = 2
            countOffset = 18
            codeOffset = 22
            categoryOffset = 30
            typeOffset = 32
            indexOffset = 34
            shortArrayOffset = 38
            deletedOffset = 68
            hiddenOffset = 69
            priorityOffset = 70
            statusOffset = 72
            readOnlyOffset = 74
            visibleOffset = 75
            selectedOffset = 76
            checkedOffset = 78
            flagArrayOffset = 80
            enabledOffset = 95
            dateColumnOffset = 96
            textItemArrayOffset = 432
            nameOffset = 522
            totalCountOffset = 528
            limitOffset = 532
            expiresOffset = 536
            updatedOffset = 540
            startedOffset = 544
            totalOffset = 548
            lockedOffset = 552
            sequenceOffset = 553
            activeOffset = 557
            createdOffset = 558
            counterOffset = 562
            serialOffset = 566
            levelOffset = 570
            stageOffset = 572
            lengthOffset = 574
            lineBaseOffset = 578
            optionFlagArrayOffset = 663
            extraOffset = 678
            ' The primary and secondary texts follow the option flags, 105 bytes each, up to 888.
            primaryOffset = 678
            secondaryOffset = 783
        ElseIf fileVersion >= 14 Then
            headerOffset = 0
            pathOffset = 2
            countOffset = 18
            codeOffset = 22
            categoryOffset = 28
            typeOffset = 150
            indexOffset = 352
            shortArrayOffset = 356
            deletedOffset = 386
            hiddenOffset = 387
            priorityOffset = 420
            statusOffset = 422
            readOnlyOffset = 424
            visibleOffset = 425
            selectedOffset = 426
            checkedOffset = 428
            flagArrayOffset = 430
            enabledOffset = 445
            dateColumnOffset = 446
            textItemArrayOffset = 782
            nameOffset = 872
            totalCountOffset = 878
            limitOffset = 882
            expiresOffset = 886
            updatedOffset = 890
            startedOffset = 894
            totalOffset = 898
            lockedOffset = 902
            sequenceOffset = 903
            activeOffset = 907
            createdOffset = 908
            counterOffset = 912
            serialOffset = 916
            levelOffset = 920
            stageOffset = 922
            lengthOffset = 924
            lineBaseOffset = 928
            optionFlagArrayOffset = -10000
            extraOffset = -1
            ' The texts follow the line slots: 928 + 85 = 1013.
            primaryOffset = 1013
            secondaryOffset = 1118
        ElseIf fileVersion >= 11 Then
            headerOffset = 0
            pathOffset = -1
            countOffset = -1
            codeOffset = 2
            categoryOffset = 8
            typeOffset = 130
            indexOffset = 332
            shortArrayOffset = 336
            deletedOffset = 366
            hiddenOffset = 367
            priorityOffset = 400
            statusOffset = 402
            readOnlyOffset = 404
            visibleOffset = 405
            selectedOffset = 406
            checkedOffset = 408
            flagArrayOffset = 410
            enabledOffset = 425
            dateColumnOffset = 426
            textItemArrayOffset = 762
            nameOffset = 852
            totalCountOffset = 858
            limitOffset = 862
            expiresOffset = 866
            updatedOffset = 870
            startedOffset = 874
            totalOffset = 878
            lockedOffset = 882
            sequenceOffset = 883
            activeOffset = 887
            createdOffset = 888
            counterOffset = 892
            serialOffset = 896
            levelOffset = 900
            stageOffset = 902
            lengthOffset = 904
            lineBaseOffset = 908
            optionFlagArrayOffset = -10000
            extraOffset = -1
            ' The texts follow the line slots: 908 + 85 = 993.
            primaryOffset = 993
            secondaryOffset = 1098
        Else
            headerOffset = 0
            pathOffset = -1
            countOffset = -1
            codeOffset = 2
            categoryOffset = 8
            typeOffset = 130
            indexOffset = -1
            shortArrayOffset = 348
            deletedOffset = 378
            hiddenOffset = 379
            priorityOffset = 412
            statusOffset = 414
            readOnlyOffset = 416
            visibleOffset = 417
            selectedOffset = 418
            checkedOffset = 420
            flagArrayOffset = 422
            enabledOffset = 437
            dateColumnOffset = 438
            textItemArrayOffset = 774
            nameOffset = 864
            totalCountOffset = -1
            limitOffset = 886
            expiresOffset = 890
            updatedOffset = 894
            startedOffset = 898
            totalOffset = 902
            lockedOffset = 906
            sequenceOffset = 907
            activeOffset = 923
            createdOffset = 924
            counterOffset = -1
            serialOffset = -1
            levelOffset = -1
            stageOffset = -1
            lengthOffset = -1
            lineBaseOffset = -10000
            optionFlagArrayOffset = -10000
            extraOffset = -1
            ' No line slots here: the texts follow the created date, which ends at 928.
            primaryOffset = 928
            secondaryOffset = 1033
        End If

        ' Title 31, caption 21, code 16, key 16 and remark 21 bytes, the same in every version.
        groupTitleOffset = 0
        groupCaptionOffset = 31
        groupCodeOffset = 52
        groupKeyOffset = 68
        groupRemarkOffset = 84

        ' Within a slot, the integer sits at 0, the 11-byte label at 4 and the 2-byte text at 15.
        ' Below version 11 lineSize is 0, and only the version-guarded line properties use these
        ' values.
        If fileVersion >= 11 Then
            lineIntOffset = 0
            lineLabelOffset = 4
            lineTextOffset = 15
            lineSize = 17
        Else
            lineIntOffset = -1
            lineLabelOffset = -1
            lineTextOffset = -1
            lineSize = 0
        End If
    End Sub
End Class
