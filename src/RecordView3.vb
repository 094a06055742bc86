''' <summary>
''' Exposes one fixed-layout record held by RecordStore as typed, COM-visible properties. Call
''' Activate first: it stores the file number, reads that file's version and fills the byte offset
''' of every field. After that, each property passes the file number and its field's offset to a
''' RecordStore getter or setter, and most string fields also pass a fixed length. Timestamp is
''' converted between text and a Long, and OpenCheckIndex clears the active record.
''' </summary>
<ComClass("F354ABBD-584A-4b54-B5D8-4F9C670C0978", "44C280A7-94EF-468d-8721-60BAF44280ED", "A6E548C8-A3CB-48b5-BE1B-5B6728B564AB")>
Public NotInheritable Class RecordView3 : Inherits RecordBase

    ''' <summary>
    ''' Index into RecordStore.Files that every accessor passes on; it is 0 until Activate sets it.
    ''' </summary>
    Private fileNumber As Short
    ''' <summary>
    ''' Copied from the file entry in Activate; it decides whether the timestamp field has an
    ''' offset.
    ''' </summary>
    Private version As Double
    ''' <summary>
    ''' Every position field is a byte offset into the record, and all of them stay 0 until
    ''' SetFieldPositions runs.
    ''' </summary>
    Private flagsPosition As Short
    Private titlePosition As Short
    Private priorityPosition As Short
    Private descriptionPosition As Short
    Private codePosition As Short
    Private labelPosition As Short
    Private rankPosition As Short
    Private aliasPosition As Short
    Private visiblePosition As Short
    Private enabledPosition As Short
    Private tagPosition As Short
    Private timestampPosition As Short
    Private widthPosition As Short
    Private unitPosition As Short
    Private levelPosition As Short
    Private pathPosition As Short
    Private suffixPosition As Short
    Private prefixPosition As Short
    Private offsetPosition As Short
    Private ownerPosition As Short
    Private notePosition As Short
    Private remarkPosition As Short

    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Returns False for a negative index but still keeps it in fileNumber, so Activate(-1) leaves
    ''' fileNumber = -1 with the version and offsets unchanged.
    ''' </summary>
    Public Function Activate(ByVal index As Short) As Boolean
        fileNumber = index
        If fileNumber < 0 Then
            Return False
        End If
        ' This must run before SetFieldPositions, because the timestamp offset depends on the
        ' version.
        version = RecordStore.Files(fileNumber).version

        SetFieldPositions()

        Return True
    End Function

    ''' <summary>
    ''' Clears the record for the current fileNumber, so call it only after a successful Activate.
    ''' </summary>
    Public Function OpenCheckIndex() As Short
        ' This always returns 0.
        RecordStore.ClearRecord(fileNumber)
        Return 0
    End Function

    Public Property Flags() As Integer
        Get
            Return RecordStore.GetInteger(fileNumber, flagsPosition)
        End Get

        Set(ByVal Value As Integer)
            RecordStore.SetInteger(fileNumber, flagsPosition, Value)
        End Set
    End Property

    Public Property Title() As String
        Get
            ' The 40-character slot runs from 102 to 142, where Note begins.
            Return RecordStore.GetString(fileNumber, titlePosition, 40)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, titlePosition, Value, 40)
        End Set
    End Property

    Public Property Priority() As Integer
        Get
            Return RecordStore.GetInteger(fileNumber, priorityPosition)
        End Get

        Set(ByVal Value As Integer)
            RecordStore.SetInteger(fileNumber, priorityPosition, Value)
        End Set
    End Property

    Public Property Description() As String
        Get
            Return RecordStore.GetString(fileNumber, descriptionPosition, 65)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, descriptionPosition, Value, 65)
        End Set
    End Property

    Public Property Code() As String
        Get
            Return RecordStore.GetString(fileNumber, codePosition, 21)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, codePosition, Value, 21)
        End Set
    End Property

    Public Property Label() As String
        Get
            Return RecordStore.GetString(fileNumber, labelPosition, 16)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, labelPosition, Value, 16)
        End Set
    End Property

    Public Property Rank() As Short
        Get
            Return RecordStore.GetShort(fileNumber, rankPosition)
        End Get

        Set(ByVal Value As Short)
            RecordStore.SetShort(fileNumber, rankPosition, Value)
        End Set
    End Property

    Public Property [Alias]() As String
        Get
            ' Unlike the other string fields, no length is passed here; the layout gives Alias 16
            ' bytes, from 4 up to Tag at 20.
            Return RecordStore.GetString(fileNumber, aliasPosition)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, aliasPosition, Value)
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return RecordStore.GetBoolean(fileNumber, visiblePosition)
        End Get

        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(fileNumber, visiblePosition, Value)
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return RecordStore.GetBoolean(fileNumber, enabledPosition)
        End Get

        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(fileNumber, enabledPosition, Value)
        End Set
    End Property

    Public Property Tag() As String
        Get
            Return RecordStore.GetString(fileNumber, tagPosition, 21)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, tagPosition, Value, 21)
        End Set
    End Property

    Public Property Timestamp() As String
        Get
            ' The value is stored as a number and only formatted as text on read.
            Return RecordStore.LongToText(RecordStore.GetValue(fileNumber, timestampPosition))
        End Get

        Set(ByVal Value As String)
            Dim val As Long
            ' TextToLong fills val through its second argument. Only that converted number is
            ' stored, not the text.
            RecordStore.TextToLong(Value, val)
            RecordStore.PutValue(fileNumber, timestampPosition, val)
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return RecordStore.GetInteger(fileNumber, widthPosition)
        End Get

        Set(ByVal Value As Integer)
            RecordStore.SetInteger(fileNumber, widthPosition, Value)
        End Set
    End Property

    Public Property Unit() As String
        Get
            ' The 2-character slot runs from 57 to 59, where Suffix begins.
            Return RecordStore.GetString(fileNumber, unitPosition, 2)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, unitPosition, Value, 2)
        End Set
    End Property

    Public Property Level() As Short
        Get
            Return RecordStore.GetShort(fileNumber, levelPosition)
        End Get

        Set(ByVal Value As Short)
            RecordStore.SetShort(fileNumber, levelPosition, Value)
        End Set
    End Property

    Public Property Path() As String
        Get
            ' The 256-character slot runs from 270 to 526, where Flags begins.
            Return RecordStore.GetString(fileNumber, pathPosition, 256)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, pathPosition, Value, 256)
        End Set
    End Property

    Public Property Suffix() As String
        Get
            Return RecordStore.GetString(fileNumber, suffixPosition, 5)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, suffixPosition, Value, 5)
        End Set
    End Property

    Public Property Offset() As Integer
        Get
            Return RecordStore.GetInteger(fileNumber, offsetPosition)
        End Get

        Set(ByVal Value As Integer)
            RecordStore.SetInteger(fileNumber, offsetPosition, Value)
        End Set
    End Property

    Public Property Prefix() As String
        Get
            Return RecordStore.GetString(fileNumber, prefixPosition, 5)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, prefixPosition, Value, 5)
        End Set
    End Property

    Public Property Note() As String
        Get
            Return RecordStore.GetString(fileNumber, notePosition, 21)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, notePosition, Value, 21)
        End Set
    End Property

    Public Property Remark() As String
        Get
            Return RecordStore.GetString(fileNumber, remarkPosition, 21)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, remarkPosition, Value, 21)
        End Set
    End Property

    Public Property Owner() As String
        Get
            Return RecordStore.GetString(fileNumber, ownerPosition, 31)
        End Get

        Set(ByVal Value As String)
            RecordStore.SetString(fileNumber, ownerPosition, Value, 31)
        End Set
    End Property

    Private Sub SetFieldPositions()
        ' A file at version 24.9 gets -1 and one at 25 gets 542, which is just past Level (540
        ' plus 2 bytes for a Short).
        If Me.version >= 25 Then
            timestampPosition = 542
        Else
            timestampPosition = -1
        End If

        ' The field at 0 is read with GetInteger, so the next field starts at 4.
        offsetPosition = 0
        ' Alias covers 4 to 20, and Tag's 21 characters then fill 20 to 41, where Label starts.
        aliasPosition = 4
        tagPosition = 20
        labelPosition = 41
        ' Label's 16 characters end at 57, Unit's 2 end at 59, and Suffix and Prefix take 5 each,
        ' ending at 64 and 69.
        unitPosition = 57
        suffixPosition = 59
        prefixPosition = 64
        ' Rank is a Short, so Owner starts 2 bytes later at 71, and Owner's 31 characters end at
        ' 102, where Title starts.
        rankPosition = 69
        ownerPosition = 71


        titlePosition = 102
        ' Note, Remark and Code take 21 characters each (142, 163, 184), and Description's 65 end
        ' at 270, where Path starts.
        notePosition = 142
        remarkPosition = 163
        codePosition = 184
        descriptionPosition = 205

        pathPosition = 270
        ' Flags, Priority and Width are Integers at 4-byte steps: 526, 530 and 534.
        flagsPosition = 526
        priorityPosition = 530
        widthPosition = 534
        ' The layout leaves one byte each for Enabled (538) and Visible (539).
        enabledPosition = 538
        visiblePosition = 539
        ' Level is a Short ending at 542, the offset Timestamp uses in version 25 and later files.
        levelPosition = 540
    End Sub
End Class
