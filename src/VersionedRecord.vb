''' <summary>
''' Exposes the fields of one record held by RecordStore as typed, COM-visible properties, and finds
''' each field's byte position from the version of the file the record belongs to. TrySelectRecord
''' must run first: it stores the handle, reads the file's Version and calls SetOffsets, which fills
''' the offset fields for that layout. Every property then reads or writes through RecordStore at
''' those offsets with the stored handle, so one instance tracks whatever record is current under
''' that handle. Repeating groups (four slots, five items and the data bytes) compute their position
''' from a base offset, an index passed through RecordStore.Clamp and a fixed stride.
''' </summary>
<ComClass(VersionedRecord.ClassId, VersionedRecord.InterfaceId, VersionedRecord.EventsId)> _
Public NotInheritable Class VersionedRecord

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "C0AA3308-BFF2-4681-B204-D4382B3370E4"
    Public Const InterfaceId As String = "EF75562F-6B7A-443c-808B-2FB643609FDD"
    Public Const EventsId As String = "F18C17B6-79E3-4890-98BB-120D0103A776"

#End Region

#Region "Members"

    ''' <summary>
    ''' The index into RecordStore.Files and the first argument of every RecordStore call. It keeps
    ''' the last value passed to TrySelectRecord, even a negative one.
    ''' </summary>
    Private recordHandle As Short
    ''' <summary>
    ''' Compared only against whole-number thresholds, so a fractional version uses the layout of
    ''' the next lower threshold; for example, 18.5 gets the version 17 layout.
    ''' </summary>
    Private fileVersion As Double

    ''' <summary>
    ''' Each off field is a byte position within the record for the property of the same name. -1
    ''' marks a field that the current layout lacks, and all of them stay 0 until SetOffsets runs.
    ''' </summary>
    Private offActive As Short
    Private offSlot As Short
    Private offCount As Short
    Private offIndex As Short
    Private offEnabled As Short
    Private offAmount As Short
    Private offItem As Short
    Private offCategory As Short
    Private offOffset As Short
    Private offScale As Short
    Private offChecked As Short
    Private offLocked As Short
    Private offName As Short
    Private offKind As Short
    Private offTitle As Short
    Private offDescription As Short
    Private offHeader As Short
    Private offLabelCode As Short
    Private offLabel As Short
    Private offNote As Short
    Private offExtra As Short
    Private offVisible As Short
    Private offLength As Short
    Private offRowIndex As Short
    Private offData As Short
    ''' <summary>
    ''' The length of the DataByte region in bytes, which is also the upper bound for its position.
    ''' </summary>
    Private dataSize As Short
    Private offReady As Short
    Private offTotal As Short

#End Region


