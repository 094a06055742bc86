''' <summary>
''' COM-visible view of one record of the file chosen by Attach. Every field is read and written at
''' an offset that SetOffsets sets from that file's data version, so Attach must be called before any
''' property is used.
''' </summary>
<ComClass("91DBDE95-E55F-4706-9353-C6DA51E9F3BD", "EA723389-4E38-44dd-B2F6-9C7D94AD3697", "7788FF9C-4B4D-4733-94C1-D62B9AA061F0")> _
Public NotInheritable Class RecordAccessor3

#Region "Variables"

    'basic variables
    Private recordIndex As Short
    'Company version
    Private fileVersion As Double

    'Field offsets
    Private nameOffset As Short
    Private codeOffset As Short
    Private numberOffset As Short
    ''' <summary>
    ''' Start of a flat list of 56 series amounts, each amountWidth wide, with no columns.
    ''' </summary>
    Private seriesOffset As Short
    ''' <summary>
    ''' Start of the 42 period blocks; each block is 3 * amountWidth wide and holds columns A, B and
    ''' C.
    ''' </summary>
    Private periodBaseOffset As Short
    ''' <summary>
    ''' columnAOffset, columnBOffset and columnCOffset are positions inside one period or group
    ''' block; every branch of SetOffsets sets them to 0, amountWidth and 2 * amountWidth.
    ''' </summary>
    Private columnAOffset As Short
    Private columnBOffset As Short
    Private columnCOffset As Short
    Private flagOffset As Short
    Private slotOffset As Short
    Private textOffset As Short
    ''' <summary>
    ''' First of 15 one-position flags read by HasOption.
    ''' </summary>
    Private optionFlagArrayOffset As Short
    Private enabledOffset As Short
    Private countOffset As Short
    Private titleOffset As Short
    Private tallyOffset As Short
    Private remarkOffset As Short
    Private commentOffset As Short
    ''' <summary>
    ''' Start of 15 group blocks, laid out like the period blocks and using the same column offsets.
    ''' </summary>
    Private groupBaseOffset As Short
    Private captionOffset As Short
    Private startAmountOffset As Short
    Private footnoteOffset As Short
    ''' <summary>
    ''' Width of one amount, 20, 12 or 8 by version; it is both the step between columns and one
    ''' third of the step between blocks.
    ''' </summary>
    Private amountWidth As Short

#End Region

