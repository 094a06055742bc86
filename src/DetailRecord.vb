''' <summary>
''' Exposes one record of an open RecordStore file as typed, COM-visible properties. Most properties
''' read or write a value at a position within the current record. Load stores the file number,
''' reads that file's Version and calls ResolveOffsets. ResolveOffsets fills every position field
''' from a table chosen by version thresholds (9, 11, 12, 17, 19 and 23), so the same property maps
''' to different positions in files of different layouts. Properties pass _fileNum, the resolved
''' position and, for most strings, a width to RecordStore's typed getters and setters. The class
''' holds no record data itself, and Load must run before any property is used because until then
''' every position is zero.
''' </summary>
<ComClass("8e05f7fe-1cfc-494c-b396-80553dee9268", "73b7efd3-6e3c-4d68-a550-cc1358a919d1", "859f5396-aa6a-4e97-9396-3f0ec8d91b4a")> Public NotInheritable Class DetailRecord

#Region "Members"

    ''' <summary>
    ''' File number passed to every RecordStore call; Load stores it even when it is negative.
    ''' </summary>
    Private _fileNum As Short
    ''' <summary>
    ''' Layout version read from RecordStore.Files during Load; ResolveOffsets, Version and
    ''' VersionText all read it.
    ''' </summary>
    Private _versionNum As Double

    ''' <summary>
    ''' Each _iDX_ field is the position of one value within the record for the loaded version,
    ''' filled by ResolveOffsets; a version that lacks the value gets -1, and that -1 is still
    ''' passed to RecordStore as it stands.
    ''' </summary>
    Private _iDX_Caption As Short
    Private _iDX_Subject As Short
    Private _iDX_CreatedOn As Short
    Private _iDX_Author As Short
    Private _iDX_Keywords As Short
    Private _iDX_Code As Short
    Private _iDX_Notes As Short
    Private _iDX_Kind As Short
    Private _iDX_Extra1 As Short
    Private _iDX_Extra2 As Short
    Private _iDX_Extra3 As Short
    Private _iDX_Extra4 As Short
    Private _iDX_Extra5 As Short
    Private _iDX_Extra6 As Short
    Private _iDX_Publisher As Short
    Private _iDX_Edition As Short
    Private _iDX_ReleasedOn As Short
    Private _iDX_Vendor As Short
    Private _iDX_Product As Short
    Private _iDX_Homepage As Short
    Private _iDX_IsEnabled As Short
    Private _iDX_Contact As Short
    Private _iDX_Level As Short
    Private _iDX_Quantity As Short
    Private _iDX_Limit As Short
    Private _iDX_Ratio As Short
    Private _iDX_Rank As Short
    Private _iDX_ModifiedOn As Short
    Private _iDX_Weight As Short
    Private _iDX_Depth As Short
    Private _iDX_Width As Short
    Private _iDX_Remarks As Short
    Private _iDX_Grade As Short
    Private _iDX_ExpiresOn As Short
    Private _iDX_Reference As Short
    Private _iDX_Identifier As Short
    Private _iDX_Tag As Short
    Private _iDX_Sequence As Short
    Private _iDX_Batch As Short
    Private _iDX_Owner As Short
    Private _iDX_Region As Short
    Private _iDX_Minimum As Short
    Private _iDX_Maximum As Short
    Private _iDX_IsVisible As Short
    Private _iDX_StartedOn As Short
    Private _iDX_Revision As Short
    Private _iDX_IsLocked As Short
    Private _iDX_Mode As Short
    Private _iDX_IsHidden As Short
    Private _iDX_Slot As Short
    Private _iDX_IsArchived As Short
    Private _iDX_Template As Short
    Private _iDX_Flags As Short
    Private _iDX_Location As Short
    Private _iDX_Amount As Short
    Private _iDX_Symbol As Short
    Private _iDX_Precision As Short
    Private _iDX_IsPublished As Short
    Private _iDX_Title As Short
    Private _iDX_Subtitle As Short
    Private _iDX_Alias As Short
    Private _iDX_Currency As Short
    Private _iDX_Unit As Short
    Private _iDX_IsDefault As Short
    Private _iDX_IsFrozen As Short
    Private _iDX_Id As Short
    Private _iDX_Notice As Short
    Private _iDX_Language As Short