#Region "Public Methods"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' A negative handle returns False and leaves the offsets as they were, but recordHandle
    ''' already holds the negative value.
    ''' </summary>
    Public Function TrySelectRecord(ByVal handle As Short) As Boolean
        recordHandle = handle
        If recordHandle < 0 Then
            Return False
        End If
        fileVersion = RecordStore.Files(recordHandle).Version
        SetOffsets()
        Return True
    End Function

    ''' <summary>
    ''' After RecordStore.ClearRecord, Amount and Scale are explicitly written as 0.0. The result is
    ''' always 0.
    ''' </summary>
    Public Function Clear() As Short
        RecordStore.ClearRecord(recordHandle)
        RecordStore.SetDouble(recordHandle, offAmount, 0)
        RecordStore.SetDouble(recordHandle, offScale, 0)
        Return 0
    End Function

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The single-byte flags Ready, Enabled, Visible, Locked and Checked sit at consecutive offsets
    ''' in most layouts, for example 3985 to 3989 in the version 19 and later layout. Active sits
    ''' separately, right after the slot group.
    ''' </summary>
    Public Property Active() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offActive)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offActive, value)
        End Set
    End Property

    ''' <summary>
    ''' There are four slots of 18 bytes each: a 2-byte Short followed by 16 text bytes at +2. For
    ''' example, position 3 in the version 19 layout gives 3827 + 36 = 3863 for the number and 3865
    ''' for the text. The 72-byte group ends where offActive begins in every layout (3827 + 72 =
    ''' 3899).
    ''' </summary>
    Public Property SlotNumber(ByVal position As Short) As Short
        Get
            Dim slot As Short = RecordStore.Clamp(1, 4, position)
            Return RecordStore.GetShort(recordHandle, offSlot + (slot - 1S) * 18S)
        End Get
        Set(ByVal value As Short)
            Dim slot As Short = RecordStore.Clamp(1, 4, position)
            RecordStore.SetShort(recordHandle, offSlot + (slot - 1S) * 18S, value)
        End Set
    End Property

    ''' <summary>
    ''' Uses the 16 bytes after each slot's Short, which fill the rest of that slot's 18-byte block.
    ''' </summary>
    Public Property SlotText(ByVal position As Short) As String
        Get
            Dim slot As Short = RecordStore.Clamp(1, 4, position)
            Return RecordStore.GetString(recordHandle, offSlot + (slot - 1S) * 18S + 2S, 16)
        End Get
        Set(ByVal value As String)
            Dim slot As Short = RecordStore.Clamp(1, 4, position)
            RecordStore.SetString(recordHandle, offSlot + (slot - 1S) * 18S + 2S, value, 16)
        End Set
    End Property

    ''' <summary>
    ''' Count, Index, Total and Offset are 4-byte Integers placed four bytes apart (3811, 3815, 3819
    ''' and 3823 in the version 19 layout), and the slot group starts right after them.
    ''' </summary>
    Public Property Count() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offCount)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offCount, value)
        End Set
    End Property

    Public Property Index() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offIndex)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offIndex, value)
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offEnabled)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offEnabled, value)
        End Set
    End Property

    ''' <summary>
    ''' Scale and Amount are Doubles placed 20 bytes apart in the version 19 layout (3945 and 3965),
    ''' but 12 bytes apart in the older layouts, such as 8055 and 8067.
    ''' </summary>
    Public Property Amount() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offAmount)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offAmount, value)
        End Set
    End Property

    ''' <summary>
    ''' There are five items of 18 bytes each: 17 text bytes followed by a flag byte at +17. For
    ''' example, item 2's flag in the version 19 layout is at 4027 + 18 + 17 = 4062, and the 90-byte
    ''' group ends at offLength, 4117.
    ''' </summary>
    Public Property ItemFlag(ByVal position As Short) As Boolean
        Get
            Dim item As Short = RecordStore.Clamp(1, 5, position)
            Return RecordStore.GetBoolean(recordHandle, offItem + (item - 1S) * 18S + 17S)
        End Get
        Set(ByVal value As Boolean)
            Dim item As Short = RecordStore.Clamp(1, 5, position)
            RecordStore.SetBoolean(recordHandle, offItem + (item - 1S) * 18S + 17S, value)
        End Set
    End Property

    Public Property ItemText(ByVal position As Short) As String
        Get
            Dim item As Short = RecordStore.Clamp(1, 5, position)
            Return RecordStore.GetString(recordHandle, offItem + (item - 1S) * 18S, 17)
        End Get
        Set(ByVal value As String)
            Dim item As Short = RecordStore.Clamp(1, 5, position)
            RecordStore.SetString(recordHandle, offItem + (item - 1S) * 18S, value, 17)
        End Set
    End Property

    Public Property Category() As Short
        Get
            Return RecordStore.GetShort(recordHandle, offCategory)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordHandle, offCategory, value)
        End Set
    End Property

    Public Property Offset() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offOffset)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offOffset, value)
        End Set
    End Property

    Public Property Scale() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offScale)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offScale, value)
        End Set
    End Property

    Public Property Checked() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offChecked)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offChecked, value)
        End Set
    End Property

    Public Property Locked() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offLocked)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offLocked, value)
        End Set
    End Property

    Public Property Name() As String
        Get
            Return RecordStore.GetString(recordHandle, offName)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordHandle, offName, value)
        End Set
    End Property

    Public Property Kind() As Short
        Get
            Return RecordStore.GetShort(recordHandle, offKind)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordHandle, offKind, value)
        End Set
    End Property

    ''' <summary>
    ''' In the version 19 layout, the 9-byte Title at 3990 is followed by Description at 4006, and
    ''' Description's 21 bytes end at 4027, where the items begin.
    ''' </summary>
    Public Property Title() As String
        Get
            Return RecordStore.GetString(recordHandle, offTitle, 9)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordHandle, offTitle, value, 9)
        End Set
    End Property

    Public Property Description() As String
        Get
            Return RecordStore.GetString(recordHandle, offDescription, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordHandle, offDescription, value, 21)
        End Set
    End Property

    Public Property Header() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offHeader)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offHeader, value)
        End Set
    End Property

    Public Property LabelCode() As Short
        Get
            Return RecordStore.GetShort(recordHandle, offLabelCode)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordHandle, offLabelCode, value)
        End Set
    End Property

    Public Property Label() As String
        Get
            Return RecordStore.GetString(recordHandle, offLabel, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordHandle, offLabel, value, 21)
        End Set
    End Property

    Public Property Note() As String
        Get
            Return RecordStore.GetString(recordHandle, offNote, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordHandle, offNote, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Extra and Note are 21 bytes each. In the version 19 layout they run 4121 to 4142 to 4163,
    ''' which is where the row index or the data bytes begin.
    ''' </summary>
    Public Property Extra() As String
        Get
            Return RecordStore.GetString(recordHandle, offExtra, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordHandle, offExtra, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Tests GetBoolean at the first byte of each of the five 18-byte item blocks and returns how
    ''' many are true, from 0 to 5.
    ''' </summary>
    Public ReadOnly Property ItemCount() As Short
        Get
            Dim item As Short
            Dim usedCount As Short = 0
            For item = 1 To 5
                If RecordStore.GetBoolean(recordHandle, offItem + (item - 1S) * 18S) Then
                    usedCount += 1S
                End If
            Next item
            Return usedCount
        End Get
    End Property

    Public Property Visible() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offVisible)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offVisible, value)
        End Set
    End Property

    ''' <summary>
    ''' Present only from version 21 onward. For earlier versions, SetOffsets leaves offRowIndex at
    ''' -1.
    ''' </summary>
    Public Property RowIndex() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offRowIndex)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offRowIndex, value)
        End Set
    End Property

    Public Property Length() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offLength)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offLength, value)
        End Set
    End Property

    ''' <summary>
    ''' The 1-based position is passed through RecordStore.Clamp with bounds 1 and dataSize, then
    ''' made zero-based. With the version 21 layout, position 1 reads byte 4167 and position 3949
    ''' reads byte 8115.
    ''' </summary>
    Public Property DataByte(ByVal position As Short) As Byte
        Get
            Dim pos As Short = RecordStore.Clamp(1, dataSize, position) - 1S
            Return RecordStore.GetByte(recordHandle, offData + pos)
        End Get
        Set(ByVal value As Byte)
            Dim pos As Short = RecordStore.Clamp(1, dataSize, position) - 1S
            RecordStore.PutByte(recordHandle, offData + pos, value)
        End Set
    End Property

    Public Property Ready() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offReady)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offReady, value)
        End Set
    End Property

    Public Property Total() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offTotal)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offTotal, value)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The branches test thresholds from highest to lowest, so the first match wins. The Select
    ''' Case runs first only to set offRowIndex to -1 below version 21; its empty case for 21 and
    ''' above leaves the value to the version 19 branch.
    ''' </summary>
    Private Sub SetOffsets()
        Select Case fileVersion
            Case Is >= 21
            Case Else
                offRowIndex = -1
        End Select

        If fileVersion >= 19 Then
            offKind = 0
            offName = 2
            offHeader = 18
            offCount = 3811
            offIndex = 3815
            offTotal = 3819
            offOffset = 3823
            offSlot = 3827
            offActive = 3899
            offLabel = 3900
            offLabelCode = 3941
            offCategory = 3943
            offScale = 3945
            offAmount = 3965
            offReady = 3985
            offEnabled = 3986
            offVisible = 3987
            offLocked = 3988
            offChecked = 3989
            offTitle = 3990
            offDescription = 4006
            offItem = 4027
            offLength = 4117
            offExtra = 4121
            offNote = 4142
            ' Version 21 adds a 4-byte row index at 4163. This moves the data bytes to 4167 and
            ' gives them 3949 bytes instead of the 3698 used by versions 19 and 20.
            If fileVersion >= 21 Then
                offRowIndex = 4163
                offData = 4167
                dataSize = 3949
            Else
                offData = 4163
                dataSize = 3698
            End If
        ElseIf fileVersion >= 17 Then
            offKind = 0
            offName = 2
            offHeader = 18
            offCount = 7921
            offIndex = 7925
            offTotal = 7929
            offOffset = 7933
            offSlot = 7937
            offActive = 8009
            offLabel = 8010
            offLabelCode = 8051
            offCategory = 8053
            offScale = 8055
            offAmount = 8067
            offReady = 8079
            offEnabled = 8080
            offVisible = 8081
            offLocked = 8082
            offChecked = 8083
            offTitle = 8091
            offDescription = 8100
            offItem = 8121
            offLength = 8211
            offExtra = 8215
            offNote = 8236
            offData = 8257
            dataSize = 3306
        ElseIf fileVersion >= 16 Then
            offKind = 0
            offName = 2
            offHeader = 18
            offCount = 6901
            offIndex = 6905
            offTotal = 6909
            offOffset = 6913
            offSlot = 6917
            offActive = 6989
            offLabel = 6990
            offLabelCode = 7031
            offCategory = 7033
            offScale = 7035
            offAmount = 7047
            offReady = 7059
            offEnabled = 7060
            offVisible = 7061
            offLocked = 7062
            offChecked = 7063
            offTitle = 7071
            offDescription = 7080
            offItem = 7101
            offLength = 7191
            offExtra = 7195
            offNote = 7216
            offData = 7237
            dataSize = 3389
        ElseIf fileVersion >= 14 Then
            offKind = 0
            offName = 2
            offHeader = 18
            offCount = 4813
            offIndex = 4817
            offTotal = 4821
            offOffset = 4825
            offSlot = 4829
            offActive = 4901
            offLabel = 4902
            offLabelCode = 4943
            offCategory = 4945
            offScale = 4947
            offAmount = 4959
            offReady = 4971
            offEnabled = 4972
            offVisible = 4973
            offLocked = 4974
            offChecked = 4975
            offTitle = 4983
            offDescription = 4992
            offItem = 5013
            offLength = 5103
            If fileVersion >= 15 Then
                offExtra = 5107
                offNote = 5128
            Else
                offExtra = -1
                offNote = -1
            End If
            offData = 5149
            dataSize = 3389
        ElseIf fileVersion >= 13 Then
            offKind = 0
            offName = -1
            offHeader = -1
            offCount = 4793
            offIndex = 4797
            offTotal = 4801
            offOffset = 4805
            offSlot = 4809
            offActive = 4881
            offLabel = 4882
            offLabelCode = 4923
            offCategory = 4925
            offScale = 4927
            offAmount = 4939
            offReady = 4951
            offEnabled = 4952
            offVisible = 4953
            offLocked = 4954
            offChecked = 4955
            offTitle = 4963
            offDescription = 4972
            offItem = 4993
            offLength = 5083
            offExtra = -1
            offNote = -1
            offData = 5087
            dataSize = 3431
        ElseIf fileVersion >= 11 Then
            offKind = 0
            offName = -1
            offHeader = -1
            offCount = 2
            offIndex = 6
            offTotal = 10
            offOffset = 14
            offSlot = 18
            offActive = 90
            offLabel = 91
            offLabelCode = 132
            offCategory = 134
            offScale = 136
            offAmount = 144
            offReady = 152
            offEnabled = 153
            offVisible = 154
            offLocked = 155
            offChecked = 156
            offTitle = 164
            offDescription = 173
            offItem = 194
            offLength = 284
            offExtra = -1
            offNote = -1
            offData = 288
            dataSize = 2778
        ElseIf fileVersion >= 8 Then
            ' Versions 8 to 10 lack Count, Index, Total, Offset, Ready, Title and Length as well.
            offKind = 0
            offName = -1
            offHeader = -1
            offCount = -1
            offIndex = -1
            offTotal = -1
            offOffset = -1
            offSlot = 66
            offActive = 138
            offLabel = 139
            offLabelCode = 180
            offCategory = 182
            offScale = 184
            offAmount = 192
            offReady = -1
            offEnabled = 201
            offVisible = 202
            offLocked = 203
            offChecked = 204
            offTitle = -1
            offDescription = 205
            offItem = 221
            offLength = -1
            offExtra = -1
            offNote = -1
            offData = 348
            dataSize = 4194
        Else
            offKind = 0
            offName = -1
            offHeader = -1
            offCount = -1
            offIndex = -1
            offTotal = -1
            offOffset = -1
            offSlot = 50
            offActive = 122
            offLabel = 123
            offLabelCode = 166
            offCategory = 168
            offScale = 170
            offAmount = 178
            offReady = -1
            offEnabled = 187
            offVisible = 188
            offLocked = 189
            offChecked = 190
            offDescription = 206
            offTitle = 212
            offItem = 227
            offLength = -1
            offExtra = -1
            offNote = -1
            offData = 348
            dataSize = 4194
        End If
    End Sub

End Class
