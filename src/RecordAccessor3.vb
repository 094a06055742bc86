''' <summary>
''' COM-visible view of one record of the file chosen by getCurr. Every field is read and written at
''' an offset that pVars sets from that file's data version, so getCurr must be called before any
''' property is used.
''' </summary>
<ComClass("91DBDE95-E55F-4706-9353-C6DA51E9F3BD", "EA723389-4E38-44dd-B2F6-9C7D94AD3697", "7788FF9C-4B4D-4733-94C1-D62B9AA061F0")> _
Public NotInheritable Class RecordAccessor3

#Region "Variables"

    'basic variables
    Private vCurr As Short
    'Company version
    Private vVers As Double

    'Field offsets
    Private pName As Short
    Private pCode As Short
    Private pNumb As Short
    Private pSeri As Short
    Private pBase As Short
    Private pColA As Short
    Private pColB As Short
    Private pColC As Short
    Private pFlag As Short
    Private pSlot As Short
    Private pText As Short
    Private pOptn As Short
    Private pSect As Short
    Private pCount As Short
    Private pTitl As Short
    Private pTaly As Short
    Private pRemk As Short
    Private pComm As Short
    Private pGrup As Short
    Private pCapt As Short
    Private pStrt As Short
    Private pFoot As Short
    Private pDspl As Short

#End Region

#Region "Main functions"

    ''' <summary>
    ''' vCurr is assigned before the check. A negative index therefore returns False while leaving
    ''' the offsets from the previous selection in place.
    ''' </summary>
    Public Function Attach(ByVal Index As Short) As Boolean
        'Make current
        vCurr = Index
        If vCurr < 0 Then
            Return False
        End If
        'Version of current
        vVers = RecordStore.dbb_Base(vCurr).dbb_BaseVersion
        'Variables setup
        pVars()
        Return True
    End Function

    ''' <summary>
    ''' Zeroes every amount this class covers: all three columns of periods 0 to 41, series and
    ''' start entries 0 to 55, and the three group columns 0 to 14. These bounds match the MapIndex
    ''' ranges of the matching properties. Always returns 0.
    ''' </summary>
    Public Function ClearRecord() As Short
        RecordStore.glb_GLTable(vCurr)
        Dim i As Short
        For i = 0 To 41
            ' Each period is a block 3 * pDspl wide, with columns A, B and C at 0, pDspl and 2 *
            ' pDspl inside it. For version 19 and up, column C of period 1 is at 70 + 40 + 3 * 1 *
            ' 20 = 170.
            RecordStore.SetDouble(vCurr, (pBase + pColC) + (3S * i) * pDspl, 0)
            RecordStore.SetDouble(vCurr, (pBase + pColB) + (3S * i) * pDspl, 0)
            RecordStore.SetDouble(vCurr, (pBase + pColA) + (3S * i) * pDspl, 0)
        Next
        For i = 0 To 55
            RecordStore.SetDouble(vCurr, pSeri + i * pDspl, 0)
            RecordStore.SetDouble(vCurr, pStrt + i * pDspl, 0)
        Next
        For i = 0 To 14
            RecordStore.SetDouble(vCurr, (pGrup + pColB) + (3S * i) * pDspl, 0)
            RecordStore.SetDouble(vCurr, (pGrup + pColA) + (3S * i) * pDspl, 0)
            RecordStore.SetDouble(vCurr, (pGrup + pColC) + (3S * i) * pDspl, 0)
        Next
        Return 0
    End Function

#End Region

