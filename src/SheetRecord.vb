''' <summary>
''' Reads and writes the per-period values of the record in the file chosen by getCurr, at positions
''' that pVars sets from that file's version. The values form up to pCols blocks of pDspl positions
''' each, starting at pSect. Each property reads one field at a fixed place inside the block picked
''' by its 1-based period. getCurr must succeed before any property is used, because the offsets are
''' set only there. Reset hands the whole record to RecordStore.ClearRecord, and ColumnWidth reports
''' the same 8, 10 or 12 that pCols holds.
''' </summary>
<ComClass("8A6DF309-3747-4b71-8027-F348B53C0C85", "F9CA4E2A-3FB4-4915-89C1-DAE6CF8FE592", "976B3918-A56F-4eba-8452-8A028B17B118")>
Public NotInheritable Class SheetRecord

#Region "Variables"
    'basic variables
    '''<summary>
    '''Index of file current
    '''</summary>
    Private vCurr As Short
    'Company version
    Private vVers As Double

    'Section start
    Private pSect As Short
    'Field offsets
    Private pShrt As Short
    Private pExtr As Short
    Private pMedm As Short
    Private pLarg As Short
    Private pSmal As Short
    Private pRsrv As Short
    ''' <summary>
    ''' Distance from the start of one period block to the next.
    ''' </summary>
    Private pDspl As Short
    ''' <summary>
    ''' Number of period blocks, 8, 10 or 12 by version; each property clamps its 1-based period to
    ''' the range 1 to this value.
    ''' </summary>
    Private pCols As Short

#End Region

#Region "Main functions"

    Public Function getCurr(ByVal Index As Short) As Boolean
        'Make current
        vCurr = Index
        ' vCurr is set before the check, so a negative index returns False with vCurr negative and
        ' the previous offsets left in place.
        If vCurr < 0 Then
            Return False
        End If
        'Version of current
        vVers = RecordStore.Files(vCurr).Version
        'Variables setup
        pVars()
        Return True
    End Function

    ''' <summary>
    ''' Only calls ClearRecord for the current file and clears no entry here. Always returns 0.
    ''' </summary>
    Public Function Reset() As Short
        RecordStore.ClearRecord(vCurr)
        Return 0
    End Function

#End Region

#Region "Properties"

    Public Property SmallValue(ByVal perd As Short) As Short
        Get
            ' Periods are numbered from 1, so perd 1 maps to block 0. For a version 21 file,
            ' SmallValue of period 3 is at 6789 + 14 + 2 * 18 = 6839.
            Dim p As Short = RecordStore.Clamp(1, pCols, perd) - 1
            Return RecordStore.GetShort(vCurr, (pSect + pSmal) + p * pDspl)
        End Get
        Set(ByVal value As Short)
            Dim p As Short = RecordStore.Clamp(1, pCols, perd) - 1
            RecordStore.SetShort(vCurr, (pSect + pSmal) + p * pDspl, value)
        End Set
    End Property

    Public Property LargeValue(ByVal perd As Short) As Integer
        Get
            Dim p As Short = RecordStore.Clamp(1, pCols, perd) - 1
            Return RecordStore.GetInteger(vCurr, (pSect + pLarg) + p * pDspl)
        End Get
        Set(ByVal value As Integer)
            Dim p As Short = RecordStore.Clamp(1, pCols, perd) - 1
            RecordStore.SetInteger(vCurr, (pSect + pLarg) + p * pDspl, value)
        End Set
    End Property

    Public Property MediumValue(ByVal perd As Short) As Integer
        Get
            Dim p As Short = RecordStore.Clamp(1, pCols, perd) - 1
            Return RecordStore.GetInteger(vCurr, (pSect + pMedm) + p * pDspl)
        End Get
        Set(ByVal value As Integer)
            Dim p As Short = RecordStore.Clamp(1, pCols, perd) - 1
            RecordStore.SetInteger(vCurr, (pSect + pMedm) + p * pDspl, value)
        End Set
    End Property

    Public Property ExtraValue(ByVal perd As Short) As Integer
        Get
            Dim p As Short = RecordStore.Clamp(1, pCols, perd) - 1
            Return RecordStore.GetInteger(vCurr, (pSect + pExtr) + p * pDspl)
        End Get
        Set(ByVal value As Integer)
            Dim p As Short = RecordStore.Clamp(1, pCols, perd) - 1
            RecordStore.SetInteger(vCurr, (pSect + pExtr) + p * pDspl, value)
        End Set
    End Property

    Public Property ShortAlternate(ByVal perd As Short) As Short
        Get
            Dim p As Short = RecordStore.Clamp(1, pCols, perd) - 1
            Return RecordStore.GetShort(vCurr, (pSect + pShrt) + p * pDspl)
        End Get
        Set(ByVal value As Short)
            Dim p As Short = RecordStore.Clamp(1, pCols, perd) - 1
            RecordStore.SetShort(vCurr, (pSect + pShrt) + p * pDspl, value)
        End Set
    End Property

    Public ReadOnly Property ColumnWidth() As Short
        Get
            If vVers < 10 Then
                Return 8
            End If
            If vVers < 12 Then
                Return 10
            End If
            Return 12
        End Get
    End Property

#End Region

#Region "Executable procedures"

    Private Sub pVars()

        ' Only the section start changes across these versions; every version below 13 starts at
        ' 302.
        If vVers >= 21 Then
            pSect = 6789
        ElseIf vVers >= 19 Then
            pSect = 6534
        ElseIf vVers >= 18 Then
            pSect = 10556
        ElseIf vVers >= 17 Then
            pSect = 10643
        ElseIf vVers >= 16 Then
            pSect = 9623
        ElseIf vVers >= 14 Then
            pSect = 7535
        ElseIf vVers >= 13 Then
            pSect = 7515
        ElseIf vVers >= 12 Then
            pSect = 302
        ElseIf vVers >= 11 Then
            pSect = 302
        ElseIf vVers >= 10 Then
            pSect = 302
        Else
            pSect = 302
        End If

        ' From version 12 each block holds a short, three integers, a short and two more
        ' positions, 18 in all; version 11 has the same fields in 16. Below 11 the block is 52
        ' wide, with the short at 0 and SmallValue at 50.
        If vVers >= 12 Then
            pShrt = 0
            pExtr = 2
            pMedm = 6
            pLarg = 10
            pSmal = 14
            pRsrv = 16
            pDspl = 18
        ElseIf vVers >= 11 Then
            pShrt = 0
            pExtr = 2
            pMedm = 6
            pLarg = 10
            pSmal = 14
            pRsrv = -1
            pDspl = 16
        Else
            pShrt = 0
            pExtr = -10000
            pMedm = -10000
            pLarg = -10000
            pSmal = 50
            pRsrv = -1
            pDspl = 52
        End If

        ' Same thresholds as ColumnWidth, so pCols and ColumnWidth agree for every version.
        If vVers < 10 Then
            pCols = 8
        ElseIf vVers < 12 Then
            pCols = 10
        Else
            pCols = 12
        End If

    End Sub

#End Region

End Class
