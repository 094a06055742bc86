''' <summary>
''' Gives COM clients access to one form-data record, with two text fields and 56 amounts stored at
''' fixed offsets inside it. SelectRow must be called first. It stores the file handle, reads that
''' record's period and chooses the offsets, and every other member uses this shared state. Title
''' and Note map to fixed text offsets, while Amount and FreeSpace work out each amount's position
''' as the start offset plus the index times the spacing.
''' </summary>
<ComClass(RecordQueue.ClassId, RecordQueue.InterfaceId, RecordQueue.EventsId)>
Public NotInheritable Class RecordQueue

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "95680BAB-542F-48dc-B6A1-5B0D2B3B24A8"
    Public Const InterfaceId As String = "6B4B8318-054E-4030-B527-0846D620F764"
    Public Const EventsId As String = "F021494C-6A8B-4453-AF49-BB2F26D3AC95"
#End Region

    ' A creatable COM class must have a Public Sub New() 
    ' with no parameters, otherwise, the class will not be 
    ' registered in the COM registry and cannot be created 
    ' via CreateObject.
    Public Sub New()
        MyBase.New()
    End Sub

    Private lsFileHandle As Short
    ''' <summary>
    ''' Period of the selected record, used only to choose the amount spacing.
    ''' </summary>
    Private lfPeriod As Double
    Private lsTitleOffset As Short
    Private lsNoteOffset As Short
    Private lsAmountStart As Short
    Private lsAmountSpacing As Short

    Public Function SelectRow(ByVal handle As Short) As Boolean
        lsFileHandle = handle
        ' For a negative handle, False is returned before the period and spacing are read, but the
        ' handle is still stored.
        If lsFileHandle < 0 Then Return False
        lfPeriod = RecordStore.Files(lsFileHandle).Version

        _SetSpacingValues()
        Return True
    End Function

    Public Function FreeSpace() As Short

        Dim lnAmountIndex As Short
        Call ClearRecord(lsFileHandle)
        ' All 56 amount slots are written with zero after ClearRecord. With spacing 12 they lie at
        ' offsets 32, 44, … up to 32+55*12=692. The function always returns 0.
        For lnAmountIndex = 0 To 55
            Call SetDouble(lsFileHandle, lsAmountStart + lnAmountIndex * lsAmountSpacing, 0.0)
        Next lnAmountIndex

        Return 0
    End Function

    Public Property Title() As String
        Get
            Return RecordStore.GetString(lsFileHandle, lsTitleOffset)
        End Get
        Set(ByVal value As String)
            Call SetString(lsFileHandle, lsTitleOffset, value)
        End Set
    End Property

    Public Property Note() As String
        Get
            Return RecordStore.GetString(lsFileHandle, lsNoteOffset)
        End Get
        Set(ByVal value As String)
            Call SetString(lsFileHandle, lsNoteOffset, value)
        End Set
    End Property

    Public Property Amount(Item As Short) As Double
        Get
            Dim Idx As Short
            ' Item is checked against the range 0 to 55 before the offset is computed. For
            ' example, Item 3 with spacing 20 gives 32+3*20=92.
            Idx = Clamp(0, 55, Item)
            Return GetDouble(lsFileHandle, lsAmountStart + Idx * lsAmountSpacing)
        End Get
        Set(value As Double)
            Dim Idx As Short
            Idx = Clamp(0, 55, Item)
            Call SetDouble(lsFileHandle, lsAmountStart + Idx * lsAmountSpacing, value)
        End Set
    End Property

    Private Sub _SetSpacingValues()
        lsNoteOffset = 0
        lsTitleOffset = 16
        lsAmountStart = 32
        ' A period of 19 or more spaces the amounts 20 apart, and anything lower spaces them 12
        ' apart. For example, period 18.5 gives 12.
        If lfPeriod >= 19 Then
            lsAmountSpacing = 20
        Else
            lsAmountSpacing = 12
        End If
    End Sub

End Class
