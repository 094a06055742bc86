''' <summary>
''' The three GUIDs are the COM class, interface and event IDs. Registered COM clients bind to them,
''' so changing a GUID or the public members changes what those clients see.
''' </summary>
<ComClass("EB6F6EF9-DDCD-4e66-B540-4A18FABE1ADE", "52DF9DBC-4B8B-4ca9-A969-873FBF25C761", "D8DBEE60-A617-4327-A66A-92357D4DD836")>
Public NotInheritable Class RecordView

    ''' <summary>
    ''' Index of the record that every accessor reads and writes. It goes straight to RecordStore,
    ''' and this class checks it only for being negative, in Load.
    ''' </summary>
    Private recordIndex As Short
    ''' <summary>
    ''' Version of the loaded record. ApplyLayout and the note accessors compare it against
    ''' whole-number thresholds, so a fractional value falls into the branch of the threshold below
    ''' it.
    ''' </summary>
    Private fileVersion As Double
    ''' <summary>
    ''' Byte offsets inside the record, set by ApplyLayout for the loaded version. A branch assigns
    ''' -1 to a field it gives no position. No accessor here reads the unusedOffset fields.
    ''' </summary>
    Private unusedOffset1 As Short
    ''' <summary>
    ''' The single byte between the entry block and stringField15. Every branch puts it at
    ''' entryOffset + 72, for example 18 + 72 = 90 in version 11.
    ''' </summary>
    Private booleanField1Offset As Short
    ''' <summary>
    ''' Start of the four 18-byte entry slots used by GetNumber, SetNumber, GetText and SetText.
    ''' Every branch assigns it, ranging from 18 in version 11 to 8273 in version 17.
    ''' </summary>
    Private entryOffset As Short
    Private integerField1Offset As Short
    Private booleanField2Offset As Short
    Private integerField2Offset As Short
    Private booleanField3Offset As Short
    Private booleanField4Offset As Short
    Private doubleField1Offset As Short
    Private integerField3Offset As Short
    Private stringField2Offset As Short
    ''' <summary>
    ''' Start of the five 18-byte label slots. GetLabel, SetLabel, GetFlag, SetFlag and LabelCount
    ''' all build their addresses from it. Every branch puts it 90 bytes before stringField17Offset,
    ''' for example 1237 and 1327 in version 11.
    ''' </summary>
    Private labelOffset As Short
    Private stringField3Offset As Short
    Private integerField4Offset As Short
    Private unusedOffset2 As Short
    Private integerField5Offset As Short
    Private shortField1Offset As Short
    Private integerField6Offset As Short
    Private doubleField2Offset As Short
    Private booleanField5Offset As Short
    Private booleanField6Offset As Short
    ''' <summary>
    ''' Start of four 2-byte codes. Every branch puts booleanField15Offset 8 bytes later, for
    ''' example 452 + 8 = 460 in version 11.
    ''' </summary>
    Private codeOffset As Short
    ''' <summary>
    ''' Start of four 80-byte description strides. Every branch puts codeOffset 320 bytes later, for
    ''' example 132 + 320 = 452 in version 11.
    ''' </summary>
    Private descriptionOffset As Short
    Private doubleField3Offset As Short
    Private stringField4Offset As Short
    Private booleanField7Offset As Short
    Private shortField2Offset As Short
    Private integerField7Offset As Short
    Private doubleField4Offset As Short
    Private doubleField5Offset As Short
    Private doubleField6Offset As Short
    Private stringField5Offset As Short
    Private integerField8Offset As Short
    Private stringField6Offset As Short
    Private shortField3Offset As Short
    ''' <summary>
    ''' Start of the 23-byte note slots. Every branch puts it 9 bytes after unusedOffset2, for
    ''' example 630 + 9 = 639 in version 11.
    ''' </summary>
    Private noteOffset As Short
    Private integerField9Offset As Short
    Private integerField10Offset As Short
    Private unusedOffset3 As Short
    Private unusedOffset4 As Short
    Private shortField4Offset As Short
    Private stringField11Offset As Short
    Private stringField12Offset As Short
    Private stringField14Offset As Short
    Private stringField13Offset As Short
    Private stringField15Offset As Short
    Private stringField16Offset As Short
    Private stringField17Offset As Short
    Private stringField18Offset As Short
    ''' <summary>
    ''' Start of ten 21-byte titles spanning 210 bytes. Every branch puts stringField3Offset at
    ''' titleOffset + 210, for example 1352 + 210 = 1562 in version 11.
    ''' </summary>
    Private titleOffset As Short
    Private booleanField8Offset As Short
    Private booleanField9Offset As Short
    Private booleanField10Offset As Short
    Private booleanField11Offset As Short
    Private booleanField12Offset As Short
    Private booleanField13Offset As Short
    Private doubleField7Offset As Short
    Private booleanField14Offset As Short
    Private shortField5Offset As Short
    Private booleanField15Offset As Short
    Private integerField12Offset As Short
    ''' <summary>
    ''' Start of twenty one-byte kinds. Every branch puts descriptionOffset at kindOffset + 20, for
    ''' example 112 + 20 = 132 in version 11.
    ''' </summary>
    Private kindOffset As Short
    Private unusedOffset5 As Short
    Private unusedOffset6 As Short
    Private integerField11Offset As Short
    Private byteField1Offset As Short
    Private stringField9Offset As Short
    Private byteField2Offset As Short
    Private stringField10Offset As Short
    ''' <summary>
    ''' These are positions inside one 23-byte note slot. The text takes 21 bytes from position 0,
    ''' so the flag at position 21 sits right after it. ApplyLayout never sets these two, so
    ''' changing either one moves the field in every version.
    ''' </summary>
    Private noteTextPosition As Short
    Private activeFlagPosition As Short

    ''' <summary>
    ''' Until Load runs, recordIndex and every offset keep their default of 0. Any accessor used
    ''' before Load works on record 0 at offset 0.
    ''' </summary>
    Public Sub New()
        noteTextPosition = 0
        ' Twenty-three bytes per slot, minus 21 bytes of text and one flag byte, leaves position
        ' 22 of each slot. No accessor here reads or writes that byte.
        activeFlagPosition = 21
    End Sub

    ''' <summary>
    ''' Points this view at a record and picks the layout for that record's version. Returns False
    ''' only for a negative index; this method checks no upper bound.
    ''' </summary>
    Public Function Load(record As Short) As Boolean
        ' The index is stored before the check. After a False return, recordIndex holds the
        ' negative value while the offsets stay as the previous Load left them.
        recordIndex = record
        ' Zero passes the test, so record 0 is accepted. Only values from -1 down to -32768 take
        ' the False path.
        If recordIndex < 0 Then
            Return False
        End If
        ' The version is read per record, so each Load picks the layout from the record being
        ' loaded.
        fileVersion = RecordStore.Files(recordIndex).Version
        ' ApplyLayout must run after fileVersion is set, because every accessor depends on the
        ' offsets it writes.
        ApplyLayout()
        ' True reports only that the index was non-negative. Any version is accepted, because
        ' ApplyLayout's final Else takes every version below 11.
        Return True
    End Function

    ''' <summary>
    ''' Clears the current record, then writes 0.0 into each of the seven double fields. Those
    ''' fields end at 0.0 whatever ClearRecord leaves in their bytes. Always returns 0.
    ''' </summary>
    Public Function Reset() As Short
        ' The seven SetDouble calls come after this call, so their 0.0 values are the last writes
        ' to those bytes, whatever ClearRecord leaves there.
        RecordStore.ClearRecord(recordIndex)
        ' These seven calls cover every double the class exposes. In version 21, doubleField1
        ' through doubleField7 sit at 4677, 4657, 4716, 4756, 4776, 4736 and 4629.
        RecordStore.SetDouble(recordIndex, doubleField1Offset, 0.0)
        RecordStore.SetDouble(recordIndex, doubleField2Offset, 0.0)
        RecordStore.SetDouble(recordIndex, doubleField3Offset, 0.0)
        RecordStore.SetDouble(recordIndex, doubleField4Offset, 0.0)
        RecordStore.SetDouble(recordIndex, doubleField5Offset, 0.0)
        RecordStore.SetDouble(recordIndex, doubleField6Offset, 0.0)
        RecordStore.SetDouble(recordIndex, doubleField7Offset, 0.0)
        ' Nothing in the method produces any other value, so a caller testing the result always
        ' sees 0.
        Return 0
    End Function

    Public Property StringField1 As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property BooleanField1 As Boolean
        Get
            ' Reads the single byte right after the entry block. In version 11 that is byte 90; in
            ' version 21 it is byte 4255.
            Return RecordStore.GetBoolean(recordIndex, booleanField1Offset)
        End Get
        Set(value As Boolean)
            ' The neighbouring bytes belong to the last entry slot's text, which ends one byte
            ' earlier, and to stringField15, which starts one byte later. A wider write here would
            ' reach into either of them.
            RecordStore.SetBoolean(recordIndex, booleanField1Offset, value)
        End Set
    End Property

    ''' <summary>
    ''' Entries are four 18-byte slots starting at entryOffset. Each holds a 2-byte number at the
    ''' slot start, then 16 bytes of text. Slots are 1-based: the 1 and 4 passed to Clamp are the
    ''' first and last slot, and (position - 1) turns the slot into a byte stride.
    ''' </summary>
    Public Function GetNumber(index As Short) As Short
        ' The slot arithmetic below holds only for positions from 1 to 4. The bounds passed here
        ' and the 72-byte block size in ApplyLayout must change together.
        Dim position As Short = RecordStore.Clamp(1, 4, index)
        ' For version 21 and slot 3: 4183 + 2 * 18 = 4219. The four slots end at 4183 + 72 = 4255,
        ' where booleanField1Offset starts.
        Return RecordStore.GetShort(recordIndex, CShort(entryOffset + (position - 1) * 18))
    End Function

    Public Sub SetNumber(index As Short, value As Short)
        Dim position As Short = RecordStore.Clamp(1, 4, index)
        ' The address is the same as in GetNumber, so SetNumber(i) writes what GetNumber(i) reads.
        ' In version 11, slot 2 is 18 + 18 = 36.
        RecordStore.SetShort(recordIndex, CShort(entryOffset + (position - 1) * 18), value)
    End Sub

    ''' <summary>
    ''' In version 11, slot 1 text runs from 18 + 0 + 2 = 20 to 35, which ends just before slot 2
    ''' begins at 36.
    ''' </summary>
    Public Function GetText(index As Short) As String
        Dim position As Short = RecordStore.Clamp(1, 4, index)
        ' The +2 skips the slot's number. 2 + 16 fills the 18-byte stride exactly, so a longer
        ' text length would run into the next slot.
        Return RecordStore.GetString(recordIndex, CShort(entryOffset + (position - 1) * 18 + 2), 16)
    End Function

    Public Sub SetText(index As Short, value As String)
        Dim position As Short = RecordStore.Clamp(1, 4, index)
        ' The 16-byte length matches the width GetText reads, so both accessors stay within the
        ' slot. How a value longer than 16 characters is handled is left to RecordStore.SetString.
        RecordStore.SetString(recordIndex, CShort(entryOffset + (position - 1) * 18 + 2), value, 16)
    End Sub

    ''' <summary>
    ''' In version 11 this integer sits at byte 2, right after the two-byte shortField3 at 0. Below
    ''' version 11 ApplyLayout gives it -1. From version 13 up it lies between 4163 and 8257.
    ''' </summary>
    Public Property IntegerField1 As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, integerField1Offset)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(recordIndex, integerField1Offset, value)
        End Set
    End Property

    ''' <summary>
    ''' From version 13 up, ApplyLayout gives this the same offset as IntegerField9, so writing
    ''' either property changes bytes the other reads. In version 11 it sits alone at 1784.
    ''' </summary>
    Public Property BooleanField2 As Boolean
        Get
            Return RecordStore.GetBoolean(recordIndex, booleanField2Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField2Offset, value)
        End Set
    End Property

    ''' <summary>
    ''' In every branch that places it, this sits four bytes after IntegerField1: 6 in version 11
    ''' and 4171 in version 21. Below version 11 it is -1.
    ''' </summary>
    Public Property IntegerField2 As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, integerField2Offset)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(recordIndex, integerField2Offset, value)
        End Set
    End Property

    ''' <summary>
    ''' booleanField3, booleanField4, booleanField8, booleanField6 and booleanField5 form a run of
    ''' five consecutive bytes in every branch. In version 21 they are 4697 to 4701, in that order.
    ''' </summary>
    Public Property BooleanField3 As Boolean
        Get
            Return RecordStore.GetBoolean(recordIndex, booleanField3Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField3Offset, value)
        End Set
    End Property

    ''' <summary>
    ''' In version 11 this is byte 499, between BooleanField3 at 498 and BooleanField8 at 500.
    ''' </summary>
    Public Property BooleanField4 As Boolean
        Get
            Return RecordStore.GetBoolean(recordIndex, booleanField4Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField4Offset, value)
        End Set
    End Property

    ''' <summary>
    ''' Sits right after doubleField2 and right before booleanField3 in each branch, for example
    ''' 482, 490 and 498 in version 11.
    ''' </summary>
    Public Property DoubleField1 As Double
        Get
            Return RecordStore.GetDouble(recordIndex, doubleField1Offset)
        End Get
        Set(value As Double)
            RecordStore.SetDouble(recordIndex, doubleField1Offset, value)
        End Set
    End Property

    ''' <summary>
    ''' Placed only from version 13 up; versions below 13 give it -1. In version 21 it is the four
    ''' bytes 6057 to 6060, right before integerField4.
    ''' </summary>
    Public Property IntegerField3 As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, integerField3Offset)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(recordIndex, integerField3Offset, value)
        End Set
    End Property

    Public Property StringField2 As String
        Get
            ' The 251-byte length is fixed here. Only version 21 places this field, covering 6086
            ' to 6336; every earlier version gets -1 from the Select Case in ApplyLayout.
            Return RecordStore.GetString(recordIndex, stringField2Offset, 251)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField2Offset, value, 251)
        End Set
    End Property

    ''' <summary>
    ''' Labels are five 18-byte slots starting at labelOffset. Each holds 17 bytes of text, followed
    ''' by this flag byte at +17.
    ''' </summary>
    Public Function GetFlag(index As Short) As Boolean
        Dim position As Short = RecordStore.Clamp(1, 5, index)
        ' For version 21 and slot 2: 5507 + 18 + 17 = 5542. Five slots take 90 bytes and end at
        ' 5597, where stringField17Offset starts.
        Return RecordStore.GetBoolean(recordIndex, CShort(labelOffset + (position - 1) * 18 + 17))
    End Function

    Public Sub SetFlag(index As Short, value As Boolean)
        Dim position As Short = RecordStore.Clamp(1, 5, index)
        ' Writes the byte GetFlag reads. LabelCount counts slots whose flag reads True, so setting
        ' a flag here changes that count.
        RecordStore.SetBoolean(recordIndex, CShort(labelOffset + (position - 1) * 18 + 17), value)
    End Sub

    Public Function GetLabel(index As Short) As String
        Dim position As Short = RecordStore.Clamp(1, 5, index)
        ' The 17-byte length stops just before the flag byte. A longer length would overwrite the
        ' slot's flag.
        Return RecordStore.GetString(recordIndex, CShort(labelOffset + (position - 1) * 18), 17)
    End Function

    Public Sub SetLabel(index As Short, value As String)
        Dim position As Short = RecordStore.Clamp(1, 5, index)
        ' In version 11, slot 5 writes 17 bytes from 1237 + 72 = 1309 up to 1325. Its flag at 1326
        ' is the block's last byte before stringField17 at 1327.
        RecordStore.SetString(recordIndex, CShort(labelOffset + (position - 1) * 18), value, 17)
    End Sub

    Public Property StringField3 As String
        Get
            ' These 21 bytes follow the title block directly. In version 21 they run from 5832 to
            ' 5852, and stringField18 starts at 5853.
            Return RecordStore.GetString(recordIndex, stringField3Offset, 21)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField3Offset, value, 21)
        End Set
    End Property

    Public Property IntegerField4 As Integer
        Get
            ' Sits four bytes after integerField3 and right before stringField16 in every branch
            ' from 13 up. In version 17 it is 10184, which is 10188 - 4.
            Return RecordStore.GetInteger(recordIndex, integerField4Offset)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(recordIndex, integerField4Offset, value)
        End Set
    End Property

    Public Property IntegerField5 As Integer
        Get
            ' Below version 13 this is -1. In version 13 it sits right after the last unused area:
            ' 6927 + 33 = 6960.
            Return RecordStore.GetInteger(recordIndex, integerField5Offset)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(recordIndex, integerField5Offset, value)
        End Set
    End Property

    Public Property ShortField1 As Short
        Get
            ' Two bytes between shortField4 and doubleField2; version 11 uses bytes 480 and 481.
            Return RecordStore.GetShort(recordIndex, shortField1Offset)
        End Get
        Set(value As Short)
            RecordStore.SetShort(recordIndex, shortField1Offset, value)
        End Set
    End Property

    Public Property IntegerField6 As Integer
        Get
            ' In every branch from 11 up it sits eight bytes after integerField1 and four before
            ' integerField12. Below 11 it is -1.
            Return RecordStore.GetInteger(recordIndex, integerField6Offset)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(recordIndex, integerField6Offset, value)
        End Set
    End Property

    Public Property DoubleField2 As Double
        Get
            ' First of the pair of doubles that ends where booleanField3 begins. In version 21 the
            ' pair is 4657 and 4677, and booleanField3 follows at 4697.
            Return RecordStore.GetDouble(recordIndex, doubleField2Offset)
        End Get
        Set(value As Double)
            RecordStore.SetDouble(recordIndex, doubleField2Offset, value)
        End Set
    End Property

    Public Property BooleanField5 As Boolean
        Get
            ' Last byte of the five-byte run. In version 11 this is 502, and seven unassigned
            ' bytes, 503 to 509, follow before integerField7.
            Return RecordStore.GetBoolean(recordIndex, booleanField5Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField5Offset, value)
        End Set
    End Property

    Public Property BooleanField6 As Boolean
        Get
            ' In version 21 this is byte 4700, between BooleanField8 at 4699 and BooleanField5 at
            ' 4701.
            Return RecordStore.GetBoolean(recordIndex, booleanField6Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField6Offset, value)
        End Set
    End Property

    ''' <summary>
    ''' Four 2-byte codes starting at codeOffset. For version 21 they cover 4617 to 4624 and end
    ''' where booleanField15Offset starts at 4625.
    ''' </summary>
    Public Function GetCode(index As Short) As Short
        Dim position As Short = RecordStore.Clamp(1, 4, index)
        ' A stride of 2 fits one short per slot. In version 11, slot 4 is 452 + 6 = 458, the last
        ' code before booleanField15 at 460.
        Return RecordStore.GetShort(recordIndex, CShort(codeOffset + (position - 1) * 2))
    End Function

    Public Sub SetCode(index As Short, value As Short)
        Dim position As Short = RecordStore.Clamp(1, 4, index)
        ' The address is the same as in GetCode, so a code written to slot i reads back from slot
        ' i.
        RecordStore.SetShort(recordIndex, CShort(codeOffset + (position - 1) * 2), value)
    End Sub

    ''' <summary>
    ''' Description slots are 80 bytes apart, but only the first 16 bytes of each are read or
    ''' written. For version 21 the four slots end at 4297 + 4 * 80 = 4617, where codeOffset starts.
    ''' </summary>
    Public Function GetDescription(index As Short) As String
        Dim position As Short = RecordStore.Clamp(1, 4, index)
        ' In version 11, slot 3 reads 16 bytes from 132 + 2 * 80 = 292.
        Return RecordStore.GetString(recordIndex, CShort(descriptionOffset + (position - 1) * 80), 16)
    End Function

    Public Sub SetDescription(index As Short, value As String)
        Dim position As Short = RecordStore.Clamp(1, 4, index)
        ' Uses the same address and length as GetDescription. How a value longer than 16
        ' characters is handled is left to RecordStore.SetString.
        RecordStore.SetString(recordIndex, CShort(descriptionOffset + (position - 1) * 80), value, 16)
    End Sub

    Public Property DoubleField3 As Double
        Get
            ' First of four doubles after booleanField7. In version 21, doubleField3,
            ' doubleField6, doubleField4 and doubleField5 sit at 4716, 4736, 4756 and 4776, in
            ' that byte order.
            Return RecordStore.GetDouble(recordIndex, doubleField3Offset)
        End Get
        Set(value As Double)
            RecordStore.SetDouble(recordIndex, doubleField3Offset, value)
        End Set
    End Property

    Public Property StringField4 As String
        Get
            ' These 21 bytes follow stringField18. In version 17 the first unused area comes next
            ' (9908 + 21 = 9929). From version 18 up, integerField11 takes that place.
            Return RecordStore.GetString(recordIndex, stringField4Offset, 21)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField4Offset, value, 21)
        End Set
    End Property

    Public Property BooleanField7 As Boolean
        Get
            ' One byte between shortField2 and doubleField3, for example 516 in version 11.
            Return RecordStore.GetBoolean(recordIndex, booleanField7Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField7Offset, value)
        End Set
    End Property

    Public Property ShortField2 As Short
        Get
            ' Below version 11 this sits 16 bytes after integerField7 (558 to 574). In every later
            ' branch the gap is 4 bytes, for example 510 to 514 in version 11.
            Return RecordStore.GetShort(recordIndex, shortField2Offset)
        End Get
        Set(value As Short)
            RecordStore.SetShort(recordIndex, shortField2Offset, value)
        End Set
    End Property

    Public Property IntegerField7 As Integer
        Get
            ' Comes after a gap that follows booleanField5: version 21 leaves 4702 to 4708
            ' unassigned before this field at 4709.
            Return RecordStore.GetInteger(recordIndex, integerField7Offset)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(recordIndex, integerField7Offset, value)
        End Set
    End Property

    Public Property DoubleField4 As Double
        Get
            ' Third of the four doubles after booleanField7: 4756 in version 21 and 533 in version
            ' 11.
            Return RecordStore.GetDouble(recordIndex, doubleField4Offset)
        End Get
        Set(value As Double)
            RecordStore.SetDouble(recordIndex, doubleField4Offset, value)
        End Set
    End Property

    Public Property DoubleField5 As Double
        Get
            ' Last of the four doubles after booleanField7. In version 21 it is at 4776, and
            ' booleanField12 follows at 4796.
            Return RecordStore.GetDouble(recordIndex, doubleField5Offset)
        End Get
        Set(value As Double)
            RecordStore.SetDouble(recordIndex, doubleField5Offset, value)
        End Set
    End Property

    Public Property DoubleField6 As Double
        Get
            ' Second of the four doubles after booleanField7: 4736 in version 21 and 525 in
            ' version 11.
            Return RecordStore.GetDouble(recordIndex, doubleField6Offset)
        End Get
        Set(value As Double)
            RecordStore.SetDouble(recordIndex, doubleField6Offset, value)
        End Set
    End Property

    Public Property StringField5 As String
        Get
            ' In every branch, unusedOffset2 follows these 80 bytes directly, for example 550 + 80
            ' = 630 in version 11.
            Return RecordStore.GetString(recordIndex, stringField5Offset, 80)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField5Offset, value, 80)
        End Set
    End Property

    Public Property IntegerField8 As Integer
        Get
            ' From version 11 up, these four bytes sit between stringField17 and the title block
            ' (5618 to 5621 in version 21). Below 11 the gap to titleOffset is 16 bytes, from 1398
            ' to 1414.
            Return RecordStore.GetInteger(recordIndex, integerField8Offset)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(recordIndex, integerField8Offset, value)
        End Set
    End Property

    Public Property StringField6 As String
        Get
            ' Only versions 14 and up place this, at 2, between shortField3 and integerField10.
            ' Version 13 and below give it -1.
            Return RecordStore.GetString(recordIndex, stringField6Offset)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField6Offset, value)
        End Set
    End Property

    Public Property ShortField3 As Short
        Get
            ' Every branch puts this at byte 0; it is the one offset that no version moves.
            Return RecordStore.GetShort(recordIndex, shortField3Offset)
        End Get
        Set(value As Short)
            RecordStore.SetShort(recordIndex, shortField3Offset, value)
        End Set
    End Property

    ''' <summary>
    ''' Versions below 13 hold 26 note slots and later ones hold 27. The layouts agree with this:
    ''' the label block starts 26 * 23 or 27 * 23 bytes after noteOffset. All four note accessors
    ''' repeat this count check, and it must stay in step with ApplyLayout.
    ''' </summary>
    Public Function GetNote(index As Short) As String
        Dim count As Short = 27
        ' A fractional version such as 12.5 gets 26 slots here and the version 11 layout in
        ' ApplyLayout, so both agree on 26.
        If fileVersion < 13 Then
            count = 26
        End If
        ' The upper bound passed is count, not 27. In version 11, a slot 27 address would be 639 +
        ' 26 * 23 = 1237, which is labelOffset itself.
        Dim position As Short = RecordStore.Clamp(1, count, index)
        ' For version 21 and slot 27: 4886 + 26 * 23 + 0 = 5484. The text covers 5484 to 5504,
        ' inside the note block that ends at 4886 + 621 = 5507.
        Return RecordStore.GetString(recordIndex, CShort(noteOffset + (position - 1) * 23 + noteTextPosition), 21)
    End Function

    Public Sub SetNote(index As Short, value As String)
        Dim count As Short = 27
        If fileVersion < 13 Then
            count = 26
        End If
        ' In version 11, slot 26 writes text from 639 + 25 * 23 = 1214 to 1234. That slot's flag
        ' is at 1235, and its last byte, 1236, sits right before labelOffset 1237.
        Dim position As Short = RecordStore.Clamp(1, count, index)
        RecordStore.SetString(recordIndex, CShort(noteOffset + (position - 1) * 23 + noteTextPosition), value, 21)
    End Sub

    Public Function GetActive(index As Short) As Boolean
        Dim count As Short = 27
        If fileVersion < 13 Then
            count = 26
        End If
        ' Must use the same count as GetNote, so that text and flag reach the same set of slots
        ' for each version.
        Dim position As Short = RecordStore.Clamp(1, count, index)
        ' The flag sits at position 21 of the same slot, right after the 21-byte text. For slot 1
        ' in version 21 that is 4886 + 21 = 4907.
        Return RecordStore.GetBoolean(recordIndex, CShort(noteOffset + (position - 1) * 23 + activeFlagPosition))
    End Function

    Public Sub SetActive(index As Short, value As Boolean)
        Dim count As Short = 27
        If fileVersion < 13 Then
            count = 26
        End If
        Dim position As Short = RecordStore.Clamp(1, count, index)
        ' Writes the byte GetActive reads. In version 11, slot 2 puts it at 639 + 23 + 21 = 683.
        RecordStore.SetBoolean(recordIndex, CShort(noteOffset + (position - 1) * 23 + activeFlagPosition), value)
    End Sub

    Public Property IntegerField9 As Integer
        Get
            ' Placed only from version 13 up; below 13 it is -1. In version 21 it is at 5969, four
            ' bytes after integerField5 at 5965.
            Return RecordStore.GetInteger(recordIndex, integerField9Offset)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(recordIndex, integerField9Offset, value)
        End Set
    End Property

    Public Property IntegerField10 As Integer
        Get
            ' Versions 14 and up put this at byte 18; version 13 and below give it -1.
            Return RecordStore.GetInteger(recordIndex, integerField10Offset)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(recordIndex, integerField10Offset, value)
        End Set
    End Property

    Public Property StringField7 As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property StringField8 As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property IntegerField11 As Integer
        Get
            ' Only versions 18 and up give this a position, right after stringField4; version 21
            ' places it at 5895.
            Return RecordStore.GetInteger(recordIndex, integerField11Offset)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(recordIndex, integerField11Offset, value)
        End Set
    End Property

    Public Property StringField9 As String
        Get
            ' In version 21, these 32 bytes run from 5900 to 5931 after byteField1, and byteField2
            ' follows at 5932.
            Return RecordStore.GetString(recordIndex, stringField9Offset, 32)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField9Offset, value, 32)
        End Set
    End Property

    Public Property ByteField1 As Byte
        Get
            ' A raw byte, read with GetByte and written with PutByte instead of the Boolean calls.
            ' In version 21 it is at 5899.
            Return RecordStore.GetByte(recordIndex, byteField1Offset)
        End Get
        Set(value As Byte)
            RecordStore.PutByte(recordIndex, byteField1Offset, value)
        End Set
    End Property

    Public Property StringField10 As String
        Get
            ' In version 21, these 32 bytes run from 5933 to 5964, and integerField5 follows at
            ' 5965.
            Return RecordStore.GetString(recordIndex, stringField10Offset, 32)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField10Offset, value, 32)
        End Set
    End Property

    Public Property ByteField2 As Byte
        Get
            ' In version 21 this is the single byte at 5932, between stringField9 and
            ' stringField10.
            Return RecordStore.GetByte(recordIndex, byteField2Offset)
        End Get
        Set(value As Byte)
            RecordStore.PutByte(recordIndex, byteField2Offset, value)
        End Set
    End Property

    Public Property ShortField4 As Short
        Get
            ' Version 11 leaves bytes 476 and 477 unassigned between booleanField9 at 475 and this
            ' field at 478. Below 11 the gap is 524 and 525. From 13 up it follows booleanField9
            ' directly.
            Return RecordStore.GetShort(recordIndex, shortField4Offset)
        End Get
        Set(value As Short)
            RecordStore.SetShort(recordIndex, shortField4Offset, value)
        End Set
    End Property

    Public Property StringField11 As String
        Get
            ' First of four 21-byte strings from version 13 up. In byte order they run
            ' stringField11, stringField14, stringField12, stringField13, so the property order
            ' here differs from the layout.
            Return RecordStore.GetString(recordIndex, stringField11Offset, 21)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField11Offset, value, 21)
        End Set
    End Property

    Public Property StringField12 As String
        Get
            ' In version 21 this is at 6015, after stringField14 at 5994.
            Return RecordStore.GetString(recordIndex, stringField12Offset, 21)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField12Offset, value, 21)
        End Set
    End Property

    Public Property StringField13 As String
        Get
            ' Last of the four-string run: 6036 in version 21, right before integerField3 at 6057.
            Return RecordStore.GetString(recordIndex, stringField13Offset, 21)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField13Offset, value, 21)
        End Set
    End Property

    Public Property StringField14 As String
        Get
            ' Sits second in byte order, between stringField11 and stringField12: 5994 in version
            ' 21.
            Return RecordStore.GetString(recordIndex, stringField14Offset, 21)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField14Offset, value, 21)
        End Set
    End Property

    Public Property StringField15 As String
        Get
            ' Follows booleanField1 directly in every branch, for example 91 in version 11 and
            ' 4256 in version 21.
            Return RecordStore.GetString(recordIndex, stringField15Offset, 21)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField15Offset, value, 21)
        End Set
    End Property

    Public Property StringField16 As String
        Get
            ' Last 21-byte string before stringField2 in version 21 (6065 to 6085); in version 17
            ' it is at 10188.
            Return RecordStore.GetString(recordIndex, stringField16Offset, 21)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField16Offset, value, 21)
        End Set
    End Property

    Public Property StringField17 As String
        Get
            ' Starts right where the label block ends: 5597 in version 21 and 1327 in version 11.
            Return RecordStore.GetString(recordIndex, stringField17Offset, 21)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField17Offset, value, 21)
        End Set
    End Property

    Public Property StringField18 As String
        Get
            ' In version 21 it runs from 5853 to 5873, between stringField3 and stringField4.
            Return RecordStore.GetString(recordIndex, stringField18Offset, 21)
        End Get
        Set(value As String)
            RecordStore.SetString(recordIndex, stringField18Offset, value, 21)
        End Set
    End Property

    Public ReadOnly Property LabelCount As Short
        Get
            Dim index As Short
            Dim count As Short = 0
            ' Walks all five slots whatever fileVersion is, using the same address formula as
            ' GetFlag, so the result is between 0 and 5.
            For index = 1 To 5
                ' In version 21 this tests bytes 5524, 5542, 5560, 5578 and 5596.
                If RecordStore.GetBoolean(recordIndex, CShort(labelOffset + (index - 1) * 18 + 17)) Then
                    count += 1S
                End If
            Next
            ' Only the number of set flags is returned, not which slots hold them. With slots 1
            ' and 4 flagged the result is 2.
            Return count
        End Get
    End Property

    ''' <summary>
    ''' Ten 21-byte titles starting at titleOffset. For version 21, slot 10 starts at 5622 + 9 * 21
    ''' = 5811, and the block ends at 5832, where stringField3Offset starts.
    ''' </summary>
    Public Function GetTitle(index As Short) As String
        Dim position As Short = RecordStore.Clamp(1, 10, index)
        ' In version 11, slot 3 reads from 1352 + 2 * 21 = 1394.
        Return RecordStore.GetString(recordIndex, CShort(titleOffset + (position - 1) * 21), 21)
    End Function

    Public Sub SetTitle(index As Short, value As String)
        Dim position As Short = RecordStore.Clamp(1, 10, index)
        ' The 21-byte length matches the stride, so one title's write ends right where the next
        ' title begins.
        RecordStore.SetString(recordIndex, CShort(titleOffset + (position - 1) * 21), value, 21)
    End Sub

    Public Property BooleanField8 As Boolean
        Get
            ' Last of the five-byte boolean run's middle: 4699 in version 21 and 500 in version
            ' 11.
            Return RecordStore.GetBoolean(recordIndex, booleanField8Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField8Offset, value)
        End Set
    End Property

    Public Property BooleanField9 As Boolean
        Get
            ' Sits right after booleanField10 in every branch, for example 4652 in version 21.
            Return RecordStore.GetBoolean(recordIndex, booleanField9Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField9Offset, value)
        End Set
    End Property

    Public Property BooleanField10 As Boolean
        Get
            ' Sits right after the two-byte shortField5, for example 472 + 2 = 474 in version 11.
            Return RecordStore.GetBoolean(recordIndex, booleanField10Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField10Offset, value)
        End Set
    End Property

    Public Property BooleanField11 As Boolean
        Get
            ' In version 21 this is byte 4627, between booleanField14 at 4626 and booleanField13
            ' at 4628.
            Return RecordStore.GetBoolean(recordIndex, booleanField11Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField11Offset, value)
        End Set
    End Property

    Public Property BooleanField12 As Boolean
        Get
            ' Sits right after doubleField5 and right before stringField5, for example 549 in
            ' version 11.
            Return RecordStore.GetBoolean(recordIndex, booleanField12Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField12Offset, value)
        End Set
    End Property

    Public Property BooleanField13 As Boolean
        Get
            ' In every branch it is the byte right before doubleField7, for example 463 in version
            ' 11 and 4628 in version 21.
            Return RecordStore.GetBoolean(recordIndex, booleanField13Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField13Offset, value)
        End Set
    End Property

    Public Property DoubleField7 As Double
        Get
            ' In version 11 this double spans 464 to 471, and shortField5 starts at 472.
            Return RecordStore.GetDouble(recordIndex, doubleField7Offset)
        End Get
        Set(value As Double)
            RecordStore.SetDouble(recordIndex, doubleField7Offset, value)
        End Set
    End Property

    Public Property BooleanField14 As Boolean
        Get
            ' In version 21 this is byte 4626, one byte after booleanField15, which sits right
            ' after the code block.
            Return RecordStore.GetBoolean(recordIndex, booleanField14Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField14Offset, value)
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the same byte as BooleanField14, as a character instead of a Boolean.
    ''' Setting either property changes what the other returns.
    ''' </summary>
    Public Property BooleanField14Letter As String
        Get
            ' ChrW turns the stored byte into a single character. The getter returns whatever code
            ' the setter last wrote, or whatever other byte the file holds there.
            Return ChrW(RecordStore.GetByte(recordIndex, booleanField14Offset)).ToString()
        End Get
        Set(value As String)
            ' Every input, including an empty string or Nothing (which VB compares like an empty
            ' string), ends up as one of the two codes. No input leaves the byte unchanged.
            Dim code As Byte
            ' Only a value equal to this looked-up string stores 65, and any other value stores
            ' 78. The comparison follows the file's Option Compare setting.
            If value = StringTable.Lookup(1208419775) Then
                code = 65
            Else
                code = 78
            End If
            ' This is the same offset BooleanField14 uses, so afterward BooleanField14 returns
            ' whatever RecordStore.GetBoolean makes of the code written here.
            RecordStore.PutByte(recordIndex, booleanField14Offset, code)
        End Set
    End Property

    Public Property ShortField5 As Short
        Get
            Return RecordStore.GetShort(recordIndex, shortField5Offset)
        End Get
        Set(value As Short)
            ' Two bytes right after doubleField7, for example 4649 in version 21.
            RecordStore.SetShort(recordIndex, shortField5Offset, value)
        End Set
    End Property

    Public Property BooleanField15 As Boolean
        Get
            ' The first byte after the code block in every branch: 4625 in version 21 and 460 in
            ' version 11.
            Return RecordStore.GetBoolean(recordIndex, booleanField15Offset)
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(recordIndex, booleanField15Offset, value)
        End Set
    End Property

    ''' <summary>
    ''' Same scheme as BooleanField14Letter, applied to the BooleanField15 byte.
    ''' </summary>
    Public Property BooleanField15Letter As String
        Get
            ' In version 21 this reads byte 4625 and returns the character whose code is that
            ' byte.
            Return ChrW(RecordStore.GetByte(recordIndex, booleanField15Offset)).ToString()
        End Get
        Set(value As String)
            Dim code As Byte
            ' Uses the same lookup key as BooleanField14Letter, so both letter setters accept the
            ' same string.
            If value = StringTable.Lookup(1208419775) Then
                code = 65
            Else
                code = 78
            End If
            RecordStore.PutByte(recordIndex, booleanField15Offset, code)
        End Set
    End Property

    Public Property IntegerField12 As Integer
        Get
            ' Last of four consecutive integers before the entry block. In version 21 it covers
            ' 4179 to 4182, and entryOffset starts at 4183.
            Return RecordStore.GetInteger(recordIndex, integerField12Offset)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(recordIndex, integerField12Offset, value)
        End Set
    End Property

    ''' <summary>
    ''' Twenty one-byte kinds starting at kindOffset. For version 21 they cover 4277 to 4296 and end
    ''' where descriptionOffset starts at 4297.
    ''' </summary>
    Public Function GetKind(index As Short) As Byte
        Dim position As Short = RecordStore.Clamp(1, 20, index)
        ' With a one-byte stride, slot 20 in version 11 is 112 + 19 = 131, the byte right before
        ' descriptionOffset at 132.
        Return RecordStore.GetByte(recordIndex, CShort(kindOffset + (position - 1)))
    End Function

    Public Sub SetKind(index As Short, value As Byte)
        Dim position As Short = RecordStore.Clamp(1, 20, index)
        ' Uses the same address as GetKind, so a value written to slot i reads back from slot i.
        RecordStore.PutByte(recordIndex, kindOffset + (position - 1), value)
    End Sub

    Public Property StringField20 As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property StringField21 As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Sets every offset for fileVersion. Branches are tested from the newest threshold down, so
    ''' each branch covers its version up to the next threshold. Any offset a branch leaves
    ''' unassigned keeps the value from the previous Load on this instance, or 0 on a fresh one.
    ''' Fields sit in a fixed order, and where one follows another the offsets differ by the width
    ''' of the field in between, as the worked examples below show. Moving or resizing one field
    ''' therefore shifts every offset after it in that branch. All offsets are Short. The largest
    ''' here is 10188, so the CShort in the slot accessors stays in range for slots inside their
    ''' clamp bounds.
    ''' </summary>
    Private Sub ApplyLayout()
        ' Versions below 21 get -1 here for stringField2Offset. Only the version 21 branch gives
        ' it a position, at 6086.
        Select Case fileVersion
            ' This case is empty, which leaves stringField2Offset untouched for version 21; the
            ' version 21 branch below assigns it anyway.
            Case Is >= 21
            Case Else
                stringField2Offset = -1
        End Select

        ' An If/ElseIf chain runs at most one branch per call, so every offset set here comes from
        ' a single version's layout.
        If fileVersion >= 21 Then
            shortField3Offset = 0
            stringField6Offset = 2
            integerField10Offset = 18
            ' Version 21 starts these integers 4 bytes later than version 19 (4167 against 4163).
            ' That 4-byte shift holds for every offset through stringField16 (6065 against 6061).
            integerField1Offset = 4167
            integerField2Offset = 4171
            integerField6Offset = 4175
            integerField12Offset = 4179
            ' Version 21 example: four 18-byte entries from 4183 end at 4255. The one-byte
            ' booleanField1 follows, then the 21-byte stringField15 runs from 4256 to 4276.
            entryOffset = 4183
            booleanField1Offset = 4255
            stringField15Offset = 4256
            kindOffset = 4277
            descriptionOffset = 4297
            codeOffset = 4617
            booleanField15Offset = 4625
            booleanField14Offset = 4626
            booleanField11Offset = 4627
            booleanField13Offset = 4628
            ' In versions 19 and 21 the double fields are 20 bytes apart (4629 to 4649 here). In
            ' versions 13 to 18 they are 12 bytes apart, and below 13 they are 8 bytes apart.
            doubleField7Offset = 4629
            ' shortField5 follows the 20-byte doubleField7: 4629 + 20 = 4649.
            shortField5Offset = 4649
            booleanField10Offset = 4651
            booleanField9Offset = 4652
            shortField4Offset = 4653
            shortField1Offset = 4655
            doubleField2Offset = 4657
            doubleField1Offset = 4677
            booleanField3Offset = 4697
            booleanField4Offset = 4698
            booleanField8Offset = 4699
            booleanField6Offset = 4700
            booleanField5Offset = 4701
            ' Seven bytes, 4702 to 4708, stay unassigned between booleanField5 at 4701 and this
            ' field.
            integerField7Offset = 4709
            shortField2Offset = 4713
            booleanField7Offset = 4715
            doubleField3Offset = 4716
            doubleField6Offset = 4736
            doubleField4Offset = 4756
            doubleField5Offset = 4776
            booleanField12Offset = 4796
            stringField5Offset = 4797
            ' unusedOffset2 spans 9 bytes, up to noteOffset at 4886.
            unusedOffset2 = 4877
            ' 27 notes of 23 bytes: 4886 + 621 = 5507, which is labelOffset.
            noteOffset = 4886
            labelOffset = 5507
            ' Starts where the five 18-byte label slots end: 5507 + 90.
            stringField17Offset = 5597
            integerField8Offset = 5618
            titleOffset = 5622
            stringField3Offset = 5832
            stringField18Offset = 5853
            stringField4Offset = 5874
            ' All five unused areas are -1 here; integerField11 through stringField10 take their
            ' room from 5895 on.
            unusedOffset3 = -1
            unusedOffset4 = -1
            unusedOffset1 = -1
            unusedOffset5 = -1
            unusedOffset6 = -1
            ' integerField11 (4 bytes), byteField1 (1), stringField9 (32), byteField2 (1) and
            ' stringField10 (32) add up to 70, so 5895 + 70 = 5965 for integerField5.
            integerField11Offset = 5895
            byteField1Offset = 5899
            stringField9Offset = 5900
            byteField2Offset = 5932
            stringField10Offset = 5933
            integerField5Offset = 5965
            integerField9Offset = 5969
            stringField11Offset = 5973
            stringField14Offset = 5994
            stringField12Offset = 6015
            stringField13Offset = 6036
            integerField3Offset = 6057
            integerField4Offset = 6061
            stringField16Offset = 6065
            ' stringField2 comes last, 21 bytes after stringField16 at 6065.
            stringField2Offset = 6086
            ' This line comes after integerField9Offset is set, so it copies 5969 for this version
            ' rather than a value left from an earlier Load.
            booleanField2Offset = integerField9Offset
        ElseIf fileVersion >= 19 Then
            shortField3Offset = 0
            stringField6Offset = 2
            integerField10Offset = 18
            ' The field order and widths match version 21, shifted 4 bytes earlier throughout.
            ' stringField2 gets -1 from the Select Case above.
            integerField1Offset = 4163
            integerField2Offset = 4167
            integerField6Offset = 4171
            integerField12Offset = 4175
            entryOffset = 4179
            booleanField1Offset = 4251
            stringField15Offset = 4252
            kindOffset = 4273
            descriptionOffset = 4293
            codeOffset = 4613
            booleanField15Offset = 4621
            booleanField14Offset = 4622
            booleanField11Offset = 4623
            booleanField13Offset = 4624
            ' Doubles here are 20 bytes apart as in version 21: 4625 + 20 = 4645 for shortField5.
            doubleField7Offset = 4625
            shortField5Offset = 4645
            booleanField10Offset = 4647
            booleanField9Offset = 4648
            shortField4Offset = 4649
            shortField1Offset = 4651
            doubleField2Offset = 4653
            doubleField1Offset = 4673
            booleanField3Offset = 4693
            booleanField4Offset = 4694
            booleanField8Offset = 4695
            booleanField6Offset = 4696
            booleanField5Offset = 4697
            integerField7Offset = 4705
            shortField2Offset = 4709
            booleanField7Offset = 4711
            doubleField3Offset = 4712
            doubleField6Offset = 4732
            doubleField4Offset = 4752
            doubleField5Offset = 4772
            booleanField12Offset = 4792
            stringField5Offset = 4793
            unusedOffset2 = 4873
            ' 27 notes of 23 bytes from 4882 end at 4882 + 621 = 5503, which is labelOffset.
            noteOffset = 4882
            labelOffset = 5503
            stringField17Offset = 5593
            integerField8Offset = 5614
            titleOffset = 5618
            stringField3Offset = 5828
            stringField18Offset = 5849
            stringField4Offset = 5870
            unusedOffset3 = -1
            unusedOffset4 = -1
            unusedOffset1 = -1
            unusedOffset5 = -1
            unusedOffset6 = -1
            integerField11Offset = 5891
            byteField1Offset = 5895
            stringField9Offset = 5896
            byteField2Offset = 5928
            stringField10Offset = 5929
            integerField5Offset = 5961
            integerField9Offset = 5965
            stringField11Offset = 5969
            stringField14Offset = 5990
            stringField12Offset = 6011
            stringField13Offset = 6032
            integerField3Offset = 6053
            integerField4Offset = 6057
            stringField16Offset = 6061
            ' Set after integerField9Offset, so it picks up 5965.
            booleanField2Offset = integerField9Offset
        ElseIf fileVersion >= 17 Then
            shortField3Offset = 0
            stringField6Offset = 2
            integerField10Offset = 18
            ' 8257 is 4094 bytes past version 19's 4163. The doubles here are 12 bytes apart, for
            ' example 8719 + 12 = 8731 for shortField5.
            integerField1Offset = 8257
            integerField2Offset = 8261
            integerField6Offset = 8265
            integerField12Offset = 8269
            entryOffset = 8273
            booleanField1Offset = 8345
            stringField15Offset = 8346
            kindOffset = 8367
            descriptionOffset = 8387
            codeOffset = 8707
            booleanField15Offset = 8715
            booleanField14Offset = 8716
            booleanField11Offset = 8717
            booleanField13Offset = 8718
            doubleField7Offset = 8719
            shortField5Offset = 8731
            booleanField10Offset = 8733
            booleanField9Offset = 8734
            shortField4Offset = 8735
            shortField1Offset = 8737
            doubleField2Offset = 8739
            doubleField1Offset = 8751
            booleanField3Offset = 8763
            booleanField4Offset = 8764
            booleanField8Offset = 8765
            booleanField6Offset = 8766
            booleanField5Offset = 8767
            integerField7Offset = 8775
            shortField2Offset = 8779
            booleanField7Offset = 8781
            doubleField3Offset = 8782
            doubleField6Offset = 8794
            doubleField4Offset = 8806
            doubleField5Offset = 8818
            booleanField12Offset = 8830
            stringField5Offset = 8831
            unusedOffset2 = 8911
            ' 27 notes end at 8920 + 621 = 9541, which is labelOffset.
            noteOffset = 8920
            labelOffset = 9541
            stringField17Offset = 9631
            integerField8Offset = 9652
            titleOffset = 9656
            stringField3Offset = 9866
            stringField18Offset = 9887
            stringField4Offset = 9908
            ' Version 18 and up put integerField11, byteField1, stringField9, byteField2 and
            ' stringField10 where version 17 has the five unused areas, and integerField5Offset
            ' follows at 9999. Version 17 keeps the unused areas, and integerField5Offset starts
            ' at 10088.
            If fileVersion >= 18 Then
                unusedOffset3 = -1
                unusedOffset4 = -1
                unusedOffset1 = -1
                unusedOffset5 = -1
                unusedOffset6 = -1
                ' Five fields of 4, 1, 32, 1 and 32 bytes take 9929 to 9998, so integerField5
                ' starts at 9999.
                integerField11Offset = 9929
                byteField1Offset = 9933
                stringField9Offset = 9934
                byteField2Offset = 9966
                stringField10Offset = 9967
                integerField5Offset = 9999
                integerField9Offset = 10003
                stringField11Offset = 10007
                stringField14Offset = 10028
                stringField12Offset = 10049
                stringField13Offset = 10070
                integerField3Offset = 10091
                integerField4Offset = 10095
                stringField16Offset = 10099
            Else
                ' In version 17 the five areas run 31, 31, 31, 33 and 33 bytes, from 9929 to
                ' 10088. The version 18 fields get -1.
                unusedOffset3 = 9929
                unusedOffset4 = 9960
                unusedOffset1 = 9991
                unusedOffset5 = 10022
                unusedOffset6 = 10055
                ' -1 marks the five version 18 fields as having no place in version 17.
                integerField11Offset = -1
                byteField1Offset = -1
                stringField9Offset = -1
                byteField2Offset = -1
                stringField10Offset = -1
                ' 10088 is 89 bytes later than version 18's 9999: the 159 unused bytes minus the
                ' 70 bytes of version 18 fields.
                integerField5Offset = 10088
                integerField9Offset = 10092
                stringField11Offset = 10096
                stringField14Offset = 10117
                stringField12Offset = 10138
                stringField13Offset = 10159
                integerField3Offset = 10180
                integerField4Offset = 10184
                stringField16Offset = 10188
            End If
            ' Runs after either inner branch has set integerField9Offset, so it takes 10003 for
            ' version 18 and 10092 for version 17.
            booleanField2Offset = integerField9Offset
        ElseIf fileVersion >= 16 Then
            shortField3Offset = 0
            stringField6Offset = 2
            integerField10Offset = 18
            ' 7237 is 1020 bytes before version 17's 8257; the widths match version 17 up to
            ' stringField4 at 8888.
            integerField1Offset = 7237
            integerField2Offset = 7241
            integerField6Offset = 7245
            integerField12Offset = 7249
            entryOffset = 7253
            booleanField1Offset = 7325
            stringField15Offset = 7326
            kindOffset = 7347
            descriptionOffset = 7367
            codeOffset = 7687
            booleanField15Offset = 7695
            booleanField14Offset = 7696
            booleanField11Offset = 7697
            booleanField13Offset = 7698
            doubleField7Offset = 7699
            shortField5Offset = 7711
            booleanField10Offset = 7713
            booleanField9Offset = 7714
            shortField4Offset = 7715
            shortField1Offset = 7717
            doubleField2Offset = 7719
            doubleField1Offset = 7731
            booleanField3Offset = 7743
            booleanField4Offset = 7744
            booleanField8Offset = 7745
            booleanField6Offset = 7746
            booleanField5Offset = 7747
            integerField7Offset = 7755
            shortField2Offset = 7759
            booleanField7Offset = 7761
            doubleField3Offset = 7762
            doubleField6Offset = 7774
            doubleField4Offset = 7786
            doubleField5Offset = 7798
            booleanField12Offset = 7810
            stringField5Offset = 7811
            unusedOffset2 = 7891
            noteOffset = 7900
            labelOffset = 8521
            stringField17Offset = 8611
            integerField8Offset = 8632
            titleOffset = 8636
            stringField3Offset = 8846
            stringField18Offset = 8867
            stringField4Offset = 8888
            ' The unused areas run 31, 31, 31, 33 and 33 bytes from 8909 and end at 9068, where
            ' integerField5 starts.
            unusedOffset3 = 8909
            unusedOffset4 = 8940
            unusedOffset1 = 8971
            unusedOffset5 = 9002
            unusedOffset6 = 9035
            integerField5Offset = 9068
            integerField9Offset = 9072
            stringField11Offset = 9076
            stringField14Offset = 9097
            stringField12Offset = 9118
            stringField13Offset = 9139
            integerField3Offset = 9160
            integerField4Offset = 9164
            stringField16Offset = 9168
            ' Set after integerField9Offset, so it takes 9072.
            booleanField2Offset = integerField9Offset
        ElseIf fileVersion >= 14 Then
            shortField3Offset = 0
            ' stringField6 and integerField10 get positions from this branch up; version 13 and
            ' below give them -1.
            stringField6Offset = 2
            integerField10Offset = 18
            ' 5149 is 2088 bytes before version 16's 7237; every later offset in this branch keeps
            ' that distance up to stringField16.
            integerField1Offset = 5149
            integerField2Offset = 5153
            integerField6Offset = 5157
            integerField12Offset = 5161
            entryOffset = 5165
            booleanField1Offset = 5237
            stringField15Offset = 5238
            kindOffset = 5259
            descriptionOffset = 5279
            codeOffset = 5599
            booleanField15Offset = 5607
            booleanField14Offset = 5608
            booleanField11Offset = 5609
            booleanField13Offset = 5610
            doubleField7Offset = 5611
            shortField5Offset = 5623
            booleanField10Offset = 5625
            booleanField9Offset = 5626
            shortField4Offset = 5627
            shortField1Offset = 5629
            doubleField2Offset = 5631
            doubleField1Offset = 5643
            booleanField3Offset = 5655
            booleanField4Offset = 5656
            booleanField8Offset = 5657
            booleanField6Offset = 5658
            booleanField5Offset = 5659
            integerField7Offset = 5667
            shortField2Offset = 5671
            booleanField7Offset = 5673
            doubleField3Offset = 5674
            doubleField6Offset = 5686
            doubleField4Offset = 5698
            doubleField5Offset = 5710
            booleanField12Offset = 5722
            stringField5Offset = 5723
            unusedOffset2 = 5803
            ' 27 notes end at 5812 + 621 = 6433, which is labelOffset.
            noteOffset = 5812
            labelOffset = 6433
            stringField17Offset = 6523
            integerField8Offset = 6544
            titleOffset = 6548
            stringField3Offset = 6758
            stringField18Offset = 6779
            stringField4Offset = 6800
            unusedOffset3 = 6821
            unusedOffset4 = 6852
            unusedOffset1 = 6883
            unusedOffset5 = 6914
            unusedOffset6 = 6947
            integerField5Offset = 6980
            integerField9Offset = 6984
            stringField11Offset = 6988
            stringField14Offset = 7009
            stringField12Offset = 7030
            stringField13Offset = 7051
            integerField3Offset = 7072
            integerField4Offset = 7076
            stringField16Offset = 7080
            ' Set after integerField9Offset, so it takes 6984.
            booleanField2Offset = integerField9Offset
        ElseIf fileVersion >= 13 Then
            shortField3Offset = 0
            stringField6Offset = -1
            integerField10Offset = -1
            ' This branch runs 20 bytes earlier than version 14 throughout, for example 5129
            ' against 5149 and 7060 against 7080 for stringField16.
            integerField1Offset = 5129
            integerField2Offset = 5133
            integerField6Offset = 5137
            integerField12Offset = 5141
            entryOffset = 5145
            booleanField1Offset = 5217
            stringField15Offset = 5218
            kindOffset = 5239
            descriptionOffset = 5259
            codeOffset = 5579
            booleanField15Offset = 5587
            booleanField14Offset = 5588
            booleanField11Offset = 5589
            booleanField13Offset = 5590
            doubleField7Offset = 5591
            shortField5Offset = 5603
            booleanField10Offset = 5605
            booleanField9Offset = 5606
            shortField4Offset = 5607
            shortField1Offset = 5609
            doubleField2Offset = 5611
            doubleField1Offset = 5623
            booleanField3Offset = 5635
            booleanField4Offset = 5636
            booleanField8Offset = 5637
            booleanField6Offset = 5638
            booleanField5Offset = 5639
            integerField7Offset = 5647
            shortField2Offset = 5651
            booleanField7Offset = 5653
            doubleField3Offset = 5654
            doubleField6Offset = 5666
            doubleField4Offset = 5678
            doubleField5Offset = 5690
            booleanField12Offset = 5702
            stringField5Offset = 5703
            unusedOffset2 = 5783
            ' From this version up the notes hold 27 slots: 5792 + 621 = 6413, which is
            ' labelOffset.
            noteOffset = 5792
            labelOffset = 6413
            stringField17Offset = 6503
            integerField8Offset = 6524
            titleOffset = 6528
            stringField3Offset = 6738
            stringField18Offset = 6759
            stringField4Offset = 6780
            unusedOffset3 = 6801
            unusedOffset4 = 6832
            unusedOffset1 = 6863
            unusedOffset5 = 6894
            unusedOffset6 = 6927
            integerField5Offset = 6960
            integerField9Offset = 6964
            stringField11Offset = 6968
            stringField14Offset = 6989
            stringField12Offset = 7010
            stringField13Offset = 7031
            integerField3Offset = 7052
            integerField4Offset = 7056
            stringField16Offset = 7060
            booleanField2Offset = integerField9Offset
        ElseIf fileVersion >= 11 Then
            shortField3Offset = 0
            stringField6Offset = -1
            integerField10Offset = -1
            ' This layout starts its integers right after shortField3, at 2, so the entry block
            ' begins at 2 + 16 = 18.
            integerField1Offset = 2
            integerField2Offset = 6
            integerField6Offset = 10
            integerField12Offset = 14
            entryOffset = 18
            booleanField1Offset = 90
            stringField15Offset = 91
            kindOffset = 112
            descriptionOffset = 132
            codeOffset = 452
            booleanField15Offset = 460
            booleanField14Offset = 461
            booleanField11Offset = 462
            booleanField13Offset = 463
            ' Doubles here are 8 bytes apart: 464 + 8 = 472 for shortField5.
            doubleField7Offset = 464
            shortField5Offset = 472
            booleanField10Offset = 474
            booleanField9Offset = 475
            ' Bytes 476 and 477 stay unassigned between booleanField9 at 475 and this field.
            shortField4Offset = 478
            shortField1Offset = 480
            doubleField2Offset = 482
            doubleField1Offset = 490
            booleanField3Offset = 498
            booleanField4Offset = 499
            booleanField8Offset = 500
            booleanField6Offset = 501
            booleanField5Offset = 502
            integerField7Offset = 510
            shortField2Offset = 514
            booleanField7Offset = 516
            doubleField3Offset = 517
            doubleField6Offset = 525
            doubleField4Offset = 533
            doubleField5Offset = 541
            booleanField12Offset = 549
            stringField5Offset = 550
            unusedOffset2 = 630
            ' 26 notes of 23 bytes: 639 + 598 = 1237, which is labelOffset. The note accessors
            ' limit slots to 26 for this version.
            noteOffset = 639
            labelOffset = 1237
            stringField17Offset = 1327
            integerField8Offset = 1348
            titleOffset = 1352
            stringField3Offset = 1562
            stringField18Offset = 1583
            stringField4Offset = 1604
            ' The unused areas run 31, 31, 31, 33 and 33 bytes from 1625 and end at 1784.
            unusedOffset3 = 1625
            unusedOffset4 = 1656
            unusedOffset1 = 1687
            unusedOffset5 = 1718
            unusedOffset6 = 1751
            ' A single byte right after the last unused area: 1751 + 33 = 1784.
            booleanField2Offset = 1784
            ' The fields that first appear in version 13 get -1 here.
            integerField5Offset = -1
            integerField9Offset = -1
            stringField11Offset = -1
            stringField14Offset = -1
            stringField12Offset = -1
            stringField13Offset = -1
            integerField3Offset = -1
            integerField4Offset = -1
            stringField16Offset = -1
        Else
            shortField3Offset = 0
            stringField6Offset = -1
            integerField10Offset = -1
            ' The four integers before the entry block are -1, and entryOffset moves to 66 instead
            ' of following them.
            integerField1Offset = -1
            integerField2Offset = -1
            integerField6Offset = -1
            integerField12Offset = -1
            entryOffset = 66
            booleanField1Offset = 138
            stringField15Offset = 139
            kindOffset = 160
            descriptionOffset = 180
            codeOffset = 500
            booleanField15Offset = 508
            booleanField14Offset = 509
            booleanField11Offset = 510
            booleanField13Offset = 511
            doubleField7Offset = 512
            shortField5Offset = 520
            booleanField10Offset = 522
            booleanField9Offset = 523
            ' Bytes 524 and 525 stay unassigned between booleanField9 at 523 and this field.
            shortField4Offset = 526
            shortField1Offset = 528
            doubleField2Offset = 530
            doubleField1Offset = 538
            booleanField3Offset = 546
            booleanField4Offset = 547
            booleanField8Offset = 548
            booleanField6Offset = 549
            booleanField5Offset = 550
            integerField7Offset = 558
            ' In this layout shortField2 sits 16 bytes after integerField7 (558 to 574), not 4
            ' bytes as in later versions.
            shortField2Offset = 574
            booleanField7Offset = 576
            doubleField3Offset = 577
            doubleField6Offset = 585
            doubleField4Offset = 593
            doubleField5Offset = 601
            booleanField12Offset = 609
            stringField5Offset = 610
            unusedOffset2 = 690
            ' 26 notes again: 699 + 598 = 1297, which is labelOffset.
            noteOffset = 699
            labelOffset = 1297
            stringField17Offset = 1377
            integerField8Offset = 1398
            ' integerField8 at 1398 leaves 16 bytes before titleOffset here, against 4 bytes from
            ' version 11 up.
            titleOffset = 1414
            stringField3Offset = 1624
            stringField18Offset = 1645
            stringField4Offset = 1666
            ' These areas run 31, 31, 33, 33 and 33 bytes, unlike the 31, 31, 31, 33, 33 of later
            ' versions, and end at 1848.
            unusedOffset3 = 1687
            unusedOffset4 = 1718
            unusedOffset1 = 1749
            unusedOffset5 = 1782
            unusedOffset6 = 1815
            ' A single byte right after the last unused area: 1815 + 33 = 1848.
            booleanField2Offset = 1848
            integerField5Offset = -1
            integerField9Offset = -1
            stringField11Offset = -1
            stringField14Offset = -1
            stringField12Offset = -1
            stringField13Offset = -1
            integerField3Offset = -1
            integerField4Offset = -1
            stringField16Offset = -1
        End If
    End Sub

End Class
