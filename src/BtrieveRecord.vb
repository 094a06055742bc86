''' <summary>
''' Maps one fixed-layout record buffer, kept by RecordStore under a file number, to typed
''' COM-visible properties. Each property reads or writes at a byte offset through RecordStore's
''' typed getters and setters. Initialize must run first: it keeps the file number, reads the file's
''' Version into Major and calls SetOffsets, which picks one of six version bands and fills every
''' offset field. The class holds no record data itself, only the file number, the version and the
''' offsets, so every property call goes straight to the RecordStore buffer. Indexed properties find
''' an entry in a repeating block by multiplying an index by a fixed stride.
''' </summary>
<ComClass("07744929-444A-4b51-9960-4018906E0FC3", "76253CF4-8BD4-456f-9EC1-84594D182CAB", "DCDEAD24-0B56-4525-B9AA-9874FACDC25B")>
Public NotInheritable Class BtrieveRecord
#Region "CLASS MEMBER VARIABLES"
    ''' <summary>
    ''' Handle given to Initialize; every RecordStore call passes it to select the buffer. It is
    ''' stored even when negative, in which case Initialize returns False before reading a version.
    ''' </summary>
    Private FileNumber As Short
    ''' <summary>
    ''' File format version read from RecordStore.Files; a Double so SetOffsets can compare
    ''' fractional versions such as 24.2.
    ''' </summary>
    Private Major As Double
    ''' <summary>
    ''' Each n-prefixed field holds the byte offset of the matching property for the current
    ''' version. SetOffsets assigns them, and -1 marks a field the layout does not have. All of them
    ''' stay 0 until Initialize succeeds.
    ''' </summary>
    Private nRecordName As Short
    Private nIsActive As Short
    Private nCode As Short
    Private nPrimaryAmount As Short
    Private nSecondaryAmount As Short
    Private nIndexedText As Short
    Private nKeyOne As Short
    Private nKeyTwo As Short
    Private nShortValue As Short
    Private nBalance As Short
    Private nIsLocked As Short
    Private nIsClosed As Short
    Private nDescription As Short
    Private nFirstCount As Short
    Private nReference As Short
    Private nSecondCount As Short
    Private nThirdCount As Short
    Private nMemo As Short
    Private nIsPosted As Short
    Private nTotal As Short
    Private nCreatedDate As Short
    Private nRate As Short
    Private nModifiedDate As Short
    Private nSequence As Short
    Private nIdentifier As Short
    Private nFlagsValue As Short
    Private nNotes As Short
    Private nOrdinal As Short
    Private nSlotAmount As Short
    Private nLevel As Short
    Private nIsPending As Short
    Private nPrefix As Short
    Private nSlot As Short
    Private nSlotTotal As Short
    Private nIndex As Short
    Private nLabel As Short
    Private nShortCode As Short
    Private nTag As Short
    Private nTitle As Short
    Private nSubtitle As Short
    Private nStatusCode As Short
    Private nRunningCounter As Short
    Private nIsEnabled As Short
    Private nReserved As Short
    Private nCategory As Short
    Private nNumber As Short
    Private nComment As Short
    Private nTimestamp As Short
    Private nOwner As Short
    Private nIsReadOnly As Short
    Private nExtra As Short
    ''' <summary>
    ''' Stride in bytes between entries of the SetSlotAmount and SetSlotTotal tables: 20 from
    ''' version 19, 12 from 13, else 8. In every layout it equals the spacing from nTotal to
    ''' nModifiedDate, e.g. 1916 to 1936 at version 21.
    ''' </summary>
    Private nSlotSize As Short
    ''' <summary>
    ''' Byte length used by Comment: 40 from version 9, 31 before. At version 21 Comment runs from
    ''' 37 to 77, where Owner starts.
    ''' </summary>
    Private nCommentLength As Short
#End Region
    ''' <summary>
    ''' Must be called before any property is used. A negative handle returns False without reading
    ''' a version or calling SetOffsets, so the offsets keep whatever values they had. Calling it
    ''' again with another handle re-reads the version and reassigns the offsets.
    ''' </summary>
    Public Function Initialize(ByVal handle As Short) As Boolean
        'Save the file number
        FileNumber = handle
        If FileNumber < 0 Then
            Return False
        End If
        ' Major is set only here, so the layout changes only when Initialize runs again.
        Major = RecordStore.Files(FileNumber).Version
        SetOffsets()
        Return True
    End Function
    ''' <summary>
    ''' Clears the buffer through RecordStore.ClearRecord, then writes 0.0 through SetDouble into
    ''' the five standalone Double fields and into both slot tables. Each amount therefore holds a
    ''' value written by SetDouble, whatever ClearRecord leaves there. Returns 0 on every path.
    ''' </summary>
    Public Function Reset() As Short
        'Initialize any variables here before the data is used.
        RecordStore.ClearRecord(FileNumber)

        ' The five standalone Double fields; the loop below covers the 84 entries of the two slot
        ' tables.
        RecordStore.SetDouble(FileNumber, nPrimaryAmount, 0.0)
        RecordStore.SetDouble(FileNumber, nSecondaryAmount, 0.0)
        RecordStore.SetDouble(FileNumber, nBalance, 0.0)
        RecordStore.SetDouble(FileNumber, nTotal, 0.0)
        RecordStore.SetDouble(FileNumber, nRate, 0.0)

        Dim slotIndex As Short
        ' 0 To 41 is inclusive, giving 42 entries per table. With nSlotSize 20 at version 21, the
        ' last SlotAmount entry is at 1070 + 41 * 20 = 1890, and the table ends at 1910, where
        ' StatusCode begins.
        For slotIndex = 0 To 41
            RecordStore.SetDouble(FileNumber, nSlotAmount + (slotIndex * nSlotSize), 0.0)
            RecordStore.SetDouble(FileNumber, nSlotTotal + (slotIndex * nSlotSize), 0.0)
        Next

        Return 0
    End Function
    ''' <summary>
    ''' 26-byte string. At version 21 it spans 2264 to 2290, where Number starts; at version 13 it
    ''' spans 1552 to 1578.
    ''' </summary>
    Public Property RecordName() As String
        Get
            Return RecordStore.GetString(FileNumber, nRecordName, 26)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nRecordName, Value, 26)
        End Set
    End Property

    ''' <summary>
    ''' IsActive, IsPending, IsClosed and IsLocked sit at consecutive byte offsets, 2004 to 2007 at
    ''' version 21.
    ''' </summary>
    Public Property IsActive() As Boolean
        Get
            Return RecordStore.GetBoolean(FileNumber, nIsActive)
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(FileNumber, nIsActive, Value)
        End Set
    End Property

    ''' <summary>
    ''' 21-byte string at 86 from version 13, followed directly by Title at 107.
    ''' </summary>
    Public Property Code() As String
        Get
            Return RecordStore.GetString(FileNumber, nCode, 21)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nCode, Value, 21)
        End Set
    End Property

    ''' <summary>
    ''' At version 21 it has the 20 bytes from 1984 up to IsActive at 2004.
    ''' </summary>
    Public Property PrimaryAmount() As Double
        Get
            Return RecordStore.GetDouble(FileNumber, nPrimaryAmount)
        End Get
        Set(ByVal Value As Double)
            RecordStore.SetDouble(FileNumber, nPrimaryAmount, Value)
        End Set
    End Property

    ''' <summary>
    ''' Offset 206 from version 13, 476 at 11, 472 at 9 and 454 before 9.
    ''' </summary>
    Public Property SecondaryAmount() As Double
        Get
            Return RecordStore.GetDouble(FileNumber, nSecondaryAmount)
        End Get
        Set(ByVal Value As Double)
            RecordStore.SetDouble(FileNumber, nSecondaryAmount, Value)
        End Set
    End Property


    ''' <summary>
    ''' entryNumber is 1-based, unlike the 0-based slot tables further down.
    ''' </summary>
    Public Property IndexedText(ByVal entryNumber As Short) As String
        Get
            Dim position As Short

            ' The value from Clamp is used as a 1-based index, and each entry is 41 bytes. At
            ' version 21, index 3 starts at 2017 + 2 * 41 = 2099, and the five entries end at
            ' 2222, where Subtitle begins.
            position = RecordStore.Clamp(1, 5, entryNumber) - 1
            Return RecordStore.GetString(FileNumber, nIndexedText + CShort(position * 41), 41)

        End Get
        Set(ByVal Value As String)
            Dim position As Short

            position = RecordStore.Clamp(1, 5, entryNumber) - 1
            ' Uses the same offset formula as the getter, so a value written at entry n is read
            ' back at entry n.
            RecordStore.SetString(FileNumber, nIndexedText + CShort(position * 41), Value, 41)


        End Set
    End Property
    ''' <summary>
    ''' Integer at 2648 from version 21, four bytes after KeyTwo at 2644; lower versions give it no
    ''' offset.
    ''' </summary>
    Public Property KeyOne() As Integer
        Get
            Return RecordStore.GetInteger(FileNumber, nKeyOne)
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(FileNumber, nKeyOne, Value)
        End Set
    End Property

    Public Property KeyTwo() As Integer
        Get
            Return RecordStore.GetInteger(FileNumber, nKeyTwo)
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(FileNumber, nKeyTwo, Value)
        End Set
    End Property


    Public Property ShortValue() As Short
        Get
            Return RecordStore.GetShort(FileNumber, nShortValue)
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(FileNumber, nShortValue, Value)
        End Set
    End Property

    Public Property Balance() As Double
        Get
            Return RecordStore.GetDouble(FileNumber, nBalance)
        End Get
        Set(ByVal Value As Double)
            RecordStore.SetDouble(FileNumber, nBalance, Value)
        End Set
    End Property


    Public Property IsLocked() As Boolean
        Get
            Return RecordStore.GetBoolean(FileNumber, nIsLocked)
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(FileNumber, nIsLocked, Value)
        End Set
    End Property

    Public Property IsClosed() As Boolean
        Get
            Return RecordStore.GetBoolean(FileNumber, nIsClosed)
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(FileNumber, nIsClosed, Value)
        End Set
    End Property


    ''' <summary>
    ''' 65-byte string from 2294 to 2359 at version 21, where Extra begins.
    ''' </summary>
    Public Property Description() As String
        Get
            Return RecordStore.GetString(FileNumber, nDescription, 65)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nDescription, Value, 65)
        End Set
    End Property


    ''' <summary>
    ''' FirstCount, SecondCount and ThirdCount lie four bytes apart, at 2615, 2619 and 2623 at
    ''' version 21. Version 11 has only the first two, and version 9 and older have none.
    ''' </summary>
    Public Property FirstCount() As Integer
        Get
            Return RecordStore.GetInteger(FileNumber, nFirstCount)
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(FileNumber, nFirstCount, Value)
        End Set
    End Property


    ''' <summary>
    ''' 21-byte string at 128 from version 13 and at 243 at version 11.
    ''' </summary>
    Public Property Reference() As String
        Get
            Return RecordStore.GetString(FileNumber, nReference, 21)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nReference, Value, 21)
        End Set
    End Property

    Public Property SecondCount() As Integer
        Get
            Return RecordStore.GetInteger(FileNumber, nSecondCount)
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(FileNumber, nSecondCount, Value)
        End Set
    End Property


    Public Property ThirdCount() As Integer
        Get
            Return RecordStore.GetInteger(FileNumber, nThirdCount)
        End Get

        Set(ByVal Value As Integer)
            RecordStore.SetInteger(FileNumber, nThirdCount, Value)

        End Set
    End Property
    Public Property Memo() As String
        Get
            ' Memo is read with GetString and no length. Its offset differs by version, and it has
            ' none before version 9.
            Return RecordStore.GetString(FileNumber, nMemo)
        End Get
        Set(ByVal Value As String)
            ' From version 11 Memo lies between Category, which ends at 21, and Comment at 37,
            ' which leaves it 16 bytes. At version 9 it sits at 1798.
            RecordStore.SetString(FileNumber, nMemo, Value)
        End Set
    End Property
    Public Property IsPosted() As Boolean
        Get
            Return RecordStore.GetBoolean(FileNumber, nIsPosted)
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(FileNumber, nIsPosted, Value)
        End Set
    End Property

    ''' <summary>
    ''' Double at 1916 from version 19, with 20 bytes before ModifiedDate at 1936. At version 13 it
    ''' has 12 bytes (1236 to 1248), and 8 bytes below 13.
    ''' </summary>
    Public Property Total() As Double
        Get
            Return RecordStore.GetDouble(FileNumber, nTotal)
        End Get
        Set(ByVal Value As Double)
            RecordStore.SetDouble(FileNumber, nTotal, Value)
        End Set
    End Property
    ''' <summary>
    ''' Dates go through GetDate and PutDate. CreatedDate at 1912 is followed by Total at 1916, so
    ''' the layout leaves four bytes for a date.
    ''' </summary>
    Public Property CreatedDate() As DateTime
        Get
            Return RecordStore.GetDate(FileNumber, nCreatedDate)
        End Get
        Set(ByVal Value As DateTime)
            RecordStore.PutDate(FileNumber, nCreatedDate, Value)
        End Set
    End Property

    Public Property Rate() As Double
        Get
            Return RecordStore.GetDouble(FileNumber, nRate)
        End Get
        Set(ByVal Value As Double)
            RecordStore.SetDouble(FileNumber, nRate, Value)
        End Set
    End Property
    ''' <summary>
    ''' Four bytes before Rate: 1936 to 1940 at version 21, 1248 to 1252 at version 13.
    ''' </summary>
    Public Property ModifiedDate() As DateTime
        Get
            Return RecordStore.GetDate(FileNumber, nModifiedDate)
        End Get
        Set(ByVal Value As DateTime)
            RecordStore.PutDate(FileNumber, nModifiedDate, Value)
        End Set
    End Property


    ''' <summary>
    ''' Its offset moves more than any other: 1928 at 13, 2640 at 19, 2652 from 21 and 2908 from 26,
    ''' where the 256-byte Notes takes 2652 to 2908. It is -1 below 13.
    ''' </summary>
    Public Property Sequence() As Integer
        Get
            Return RecordStore.GetInteger(FileNumber, nSequence)
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(FileNumber, nSequence, Value)
        End Set
    End Property
    ''' <summary>
    ''' Stored as a packed Long, not as text. The getter reads the raw value with GetValue and
    ''' converts it with LongToText, and the setter goes the other way. The offset is 2656 from 24.2
    ''' and 2912 from 26.
    ''' </summary>
    Public Property Identifier() As String
        Get
            Return RecordStore.LongToText(RecordStore.GetValue(FileNumber, nIdentifier))
        End Get
        Set(ByVal Value As String)

            Dim packed As Long

            ' packed starts at 0 and is handed to TextToLong, whose return value is discarded;
            ' PutValue then stores packed at nIdentifier.
            Call RecordStore.TextToLong(Value, packed)
            RecordStore.PutValue(FileNumber, nIdentifier, packed)

        End Set
    End Property

    Public Property FlagsValue() As Short
        Get
            Return RecordStore.GetShort(FileNumber, nFlagsValue)
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(FileNumber, nFlagsValue, Value)

        End Set
    End Property
    ''' <summary>
    ''' 256-byte string, only from version 26, placed at 2652, where Sequence sits in the 21 to 26
    ''' layouts.
    ''' </summary>
    Public Property Notes() As String
        Get
            Return RecordStore.GetString(FileNumber, nNotes, 256)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nNotes, Value, 256)
        End Set
    End Property
    ''' <summary>
    ''' Reads or writes one of 42 Doubles. The 0-based slotIndex goes through RecordStore.Clamp with
    ''' bounds 0 and 41 and is then multiplied by nSlotSize. At version 13, slot 5 is at 726 + 5 *
    ''' 12 = 786.
    ''' </summary>
    Public Property SetSlotAmount(ByVal slotIndex As Short) As Double
        Get
            Dim position As Short

            position = RecordStore.Clamp(0, 41, slotIndex)

            Return RecordStore.GetDouble(FileNumber, nSlotAmount + (position * nSlotSize))
        End Get
        Set(ByVal Value As Double)
            Dim position As Short

            position = RecordStore.Clamp(0, 41, slotIndex)
            ' Writes at the same offset the getter reads.
            RecordStore.SetDouble(FileNumber, nSlotAmount + (position * nSlotSize), Value)
        End Set
    End Property
    ''' <summary>
    ''' Present only from version 13: 1923 at 13 and 2635 from 19.
    ''' </summary>
    Public Property Ordinal() As Integer
        Get
            Return RecordStore.GetInteger(FileNumber, nOrdinal)
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(FileNumber, nOrdinal, Value)
        End Set
    End Property
    ''' <summary>
    ''' Present only from version 13: 1919 at 13 and 2631 from 19.
    ''' </summary>
    Public Property Level() As Integer
        Get
            Return RecordStore.GetInteger(FileNumber, nLevel)
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(FileNumber, nLevel, Value)
        End Set
    End Property
    Public Property IsPending() As Boolean
        Get
            Return RecordStore.GetBoolean(FileNumber, nIsPending)
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(FileNumber, nIsPending, Value)
        End Set
    End Property
    ''' <summary>
    ''' 16-byte string that exists only below version 11: 292 at version 9 and 429 before 9. Later
    ''' layouts set it to -1.
    ''' </summary>
    Public Property Prefix() As String
        Get
            Return RecordStore.GetString(FileNumber, nPrefix, 16)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nPrefix, Value, 16)
        End Set
    End Property
    ''' <summary>
    ''' Integer at 193 from version 13 and at 463 at version 11; absent before 11.
    ''' </summary>
    Public Property Slot() As Integer
        Get
            Return RecordStore.GetInteger(FileNumber, nSlot)
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(FileNumber, nSlot, Value)

        End Set
    End Property


    ''' <summary>
    ''' Second 42-entry table with the same indexing as SetSlotAmount, placed directly before it. In
    ''' every layout nSlotTotal + 42 * nSlotSize equals nSlotAmount, e.g. 230 + 840 = 1070 at
    ''' version 21.
    ''' </summary>
    Public Property SetSlotTotal(ByVal slotIndex As Short) As Double
        Get
            Dim position As Short

            position = RecordStore.Clamp(0, 41, slotIndex)

            Return RecordStore.GetDouble(FileNumber, nSlotTotal + (position * nSlotSize))
        End Get
        Set(ByVal Value As Double)
            Dim position As Short

            position = RecordStore.Clamp(0, 41, slotIndex)
            RecordStore.SetDouble(FileNumber, nSlotTotal + (position * nSlotSize), Value)
        End Set
    End Property

    ''' <summary>
    ''' Integer at 1915 at version 13 and 2627 from 19; absent below 13.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Return RecordStore.GetInteger(FileNumber, nIndex)
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(FileNumber, nIndex, Value)
        End Set
    End Property
    ''' <summary>
    ''' 21-byte string that exists from version 13, at 1531 and then 2243 from 19. ShortCode exists
    ''' only below 13, so each layout has exactly one of the two.
    ''' </summary>
    Public Property Label() As String
        Get
            Return RecordStore.GetString(FileNumber, nLabel, 21)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nLabel, Value, 21)
        End Set
    End Property
    ''' <summary>
    ''' Short at 1445 at version 11, 1441 at 9 and 1423 before 9. Each time it sits just after
    ''' Subtitle's 21 bytes, e.g. 1424 + 21 = 1445.
    ''' </summary>
    Public Property ShortCode() As Short
        Get
            Return RecordStore.GetShort(FileNumber, nShortCode)
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(FileNumber, nShortCode, Value)
        End Set
    End Property

    ''' <summary>
    ''' 21-byte string at 149 from version 13, right after Reference's 21 bytes from 128.
    ''' </summary>
    Public Property Tag() As String
        Get
            Return RecordStore.GetString(FileNumber, nTag, 21)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nTag, Value, 21)
        End Set
    End Property
    Public Property Title() As String
        Get
            Return RecordStore.GetString(FileNumber, nTitle, 21)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nTitle, Value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Begins right after the five IndexedText entries: 2222 at version 21 and 1510 at 13.
    ''' </summary>
    Public Property Subtitle() As String
        Get
            Return RecordStore.GetString(FileNumber, nSubtitle, 21)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nSubtitle, Value, 21)
        End Set
    End Property


    ''' <summary>
    ''' Two bytes right after the slot tables: 1910 from version 19, 1230 at 13 and 1160 at 11.
    ''' </summary>
    Public Property StatusCode() As Short
        Get
            Return RecordStore.GetShort(FileNumber, nStatusCode)
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(FileNumber, nStatusCode, Value)
        End Set
    End Property
    ''' <summary>
    ''' Does not read the record. It maps status values 0 to 4 to fixed description strings, each
    ''' ending in a degree sign and the same digit. Negative values and anything above 4 give an
    ''' empty string.
    ''' </summary>
    Public ReadOnly Property StatusText(ByVal status As Short) As String
        Get
            If status < 0 Then
                Return String.Empty
            End If

            If status = 0 Then
                Return "Included in the Installation shield to be installed°0"
            Else
                If status = 1 Then
                    Return "Excluded from the installation based on specific operating system°1"
                Else
                    If status = 2 Then
                        Return "Excluded from the installation based on specific Privolia Canada version or operating condition°2"
                    Else
                        If status = 3 Then
                            Return "Included in the installation file existing in the target folder hence should get added to the installation shield°3"
                        Else
                            If status = 4 Then
                                Return "Linked Database_Files must be included into the DLL°4"
                            Else
                                Return String.Empty

                            End If
                        End If
                    End If
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Integer at 2640 from version 21, the offset that version 19 uses for Sequence.
    ''' </summary>
    Public Property RunningCounter() As Integer
        Get
            Return RecordStore.GetInteger(FileNumber, nRunningCounter)
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(FileNumber, nRunningCounter, Value)
        End Set
    End Property

    ''' <summary>
    ''' Offset 192 from version 13, 307 at 11, 291 at 9 and 282 before 9.
    ''' </summary>
    Public Property IsEnabled() As Boolean
        Get
            Return RecordStore.GetBoolean(FileNumber, nIsEnabled)
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(FileNumber, nIsEnabled, Value)
        End Set
    End Property
    ''' <summary>
    ''' Single byte at 2639, immediately before 2640; at version 13 it is at 1927, and it is absent
    ''' below 13.
    ''' </summary>
    Public Property IsReadOnly() As Boolean
        Get
            Return RecordStore.GetBoolean(FileNumber, nIsReadOnly)
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(FileNumber, nIsReadOnly, Value)
        End Set
    End Property
    ''' <summary>
    ''' At offset 0 in every layout and 21 bytes long, so Memo or Comment starts at 21 right after
    ''' it.
    ''' </summary>
    Public Property Category() As String
        Get
            Return RecordStore.GetString(FileNumber, nCategory, 21)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nCategory, Value, 21)
        End Set
    End Property
    ''' <summary>
    ''' Integer four bytes before Description: 2290 to 2294 at version 21.
    ''' </summary>
    Public Property Number() As Integer
        Get
            Return RecordStore.GetInteger(FileNumber, nNumber)
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(FileNumber, nNumber, Value)
        End Set
    End Property
    ''' <summary>
    ''' The length comes from nCommentLength. At version 9 the 40 bytes run from 21 to 61; before
    ''' version 9 the 31 bytes run from 21 to 52.
    ''' </summary>
    Public Property Comment() As String
        Get
            Return RecordStore.GetString(FileNumber, nComment, nCommentLength)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nComment, Value, nCommentLength)
        End Set
    End Property
    ''' <summary>
    ''' In every layout it sits four bytes before the SetSlotTotal table: 226 against 230 from
    ''' version 19, 218 against 222 at 13.
    ''' </summary>
    Public Property Timestamp() As DateTime
        Get
            Return RecordStore.GetDate(FileNumber, nTimestamp)
        End Get
        Set(ByVal Value As DateTime)
            RecordStore.PutDate(FileNumber, nTimestamp, Value)
        End Set
    End Property
    ''' <summary>
    ''' 9-byte string. From version 13 it fills 77 to 86, between Comment and Code.
    ''' </summary>
    Public Property Owner() As String
        Get
            Return RecordStore.GetString(FileNumber, nOwner, 9)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nOwner, Value, 9)
        End Set
    End Property
    ''' <summary>
    ''' 256-byte string, the same width as Notes, from 2359 to 2615 at version 21, where FirstCount
    ''' begins.
    ''' </summary>
    Public Property Extra() As String
        Get
            Return RecordStore.GetString(FileNumber, nExtra, 256)
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(FileNumber, nExtra, Value, 256)
        End Set
    End Property

    ''' <summary>
    ''' Picks one of six bands by Major, from newest (21) down to oldest, and assigns the offset
    ''' fields, then sets nSlotSize and nCommentLength in separate tests. The 19 and 21 bands agree
    ''' up to IsReadOnly at 2639. Within the 21 band, 24.2 adds Identifier at 2656, and 26 inserts
    ''' Notes at 2652, pushing Sequence and Identifier back.
    ''' </summary>
    Private Sub SetOffsets()
        ' Notes (from version 26), Identifier (from 24.2), RunningCounter, KeyTwo and KeyOne (from
        ' 21) get an offset only in the branch below that has them; older layouts keep these -1.
        nNotes = -1
        nRunningCounter = -1
        nKeyTwo = -1
        nKeyOne = -1
        nIdentifier = -1
        ' Bands are tested from highest to lowest, so a file at version 22 lands here and never
        ' reaches the 19 branch.
        If Major >= 21 Then
            nCategory = 0
            nMemo = 21
            nComment = 37
            nReserved = -1
            nOwner = 77
            nCode = 86
            nTitle = 107
            nReference = 128
            nTag = 149
            nIsEnabled = 192
            nPrefix = -1
            nSlot = 193
            nSecondaryAmount = 206
            nTimestamp = 226
            nSlotTotal = 230
            nSlotAmount = 1070
            nStatusCode = 1910
            nCreatedDate = 1912
            nTotal = 1916
            nModifiedDate = 1936
            nRate = 1940
            ' FlagsValue and ShortValue are 2-byte fields written with SetShort: 1960, then 1962,
            ' with Balance following at 1964.
            nFlagsValue = 1960
            nShortValue = 1962
            nBalance = 1964
            nPrimaryAmount = 1984
            nIsActive = 2004
            nIsPending = 2005
            nIsClosed = 2006
            nIsLocked = 2007
            nIsPosted = 2016
            nIndexedText = 2017
            nSubtitle = 2222
            nLabel = 2243
            nShortCode = -1
            nRecordName = 2264
            nNumber = 2290
            nDescription = 2294
            nExtra = 2359
            nFirstCount = 2615
            nSecondCount = 2619
            nThirdCount = 2623
            nIndex = 2627
            nLevel = 2631
            nOrdinal = 2635
            nIsReadOnly = 2639
            ' This test repeats the enclosing one, so these four offsets hold for every version in
            ' this band.
            If Major >= 21 Then
                nRunningCounter = 2640
                nKeyTwo = 2644
                nKeyOne = 2648
                nSequence = 2652
            End If
            ' Sets Identifier for 24.2 up to 26; the next test moves it again for 26 and later.
            If Major >= 24.2 Then
                nIdentifier = 2656
            Else
                nIdentifier = -1
            End If
            ' Notes takes 256 bytes from 2652, so Sequence moves to 2652 + 256 = 2908 and
            ' Identifier to 2908 + 4 = 2912, overwriting the values set just above.
            If Major >= 26 Then
                nNotes = 2652
                nSequence = 2908
                nIdentifier = 2912
            End If
        ElseIf Major >= 19 Then
            ' Same as the 21 layout through IsReadOnly; here Sequence takes 2640, which
            ' RunningCounter holds from 21.
            nCategory = 0
            nMemo = 21
            nComment = 37
            nReserved = -1
            nOwner = 77
            nCode = 86
            nTitle = 107
            nReference = 128
            nTag = 149
            nIsEnabled = 192
            nPrefix = -1
            nSlot = 193
            nSecondaryAmount = 206
            nTimestamp = 226
            nSlotTotal = 230
            nSlotAmount = 1070
            nStatusCode = 1910
            nCreatedDate = 1912
            nTotal = 1916
            nModifiedDate = 1936
            nRate = 1940
            nFlagsValue = 1960
            nShortValue = 1962
            nBalance = 1964
            nPrimaryAmount = 1984
            nIsActive = 2004
            nIsPending = 2005
            nIsClosed = 2006
            nIsLocked = 2007
            nIsPosted = 2016
            nIndexedText = 2017
            nSubtitle = 2222
            nLabel = 2243
            nShortCode = -1
            nRecordName = 2264
            nNumber = 2290
            nDescription = 2294
            nExtra = 2359
            nFirstCount = 2615
            nSecondCount = 2619
            nThirdCount = 2623
            nIndex = 2627
            nLevel = 2631
            nOrdinal = 2635
            nIsReadOnly = 2639
            nSequence = 2640
        ElseIf Major >= 13 Then
            ' Slot entries shrink to 12 bytes, so everything from Timestamp on moves down.
            ' Timestamp is at 218 and SlotTotal at 222, SlotAmount at 222 + 504 = 726, and
            ' StatusCode at 726 + 504 = 1230.
            nCategory = 0
            nMemo = 21
            nComment = 37
            nReserved = -1
            nOwner = 77
            nCode = 86
            nTitle = 107
            nReference = 128
            nTag = 149
            nIsEnabled = 192
            nPrefix = -1
            nSlot = 193
            nSecondaryAmount = 206
            nTimestamp = 218
            nSlotTotal = 222
            nSlotAmount = 726
            nStatusCode = 1230
            nCreatedDate = 1232
            nTotal = 1236
            nModifiedDate = 1248
            nRate = 1252
            nFlagsValue = 1264
            nShortValue = 1266
            nBalance = 1268
            nPrimaryAmount = 1280
            nIsActive = 1293
            nIsPending = 1294
            nIsClosed = 1295
            nIsLocked = 1296
            nIsPosted = 1304
            nIndexedText = 1305
            nSubtitle = 1510
            nLabel = 1531
            nShortCode = -1
            nRecordName = 1552
            nNumber = 1578
            nDescription = 1582
            nExtra = 1647
            nFirstCount = 1903
            nSecondCount = 1907
            nThirdCount = 1911
            nIndex = 1915
            nLevel = 1919
            nOrdinal = 1923
            nIsReadOnly = 1927
            nSequence = 1928
        ElseIf Major >= 11 Then
            ' Comment and Reserved share offset 37 and Owner moves to 192. Of the trailing Integer
            ' fields only FirstCount and SecondCount exist here.
            nCategory = 0
            nMemo = 21
            nComment = 37
            nReserved = 37
            nOwner = 192
            nCode = 201
            nTitle = 222
            nReference = 243
            nTag = 264
            nIsEnabled = 307
            nPrefix = -1
            nSlot = 463
            nSecondaryAmount = 476
            nTimestamp = 484
            nSlotTotal = 488
            nSlotAmount = 824
            nStatusCode = 1160
            nCreatedDate = 1162
            nTotal = 1166
            nModifiedDate = 1174
            nRate = 1178
            nFlagsValue = 1186
            nShortValue = 1188
            nBalance = 1190
            nPrimaryAmount = 1198
            nIsActive = 1207
            nIsPending = 1208
            nIsClosed = 1209
            nIsLocked = 1210
            nIsPosted = 1218
            nIndexedText = 1219
            nSubtitle = 1424
            nLabel = -1
            nShortCode = 1445
            nRecordName = 1451
            nNumber = 1477
            nDescription = 1481
            nExtra = 1546
            nFirstCount = 1802
            nSecondCount = 1806
            nThirdCount = -1
            nIndex = -1
            nLevel = -1
            nOrdinal = -1
            nIsReadOnly = -1
            nSequence = -1
        ElseIf Major >= 9 Then
            ' Memo moves near the end to 1798, and Comment starts at 21, right after Category.
            ' Prefix appears at 292, and Slot has no offset.
            nCategory = 0
            nMemo = 1798
            nComment = 21
            nReserved = 21
            nOwner = 176
            nCode = 185
            nTitle = 206
            nReference = 227
            nTag = 248
            nIsEnabled = 291
            nPrefix = 292
            nSlot = -1
            nSecondaryAmount = 472
            nTimestamp = 480
            nSlotTotal = 484
            nSlotAmount = 820
            nStatusCode = 1156
            nCreatedDate = 1158
            nTotal = 1162
            nModifiedDate = 1170
            nRate = 1174
            nFlagsValue = 1182
            nShortValue = 1184
            nBalance = 1186
            nPrimaryAmount = 1194
            nIsActive = 1203
            nIsPending = 1204
            nIsClosed = 1205
            nIsLocked = 1206
            nIsPosted = 1214
            nIndexedText = 1215
            nSubtitle = 1420
            nLabel = -1
            nShortCode = 1441
            nRecordName = 1447
            nNumber = 1473
            nDescription = 1477
            nExtra = 1542
            nFirstCount = -1
            nSecondCount = -1
            nThirdCount = -1
            nIndex = -1
            nLevel = -1
            nOrdinal = -1
            nIsReadOnly = -1
            nSequence = -1
        Else
            ' Oldest layout: no Memo, a 31-byte Comment through nCommentLength, and Prefix at 429.
            nCategory = 0
            nMemo = -1
            nComment = 21
            nReserved = 21
            nOwner = 167
            nCode = 176
            nTitle = 197
            nReference = 218
            nTag = 239
            nIsEnabled = 282
            nPrefix = 429
            nSlot = -1
            nSecondaryAmount = 454
            nTimestamp = 462
            nSlotTotal = 466
            nSlotAmount = 802
            nStatusCode = 1138
            nCreatedDate = 1140
            nTotal = 1144
            nModifiedDate = 1152
            nRate = 1156
            nFlagsValue = 1164
            nShortValue = 1166
            nBalance = 1168
            nPrimaryAmount = 1176
            nIsActive = 1185
            nIsPending = 1186
            nIsClosed = 1187
            nIsLocked = 1188
            nIsPosted = 1196
            nIndexedText = 1197
            nSubtitle = 1402
            nLabel = -1
            nShortCode = 1423
            nRecordName = 1429
            nNumber = 1455
            nDescription = 1459
            nExtra = 1524
            nFirstCount = -1
            nSecondCount = -1
            nThirdCount = -1
            nIndex = -1
            nLevel = -1
            nOrdinal = -1
            nIsReadOnly = -1
            nSequence = -1
        End If
        ' Stride for both slot tables, chosen apart from the layout bands; versions 19 and 21 and
        ' up share 20.
        If Major >= 19 Then
            nSlotSize = 20
        ElseIf Major >= 13 Then
            nSlotSize = 12
        Else
            nSlotSize = 8
        End If
        If Major >= 9 Then
            nCommentLength = 40
        Else
            nCommentLength = 31
        End If
    End Sub
End Class
