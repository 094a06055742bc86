''' <summary>
''' One record of the item line file: the two account numbers of an item and a line of text, read
''' and written in the buffer of the file handle given to Attach. The layout is fixed and the same
''' for every file version; key 2 is the item id. Offsets in bytes: ItemId (Int32) 0,
''' primary value (Int32) 4, secondary value (Int32) 8, LineText 12 (41 bytes, NUL-padded); the
''' record is 53 bytes long.
''' </summary>
Public NotInheritable Class LineReader

#Region "Members"

    Private recordHandle As Short

    Private Const offPrimaryValue As Short = 4
    Private Const offSecondaryValue As Short = 8
    Private Const offLineText As Short = 12
    Private Const lineTextWidth As Short = 41

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Stores the handle of the file whose buffer every member reads and writes. Call it before
    ''' using any other member.
    ''' </summary>
    Public Sub Attach(ByVal handle As Short)
        recordHandle = handle
    End Sub

    ''' <summary>
    ''' The first of the item's two account numbers.
    ''' </summary>
    Public Function GetPrimaryValue() As Integer
        Return RecordStore.GetInteger(recordHandle, offPrimaryValue)
    End Function

    ''' <summary>
    ''' The second of the item's two account numbers.
    ''' </summary>
    Public Function GetSecondaryValue() As Integer
        Return RecordStore.GetInteger(recordHandle, offSecondaryValue)
    End Function

#End Region

#Region "Public Properties"

    Public Property LineText() As String
        Get
            Return RecordStore.GetString(recordHandle, offLineText, lineTextWidth)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordHandle, offLineText, value, lineTextWidth)
        End Set
    End Property

#End Region

End Class