#End Region

    ''' <summary>
    ''' The ComClass attribute needs a public parameterless constructor; the instance addresses
    ''' nothing useful until Load has been called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#Region "Methods"

#Region "Initialization Methods"

    ''' <summary>
    ''' A negative file number returns Nothing, which converts to False for a Boolean result, and
    ''' leaves every position untouched. Any number of zero or more is used directly as an index
    ''' into RecordStore.Files and returns True.
    ''' </summary>
    Public Function Load(ByVal iFileNum As Short) As Boolean
        Dim bReturnValue As Boolean
        ' assume success
        bReturnValue = True

        ' Stored before the sign check, so after a failed Load the properties pass the negative
        ' number on to RecordStore.
        _fileNum = iFileNum
        If _fileNum >= 0 Then
            ' The version must be set before ResolveOffsets runs, because every branch there tests
            ' it.
            _versionNum = RecordStore.Files(_fileNum).Version
            ResolveOffsets()
            Return bReturnValue
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Resets the current record and always returns 0. RecordStore.ClearRecord empties the record
    ''' first, and then Ratio is written as 0.0; swapping the two steps would let the clear undo the
    ''' write. Below version 12 the Ratio position is -1 and is passed as it stands.
    ''' </summary>
    Public Function Heading() As Short
        RecordStore.ClearRecord(_fileNum)
        RecordStore.SetDouble(_fileNum, _iDX_Ratio, 0.0)
        Return 0

    End Function

#End Region

#End Region

#Region "Properties"

    ''' <summary>
    ''' Each string property passes the same width on get and set, and the widths agree with the
    ''' layout. For example, from version 9 Caption sits at 84 with width 31, and Subject follows at
    ''' 115 (84 + 31).
    ''' </summary>
    Public Property Caption() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Caption, 31S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Caption, value, 31S)
        End Set
    End Property

    Public Property Subject() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Subject, 31S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Subject, value, 31S)
        End Set
    End Property

    ''' <summary>
    ''' Dates use GetDate and PutDate, and each date position is followed by the next field four
    ''' places later, e.g. CreatedOn at 199 and Region at 203 from version 12. Below version 12
    ''' CreatedOn's position is -1.
    ''' </summary>
    Public Property CreatedOn() As DateTime
        Get
            Return RecordStore.GetDate(_fileNum, _iDX_CreatedOn)
        End Get
        Set(ByVal value As DateTime)
            RecordStore.PutDate(_fileNum, _iDX_CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Author has a position only from version 12 (1136); the width 31 brings it to StartedOn at
    ''' 1167.
    ''' </summary>
    Public Property Author() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Author, 31S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Author, value, 31S)
        End Set
    End Property

    ''' <summary>
    ''' Keywords at 146 with width 21 ends where Currency begins at 167 from version 9.
    ''' </summary>
    Public Property Keywords() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Keywords, 21S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Keywords, value, 21S)
        End Set
    End Property

    ''' <summary>
    ''' Code at 901 with width 4 reaches Tag at 905 from version 12.
    ''' </summary>
    Public Property Code() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Code, 4S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Code, value, 4S)
        End Set
    End Property

    ''' <summary>
    ''' Location and ExtendedLocation read the same position. Location passes width 40, which fills
    ''' the gap up to Extra1 at 44 in every version; ExtendedLocation passes 39.
    ''' </summary>
    Public Property Location() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Location, 40S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Location, value, 40S)
        End Set
    End Property

    ''' <summary>
    ''' Notes passes no width, so RecordStore's overload without one is called. Its position moves
    ''' with the version: 1048 below version 11, 1072 from 11 up to 12, and 1037 from 12.
    ''' </summary>
    Public Property Notes() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Notes)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Notes, value)
        End Set
    End Property

    Public Property Kind() As Short
        Get
            Return RecordStore.GetShort(_fileNum, _iDX_Kind)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(_fileNum, _iDX_Kind, value)
        End Set
    End Property

    ''' <summary>
    ''' Takes a caller-supplied index rather than the stored Kind value. Indexes 0 to 4 each select
    ''' their own StringTable entry; any other index, including a negative one, yields String.Empty.
    ''' </summary>
    Public ReadOnly Property KindName(ByVal index As Short) As String
        Get
            Select Case index
                Case 0
                    Return StringTable.GetString(1208419198)
                Case 1
                    Return StringTable.GetString(1208419180)
                Case 2
                    Return StringTable.GetString(1208419160)
                Case 3
                    Return StringTable.GetString(1208419142)
                Case 4
                    Return StringTable.GetString(1208419120)
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Formats the version stored by Load with Double.ToString(), which follows the current
    ''' culture, so a fractional version may show a comma as its separator; before Load it shows 0.
    ''' </summary>
    Public ReadOnly Property VersionText() As String
        Get
            Return _versionNum.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Publisher at 879 with width 21 reaches IsFrozen at 900 from version 12.
    ''' </summary>
    Public Property Publisher() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Publisher, 21S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Publisher, value, 21S)
        End Set
    End Property

    ''' <summary>
    ''' Edition at 183 with width 16 ends at 199, which is where CreatedOn starts from version 12
    ''' and Region starts in versions 9 to 11.
    ''' </summary>
    Public Property Edition() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Edition, 16S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Edition, value, 16S)
        End Set
    End Property

    Public Property ReleasedOn() As DateTime
        Get
            Return RecordStore.GetDate(_fileNum, _iDX_ReleasedOn)
        End Get
        Set(ByVal value As DateTime)
            RecordStore.PutDate(_fileNum, _iDX_ReleasedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Vendor at 276 with width 21 reaches Homepage at 297 from version 12.
    ''' </summary>
    Public Property Vendor() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Vendor, 21S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Vendor, value, 21S)
        End Set
    End Property

    Public Property Product() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Product)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Product, value)
        End Set
    End Property

    ''' <summary>
    ''' Homepage at 297 with width 64 reaches Identifier at 361 from version 12.
    ''' </summary>
    Public Property Homepage() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Homepage, 64S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Homepage, value, 64S)
        End Set
    End Property

    Public Property Contact() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Contact, 64S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Contact, value, 64S)
        End Set
    End Property

    Public Property Level() As Short
        Get
            Return RecordStore.GetShort(_fileNum, _iDX_Level)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(_fileNum, _iDX_Level, value)
        End Set
    End Property

    ''' <summary>
    ''' Booleans take one position each, e.g. IsEnabled at 1053 and Level at 1054 from version 12.
    ''' IsEnabled is at 1088 for version 11 and at -1 below that.
    ''' </summary>
    Public Property IsEnabled() As Boolean
        Get
            Return RecordStore.GetBoolean(_fileNum, _iDX_IsEnabled)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(_fileNum, _iDX_IsEnabled, value)
        End Set
    End Property

    ''' <summary>
    ''' Quantity sits at 1116 from version 12, eight places after Amount at 1108, which matches the
    ''' size of Amount's Double; below version 11 its position is -1.
    ''' </summary>
    Public Property Quantity() As Integer
        Get
            Return RecordStore.GetInteger(_fileNum, _iDX_Quantity)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(_fileNum, _iDX_Quantity, value)
        End Set
    End Property

    ''' <summary>
    ''' Limit and Rank are Integers four apart (1090 and 1094 from version 12), and Width follows at
    ''' 1098.
    ''' </summary>
    Public Property Limit() As Integer
        Get
            Return RecordStore.GetInteger(_fileNum, _iDX_Limit)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(_fileNum, _iDX_Limit, value)
        End Set
    End Property

    ''' <summary>
    ''' Ratio has a position only from version 12 (1171); Heading writes 0.0 here after clearing the
    ''' record.
    ''' </summary>
    Public Property Ratio() As Double
        Get
            Return RecordStore.GetDouble(_fileNum, _iDX_Ratio)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(_fileNum, _iDX_Ratio, value)
        End Set
    End Property

    Public Property Rank() As Integer
        Get
            Return RecordStore.GetInteger(_fileNum, _iDX_Rank)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(_fileNum, _iDX_Rank, value)
        End Set
    End Property

    Public Property ModifiedOn() As DateTime
        Get
            Return RecordStore.GetDate(_fileNum, _iDX_ModifiedOn)
        End Get
        Set(ByVal value As DateTime)
            RecordStore.PutDate(_fileNum, _iDX_ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Width, Weight and Depth are Shorts two apart (1098, 1100 and 1102 from version 12), and
    ''' ModifiedOn follows at 1104.
    ''' </summary>
    Public Property Weight() As Short
        Get
            Return RecordStore.GetShort(_fileNum, _iDX_Weight)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(_fileNum, _iDX_Weight, value)
        End Set
    End Property

    Public Property Depth() As Short
        Get
            Return RecordStore.GetShort(_fileNum, _iDX_Depth)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(_fileNum, _iDX_Depth, value)
        End Set
    End Property

    Public Property Width() As Short
        Get
            Return RecordStore.GetShort(_fileNum, _iDX_Width)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(_fileNum, _iDX_Width, value)
        End Set
    End Property

    Public Property Remarks() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Remarks)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Remarks, value)
        End Set
    End Property

    Public Property Grade() As Short
        Get
            Return RecordStore.GetShort(_fileNum, _iDX_Grade)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(_fileNum, _iDX_Grade, value)
        End Set
    End Property

    Public Property ExpiresOn() As DateTime
        Get
            Return RecordStore.GetDate(_fileNum, _iDX_ExpiresOn)
        End Get
        Set(ByVal value As DateTime)
            RecordStore.PutDate(_fileNum, _iDX_ExpiresOn, value)
        End Set
    End Property

    Public Property Reference() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Reference, 64S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Reference, value, 64S)
        End Set
    End Property

    Public Property Identifier() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Identifier, 64S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Identifier, value, 64S)
        End Set
    End Property

    Public Property Tag() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Tag, 7S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Tag, value, 7S)
        End Set
    End Property

    ''' <summary>
    ''' Sequence, Maximum, IsArchived, IsLocked, Mode, Slot, IsHidden and Revision are placed by the
    ''' version 17/19 branch of ResolveOffsets. Each sits eight places later from version 19 than in
    ''' versions 17 and 18.
    ''' </summary>
    Public Property Sequence() As Integer
        Get
            Return RecordStore.GetInteger(_fileNum, _iDX_Sequence)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(_fileNum, _iDX_Sequence, value)
        End Set
    End Property

    Public Property Batch() As Short
        Get
            Return RecordStore.GetShort(_fileNum, _iDX_Batch)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(_fileNum, _iDX_Batch, value)
        End Set
    End Property

    ''' <summary>
    ''' Owner at 703 with width 21 reaches Extra5 at 724 from version 12.
    ''' </summary>
    Public Property Owner() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Owner, 21S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Owner, value, 21S)
        End Set
    End Property

    ''' <summary>
    ''' Region at 203 with width 12 reaches Extra2 at 215 from version 12.
    ''' </summary>
    Public Property Region() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Region, 12S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Region, value, 12S)
        End Set
    End Property

    Public Property Minimum() As Integer
        Get
            Return RecordStore.GetInteger(_fileNum, _iDX_Minimum)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(_fileNum, _iDX_Minimum, value)
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return RecordStore.GetInteger(_fileNum, _iDX_Maximum)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(_fileNum, _iDX_Maximum, value)
        End Set
    End Property

    Public Property IsVisible() As Boolean
        Get
            Return RecordStore.GetBoolean(_fileNum, _iDX_IsVisible)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(_fileNum, _iDX_IsVisible, value)
        End Set
    End Property

    Public Property StartedOn() As DateTime
        Get
            Return RecordStore.GetDate(_fileNum, _iDX_StartedOn)
        End Get
        Set(ByVal value As DateTime)
            RecordStore.PutDate(_fileNum, _iDX_StartedOn, value)
        End Set
    End Property

    Public Property Revision() As Integer
        Get
            Return RecordStore.GetInteger(_fileNum, _iDX_Revision)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(_fileNum, _iDX_Revision, value)
        End Set
    End Property

    Public Property IsLocked() As Boolean
        Get
            Return RecordStore.GetBoolean(_fileNum, _iDX_IsLocked)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(_fileNum, _iDX_IsLocked, value)
        End Set
    End Property

    Public Property Mode() As Short
        Get
            Return RecordStore.GetShort(_fileNum, _iDX_Mode)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(_fileNum, _iDX_Mode, value)
        End Set
    End Property

    Public Property IsHidden() As Boolean
        Get
            Return RecordStore.GetBoolean(_fileNum, _iDX_IsHidden)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(_fileNum, _iDX_IsHidden, value)
        End Set
    End Property

    Public Property Slot() As Short
        Get
            Return RecordStore.GetShort(_fileNum, _iDX_Slot)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(_fileNum, _iDX_Slot, value)
        End Set
    End Property

    Public Property IsArchived() As Boolean
        Get
            Return RecordStore.GetBoolean(_fileNum, _iDX_IsArchived)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(_fileNum, _iDX_IsArchived, value)
        End Set
    End Property

    Public Property Template() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Template, 18S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Template, value, 18S)
        End Set
    End Property

    ''' <summary>
    ''' Indexed view of a run of one-position booleans starting at _iDX_Flags. The index goes
    ''' through RecordStore.Clamp with 1 and 20 and is then reduced by one. For example, from
    ''' version 12 an index of 3, if returned unchanged, gives offset 2 and position 246 (244 + 2).
    ''' Offsets 0 to 19 end at 263, just before Extra4 at 264.
    ''' </summary>
    Public Property SetFlag(ByVal index As Short) As Boolean
        Get
            Dim offset As Short = CShort(RecordStore.Clamp(1S, 20S, index) - 1)
            Return RecordStore.GetBoolean(_fileNum, _iDX_Flags + offset)
        End Get
        Set(ByVal value As Boolean)
            ' The setter repeats the getter's mapping, so a get and a set with the same index
            ' reach the same position.
            Dim offset As Short = CShort(RecordStore.Clamp(1S, 20S, index) - 1)
            RecordStore.SetBoolean(_fileNum, _iDX_Flags + offset, value)
        End Set
    End Property

    Public Property ExtendedLocation() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Location, 39S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Location, value, 39S)
        End Set
    End Property

    Public Property Amount() As Double
        Get
            Return RecordStore.GetDouble(_fileNum, _iDX_Amount)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(_fileNum, _iDX_Amount, value)
        End Set
    End Property

    ''' <summary>
    ''' Symbol at 682 with width 21 reaches Owner at 703 from version 12.
    ''' </summary>
    Public Property Symbol() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Symbol, 21S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Symbol, value, 21S)
        End Set
    End Property

    Public Property Precision() As Short
        Get
            Return RecordStore.GetShort(_fileNum, _iDX_Precision)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(_fileNum, _iDX_Precision, value)
        End Set
    End Property

    ''' <summary>
    ''' Alias at 947 with width 21 reaches Unit at 968 from version 12.
    ''' </summary>
    Public Property [Alias]() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Alias, 21S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Alias, value, 21S)
        End Set
    End Property

    ''' <summary>
    ''' Currency at 167 with width 3 reaches Language at 170 from version 9.
    ''' </summary>
    Public Property Currency() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Currency, 3S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Currency, value, 3S)
        End Set
    End Property

    Public Property Unit() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Unit, 21S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Unit, value, 21S)
        End Set
    End Property

    Public Property IsFrozen() As Boolean
        Get
            Return RecordStore.GetBoolean(_fileNum, _iDX_IsFrozen)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(_fileNum, _iDX_IsFrozen, value)
        End Set
    End Property

    Public Property IsDefault() As Boolean
        Get
            Return RecordStore.GetBoolean(_fileNum, _iDX_IsDefault)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(_fileNum, _iDX_IsDefault, value)
        End Set
    End Property

    ''' <summary>
    ''' Returns the version read by Load; the setter discards its value, so the layout changes only
    ''' through another Load.
    ''' </summary>
    Public Property Version() As Double
        Get
            Return _versionNum
        End Get
        Set(ByVal value As Double)
        End Set
    End Property

    ''' <summary>
    ''' Notice at 426 with width 256 reaches Symbol at 682 from version 12.
    ''' </summary>
    Public Property Notice() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Notice, 256S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Notice, value, 256S)
        End Set
    End Property

    ''' <summary>
    ''' Language at 170 with width 13 reaches Edition at 183 from version 9.
    ''' </summary>
    Public Property Language() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Language, 13S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Language, value, 13S)
        End Set
    End Property

    ''' <summary>
    ''' IsPublished, Title and Subtitle exist only from version 23, at 1210, 1211 and 1248 (1211 +
    ''' 37); below version 23 their positions are -1.
    ''' </summary>
    Public Property IsPublished() As Boolean
        Get
            Return RecordStore.GetBoolean(_fileNum, _iDX_IsPublished)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(_fileNum, _iDX_IsPublished, value)
        End Set
    End Property

    Public Property Title() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Title, 37S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Title, value, 37S)
        End Set
    End Property

    Public Property Subtitle() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Subtitle, 37S)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(_fileNum, _iDX_Subtitle, value, 37S)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Runs three blocks in order: the version 23 fields, then the version 17/19 fields, then the
    ''' main table for versions 12, 11, 9 and below. The last block must stay last. It sets Revision
    ''' to -1 below version 12, which overrides the 1183 the middle block gives every version below
    ''' 17. As a result, versions 12 to 16 keep Revision at 1183, and only versions below 12 end
    ''' with -1.
    ''' </summary>
    Protected Sub ResolveOffsets()

        If _versionNum >= 23 Then
            _iDX_IsPublished = 1210
            _iDX_Title = 1211
            _iDX_Subtitle = 1248
        Else
            _iDX_IsPublished = -1
            _iDX_Title = -1
            _iDX_Subtitle = -1
        End If

        ' From version 19 the run starts at 1191, eight places after the 1183 used for versions 17
        ' and 18. Gaps follow the property types: Sequence at 1191 and Maximum at 1195 are
        ' Integers, while Mode at 1201 and Slot at 1203 are Shorts.
        If _versionNum >= 19 Then
            _iDX_Sequence = 1191
            _iDX_Maximum = 1195
            _iDX_IsArchived = 1199
            _iDX_IsLocked = 1200
            _iDX_Mode = 1201
            _iDX_Slot = 1203
            _iDX_IsHidden = 1205
            _iDX_Revision = 1206
        ElseIf _versionNum >= 17 Then
            _iDX_Sequence = 1183
            _iDX_Maximum = 1187
            _iDX_IsArchived = 1191
            _iDX_IsLocked = 1192
            _iDX_Mode = 1193
            _iDX_Slot = 1195
            _iDX_IsHidden = 1197
            _iDX_Revision = 1198
        Else
            _iDX_Sequence = -1
            _iDX_Maximum = -1
            _iDX_IsArchived = -1
            _iDX_IsLocked = -1
            _iDX_Mode = -1
            _iDX_Slot = -1
            _iDX_IsHidden = -1
            _iDX_Revision = 1183
        End If

        ' From version 12 the table matches version 11 up to Edition at 183. It then inserts the
        ' four-place CreatedOn at 199, which moves each following field of that run four places
        ' on, e.g. Region from 199 to 203 and Flags from 240 to 244.
        If _versionNum >= 12 Then
            _iDX_Id = 0
            _iDX_Location = 4
            _iDX_Extra1 = 44
            _iDX_Caption = 84
            _iDX_Subject = 115
            _iDX_Keywords = 146
            _iDX_Currency = 167
            _iDX_Language = 170
            _iDX_Edition = 183
            _iDX_CreatedOn = 199
            _iDX_Region = 203
            _iDX_Extra2 = 215
            _iDX_Extra3 = 227
            _iDX_IsVisible = 239
            _iDX_Precision = 240
            _iDX_Kind = 242
            _iDX_Flags = 244
            _iDX_Extra4 = 264
            _iDX_Vendor = 276
            _iDX_Homepage = 297
            _iDX_Identifier = 361
            _iDX_Notice = 426
            _iDX_Symbol = 682
            _iDX_Owner = 703
            _iDX_Extra5 = 724
            _iDX_Publisher = 879
            _iDX_IsFrozen = 900
            _iDX_Code = 901
            _iDX_Tag = 905
            _iDX_Product = 912
            _iDX_Template = 928
            _iDX_IsDefault = 946
            _iDX_Alias = 947
            _iDX_Unit = 968
            _iDX_ReleasedOn = 989
            _iDX_Extra6 = 993
            _iDX_Batch = 1031
            _iDX_Minimum = 1033
            _iDX_Notes = 1037
            _iDX_IsEnabled = 1053
            _iDX_Level = 1054
            _iDX_Contact = 1056
            _iDX_Reference = 1074
            _iDX_Grade = 1084
            _iDX_ExpiresOn = 1086
            _iDX_Limit = 1090
            _iDX_Rank = 1094
            _iDX_Width = 1098
            _iDX_Weight = 1100
            _iDX_Depth = 1102
            _iDX_ModifiedOn = 1104
            _iDX_Amount = 1108
            _iDX_Quantity = 1116
            _iDX_Remarks = 1120
            _iDX_Author = 1136
            _iDX_StartedOn = 1167
            _iDX_Ratio = 1171
        ElseIf _versionNum >= 11 Then
            _iDX_Id = 0
            _iDX_Location = 4
            _iDX_Extra1 = 44
            _iDX_Caption = 84
            _iDX_Subject = 115
            _iDX_Keywords = 146
            _iDX_Currency = 167
            _iDX_Language = 170
            _iDX_Edition = 183
            _iDX_CreatedOn = -1
            _iDX_Region = 199
            _iDX_Extra2 = 211
            _iDX_Extra3 = 223
            _iDX_IsVisible = 235
            _iDX_Precision = 236
            _iDX_Kind = 238
            _iDX_Flags = 240
            _iDX_Extra4 = 260
            _iDX_Vendor = 272
            _iDX_Homepage = 293
            _iDX_Identifier = 357
            _iDX_Notice = 422
            _iDX_Symbol = 678
            _iDX_Owner = 699
            _iDX_Extra5 = 720
            _iDX_Publisher = 875
            _iDX_IsFrozen = 896
            _iDX_Code = 897
            _iDX_Tag = 901
            _iDX_Product = 908
            _iDX_Template = 924
            _iDX_IsDefault = 942
            _iDX_Alias = 943
            _iDX_Unit = 964
            _iDX_ReleasedOn = 985
            _iDX_Extra6 = -1
            _iDX_Batch = -1
            _iDX_Minimum = -1
            _iDX_Notes = 1072
            _iDX_IsEnabled = 1088
            _iDX_Level = 1089
            _iDX_Contact = 1091
            _iDX_Reference = 1109
            _iDX_Grade = 1119
            _iDX_ExpiresOn = 1121
            _iDX_Limit = 1125
            _iDX_Rank = 1129
            _iDX_Width = 1133
            _iDX_Weight = 1135
            _iDX_Depth = 1137
            _iDX_ModifiedOn = 1139
            _iDX_Amount = 1143
            _iDX_Quantity = 1151
            _iDX_Remarks = 1155
            _iDX_Author = -1
            _iDX_StartedOn = -1
            _iDX_Ratio = -1
            _iDX_Revision = -1
        ElseIf _versionNum >= 9 Then
            _iDX_Id = 0
            _iDX_Location = 4
            _iDX_Extra1 = 44
            _iDX_Caption = 84
            _iDX_Subject = 115
            _iDX_Keywords = 146
            _iDX_Currency = 167
            _iDX_Language = 170
            _iDX_Edition = 183
            _iDX_CreatedOn = -1
            _iDX_Region = 199
            _iDX_Extra2 = 211
            _iDX_Extra3 = 223
            _iDX_IsVisible = 235
            _iDX_Precision = 236
            _iDX_Kind = 238
            _iDX_Flags = 240
            _iDX_Extra4 = 260
            _iDX_Vendor = 272
            _iDX_Homepage = 293
            _iDX_Identifier = 357
            _iDX_Notice = 422
            _iDX_Symbol = 678
            _iDX_Owner = 699
            _iDX_Extra5 = 720
            _iDX_Publisher = 875
            _iDX_IsFrozen = 896
            _iDX_Code = 897
            _iDX_Tag = 901
            _iDX_Product = 908
            _iDX_Template = 924
            _iDX_IsDefault = 942
            _iDX_Alias = 943
            _iDX_Unit = 964
            _iDX_ReleasedOn = 985
            _iDX_Extra6 = -1
            _iDX_Batch = -1
            _iDX_Minimum = -1
            _iDX_Notes = 1048
            _iDX_IsEnabled = -1
            _iDX_Level = -1
            _iDX_Contact = -1
            _iDX_Reference = -1
            _iDX_Grade = -1
            _iDX_ExpiresOn = -1
            _iDX_Limit = -1
            _iDX_Rank = -1
            _iDX_Width = -1
            _iDX_Weight = -1
            _iDX_Depth = -1
            _iDX_ModifiedOn = -1
            _iDX_Amount = -1
            _iDX_Quantity = -1
            _iDX_Remarks = -1
            _iDX_Author = -1
            _iDX_StartedOn = -1
            _iDX_Ratio = -1
            _iDX_Revision = -1
        Else
            _iDX_Id = 0
            _iDX_Location = 4
            _iDX_Extra1 = 44
            _iDX_Caption = 75
            _iDX_Subject = 106
            _iDX_Keywords = 137
            _iDX_Currency = 158
            _iDX_Language = 161
            _iDX_Edition = 174
            _iDX_CreatedOn = -1
            _iDX_Region = 190
            _iDX_Extra2 = 202
            _iDX_Extra3 = 214
            _iDX_IsVisible = 226
            _iDX_Precision = 227
            _iDX_Kind = 229
            _iDX_Flags = 231
            _iDX_Extra4 = 251
            _iDX_Vendor = 263
            _iDX_Homepage = 284
            _iDX_Identifier = 348
            _iDX_Notice = 413
            _iDX_Symbol = 669
            _iDX_Owner = 690
            _iDX_Extra5 = 711
            _iDX_Publisher = 857
            _iDX_IsFrozen = 878
            _iDX_Code = 879
            _iDX_Tag = 883
            _iDX_Product = 890
            _iDX_Template = 906
            _iDX_IsDefault = 924
            _iDX_Alias = 925
            _iDX_Unit = 946
            _iDX_Extra6 = -1
            _iDX_ReleasedOn = -1
            _iDX_Batch = -1
            _iDX_Minimum = -1
            _iDX_Notes = 1048
            _iDX_IsEnabled = -1
            _iDX_Level = -1
            _iDX_Contact = -1
            _iDX_Reference = -1
            _iDX_Grade = -1
            _iDX_ExpiresOn = -1
            _iDX_Limit = -1
            _iDX_Rank = -1
            _iDX_Width = -1
            _iDX_Weight = -1
            _iDX_Depth = -1
            _iDX_ModifiedOn = -1
            _iDX_Amount = -1
            _iDX_Quantity = -1
            _iDX_Remarks = -1
            _iDX_Author = -1
            _iDX_StartedOn = -1
            _iDX_Ratio = -1
            _iDX_Revision = -1
        End If

    End Sub

End Class