#Region "Main functions"

    ''' <summary>
    ''' recordIndex is assigned before the check. A negative index therefore returns False while leaving
    ''' the offsets from the previous selection in place.
    ''' </summary>
    Public Function Attach(ByVal handle As Short) As Boolean
        'Make current
        recordIndex = handle
        ' Only negative handles are refused; any other value is used at once as an index into
        ' RecordStore.Files.
        If recordIndex < 0 Then
            Return False
        End If
        'Version of current
        fileVersion = RecordStore.Files(recordIndex).Version
        'Variables setup
        SetOffsets()
        ' SetOffsets must run after fileVersion is read, because every branch in it tests that
        ' value.
        Return True
    End Function

    ''' <summary>
    ''' Zeroes every amount this class covers: all three columns of periods 0 to 41, series and
    ''' start entries 0 to 55, and the three group columns 0 to 14. These bounds match the Clamp
    ''' ranges of the matching properties. Always returns 0.
    ''' </summary>
    Public Function ClearRecord() As Short
        ' RecordStore clears the record first; the loops below then write 0 at each amount offset
        ' this class computes, so those amounts read back as 0 whatever that call leaves there.
        RecordStore.ClearRecord(recordIndex)
        Dim i As Short
        For i = 0 To 41
            ' Each period is a block 3 * amountWidth wide, with columns A, B and C at 0, amountWidth and 2 *
            ' amountWidth inside it. For version 19 and up, column C of period 1 is at 70 + 40 + 3 * 1 *
            ' 20 = 170.
            RecordStore.SetDouble(recordIndex, (periodBaseOffset + columnCOffset) + (3S * i) * amountWidth, 0)
            RecordStore.SetDouble(recordIndex, (periodBaseOffset + columnBOffset) + (3S * i) * amountWidth, 0)
            RecordStore.SetDouble(recordIndex, (periodBaseOffset + columnAOffset) + (3S * i) * amountWidth, 0)
        Next
        ' Series and start amounts are flat lists, so entries step by amountWidth rather than 3 *
        ' amountWidth; for version 13, series entry 55 is at 1582 + 55 * 12 = 2242 and ends at
        ' 2254, which is footnoteOffset.
        For i = 0 To 55
            RecordStore.SetDouble(recordIndex, seriesOffset + i * amountWidth, 0)
            RecordStore.SetDouble(recordIndex, startAmountOffset + i * amountWidth, 0)
        Next
        ' For a version 19 to 25 file, group entry 14, column C, is at 2696 + 40 + 3 * 14 * 20 =
        ' 3576.
        For i = 0 To 14
            RecordStore.SetDouble(recordIndex, (groupBaseOffset + columnBOffset) + (3S * i) * amountWidth, 0)
            RecordStore.SetDouble(recordIndex, (groupBaseOffset + columnAOffset) + (3S * i) * amountWidth, 0)
            RecordStore.SetDouble(recordIndex, (groupBaseOffset + columnCOffset) + (3S * i) * amountWidth, 0)
        Next
        Return 0
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' 31 positions from 18; from version 11 the name ends at 49, where enabledOffset starts, and
    ''' below that it ends where the period blocks start at 49.
    ''' </summary>
    Public Property Name() As String
        Get
            Return RecordStore.GetString(recordIndex, nameOffset, 31)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, nameOffset, value, 31)
        End Set
    End Property

    ''' <summary>
    ''' The first 16 positions of the record in every version, ending where numberOffset begins.
    ''' </summary>
    Public Property Code() As String
        Get
            Return RecordStore.GetString(recordIndex, codeOffset, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, codeOffset, value, 16)
        End Set
    End Property

    ''' <summary>
    ''' At 16 in every version, in the two positions between the code and nameOffset 18.
    ''' </summary>
    Public Property Number() As Short
        Get
            Return RecordStore.GetShort(recordIndex, numberOffset)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordIndex, numberOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' Fixed labels keyed by type code; nothing is read from the record, so this works even before
    ''' Attach. Codes not listed, such as 3, 7 or anything above 24, give an empty string.
    ''' </summary>
    Public ReadOnly Property AccountTypeDesc(ByVal type As Short) As String
        Get
            Select Case type
                Case 0 : Return "Check/Savings Account"
                Case 1 : Return "Accoounts Receivable A/R"
                Case 2 : Return "Inventory and Cost of Sales"
                Case 4 : Return "Other Current Assets"
                Case 5 : Return "Fixed Assets"
                Case 6 : Return "Other Assets"
                Case 8 : Return "Accounts Payable A/P"
                Case 10 : Return "Credit Card"
                Case 12 : Return "Other Current Liabilities"
                Case 14 : Return "Long Term Liabilities"
                Case 16 : Return "Equity"
                Case 18 : Return "Revenue"
                Case 19 : Return "Other Revenue"
                Case 21 : Return "Expense"
                Case 23 : Return "Temp"
                Case 24 : Return "Statistical Short"
                Case Else : Return String.Empty
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Column C of the period block; for a version 14 file, period 2 is at 70 + 24 + 3 * 2 * 12 =
    ''' 166.
    ''' </summary>
    Public Property PrimaryValue(ByVal period As Short) As Double
        Get
            Dim entry As Short = RecordStore.Clamp(0, 41, period)
            Return RecordStore.GetDouble(recordIndex, (periodBaseOffset + columnCOffset) + (3S * entry) * amountWidth)
        End Get
        Set(ByVal value As Double)
            Dim entry As Short = RecordStore.Clamp(0, 41, period)
            RecordStore.SetDouble(recordIndex, (periodBaseOffset + columnCOffset) + (3S * entry) * amountWidth, value)
        End Set
    End Property

    ''' <summary>
    ''' seriesOffset is -1 from version 14 on. In those versions reads return 0 and writes are dropped.
    ''' </summary>
    Public Property SeriesValue(ByVal index As Short) As Double
        Get
            Dim entry As Short = RecordStore.Clamp(0, 55, index)
            If seriesOffset < 0 Then
                Return 0
            Else
                Return RecordStore.GetDouble(recordIndex, seriesOffset + entry * amountWidth)
            End If
        End Get
        Set(ByVal value As Double)
            Dim entry As Short = RecordStore.Clamp(0, 55, index)
            If seriesOffset >= 0 Then
                RecordStore.SetDouble(recordIndex, seriesOffset + entry * amountWidth, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Column B of the period block; for a version 11 file, period 0 is at 70 + 8 = 78.
    ''' </summary>
    Public Property PeriodValue(ByVal period As Short) As Double
        Get
            Dim entry As Short = RecordStore.Clamp(0, 41, period)
            Return RecordStore.GetDouble(recordIndex, (periodBaseOffset + columnBOffset) + (3S * entry) * amountWidth)
        End Get
        Set(ByVal value As Double)
            Dim entry As Short = RecordStore.Clamp(0, 41, period)
            RecordStore.SetDouble(recordIndex, (periodBaseOffset + columnBOffset) + (3S * entry) * amountWidth, value)
        End Set
    End Property

    ''' <summary>
    ''' Column A, the first amount of each block; for a version 11 file, period 1 is at 70 + 0 + 3 *
    ''' 1 * 8 = 94.
    ''' </summary>
    Public Property TotalValue(ByVal period As Short) As Double
        Get
            Dim entry As Short = RecordStore.Clamp(0, 41, period)
            Return RecordStore.GetDouble(recordIndex, (periodBaseOffset + columnAOffset) + (3S * entry) * amountWidth)
        End Get
        Set(ByVal value As Double)
            Dim entry As Short = RecordStore.Clamp(0, 41, period)
            RecordStore.SetDouble(recordIndex, (periodBaseOffset + columnAOffset) + (3S * entry) * amountWidth, value)
        End Set
    End Property

    ''' <summary>
    ''' Only the branch for versions below 11 gives flagOffset a position, 1432; every later branch
    ''' sets it to -1.
    ''' </summary>
    Public Property Flag() As Short
        Get
            Return RecordStore.GetShort(recordIndex, flagOffset)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordIndex, flagOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' Two positions between the end of Comment and captionOffset, for example 2624 to 2626 for
    ''' version 19; slotOffset is -1 below version 9.
    ''' </summary>
    Public Property Slot() As Short
        Get
            Return RecordStore.GetShort(recordIndex, slotOffset)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(recordIndex, slotOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' Text comes from StringTable for kinds 0 to 13, and any other kind gives an empty string;
    ''' like AccountTypeDesc, it does not touch the record.
    ''' </summary>
    Public ReadOnly Property StatusDesc(ByVal kind As Short) As String
        Get
            Select Case kind
                Case 0 : Return StringTable.GetString(1208418762)
                Case 1 : Return StringTable.GetString(1208418737)
                Case 2 : Return StringTable.GetString(1208418714)
                Case 3 : Return StringTable.GetString(1208418692)
                Case 4 : Return StringTable.GetString(1208418681)
                Case 5 : Return StringTable.GetString(1208418658)
                Case 6 : Return StringTable.GetString(1208418635)
                Case 7 : Return StringTable.GetString(1208418612)
                Case 8 : Return StringTable.GetString(1208418589)
                Case 9 : Return StringTable.GetString(1208418566)
                Case 10 : Return StringTable.GetString(1208418543)
                Case 11 : Return StringTable.GetString(1208418520)
                Case 12 : Return StringTable.GetString(1208418496)
                Case 13 : Return StringTable.GetString(1208418472)
                Case Else : Return String.Empty
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Called without a length, unlike the other string fields. From version 11 the text sits
    ''' between 50 and countOffset 66; below version 10 textOffset is -1.
    ''' </summary>
    Public Property Text() As String
        Get
            Return RecordStore.GetString(recordIndex, textOffset)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, textOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' Present only from version 16. Earlier versions read False and ignore writes. The 15 flags
    ''' sit one position apart from optionFlagArrayOffset, and groupBaseOffset starts 15 positions later.
    ''' </summary>
    Public Property HasOption(ByVal index As Short) As Boolean
        Get
            ' Each flag takes one position, so for a version 16 file entry 14 is at 1673 + 14 =
            ' 1687, just before groupBaseOffset 1688.
            If optionFlagArrayOffset >= 0 Then
                Dim entry As Short = RecordStore.Clamp(0, 14, index)
                Return RecordStore.GetBoolean(recordIndex, optionFlagArrayOffset + entry)
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            If optionFlagArrayOffset >= 0 Then
                Dim entry As Short = RecordStore.Clamp(0, 14, index)
                RecordStore.SetBoolean(recordIndex, optionFlagArrayOffset + entry, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' One position at 49 from version 11, between the name and the text; older versions keep it at
    ''' 1393.
    ''' </summary>
    Public Property IsEnabled() As Boolean
        Get
            Return RecordStore.GetBoolean(recordIndex, enabledOffset)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(recordIndex, enabledOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' Four positions from 66, just before the period blocks at 70 in versions 11 and up.
    ''' </summary>
    Public Property Count() As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, countOffset)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordIndex, countOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' The width is 9 below version 26 and 21 from it. SetOffsets moves every later field by the same
    ''' 12, for example Remark moves from 2647 + 9 = 2656 to 2647 + 21 = 2668.
    ''' </summary>
    Public Property Title() As String
        Get
            ' The cutoff of 26 must match the one in SetOffsets, which shifts remarkOffset and the
            ' offsets after it; the two tests are kept separately.
            If fileVersion < 26 Then
                Return RecordStore.GetString(recordIndex, titleOffset, 9)
            End If
            Return RecordStore.GetString(recordIndex, titleOffset, 21)
        End Get
        Set(ByVal value As String)
            If fileVersion < 26 Then
                RecordStore.SetString(recordIndex, titleOffset, value, 9)
            Else
                RecordStore.SetString(recordIndex, titleOffset, value, 21)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Present from version 14; its four positions run from the end of Remark to the option flags,
    ''' for example 1669 to 1673.
    ''' </summary>
    Public Property Tally() As Integer
        Get
            Return RecordStore.GetInteger(recordIndex, tallyOffset)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(recordIndex, tallyOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' 21 positions. From version 14 Remark directly follows Title; for versions 11 to 13 it
    ''' follows the 56 start amounts, at 1592 + 56 * 8 = 2040 for version 11.
    ''' </summary>
    Public Property Remark() As String
        Get
            Return RecordStore.GetString(recordIndex, remarkOffset, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, remarkOffset, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' 21 positions that always start 13 after footnoteOffset and end at slotOffset, for example
    ''' 1595 + 21 = 1616 for version 14.
    ''' </summary>
    Public Property Comment() As String
        Get
            Return RecordStore.GetString(recordIndex, commentOffset, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, commentOffset, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Group fields exist only from version 16. Below that groupBaseOffset is -1, so reads give 0 and writes
    ''' do nothing.
    ''' </summary>
    Public Property GroupValue(ByVal index As Short) As Double
        Get
            ' Group blocks repeat the period layout: GroupValue reads column B, GroupRate column A
            ' and GroupTotal column C. For a version 16 file, group 1 column B is at 1688 + 12 + 3
            ' * 1 * 12 = 1736.
            If groupBaseOffset < 0 Then
                Return 0
            End If
            Dim entry As Short = RecordStore.Clamp(0, 14, index)
            Return RecordStore.GetDouble(recordIndex, (groupBaseOffset + columnBOffset) + (3S * entry) * amountWidth)
        End Get
        Set(ByVal value As Double)
            If groupBaseOffset >= 0 Then
                Dim entry As Short = RecordStore.Clamp(0, 14, index)
                RecordStore.SetDouble(recordIndex, (groupBaseOffset + columnBOffset) + (3S * entry) * amountWidth, value)
            End If
        End Set
    End Property

    Public Property GroupRate(ByVal index As Short) As Double
        Get
            If groupBaseOffset < 0 Then
                Return 0
            End If
            Dim entry As Short = RecordStore.Clamp(0, 14, index)
            Return RecordStore.GetDouble(recordIndex, (groupBaseOffset + columnAOffset) + (3S * entry) * amountWidth)
        End Get
        Set(ByVal value As Double)
            If groupBaseOffset >= 0 Then
                Dim entry As Short = RecordStore.Clamp(0, 14, index)
                RecordStore.SetDouble(recordIndex, (groupBaseOffset + columnAOffset) + (3S * entry) * amountWidth, value)
            End If
        End Set
    End Property

    Public Property GroupTotal(ByVal index As Short) As Double
        Get
            If groupBaseOffset >= 0 Then
                Dim entry As Short = RecordStore.Clamp(0, 14, index)
                Return RecordStore.GetDouble(recordIndex, (groupBaseOffset + columnCOffset) + (3S * entry) * amountWidth)
            End If
            Return 0
        End Get
        Set(ByVal value As Double)
            If groupBaseOffset >= 0 Then
                Dim entry As Short = RecordStore.Clamp(0, 14, index)
                RecordStore.SetDouble(recordIndex, (groupBaseOffset + columnCOffset) + (3S * entry) * amountWidth, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 21 positions ending at titleOffset, for example 2626 + 21 = 2647 for version 19;
    ''' captionOffset is -1 below version 9.
    ''' </summary>
    Public Property Caption() As String
        Get
            Return RecordStore.GetString(recordIndex, captionOffset, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, captionOffset, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Start amounts exist only for versions 11 up to below 14. Elsewhere startAmountOffset is -1.
    ''' </summary>
    Public Property StartAmount(ByVal index As Short) As Double
        Get
            ' Same flat layout as SeriesValue; for version 13 it starts at 2320, right after the
            ' 9-position title at 2311.
            If startAmountOffset >= 0 Then
                Dim entry As Short = RecordStore.Clamp(0, 55, index)
                Return RecordStore.GetDouble(recordIndex, startAmountOffset + entry * amountWidth)
            End If
            Return 0
        End Get
        Set(ByVal value As Double)
            If startAmountOffset >= 0 Then
                Dim entry As Short = RecordStore.Clamp(0, 55, index)
                RecordStore.SetDouble(recordIndex, startAmountOffset + entry * amountWidth, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 12 positions; commentOffset is 13 past footnoteOffset in every branch, so the one position
    ''' after the footnote is not read here.
    ''' </summary>
    Public Property Footnote() As String
        Get
            Return RecordStore.GetString(recordIndex, footnoteOffset, 12)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(recordIndex, footnoteOffset, value, 12)
        End Set
    End Property

#End Region

#Region "Executable procedures"

    ''' <summary>
    ''' Sets every offset for fileVersion. -1 marks a field the version does not have, and the properties
    ''' that check for a negative offset return a default instead. Fields are mostly packed end to
    ''' end, so changing one width shifts all later offsets. Offset arithmetic is done in Short, so
    ''' any offset beyond 32767 would raise an OverflowException.
    ''' </summary>
    Private Sub SetOffsets()

        ' Branches run from the highest version down, so each test is only a lower bound; a
        ' version of 18.5, for example, takes the version 14 branch.
        If fileVersion >= 19 Then

            codeOffset = 0
            numberOffset = 16
            nameOffset = 18
            enabledOffset = 49
            textOffset = 50
            countOffset = 66
            flagOffset = -1
            ' 70 + 3 * 42 * 20 = 2590, which is footnoteOffset: the footnote follows the 42 period blocks
            ' directly.
            periodBaseOffset = 70
            seriesOffset = -1
            footnoteOffset = 2590
            commentOffset = 2603
            slotOffset = 2624
            captionOffset = 2626
            titleOffset = 2647
            ' Title grows from 9 to 21 positions at version 26, so every later offset is 12
            ' higher: 2656 becomes 2668 and 2696 becomes 2708.
            If fileVersion < 26 Then
                remarkOffset = 2656
                tallyOffset = 2677
                ' 15 flag positions, 2681 + 15 = 2696, which is groupBaseOffset; the groups then
                ' take 15 * 3 * 20 = 900 positions.
                optionFlagArrayOffset = 2681
                groupBaseOffset = 2696
            Else
                remarkOffset = 2668
                tallyOffset = 2689
                optionFlagArrayOffset = 2693
                groupBaseOffset = 2708
            End If
            startAmountOffset = -1
            columnAOffset = 0
            columnBOffset = 20
            columnCOffset = 40
            amountWidth = 20

        ElseIf fileVersion >= 14 Then

            codeOffset = 0
            numberOffset = 16
            nameOffset = 18
            enabledOffset = 49
            textOffset = 50
            countOffset = 66
            flagOffset = -1
            periodBaseOffset = 70
            seriesOffset = -1
            footnoteOffset = 1582
            commentOffset = 1595
            slotOffset = 1616
            captionOffset = 1618
            titleOffset = 1639
            remarkOffset = 1648
            startAmountOffset = -1
            tallyOffset = 1669
            ' Version 16 adds the option flags after the four-position tally at 1669 + 4 = 1673,
            ' and the groups after them at 1673 + 15 = 1688.
            If fileVersion >= 16 Then
                optionFlagArrayOffset = 1673
                groupBaseOffset = 1688
            Else
                optionFlagArrayOffset = -1
                groupBaseOffset = -1
            End If
            columnAOffset = 0
            columnBOffset = 12
            columnCOffset = 24
            amountWidth = 12

        ElseIf fileVersion >= 13 Then

            codeOffset = 0
            numberOffset = 16
            nameOffset = 18
            enabledOffset = 49
            textOffset = 50
            countOffset = 66
            flagOffset = -1
            periodBaseOffset = 70
            seriesOffset = 1582
            footnoteOffset = 2254
            commentOffset = 2267
            slotOffset = 2288
            captionOffset = 2290
            titleOffset = 2311
            remarkOffset = 2992
            startAmountOffset = 2320
            tallyOffset = -1
            optionFlagArrayOffset = -1
            groupBaseOffset = -1
            columnAOffset = 0
            columnBOffset = 12
            columnCOffset = 24
            amountWidth = 12

        ElseIf fileVersion >= 11 Then

            codeOffset = 0
            numberOffset = 16
            nameOffset = 18
            enabledOffset = 49
            textOffset = 50
            countOffset = 66
            flagOffset = -1
            periodBaseOffset = 70
            seriesOffset = 1078
            footnoteOffset = 1526
            commentOffset = 1539
            slotOffset = 1560
            captionOffset = 1562
            titleOffset = 1583
            remarkOffset = 2040
            startAmountOffset = 1592
            tallyOffset = -1
            optionFlagArrayOffset = -1
            groupBaseOffset = -1
            columnAOffset = 0
            columnBOffset = 8
            columnCOffset = 16
            amountWidth = 8

        Else

            codeOffset = 0
            numberOffset = 16
            nameOffset = 18
            enabledOffset = 1393
            If fileVersion >= 10 Then
                textOffset = 1466
            Else
                textOffset = -1
            End If
            countOffset = 1428
            flagOffset = 1432
            periodBaseOffset = 49
            seriesOffset = 1057
            footnoteOffset = 1394
            commentOffset = 1407
            If fileVersion >= 9 Then
                slotOffset = 1434
                captionOffset = 1436
                titleOffset = 1457
            Else
                slotOffset = -1
                captionOffset = -1
                titleOffset = -1
            End If
            remarkOffset = -1
            startAmountOffset = -1
            tallyOffset = -1
            optionFlagArrayOffset = -1
            groupBaseOffset = -1
            columnAOffset = 0
            columnBOffset = 8
            columnCOffset = 16
            amountWidth = 8

        End If

    End Sub

#End Region

End Class