#Region "Properties"

    Public Property Name() As String
        Get
            Return RecordStore.GetString(vCurr, pName, 31)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(vCurr, pName, value, 31)
        End Set
    End Property

    Public Property Code() As String
        Get
            Return RecordStore.GetString(vCurr, pCode, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(vCurr, pCode, value, 16)
        End Set
    End Property

    Public Property Number() As Short
        Get
            Return RecordStore.GetShort(vCurr, pNumb)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(vCurr, pNumb, value)
        End Set
    End Property

    ''' <summary>
    ''' Codes that are not listed, such as 3, 7 or 20, return an empty string.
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
    ''' Column C of the period block. The period range 0 to 41 is the same range that ClearRecord
    ''' zeroes.
    ''' </summary>
    Public Property PrimaryValue(ByVal perd As Short) As Double
        Get
            Dim p As Short = RecordStore.MapIndex(0, 41, perd)
            Return RecordStore.GetDouble(vCurr, (pBase + pColC) + (3S * p) * pDspl)
        End Get
        Set(ByVal value As Double)
            Dim p As Short = RecordStore.MapIndex(0, 41, perd)
            RecordStore.SetDouble(vCurr, (pBase + pColC) + (3S * p) * pDspl, value)
        End Set
    End Property

    ''' <summary>
    ''' pSeri is -1 from version 14 on. In those versions reads return 0 and writes are dropped.
    ''' </summary>
    Public Property SeriesValue(ByVal perd As Short) As Double
        Get
            Dim p As Short = RecordStore.MapIndex(0, 55, perd)
            If pSeri < 0 Then
                Return 0
            Else
                Return RecordStore.GetDouble(vCurr, pSeri + p * pDspl)
            End If
        End Get
        Set(ByVal value As Double)
            Dim p As Short = RecordStore.MapIndex(0, 55, perd)
            If pSeri >= 0 Then
                RecordStore.SetDouble(vCurr, pSeri + p * pDspl, value)
            End If
        End Set
    End Property

    Public Property PeriodValue(ByVal perd As Short) As Double
        Get
            Dim p As Short = RecordStore.MapIndex(0, 41, perd)
            Return RecordStore.GetDouble(vCurr, (pBase + pColB) + (3S * p) * pDspl)
        End Get
        Set(ByVal value As Double)
            Dim p As Short = RecordStore.MapIndex(0, 41, perd)
            RecordStore.SetDouble(vCurr, (pBase + pColB) + (3S * p) * pDspl, value)
        End Set
    End Property

    Public Property TotalValue(ByVal perd As Short) As Double
        Get
            Dim p As Short = RecordStore.MapIndex(0, 41, perd)
            Return RecordStore.GetDouble(vCurr, (pBase + pColA) + (3S * p) * pDspl)
        End Get
        Set(ByVal value As Double)
            Dim p As Short = RecordStore.MapIndex(0, 41, perd)
            RecordStore.SetDouble(vCurr, (pBase + pColA) + (3S * p) * pDspl, value)
        End Set
    End Property

    Public Property Flag() As Short
        Get
            Return RecordStore.GetShort(vCurr, pFlag)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(vCurr, pFlag, value)
        End Set
    End Property

    Public Property Slot() As Short
        Get
            Return RecordStore.GetShort(vCurr, pSlot)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(vCurr, pSlot, value)
        End Set
    End Property

    ''' <summary>
    ''' Kinds outside 0 to 13 return an empty string.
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

    Public Property Text() As String
        Get
            Return RecordStore.GetText(vCurr, pText)
        End Get
        Set(ByVal value As String)
            RecordStore.SetText(vCurr, pText, value)
        End Set
    End Property

    ''' <summary>
    ''' Present only from version 16. Earlier versions read False and ignore writes. The 15 flags
    ''' sit one position apart from pOptn, and pGrup starts 15 positions later.
    ''' </summary>
    Public Property HasOption(ByVal perd As Short) As Boolean
        Get
            If pOptn >= 0 Then
                Dim p As Short = RecordStore.MapIndex(0, 14, perd)
                Return RecordStore.GetBoolean(vCurr, pOptn + p)
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            If pOptn >= 0 Then
                Dim p As Short = RecordStore.MapIndex(0, 14, perd)
                RecordStore.SetBoolean(vCurr, pOptn + p, value)
            End If
        End Set
    End Property

    Public Property IsEnabled() As Boolean
        Get
            Return RecordStore.GetBoolean(vCurr, pSect)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(vCurr, pSect, value)
        End Set
    End Property

    Public Property Count() As Integer
        Get
            Return RecordStore.GetInteger(vCurr, pCount)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(vCurr, pCount, value)
        End Set
    End Property

    ''' <summary>
    ''' The width is 9 below version 26 and 21 from it. pVars moves every later field by the same
    ''' 12, for example Remark moves from 2647 + 9 = 2656 to 2647 + 21 = 2668.
    ''' </summary>
    Public Property Title() As String
        Get
            If vVers < 26 Then
                Return RecordStore.GetString(vCurr, pTitl, 9)
            End If
            Return RecordStore.GetString(vCurr, pTitl, 21)
        End Get
        Set(ByVal value As String)
            If vVers < 26 Then
                RecordStore.SetString(vCurr, pTitl, value, 9)
            Else
                RecordStore.SetString(vCurr, pTitl, value, 21)
            End If
        End Set
    End Property

    Public Property Tally() As Integer
        Get
            Return RecordStore.GetInteger(vCurr, pTaly)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(vCurr, pTaly, value)
        End Set
    End Property

    Public Property Remark() As String
        Get
            Return RecordStore.GetString(vCurr, pRemk, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(vCurr, pRemk, value, 21)
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return RecordStore.GetString(vCurr, pComm, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(vCurr, pComm, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Group fields exist only from version 16. Below that pGrup is -1, so reads give 0 and writes
    ''' do nothing.
    ''' </summary>
    Public Property GroupValue(ByVal perd As Short) As Double
        Get
            If pGrup < 0 Then
                Return 0
            End If
            Dim p As Short = RecordStore.MapIndex(0, 14, perd)
            Return RecordStore.GetDouble(vCurr, (pGrup + pColB) + (3S * p) * pDspl)
        End Get
        Set(ByVal value As Double)
            If pGrup >= 0 Then
                Dim p As Short = RecordStore.MapIndex(0, 14, perd)
                RecordStore.SetDouble(vCurr, (pGrup + pColB) + (3S * p) * pDspl, value)
            End If
        End Set
    End Property

    Public Property GroupRate(ByVal perd As Short) As Double
        Get
            If pGrup < 0 Then
                Return 0
            End If
            Dim p As Short = RecordStore.MapIndex(0, 14, perd)
            Return RecordStore.GetDouble(vCurr, (pGrup + pColA) + (3S * p) * pDspl)
        End Get
        Set(ByVal value As Double)
            If pGrup >= 0 Then
                Dim p As Short = RecordStore.MapIndex(0, 14, perd)
                RecordStore.SetDouble(vCurr, (pGrup + pColA) + (3S * p) * pDspl, value)
            End If
        End Set
    End Property

    Public Property GroupTotal(ByVal perd As Short) As Double
        Get
            If pGrup >= 0 Then
                Dim p As Short = RecordStore.MapIndex(0, 14, perd)
                Return RecordStore.GetDouble(vCurr, (pGrup + pColC) + (3S * p) * pDspl)
            End If
            Return 0
        End Get
        Set(ByVal value As Double)
            If pGrup >= 0 Then
                Dim p As Short = RecordStore.MapIndex(0, 14, perd)
                RecordStore.SetDouble(vCurr, (pGrup + pColC) + (3S * p) * pDspl, value)
            End If
        End Set
    End Property

    Public Property Caption() As String
        Get
            Return RecordStore.GetString(vCurr, pCapt, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(vCurr, pCapt, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Start amounts exist only for versions 11 up to below 14. Elsewhere pStrt is -1.
    ''' </summary>
    Public Property StartAmount(ByVal perd As Short) As Double
        Get
            If pStrt >= 0 Then
                Dim p As Short = RecordStore.MapIndex(0, 55, perd)
                Return RecordStore.GetDouble(vCurr, pStrt + p * pDspl)
            End If
            Return 0
        End Get
        Set(ByVal value As Double)
            If pStrt >= 0 Then
                Dim p As Short = RecordStore.MapIndex(0, 55, perd)
                RecordStore.SetDouble(vCurr, pStrt + p * pDspl, value)
            End If
        End Set
    End Property

    Public Property Footnote() As String
        Get
            Return RecordStore.GetString(vCurr, pFoot, 12)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(vCurr, pFoot, value, 12)
        End Set
    End Property

#End Region

#Region "Executable procedures"

    ''' <summary>
    ''' Sets every offset for vVers. -1 marks a field the version does not have, and the properties
    ''' that check for a negative offset return a default instead. Fields are mostly packed end to
    ''' end, so changing one width shifts all later offsets. Offset arithmetic is done in Short, so
    ''' any offset beyond 32767 would raise an OverflowException.
    ''' </summary>
    Private Sub pVars()

        If vVers >= 19 Then

            pCode = 0
            pNumb = 16
            pName = 18
            pSect = 49
            pText = 50
            pCount = 66
            pFlag = -1
            ' 70 + 3 * 42 * 20 = 2590, which is pFoot: the footnote follows the 42 period blocks
            ' directly.
            pBase = 70
            pSeri = -1
            pFoot = 2590
            pComm = 2603
            pSlot = 2624
            pCapt = 2626
            pTitl = 2647
            ' Below version 26 the title is 9 wide, so Remark follows at 2647 + 9 = 2656. Tally,
            ' options and group then follow at +21, +4 and +15.
            If vVers < 26 Then
                pRemk = 2656
                pTaly = 2677
                pOptn = 2681
                pGrup = 2696
            Else
                pRemk = 2668
                pTaly = 2689
                pOptn = 2693
                pGrup = 2708
            End If
            pStrt = -1
            pColA = 0
            pColB = 20
            pColC = 40
            pDspl = 20

        ElseIf vVers >= 14 Then

            pCode = 0
            pNumb = 16
            pName = 18
            pSect = 49
            pText = 50
            pCount = 66
            pFlag = -1
            pBase = 70
            pSeri = -1
            ' 70 + 3 * 42 * 12 = 1582, the end of the period blocks.
            pFoot = 1582
            pComm = 1595
            pSlot = 1616
            pCapt = 1618
            pTitl = 1639
            pRemk = 1648
            pStrt = -1
            pTaly = 1669
            If vVers >= 16 Then
                pOptn = 1673
                pGrup = 1688
            Else
                pOptn = -1
                pGrup = -1
            End If
            pColA = 0
            pColB = 12
            pColC = 24
            pDspl = 12

        ElseIf vVers >= 13 Then

            pCode = 0
            pNumb = 16
            pName = 18
            pSect = 49
            pText = 50
            pCount = 66
            pFlag = -1
            pBase = 70
            ' The series follows the period blocks at 1582 and runs 56 * 12 = 672 to the footnote
            ' at 2254. Start amounts follow the title at 2311 + 9 = 2320 and end at 2320 + 672 =
            ' 2992, where Remark sits.
            pSeri = 1582
            pFoot = 2254
            pComm = 2267
            pSlot = 2288
            pCapt = 2290
            pTitl = 2311
            pRemk = 2992
            pStrt = 2320
            pTaly = -1
            pOptn = -1
            pGrup = -1
            pColA = 0
            pColB = 12
            pColC = 24
            pDspl = 12

        ElseIf vVers >= 11 Then

            pCode = 0
            pNumb = 16
            pName = 18
            pSect = 49
            pText = 50
            pCount = 66
            pFlag = -1
            pBase = 70
            ' Same arrangement with 8-wide columns: series at 70 + 3 * 42 * 8 = 1078, footnote at
            ' 1078 + 56 * 8 = 1526, and Remark at 1592 + 448 = 2040.
            pSeri = 1078
            pFoot = 1526
            pComm = 1539
            pSlot = 1560
            pCapt = 1562
            pTitl = 1583
            pRemk = 2040
            pStrt = 1592
            pTaly = -1
            pOptn = -1
            pGrup = -1
            pColA = 0
            pColB = 8
            pColC = 16
            pDspl = 8

        Else

            ' Oldest layout, with periods starting at 49. Flag exists only here. Text exists only
            ' from version 10, and Slot, Caption and Title only from version 9.
            pCode = 0
            pNumb = 16
            pName = 18
            pSect = 1393
            If vVers >= 10 Then
                pText = 1466
            Else
                pText = -1
            End If
            pCount = 1428
            pFlag = 1432
            pBase = 49
            pSeri = 1057
            pFoot = 1394
            pComm = 1407
            If vVers >= 9 Then
                pSlot = 1434
                pCapt = 1436
                pTitl = 1457
            Else
                pSlot = -1
                pCapt = -1
                pTitl = -1
            End If
            pRemk = -1
            pStrt = -1
            pTaly = -1
            pOptn = -1
            pGrup = -1
            pColA = 0
            pColB = 8
            pColC = 16
            pDspl = 8

        End If

    End Sub

#End Region

End Class
