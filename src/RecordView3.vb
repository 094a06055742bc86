''' <summary>
''' The three GUIDs are the COM class, interface and event IDs; changing any of them breaks older
''' programs that bind to the registered IDs.
''' </summary>
<ComClass("F354ABBD-584A-4b54-B5D8-4F9C670C0978", "44C280A7-94EF-468d-8721-60BAF44280ED", "A6E548C8-A3CB-48b5-BE1B-5B6728B564AB")>
Public NotInheritable Class RecordView3 : Inherits RecordBase

    Private FilePosition As Short
    Private version As Double
    Private fiCLDataFile As Short
    Private fiCLClientNo As Short
    Private fiCLServerName As Short
    Private fiCLCoName As Short
    Private fiCLCoAddr As Short
    Private fiCLCoCity As Short
    Private fiCLCoState As Short
    Private fiCLCoPhoneNo As Short
    Private fiCLAdmCommentExists As Short
    Private fiCLUseFiscalYear As Short
    Private fiCLDateEnd As Short
    Private fiCLRestoreNo As Short
    Private fiCLCoInvNo As Short
    Private fiCLCoLogon As Short
    Private fiCLRequestMgr As Short
    Private fiCLDefaultCmd As Short
    Private fiCLCoGLFiscalYear As Short
    Private fiCLCoAcctNoUsed As Short
    Private fiCLProvNum As Short
    Private fiCLContact As Short
    Private fiCLCoPostal As Short
    Private fiCLCoPhoneNo2 As Short

    Public Sub New()
        MyBase.New()

    End Sub

    Public Function Activate(ByVal index As Short) As Boolean
        FilePosition = index
        ' A negative index returns False before any field positions are set. Properties must only
        ' be used after a call that returns True.
        If FilePosition < 0 Then
            Return False
        End If
        ' The version must be read before SetFieldPositions, because the position of one field
        ' depends on it.
        version = RecordStore.rDefn(FilePosition).version

        SetFieldPositions()

        Return True
    End Function

    Public Function OpenCheckIndex() As Short
        ' This always returns 0, whatever CheckIndex finds.
        RecordStore.CheckIndex(FilePosition)
        Return 0
    End Function

    Public Property Flags() As Integer
        Get
            Return RecordStore.GetLong(FilePosition, fiCLDataFile)
        End Get

        Set(ByVal Value As Integer)
            RecordStore.Put(FilePosition, fiCLDataFile, Value)
        End Set
    End Property

    Public Property Title() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLClientNo, 40)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLClientNo, Value, 40)
        End Set
    End Property

    Public Property Priority() As Integer
        Get
            Return RecordStore.GetLong(FilePosition, fiCLServerName)
        End Get

        Set(ByVal Value As Integer)
            RecordStore.Put(FilePosition, fiCLServerName, Value)
        End Set
    End Property

    Public Property Description() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLCoName, 65)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLCoName, Value, 65)
        End Set
    End Property

    Public Property Code() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLCoAddr, 21)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLCoAddr, Value, 21)
        End Set
    End Property

    Public Property Label() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLCoCity, 16)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLCoCity, Value, 16)
        End Set
    End Property

    Public Property Rank() As Short
        Get
            Return RecordStore.GetShort(FilePosition, fiCLCoState)
        End Get

        Set(ByVal Value As Short)
            RecordStore.PutShort(FilePosition, fiCLCoState, Value)
        End Set
    End Property

    Public Property [Alias]() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLCoPhoneNo)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLCoPhoneNo, Value)
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return RecordStore.ValueIsValid(FilePosition, fiCLAdmCommentExists)
        End Get

        Set(ByVal Value As Boolean)
            RecordStore.PutValue(FilePosition, fiCLAdmCommentExists, Value)
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return RecordStore.ValueIsValid(FilePosition, fiCLUseFiscalYear)
        End Get

        Set(ByVal Value As Boolean)
            RecordStore.PutValue(FilePosition, fiCLUseFiscalYear, Value)
        End Set
    End Property

    Public Property Tag() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLDateEnd, 21)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLDateEnd, Value, 21)
        End Set
    End Property

    Public Property Timestamp() As String
        Get
            ' The position is -1 for files below version 25.
            Return RecordStore.ConvertDateField(RecordStore.GetValue(FilePosition, fiCLRestoreNo))
        End Get

        Set(ByVal Value As String)
            Dim val As Long
            ' ConvertDate fills val through its second argument. Only that converted number is
            ' stored, not the text.
            RecordStore.ConvertDate(Value, val)
            RecordStore.PutValue(FilePosition, fiCLRestoreNo, val)
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return RecordStore.GetLong(FilePosition, fiCLCoInvNo)
        End Get

        Set(ByVal Value As Integer)
            RecordStore.Put(FilePosition, fiCLCoInvNo, Value)
        End Set
    End Property

    Public Property Unit() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLCoLogon, 2)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLCoLogon, Value, 2)
        End Set
    End Property

    Public Property Level() As Short
        Get
            Return RecordStore.GetShort(FilePosition, fiCLRequestMgr)
        End Get

        Set(ByVal Value As Short)
            RecordStore.PutShort(FilePosition, fiCLRequestMgr, Value)
        End Set
    End Property

    Public Property Path() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLDefaultCmd, 256)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLDefaultCmd, Value, 256)
        End Set
    End Property

    Public Property Suffix() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLCoGLFiscalYear, 5)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLCoGLFiscalYear, Value, 5)
        End Set
    End Property

    Public Property Offset() As Integer
        Get
            Return RecordStore.GetLong(FilePosition, fiCLProvNum)
        End Get

        Set(ByVal Value As Integer)
            RecordStore.Put(FilePosition, fiCLProvNum, Value)
        End Set
    End Property

    Public Property Prefix() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLCoAcctNoUsed, 5)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLCoAcctNoUsed, Value, 5)
        End Set
    End Property

    Public Property Note() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLCoPostal, 21)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLCoPostal, Value, 21)
        End Set
    End Property

    Public Property Remark() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLCoPhoneNo2, 21)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLCoPhoneNo2, Value, 21)
        End Set
    End Property

    Public Property Owner() As String
        Get
            Return RecordStore.GetString(FilePosition, fiCLContact, 31)
        End Get

        Set(ByVal Value As String)
            RecordStore.PutString(FilePosition, fiCLContact, Value, 31)
        End Set
    End Property

    ''' <summary>
    ''' The positions are packed end to end: each one is the previous position plus that field's
    ''' length as the properties use it. For example, 71 + 31 = 102 and 102 + 40 = 142. Changing a
    ''' length means shifting every later position.
    ''' </summary>
    Private Sub SetFieldPositions()
        ' The version 25 layout adds one more field right after 540 + 2 = 542. Older files get -1
        ' for it.
        If Me.version >= 25 Then
            fiCLRestoreNo = 542
        Else
            fiCLRestoreNo = -1
        End If

        ' The field at 0 is read with GetLong, so the next field starts at 4.
        fiCLProvNum = 0
        ' No length is passed for this field. Its room runs from 4 up to the next field at 20.
        fiCLCoPhoneNo = 4
        fiCLDateEnd = 20
        fiCLCoCity = 41
        fiCLCoLogon = 57
        fiCLCoGLFiscalYear = 59
        fiCLCoAcctNoUsed = 64
        fiCLCoState = 69
        fiCLContact = 71


        fiCLClientNo = 102
        fiCLCoPostal = 142
        fiCLCoPhoneNo2 = 163
        fiCLCoAddr = 184
        fiCLCoName = 205

        ' 270 + 256 = 526. After that come three Long fields of 4 bytes each, at 526, 530 and 534.
        fiCLDefaultCmd = 270
        fiCLDataFile = 526
        fiCLServerName = 530
        fiCLCoInvNo = 534
        ' The two Boolean fields take one position each, at 538 and 539. The Short at 540 ends at
        ' 542.
        fiCLUseFiscalYear = 538
        fiCLAdmCommentExists = 539
        fiCLRequestMgr = 540
    End Sub
End Class
