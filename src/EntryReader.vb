''' <summary>
''' One line record of a header/line file pair (the lines of a document), read and written in the
''' buffer of the file handle given to Attach. The layout is fixed and the same for every file
''' version. Key 1 of a line file is [DocumentKey Int32][LineNumber Int16], so those two come first.
''' Offsets in bytes, widths as RecordStore stores them (Integer 4, Short 2, Double 8, Boolean 1,
''' Date 4, text NUL-padded to its width); the record is 331 bytes long:
''' DocumentKey 0, LineNumber 4, AccountId 6, Amount 10, CostAmount 18, IsPosted 26, JobId 27,
''' IsDebit 31, PhaseId 32, EntryDate 36, Description 40 (41), CostCodeId 81, LegacyAmount 85,
''' UserStamp 93 (17), IsReconciled 110, IsActive 111, Reference 112 (22), ItemId 134, ContactId 138,
''' JournalType 142, TransactionKind 146, ExtraAmount 150, Flags 158, Subtype 162, GroupNumber 166,
''' LinkNumber 170, ReferenceKey 172, SortIndex 176, SerialId 178, IsTaxable 182, UnitPrice 183,
''' Rate 191, CostPrice 199, IsHidden 207, StockQuantity 208, ConversionFactor 216, Markup 224,
''' TaxAmount 232, ExtendedValue 240, SerialNumber 248 (21), EntryKind 269, PostedDate 271,
''' LineType 275, UnitName 279 (11), Quantity 290, SourceId 298, CustomerId 302, VendorId 306,
''' EmployeeId 310, LinkId 314, EntryId 318, ErrorCode 322, ModuleType 324, SourceType 326, Status 328,
''' AllocationType 329.
''' </summary>
Public NotInheritable Class EntryReader

#Region "Members"

    Private recordHandle As Short

    Private Const offDocumentKey As Short = 0
    Private Const offLineNumber As Short = 4
    Private Const offAccountId As Short = 6
    Private Const offAmount As Short = 10
    Private Const offCostAmount As Short = 18
    Private Const offIsPosted As Short = 26
    Private Const offJobId As Short = 27
    Private Const offIsDebit As Short = 31
    Private Const offPhaseId As Short = 32
    Private Const offEntryDate As Short = 36
    Private Const offDescription As Short = 40
    Private Const offCostCodeId As Short = 81
    Private Const offLegacyAmount As Short = 85
    Private Const offUserStamp As Short = 93
    Private Const offIsReconciled As Short = 110
    Private Const offIsActive As Short = 111
    Private Const offReference As Short = 112
    Private Const offItemId As Short = 134
    Private Const offContactId As Short = 138
    Private Const offJournalType As Short = 142
    Private Const offTransactionKind As Short = 146
    Private Const offExtraAmount As Short = 150
    Private Const offFlags As Short = 158
    Private Const offSubtype As Short = 162
    Private Const offGroupNumber As Short = 166
    Private Const offLinkNumber As Short = 170
    Private Const offReferenceKey As Short = 172
    Private Const offSortIndex As Short = 176
    Private Const offSerialId As Short = 178
    Private Const offIsTaxable As Short = 182
    Private Const offUnitPrice As Short = 183
    Private Const offRate As Short = 191
    Private Const offCostPrice As Short = 199
    Private Const offIsHidden As Short = 207
    Private Const offStockQuantity As Short = 208
    Private Const offConversionFactor As Short = 216
    Private Const offMarkup As Short = 224
    Private Const offTaxAmount As Short = 232
    Private Const offExtendedValue As Short = 240
    Private Const offSerialNumber As Short = 248
    Private Const offEntryKind As Short = 269
    Private Const offPostedDate As Short = 271
    Private Const offLineType As Short = 275
    Private Const offUnitName As Short = 279
    Private Const offQuantity As Short = 290
    Private Const offSourceId As Short = 298
    Private Const offCustomerId As Short = 302
    Private Const offVendorId As Short = 306
    Private Const offEmployeeId As Short = 310
    Private Const offLinkId As Short = 314
    Private Const offEntryId As Short = 318
    Private Const offErrorCode As Short = 322
    Private Const offModuleType As Short = 324
    Private Const offSourceType As Short = 326
    Private Const offStatus As Short = 328
    Private Const offAllocationType As Short = 329

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Stores the handle of the file whose buffer every property reads and writes. Call it before
    ''' using any property.
    ''' </summary>
    Public Sub Attach(ByVal handle As Short)
        recordHandle = handle
    End Sub

    ''' <summary>
    ''' Clears the record, then writes zero to every amount explicitly.
    ''' </summary>
    Public Sub Clear()
        RecordStore.ClearRecord(recordHandle)
        RecordStore.SetDouble(recordHandle, offAmount, 0.0)
        RecordStore.SetDouble(recordHandle, offCostAmount, 0.0)
        RecordStore.SetDouble(recordHandle, offLegacyAmount, 0.0)
        RecordStore.SetDouble(recordHandle, offExtraAmount, 0.0)
        RecordStore.SetDouble(recordHandle, offUnitPrice, 0.0)
        RecordStore.SetDouble(recordHandle, offRate, 0.0)
        RecordStore.SetDouble(recordHandle, offCostPrice, 0.0)
        RecordStore.SetDouble(recordHandle, offStockQuantity, 0.0)
        RecordStore.SetDouble(recordHandle, offConversionFactor, 0.0)
        RecordStore.SetDouble(recordHandle, offMarkup, 0.0)
        RecordStore.SetDouble(recordHandle, offTaxAmount, 0.0)
        RecordStore.SetDouble(recordHandle, offExtendedValue, 0.0)
        RecordStore.SetDouble(recordHandle, offQuantity, 0.0)
    End Sub

    ''' <summary>
    ''' The properties read the handle's buffer directly, which always holds the file's current
    ''' record, so there is nothing to load here.
    ''' </summary>
    Public Sub ReadCurrent()
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The document (header) key; first segment of key 1.
    ''' </summary>
    Public Property DocumentKey() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offDocumentKey)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offDocumentKey, value)
        End Set
    End Property

    ''' <summary>
    ''' The line's number within its document; second segment of key 1.
    ''' </summary>
    Public Property LineNumber() As Short
        Get
            Return RecordStore.GetShort(recordHandle, offLineNumber)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordHandle, offLineNumber, value)
        End Set
    End Property

    Public Property AccountId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offAccountId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offAccountId, value)
        End Set
    End Property

    Public Property Amount() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offAmount)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offAmount, value)
        End Set
    End Property

    Public Property CostAmount() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offCostAmount)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offCostAmount, value)
        End Set
    End Property

    Public Property IsPosted() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offIsPosted)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offIsPosted, value)
        End Set
    End Property

    Public Property JobId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offJobId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offJobId, value)
        End Set
    End Property

    Public Property IsDebit() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offIsDebit)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offIsDebit, value)
        End Set
    End Property

    Public Property PhaseId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offPhaseId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offPhaseId, value)
        End Set
    End Property

    Public Property EntryDate() As Date
        Get
            Return RecordStore.GetDate(recordHandle, offEntryDate)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(recordHandle, offEntryDate, value)
        End Set
    End Property

    Public Property Description() As String
        Get
            Return RecordStore.GetString(recordHandle, offDescription, 41)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordHandle, offDescription, value, 41)
        End Set
    End Property

    Public Property CostCodeId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offCostCodeId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offCostCodeId, value)
        End Set
    End Property

    ''' <summary>
    ''' A second amount field; callers write it instead of Amount for data versions below 19.
    ''' </summary>
    Public Property LegacyAmount() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offLegacyAmount)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offLegacyAmount, value)
        End Set
    End Property

    ''' <summary>
    ''' The 16-character stamp of the user and time that last wrote the line.
    ''' </summary>
    Public Property UserStamp() As String
        Get
            Return RecordStore.GetString(recordHandle, offUserStamp, 17)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordHandle, offUserStamp, value, 17)
        End Set
    End Property

    Public Property IsReconciled() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offIsReconciled)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offIsReconciled, value)
        End Set
    End Property

    Public Property IsActive() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offIsActive)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offIsActive, value)
        End Set
    End Property

    Public Property Reference() As String
        Get
            Return RecordStore.GetString(recordHandle, offReference, 22)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordHandle, offReference, value, 22)
        End Set
    End Property

    Public Property ItemId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offItemId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offItemId, value)
        End Set
    End Property

    Public Property ContactId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offContactId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offContactId, value)
        End Set
    End Property

    Public Property JournalType() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offJournalType)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offJournalType, value)
        End Set
    End Property

    Public Property TransactionKind() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offTransactionKind)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offTransactionKind, value)
        End Set
    End Property

    Public Property ExtraAmount() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offExtraAmount)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offExtraAmount, value)
        End Set
    End Property

    Public Property Flags() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offFlags)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offFlags, value)
        End Set
    End Property

    Public Property Subtype() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offSubtype)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offSubtype, value)
        End Set
    End Property

    Public Property GroupNumber() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offGroupNumber)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offGroupNumber, value)
        End Set
    End Property

    Public Property LinkNumber() As Short
        Get
            Return RecordStore.GetShort(recordHandle, offLinkNumber)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordHandle, offLinkNumber, value)
        End Set
    End Property

    ''' <summary>
    ''' The key of the document this line points back to.
    ''' </summary>
    Public Property ReferenceKey() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offReferenceKey)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offReferenceKey, value)
        End Set
    End Property

    Public Property SortIndex() As Short
        Get
            Return RecordStore.GetShort(recordHandle, offSortIndex)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordHandle, offSortIndex, value)
        End Set
    End Property

    Public Property SerialId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offSerialId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offSerialId, value)
        End Set
    End Property

    Public Property IsTaxable() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offIsTaxable)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offIsTaxable, value)
        End Set
    End Property

    Public Property UnitPrice() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offUnitPrice)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offUnitPrice, value)
        End Set
    End Property

    Public Property Rate() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offRate)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offRate, value)
        End Set
    End Property

    Public Property CostPrice() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offCostPrice)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offCostPrice, value)
        End Set
    End Property

    Public Property IsHidden() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offIsHidden)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offIsHidden, value)
        End Set
    End Property

    Public Property StockQuantity() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offStockQuantity)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offStockQuantity, value)
        End Set
    End Property

    Public Property ConversionFactor() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offConversionFactor)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offConversionFactor, value)
        End Set
    End Property

    Public Property Markup() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offMarkup)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offMarkup, value)
        End Set
    End Property

    Public Property TaxAmount() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offTaxAmount)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offTaxAmount, value)
        End Set
    End Property

    Public Property ExtendedValue() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offExtendedValue)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offExtendedValue, value)
        End Set
    End Property

    Public Property SerialNumber() As String
        Get
            Return RecordStore.GetString(recordHandle, offSerialNumber, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordHandle, offSerialNumber, value, 21)
        End Set
    End Property

    Public Property EntryKind() As Short
        Get
            Return RecordStore.GetShort(recordHandle, offEntryKind)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordHandle, offEntryKind, value)
        End Set
    End Property

    Public Property PostedDate() As Date
        Get
            Return RecordStore.GetDate(recordHandle, offPostedDate)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(recordHandle, offPostedDate, value)
        End Set
    End Property

    Public Property LineType() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offLineType)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offLineType, value)
        End Set
    End Property

    Public Property UnitName() As String
        Get
            Return RecordStore.GetString(recordHandle, offUnitName, 11)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordHandle, offUnitName, value, 11)
        End Set
    End Property

    Public Property Quantity() As Double
        Get
            Return RecordStore.GetDouble(recordHandle, offQuantity)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(recordHandle, offQuantity, value)
        End Set
    End Property

    Public Property SourceId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offSourceId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offSourceId, value)
        End Set
    End Property

    Public Property CustomerId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offCustomerId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offCustomerId, value)
        End Set
    End Property

    Public Property VendorId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offVendorId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offVendorId, value)
        End Set
    End Property

    Public Property EmployeeId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offEmployeeId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offEmployeeId, value)
        End Set
    End Property

    Public Property LinkId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offLinkId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offLinkId, value)
        End Set
    End Property

    Public Property EntryId() As Integer
        Get
            Return RecordStore.GetInteger(recordHandle, offEntryId)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordHandle, offEntryId, value)
        End Set
    End Property

    Public Property ErrorCode() As Short
        Get
            Return RecordStore.GetShort(recordHandle, offErrorCode)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordHandle, offErrorCode, value)
        End Set
    End Property

    Public Property ModuleType() As Short
        Get
            Return RecordStore.GetShort(recordHandle, offModuleType)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordHandle, offModuleType, value)
        End Set
    End Property

    Public Property SourceType() As Short
        Get
            Return RecordStore.GetShort(recordHandle, offSourceType)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordHandle, offSourceType, value)
        End Set
    End Property

    ''' <summary>
    ''' A flag; callers compare it with -1, the numeric value of True.
    ''' </summary>
    Public Property Status() As Boolean
        Get
            Return RecordStore.GetBoolean(recordHandle, offStatus)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordHandle, offStatus, value)
        End Set
    End Property

    Public Property AllocationType() As Short
        Get
            Return RecordStore.GetShort(recordHandle, offAllocationType)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordHandle, offAllocationType, value)
        End Set
    End Property

#End Region

End Class
