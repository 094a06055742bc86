''' <summary>
''' Reads and writes the fields of the record chosen by TrySelectRecord through RecordStore. The
''' byte offsets come from InitOffsets and depend on that record's format version. The three GUIDs
''' are the class, interface and event identifiers that COM clients bind to, so changing any of them
''' breaks clients built against the current values.
''' </summary>
<ComClass("8359E134-5608-46c3-BCC9-54BE79442717", "9C2A68B0-FCEB-4311-93A0-66271DDF8930", "0096B3F6-22FA-470b-B03B-4CB105BE93CF")>
Public NotInheritable Class RecordAccessor
    ''' <summary>
    ''' Record number passed to every RecordStore call. TrySelectRecord sets
    ''' it, even when that call rejects a negative value.
    ''' </summary>
    Private recordIndex As Short
    ''' <summary>
    ''' Format version of the selected record. It is a Double because InitOffsets compares it
    ''' against fractional thresholds such as 8.02 and 11.5.
    ''' </summary>
    Private fileVersion As Double
    ''' <summary>
    ''' Byte offset of each field inside the record, filled by InitOffsets. A field set to -1 has no
    ''' byte position in the selected version's layout. Until TrySelectRecord succeeds, every offset
    ''' is 0.
    ''' </summary>
    Private posReference As Short
    ''' <summary>
    ''' Start of AccountName in each band: 217 below version 9, 246 in 9, 248 in 10, 218 in 11 and
    ''' 12, 222 in 13 to 17, 224 in 18, 228 in 19 to 25 and 240 from 26. The property reads either
    ''' 31 or 51 bytes from here, depending on fileVersion.
    ''' </summary>
    Private posAccountName As Short
    ''' <summary>
    ''' Always AccountName's offset plus AccountName's width. Below version 26 that width is 31 (217
    ''' + 31 = 248 below 9, 224 + 31 = 255 in 18). From 26 it is 51 (240 + 51 = 291).
    ''' </summary>
    Private posText03 As Short
    ''' <summary>
    ''' It is assigned before InitOffsets splits at version 26, so both layouts from 19 share 72. It
    ''' is 69 below 10, 71 in 10 and 70 in 11 to 17. The two extra bytes from 18 come from Short02.
    ''' </summary>
    Private posAmount As Short
    ''' <summary>
    ''' In every band Balance sits exactly one amount width after Total: 688 + 8 = 696 below 9, 794
    ''' + 12 = 806 in 13 to 17, 808 + 20 = 828 in 19 to 25 and 900 + 20 = 920 from 26. ClosedDate
    ''' follows one more width later.
    ''' </summary>
    Private posBalance As Short
    ''' <summary>
    ''' -1 below version 12. Number20 sits 15 bytes later (5975 + 15 = 5990 in 12, 6195 + 15 = 6210
    ''' in 18). The exception is version 26, where Number20 is -1 and MarkedForDeletion takes 6623 +
    ''' 15 = 6638.
    ''' </summary>
    Private posTerms As Short
    ''' <summary>
    ''' 101 below 10, 103 in 10, 102 in 11 and 12, 106 in 13 to 17, 108 in 18 and 116 from 19. Below
    ''' 19, Date02 always starts one byte after it.
    ''' </summary>
    Private posVoided As Short
    Private posText05 As Short
    Private posText06 As Short
    Private posText07 As Short
    ''' <summary>
    ''' -1 below version 9. Memo starts one amount width after it: 3270 + 8 = 3278 in version 9,
    ''' 3423 + 12 = 3435 in 18 and 3743 + 20 = 3763 from 26. Date10 sits 4 bytes before it in every
    ''' band where both exist.
    ''' </summary>
    Private posAmount03 As Short
    Private posText08 As Short
    Private posShort01 As Short
    Private posText09 As Short
    Private posText10 As Short
    ''' <summary>
    ''' -1 below 8.02, otherwise 16 bytes wide. It ends at 3212 + 16 = 3228 in 13 to 17 and at 3402
    ''' + 16 = 3418 in 19 to 25, where Text15 begins.
    ''' </summary>
    Private posKey As Short
    Private posReserved As Short
    ''' <summary>
    ''' 4 bytes wide in every band where it exists, with Text08 right after it: 3465 and 3469 in 19
    ''' to 25, 3597 and 3601 from 26, and 3067 and 3071 from 8.02 below 9. It is -1 below 8.02.
    ''' </summary>
    Private posDate01 As Short
    Private posNumber01 As Short
    Private posText14 As Short
    Private posText15 As Short
    Private posText16 As Short
    Private posText13 As Short
    ''' <summary>
    ''' Always Text03's offset plus Text03's width, from 279 below version 9 to 342 from 26.
    ''' LinkedReference is 21 bytes, so Text50 follows at 290 + 21 = 311 in 19 to 25.
    ''' </summary>
    Private posLinkedReference As Short
    Private posActive As Short
    Private posCode As Short
    Private posText19 As Short
    Private posCategory As Short
    Private posText21 As Short
    ''' <summary>
    ''' -1 in both layouts from version 19. Below 19 it always sits one byte after Voided, for
    ''' example 108 + 1 = 109 in version 18, and Text41 follows four bytes later at 113.
    ''' </summary>
    Private posDate02 As Short
    Private posEntryDate As Short
    Private posPaidDate As Short
    ''' <summary>
    ''' -1 below version 9, where Description follows Text22 directly. From 9 on it is 4 bytes wide;
    ''' in 19 to 25 SourceCount follows at 180 + 4 = 184.
    ''' </summary>
    Private posDocumentDate As Short
    Private posText22 As Short
    Private posText23 As Short
    Private posText24 As Short
    Private posText25 As Short
    ''' <summary>
    ''' Start of the block of four line slots. A line's field sits at posLineBase + (line - 1) *
    ''' lineStride plus one of the posLine* offsets below.
    ''' </summary>
    Private posLineBase As Short
    ''' <summary>
    ''' -1 below version 11. Everywhere else it is Remark's offset plus 21: 5612 + 21 = 5633 in 11
    ''' and 12, 5782 + 21 = 5803 in 13 to 17, 5802 + 21 = 5823 in 19 to 25 and 5934 + 21 = 5955 from
    ''' 26.
    ''' </summary>
    Private posFlag03 As Short
    ''' <summary>
    ''' Comment always starts one amount width after TaxAmount: 388 + 8 = 396 below 9, 393 + 12 =
    ''' 405 in 13 to 17, 399 + 20 = 419 in 19 to 25 and 451 + 20 = 471 from 26.
    ''' </summary>
    Private posTaxAmount As Short
    Private posPostDate As Short
    Private posFlag04 As Short
    ''' <summary>
    ''' Number02, Number17 and the texts Text52 to Text58 have slots only in versions 13 to 18.
    ''' InitOffsets sets all nine to -1 in every other band.
    ''' </summary>
    Private posNumber02 As Short
    Private posNumber03 As Short
    Private posText26 As Short
    ''' <summary>
    ''' -1 below 13, like PaidDate, Text26 and Reference, so in 11 and 12 StatusCode at 717 directly
    ''' follows Active at 716. In 19 to 25 PaidInFull is the byte at 768, between Active at 767 and
    ''' PaidDate at 769.
    ''' </summary>
    Private posPaidInFull As Short
    Private posByte01 As Short
    Private posInvoiceDate As Short
    Private posText27 As Short
    Private posReconciled As Short
    Private posSequence As Short
    ''' <summary>
    ''' -1 below version 9. It always starts one amount width after Amount03: 3278 in 9, 3280 in 10,
    ''' 3250 in 11 and 12, 3417 in 13 to 17, 3435 in 18, 3631 in 19 to 25 and 3763 from 26.
    ''' </summary>
    Private posMemo As Short
    Private posFlag07 As Short
    Private posStatusText As Short
    Private posJournalType As Short
    Private posShort02 As Short
    Private posNumber05 As Short
    Private posNumber06 As Short
    ''' <summary>
    ''' -1 below version 11. Elsewhere it is always DocumentDate + 4: 170 + 4 = 174 in 11 and 12,
    ''' 176 + 4 = 180 in 18, 180 + 4 = 184 in 19 to 25 and 192 + 4 = 196 from 26.
    ''' </summary>
    Private posSourceCount As Short
    ''' <summary>
    ''' -1 below 13, like Number09 and Number08, so in 11 and 12 Caption at 669 follows DueDate at
    ''' 665 + 4. From 13 on these three fields fill 21 + 4 + 4 = 29 bytes between DueDate and
    ''' Caption, from 691 to 720 in 19 to 25.
    ''' </summary>
    Private posTermsCode As Short
    Private posNumber08 As Short
    Private posNumber09 As Short
    Private posTitle As Short
    Private posDescription As Short
    Private posText33 As Short
    Private posImported As Short
    Private posDocumentKey As Short
    Private posStatusCode As Short
    Private posCaption As Short
    Private posItemId As Short
    Private posRecurring As Short
    Private posTotal As Short
    ''' <summary>
    ''' Always Status + 2, and Text33 begins 20 rates later: 710 + 20 * 8 = 870 below 9, 824 + 20 *
    ''' 12 = 1064 in 13 to 17, 854 + 20 * 20 = 1254 in 19 to 25 and 946 + 20 * 20 = 1346 from 26.
    ''' </summary>
    Private posRateBase As Short
    Private posDiscountDate As Short
    Private posShipVia As Short
    Private posPaymentMethod As Short
    Private posNumber12 As Short
    Private posClosedDate As Short
    Private posPeriod As Short
    Private posPosted As Short
    Private posPrinted As Short
    ''' <summary>
    ''' -1 below version 10. From 10 on it is the single byte right after Text51's 161 bytes, for
    ''' example 5281 + 161 = 5442 in version 10 and 5632 + 161 = 5793 in 19 to 25.
    ''' </summary>
    Private posIsProcessed As Short
    Private posCleared As Short
    Private posMarkedForDeletion As Short
    Private posSalesperson As Short
    Private posText37 As Short
    Private posDate10 As Short
    Private posText38 As Short
    Private posAccountId As Short
    Private posEntryKind As Short
    ''' <summary>
    ''' Always Amount plus the band's amount width: 69 + 8 = 77 below 10, 71 + 8 = 79 in 10, 70 + 8
    ''' = 78 in 11 and 12, 70 + 12 = 82 in 13 to 17, 72 + 12 = 84 in 18 and 72 + 20 = 92 from 19.
    ''' </summary>
    Private posSerialNumber As Short
    Private posRemark As Short
    Private posReversed As Short
    Private posQuantity As Short
    Private posText41 As Short
    Private posDate11 As Short
    Private posDueDate As Short
    Private posLinkNumber As Short
    Private posAddressLine1 As Short
    Private posAddressLine2 As Short
    Private posCity As Short
    Private posCountry As Short
    Private posState As Short
    Private posPostalCode As Short
    Private posAddressName As Short
    Private posText49 As Short
    Private posText50 As Short
    ''' <summary>
    ''' -1 below version 10. From 10 on it always starts where Memo's 2001 bytes end: 3280 + 2001 =
    ''' 5281 in 10, 3435 + 2001 = 5436 in 18 and 3763 + 2001 = 5764 from 26.
    ''' </summary>
    Private posText51 As Short
    Private posByte02 As Short
    Private posByte03 As Short
    ''' <summary>
    ''' -1 below 11.5. Elsewhere it is always Byte01 + 1: 5950 in 11.5 and 12, 6152 in 13 to 17,
    ''' 6170 in 18, 6236 in 19 to 25 and 6598 from 26. Text21 follows it 4 bytes later.
    ''' </summary>
    Private posNumber16 As Short
    Private posText52 As Short
    Private posText53 As Short
    Private posText54 As Short
    Private posNumber17 As Short
    Private posText55 As Short
    Private posText56 As Short
    Private posText57 As Short
    Private posText58 As Short
    Private posComment As Short
    Private posText60 As Short
    ''' <summary>
    ''' 30 below version 10, 32 in 10, 15 in 11 to 17 and 17 from 18. From 11 on, Text27 follows it
    ''' 4 bytes later.
    ''' </summary>
    Private posTransactionDate As Short
    Private posLinkType As Short
    Private posNumber18 As Short
    Private posNumber19 As Short
    ''' <summary>
    ''' -1 below version 12 and again from 26. In 12 to 25 it follows Terms' 15 bytes, and from 13
    ''' to 25 MarkedForDeletion follows its 4 bytes.
    ''' </summary>
    Private posNumber20 As Short
    Private posExported As Short
    Private posStatus As Short
    Private posText61 As Short
    ''' <summary>
    ''' Offsets inside one line slot, measured from the slot's start. The amount and double follow
    ''' the amount width (8, 12 or 20 bytes), and from version 26 the name and the label get wider.
    ''' </summary>
    Private posLineFlag As Short
    Private posLineShort As Short
    Private posLineName As Short
    Private posLineLabel As Short
    Private posLineText As Short
    Private posLineAmount As Short
    Private posLineDouble As Short
    ''' <summary>
    ''' Always lineStride minus 4, because the integer is the last field of a slot: 66 of 70, 74 of
    ''' 78, 90 of 94 and 136 of 140.
    ''' </summary>
    Private posLineInt As Short
    ''' <summary>
    ''' Byte distance between consecutive line slots. Every line property and Reset use it.
    ''' </summary>
    Private lineStride As Short
    ''' <summary>
    ''' Byte distance between consecutive rates. It equals the width of one amount in the same
    ''' version: 8, 12 or 20 bytes. In version 19, rate 3 is at 854 + 2 * 20 = 894.
    ''' </summary>
    Private rateStride As Short

    ''' <summary>
    ''' Starts on record 0 with version 0. InitOffsets is not called here, so every field addresses
    ''' offset 0 until TrySelectRecord runs.
    ''' </summary>
    Public Sub New()
        ' Record 0 is a non-negative number, and no property checks recordIndex. Property calls
        ' made before TrySelectRecord therefore go to record 0 rather than being refused anywhere
        ' in this class.
        recordIndex = 0
        ' With fileVersion at 0, every width switch takes its pre-26 branch (AccountName reads 31
        ' bytes), the Flag03 and FlagAtIndex setters write 1 for True, and RecordLength answers
        ' with its lowest band.
        fileVersion = 0
    End Sub

    ''' <summary>
    ''' Selects the record that all later property calls address and rebuilds the offset table for
    ''' its version. It returns False for a negative index. In that case recordIndex still takes the
    ''' negative value, while fileVersion and the offsets keep what the previous selection set.
    ''' </summary>
    Public Function TrySelectRecord(ByVal handle As Short) As Boolean
        recordIndex = handle
        If (recordIndex < 0) Then
            Return False
        End If
        ' The version must be read before InitOffsets, because InitOffsets branches on it. With
        ' the two lines swapped, the new record would be read with the previous record's layout.
        fileVersion = RecordStore.Files(recordIndex).Version
        ' InitOffsets also sets the per-line sub-offsets, lineStride and rateStride. RateAtIndex,
        ' Reset and every *AtIndex property therefore change layout together with the named
        ' fields.
        InitOffsets()
        Return True
    End Function

    ''' <summary>
    ''' Zeroes these fields of the selected record: Total, TaxAmount, Balance, Amount03, all 20
    ''' rates, and the amount and double of each of the four lines. It always returns 0.
    ''' </summary>
    Public Function Reset() As Short
        ' ClearRecord runs first and the explicit writes follow it. Whatever ClearRecord leaves in
        ' these slots, they end up holding what SetDouble stores for 0.0. All offsets come from
        ' the last successful TrySelectRecord.
        RecordStore.ClearRecord(recordIndex)
        ' In versions 19 to 25 these four writes land at 808, 399, 828 and 3611. In version 18
        ' they land at 796, 395, 808 and 3423.
        RecordStore.SetDouble(recordIndex, posTotal, 0.0)
        RecordStore.SetDouble(recordIndex, posTaxAmount, 0.0)
        RecordStore.SetDouble(recordIndex, posBalance, 0.0)
        RecordStore.SetDouble(recordIndex, posAmount03, 0.0)
        ' Twenty rates, the same count RateAtIndex accepts (1 to 20). The loop index here is
        ' 0-based, so the first rate is at posRateBase itself.
        For i As Short = 0 To 19
            ' In version 19 the loop writes at 854, 874 and on up to 854 + 19 * 20 = 1234, so the
            ' last rate ends at 1254, where Text33 begins. In version 11 the last rate sits at 741
            ' + 19 * 8 = 893.
            RecordStore.SetDouble(recordIndex, posRateBase + i * rateStride, 0.0)
        Next
        For j As Short = 0 To 3
            RecordStore.SetDouble(recordIndex, posLineBase + j * lineStride + posLineAmount, 0.0)
            RecordStore.SetDouble(recordIndex, posLineBase + j * lineStride + posLineDouble, 0.0)
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Returns yesterday's date in UTC, formatted with a format string taken from StringTable.
    ''' Date.Now is local time, so converting to UTC can move the day before the one-day step back.
    ''' </summary>
    Public Function DemoVersionDate() As String
        Dim d As Date = Date.Now
        ' The format string comes from StringTable, so the shape of the text depends on that entry
        ' and not on this code. At 01:30 local time in a zone two hours ahead of UTC,
        ' ToUniversalTime gives 23:30 of the previous day. AddDays(-1) then steps one more day
        ' back, two calendar days before the local date.
        DemoVersionDate = Format(d.ToUniversalTime.AddDays(-1), StringTable.GetString(1208449284))
    End Function

    ''' <summary>
    ''' 22 bytes, present from version 13 and -1 below it. StatusCode follows at 784 + 22 = 806 in
    ''' versions 19 to 25, at 876 + 22 = 898 from 26 and at 772 + 22 = 794 in 18.
    ''' </summary>
    Public Property Reference() As String
        Get
            Return (RecordStore.GetString(recordIndex, posReference, 22S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posReference, Value, 22S)
        End Set
    End Property
    ''' <summary>
    ''' Version 26 widens this slot from 31 to 51 bytes, and the width must match the layout
    ''' InitOffsets chose. In versions 19 to 25, AccountName starts at 228 and Text03 at 259 (228 + 31).
    ''' In version 26 they are at 240 and 291 (240 + 51). A 51-byte width in an older file would
    ''' cover the start of Text03.
    ''' </summary>
    Public Property AccountName() As String
        Get
            ' The test is on the stored Double, so a fractional version such as 25.5 still takes
            ' the 31-byte branch. That matches the fileVersion < 26.0 split InitOffsets uses to
            ' choose the layout.
            If fileVersion < 26.0 Then
                Return (RecordStore.GetString(recordIndex, posAccountName, 31S))
            Else
                Return (RecordStore.GetString(recordIndex, posAccountName, 51S))
            End If
        End Get
        Set(ByVal Value As String)
            If fileVersion < 26.0 Then
                RecordStore.SetString(recordIndex, posAccountName, Value, 31S)
            Else
                RecordStore.SetString(recordIndex, posAccountName, Value, 51S)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same 31/51 switch as AccountName. The slot ends where LinkedReference begins: 259 + 31 = 290 in versions
    ''' 19 to 25, and 291 + 51 = 342 in version 26.
    ''' </summary>
    Public Property Text03() As String
        Get
            If fileVersion < 26.0 Then
                Return (RecordStore.GetString(recordIndex, posText03, 31S))
            Else
                Return (RecordStore.GetString(recordIndex, posText03, 51S))
            End If
        End Get
        Set(ByVal Value As String)
            If fileVersion < 26.0 Then
                RecordStore.SetString(recordIndex, posText03, Value, 31S)
            Else
                RecordStore.SetString(recordIndex, posText03, Value, 51S)
            End If
        End Set
    End Property
    ''' <summary>
    ''' No width is passed, yet the amount slot is 8 bytes below version 13, 12 bytes from 13 and 20
    ''' bytes from 19. Amount to SerialNumber spans 72 to 92 from version 19, 72 to 84 in version 18,
    ''' and 70 to 78 in versions 11 and 12.
    ''' </summary>
    Public Property Amount() As Double
        Get
            Return (RecordStore.GetDouble(recordIndex, posAmount))
        End Get
        Set(ByVal Value As Double)
            RecordStore.SetDouble(recordIndex, posAmount, Value)
        End Set
    End Property
    ''' <summary>
    ''' No width is passed, yet the slot is one amount wide in every band. ClosedDate follows at 828
    ''' + 20 = 848 in versions 19 to 25 and at 808 + 12 = 820 in 18.
    ''' </summary>
    Public Property Balance() As Double
        Get
            Return (RecordStore.GetDouble(recordIndex, posBalance))
        End Get
        Set(ByVal Value As Double)
            RecordStore.SetDouble(recordIndex, posBalance, Value)
        End Set
    End Property
    ''' <summary>
    ''' 15 bytes, present only from version 12. In versions 19 to 25 it runs from 6261 to Number20
    ''' at 6276.
    ''' </summary>
    Public Property Terms() As String
        Get
            Return (RecordStore.GetString(recordIndex, posTerms, 15S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posTerms, Value, 15S)
        End Set
    End Property
    ''' <summary>
    ''' One byte wide (116, with Text41 at 117, in versions 19 to 25) and read through GetBoolean. Flag03,
    ''' Flag04 and the line flag use their own encodings instead.
    ''' </summary>
    Public Property Voided() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posVoided))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posVoided, Value)
        End Set
    End Property
    ''' <summary>
    ''' 17 bytes. InitOffsets gives it a slot only from version 23, right after Number01: 6300 in 23
    ''' to 25 and 6658 from 26. No other offset in those layouts is higher.
    ''' </summary>
    Public Property Text05() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText05, 17S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText05, Value, 17S)
        End Set
    End Property
    ''' <summary>
    ''' 31 bytes before version 26 and 51 from 26. Text07 follows at 3303 + 31 = 3334 in versions 19
    ''' to 25, and at 3395 + 51 = 3446 in version 26.
    ''' </summary>
    Public Property Text06() As String
        Get
            If fileVersion < 26.0 Then
                Return (RecordStore.GetString(recordIndex, posText06, 31S))
            Else
                Return (RecordStore.GetString(recordIndex, posText06, 51S))
            End If
        End Get
        Set(ByVal Value As String)
            If fileVersion < 26.0 Then
                RecordStore.SetString(recordIndex, posText06, Value, 31S)
            Else
                RecordStore.SetString(recordIndex, posText06, Value, 51S)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same 31/51 switch. Text09 follows at 3334 + 31 = 3365, or at 3446 + 51 = 3497 in version 26.
    ''' </summary>
    Public Property Text07() As String
        Get
            If fileVersion < 26.0 Then
                Return (RecordStore.GetString(recordIndex, posText07, 31S))
            Else
                Return (RecordStore.GetString(recordIndex, posText07, 51S))
            End If
        End Get
        Set(ByVal Value As String)
            If fileVersion < 26.0 Then
                RecordStore.SetString(recordIndex, posText07, Value, 31S)
            Else
                RecordStore.SetString(recordIndex, posText07, Value, 51S)
            End If
        End Set
    End Property
    ''' <summary>
    ''' -1 below version 9. In every band from 9 on it comes 4 bytes after Date10 (3607 and 3611 in
    ''' 19 to 25), and Memo follows one amount width after it.
    ''' </summary>
    Public Property Amount03() As Double
        Get
            Return (RecordStore.GetDouble(recordIndex, posAmount03))
        End Get
        Set(ByVal Value As Double)
            RecordStore.SetDouble(recordIndex, posAmount03, Value)
        End Set
    End Property
    ''' <summary>
    ''' 7-byte slot. Short01 follows directly at 3469 + 7 = 3476 in versions 19 to 25.
    ''' </summary>
    Public Property Text08() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText08, 7S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText08, Value, 7S)
        End Set
    End Property
    ''' <summary>
    ''' 2 bytes between Text08 and Text10: 3476 to 3478 in versions 19 to 25 and 3608 to 3610 from
    ''' 26. -1 below 8.02.
    ''' </summary>
    Public Property Short01() As Short
        Get
            Return (RecordStore.GetShort(recordIndex, posShort01))
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(recordIndex, posShort01, Value)
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes. It runs from 3365 to Text14 at 3386 in versions 19 to 25, and from 3497 to 3518
    ''' from 26. -1 below 8.02.
    ''' </summary>
    Public Property Text09() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText09, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText09, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' 129 bytes. It ends at Date10: 3478 + 129 = 3607 in versions 19 to 25.
    ''' </summary>
    Public Property Text10() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText10, 129S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText10, Value, 129S)
        End Set
    End Property
    ''' <summary>
    ''' 16 bytes. From version 18 on, Text15 follows it at once: 3402 + 16 = 3418 in 19 to 25 and
    ''' 3214 + 16 = 3230 in 18.
    ''' </summary>
    Public Property Key() As String
        Get
            Return (RecordStore.GetString(recordIndex, posKey, 16S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posKey, Value, 16S)
        End Set
    End Property
    Public Property Text12() As String
        Get
            Return (String.Empty)
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    ''' <summary>
    ''' Dates take 4 bytes in the record (Date01 at 3465, Text08 at 3469 in versions 19 to 25). GetDate
    ''' reads them back as Date.
    ''' </summary>
    Public Property Date01() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posDate01))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posDate01, Value)
        End Set
    End Property
    ''' <summary>
    ''' 40 bytes, the first field of the group that starts at 8.02. Text06 follows at 3263 + 40 =
    ''' 3303 in versions 19 to 25 and at 3355 + 40 = 3395 from 26.
    ''' </summary>
    Public Property Text13() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText13, 40S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText13, Value, 40S)
        End Set
    End Property
    ''' <summary>
    ''' Present only from version 23; earlier versions set its offset to -1. Integers take 4 bytes,
    ''' here from 6296 up to Text05 at 6300.
    ''' </summary>
    Public Property Number01() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber01))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber01, Value)
        End Set
    End Property
    ''' <summary>
    ''' 3-byte slot. Text16 follows 3 bytes later (3386 to 3389 in versions 19 to 25).
    ''' </summary>
    Public Property Text14() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText14, 3S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText14, Value, 3S)
        End Set
    End Property
    ''' <summary>
    ''' 16 bytes, with a slot only from version 18; it is -1 in 13 to 17 and below. Text19 follows
    ''' at 3418 + 16 = 3434 in 19 to 25 and at 3550 + 16 = 3566 from 26.
    ''' </summary>
    Public Property Text15() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText15, 16S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText15, Value, 16S)
        End Set
    End Property
    ''' <summary>
    ''' 13 bytes, ending where Key starts: 3389 + 13 = 3402 in 19 to 25, 3521 + 13 = 3534 from 26
    ''' and 3201 + 13 = 3214 in 18.
    ''' </summary>
    Public Property Text16() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText16, 13S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText16, Value, 13S)
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes. Text50 follows at 290 + 21 = 311 in versions 19 to 25 and at 342 + 21 = 363 from
    ''' 26.
    ''' </summary>
    Public Property LinkedReference() As String
        Get
            Return (RecordStore.GetString(recordIndex, posLinkedReference, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posLinkedReference, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' Read through GetBoolean like Voided, not with the 4-byte rule of Flag03 or the exact-1 rule
    ''' of Flag04. In 19 to 25 it sits at 767, after DiscountDate's 4 bytes from 763 and before
    ''' PaidInFull at 768.
    ''' </summary>
    Public Property Active() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posActive))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posActive, Value)
        End Set
    End Property
    ''' <summary>
    ''' 16 bytes. ShipVia follows at 327 + 16 = 343 in versions 19 to 25 and at 379 + 16 = 395 from
    ''' 26.
    ''' </summary>
    Public Property Code() As String
        Get
            Return (RecordStore.GetString(recordIndex, posCode, 16S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posCode, Value, 16S)
        End Set
    End Property
    ''' <summary>
    ''' 31 bytes, with a slot only from version 18. Date01 follows at 3434 + 31 = 3465 in 19 to 25
    ''' and at 3246 + 31 = 3277 in 18.
    ''' </summary>
    Public Property Text19() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText19, 31S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText19, Value, 31S)
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes. DiscountDate follows at 742 + 21 = 763 in versions 19 to 25 and at 834 + 21 = 855
    ''' from 26.
    ''' </summary>
    Public Property Category() As String
        Get
            Return (RecordStore.GetString(recordIndex, posCategory, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posCategory, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes, present from version 12. Terms follows at 6240 + 21 = 6261 in 19 to 25 and at 5954
    ''' + 21 = 5975 in 12.
    ''' </summary>
    Public Property Text21() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText21, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText21, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' A slot exists only below version 19. There it is 4 bytes after Voided: 109 to 113 in version
    ''' 18 and 107 to 111 in 13 to 17, with Text41 at the end.
    ''' </summary>
    Public Property Date02() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posDate02))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posDate02, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes. PostDate follows at 391 + 4 = 395 in versions 19 to 25, then TaxAmount at 399.
    ''' </summary>
    Public Property EntryDate() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posEntryDate))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posEntryDate, Value)
        End Set
    End Property
    ''' <summary>
    ''' -1 below version 13. In 19 to 25 it is the 4 bytes at 769, followed by Text26 at 773.
    ''' </summary>
    Public Property PaidDate() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posPaidDate))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posPaidDate, Value)
        End Set
    End Property
    ''' <summary>
    ''' -1 below version 9. SourceCount follows it at 180 + 4 = 184 in 19 to 25 and at 176 + 4 = 180
    ''' in 18.
    ''' </summary>
    Public Property DocumentDate() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posDocumentDate))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posDocumentDate, Value)
        End Set
    End Property
    ''' <summary>
    ''' 9 bytes before version 26 and 21 from 26. Text22 stays at 171 in both layouts, but DocumentDate
    ''' moves from 180 (171 + 9) to 192 (171 + 21).
    ''' </summary>
    Public Property Text22() As String
        Get
            If fileVersion < 26.0 Then
                Return (RecordStore.GetString(recordIndex, posText22, 9S))
            Else
                Return (RecordStore.GetString(recordIndex, posText22, 21S))
            End If
        End Get
        Set(ByVal Value As String)
            If fileVersion < 26.0 Then
                RecordStore.SetString(recordIndex, posText22, Value, 9S)
            Else
                RecordStore.SetString(recordIndex, posText22, Value, 21S)
            End If
        End Set
    End Property
    ''' <summary>
    ''' 31 bytes, always ending at Amount: 41 + 31 = 72 from version 18, 39 + 31 = 70 in 11 to 17,
    ''' 40 + 31 = 71 in 10 and 38 + 31 = 69 below 10.
    ''' </summary>
    Public Property Text23() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText23, 31S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText23, Value, 31S)
        End Set
    End Property
    ''' <summary>
    ''' Name of line index. The index is first passed through RecordStore.Clamp with the bounds 1 and
    ''' 4, and the result is used as a 1-based line number. The width is 18 bytes before version 26
    ''' and 49 from 26. The label then starts at 6 + 18 = 24 or 6 + 49 = 55 inside the line, which
    ''' is what posLineLabel holds.
    ''' </summary>
    Public Property NameAtIndex(ByVal index As Short) As String
        Get
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            If fileVersion < 26.0 Then
                Return (RecordStore.GetString(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineName, 18S))
            Else
                Return (RecordStore.GetString(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineName, 49S))
            End If
        End Get
        Set(ByVal Value As String)
            ' The setter repeats the clamp and the width choice on its own. A value written and
            ' then read back lands in the same slot only while fileVersion stays the same between
            ' the two calls.
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            If fileVersion < 26.0 Then
                RecordStore.SetString(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineName, Value, 18S)
            Else
                RecordStore.SetString(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineName, Value, 49S)
            End If
        End Set
    End Property
    ''' <summary>
    ''' 4-byte integer at posLineInt: 66 inside the line below version 13, 74 from 13, 90 from 19
    ''' and 136 from 26.
    ''' </summary>
    Public Property IntAtIndex(ByVal index As Short) As Integer
        Get
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            Return (RecordStore.GetInteger(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineInt))
        End Get
        Set(ByVal Value As Integer)
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            RecordStore.SetInteger(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineInt, Value)
        End Set
    End Property
    ''' <summary>
    ''' Reset zeroes this value for all four lines. From version 26 it spans 116 to 136 inside the
    ''' line, 70 to 90 from 19, 62 to 74 from 13 and 58 to 66 below 13.
    ''' </summary>
    Public Property DoubleAtIndex(ByVal index As Short) As Double
        Get
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            Return (RecordStore.GetDouble(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineDouble))
        End Get
        Set(ByVal Value As Double)
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            RecordStore.SetDouble(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineDouble, Value)
        End Set
    End Property
    ''' <summary>
    ''' Reset zeroes this value for all four lines. It sits directly before the double: 96 to 116
    ''' from version 26, 50 to 70 from 19, 50 to 62 from 13 and 50 to 58 below 13.
    ''' </summary>
    Public Property AmountAtIndex(ByVal index As Short) As Double
        Get
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            Return (RecordStore.GetDouble(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineAmount))
        End Get
        Set(ByVal Value As Double)
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            RecordStore.SetDouble(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineAmount, Value)
        End Set
    End Property
    ''' <summary>
    ''' 18 bytes before version 26 and 49 from 26. Text25 starts right after it: 5827 + 18 = 5845 in
    ''' versions 19 to 25, and 5959 + 49 = 6008 in version 26.
    ''' </summary>
    Public Property Text24() As String
        Get
            If fileVersion < 26.0 Then
                Return (RecordStore.GetString(recordIndex, posText24, 18S))
            Else
                Return (RecordStore.GetString(recordIndex, posText24, 49S))
            End If
        End Get
        Set(ByVal Value As String)
            If fileVersion < 26.0 Then
                RecordStore.SetString(recordIndex, posText24, Value, 18S)
            Else
                RecordStore.SetString(recordIndex, posText24, Value, 49S)
            End If
        End Set
    End Property
    ''' <summary>
    ''' 10 bytes before version 26 and 25 from 26, present from version 11. The line block starts
    ''' right after it: 5845 + 10 = 5855 and 6008 + 25 = 6033.
    ''' </summary>
    Public Property Text25() As String
        Get
            If fileVersion < 26.0 Then
                Return (RecordStore.GetString(recordIndex, posText25, 10S))
            Else
                Return (RecordStore.GetString(recordIndex, posText25, 25S))
            End If
        End Get
        Set(ByVal Value As String)
            If fileVersion < 26.0 Then
                RecordStore.SetString(recordIndex, posText25, Value, 10S)
            Else
                RecordStore.SetString(recordIndex, posText25, Value, 25S)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read through GetString without a width, like Text27. The slot is 16 bytes: 34 to 50 inside the
    ''' line before version 26, and 80 to 96 from 26.
    ''' </summary>
    Public Property TextAtIndex(ByVal index As Short) As String
        Get
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            Return (RecordStore.GetString(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineText))
        End Get
        Set(ByVal Value As String)
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            RecordStore.SetString(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineText, Value)
        End Set
    End Property
    ''' <summary>
    ''' The line flag is a 4-byte integer (posLineFlag 0 to posLineShort 4). Any nonzero value reads
    ''' as True, so both the 1 written for older files and the -1 written for newer ones are
    ''' recognised.
    ''' </summary>
    Public Property FlagAtIndex(ByVal index As Short) As Boolean
        Get
            Dim stored As Long
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            stored = RecordStore.GetInteger(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineFlag)
            If stored = 0 Then
                Return (False)
            Else
                Return (True)
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim stored As Integer
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            ' True is written as 1 in files before version 14 and as -1 from 14 on. False is
            ' always 0.
            If Value Then
                If fileVersion < 14.0 Then
                    stored = 1
                Else
                    stored = -1
                End If
            Else
                stored = 0
            End If
            RecordStore.SetInteger(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineFlag, stored)
        End Set
    End Property
    ''' <summary>
    ''' 10 bytes before version 26 and 25 from 26. The label ends at posLineText: 24 + 10 = 34 and
    ''' 55 + 25 = 80.
    ''' </summary>
    Public Property LabelAtIndex(ByVal index As Short) As String
        Get
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            If fileVersion < 26.0 Then
                Return (RecordStore.GetString(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineLabel, 10S))
            Else
                Return (RecordStore.GetString(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineLabel, 25S))
            End If
        End Get
        Set(ByVal Value As String)
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            If fileVersion < 26.0 Then
                RecordStore.SetString(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineLabel, Value, 10S)
            Else
                RecordStore.SetString(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineLabel, Value, 25S)
            End If
        End Set
    End Property
    ''' <summary>
    ''' 2 bytes at offset 4, between the 4-byte flag and the name at 6.
    ''' </summary>
    Public Property ShortAtIndex(ByVal index As Short) As Short
        Get
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            Return (RecordStore.GetShort(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineShort))
        End Get
        Set(ByVal Value As Short)
            Dim lineNumber As Short = RecordStore.Clamp(1S, 4S, index)
            RecordStore.SetShort(recordIndex, posLineBase + (lineNumber - 1) * lineStride + posLineShort, Value)
        End Set
    End Property
    ''' <summary>
    ''' Unlike the one-byte flags, Flag03 is a 4-byte integer (5823 up to Text24 at 5827 in versions
    ''' 19 to 25). It is read with GetInteger, and any nonzero value counts as True. It is present from
    ''' version 11.
    ''' </summary>
    Public Property Flag03() As Boolean
        Get
            Dim stored As Integer = RecordStore.GetInteger(recordIndex, posFlag03)
            If stored = 0 Then
                Return (False)
            Else
                Return (True)
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim stored As Integer
            ' Same 1 / -1 split at version 14 as FlagAtIndex.
            If Value Then
                If fileVersion < 14.0 Then
                    stored = 1
                Else
                    stored = -1
                End If
            Else
                stored = 0
            End If
            RecordStore.SetInteger(recordIndex, posFlag03, stored)
        End Set
    End Property
    Public Property TaxAmount() As Double
        Get
            Return (RecordStore.GetDouble(recordIndex, posTaxAmount))
        End Get
        Set(ByVal Value As Double)
            RecordStore.SetDouble(recordIndex, posTaxAmount, Value)
        End Set
    End Property
    Public Property PostDate() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posPostDate))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posPostDate, Value)
        End Set
    End Property
    ''' <summary>
    ''' One byte (464, with LinkNumber at 465, in versions 19 to 25) that holds 1 or 0. Only the exact
    ''' value 1 reads as True; any other byte, including 255, reads as False.
    ''' </summary>
    Public Property Flag04() As Boolean
        Get
            Dim stored As Byte = RecordStore.GetByte(recordIndex, posFlag04)
            If stored = 1 Then
                Return (True)
            Else
                Return (False)
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                ' The setter writes 1 for True in every version. Flag03 and FlagAtIndex instead
                ' write -1 from version 14.
                RecordStore.PutByte(recordIndex, posFlag04, 1)
            Else
                RecordStore.PutByte(recordIndex, posFlag04, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes, present only in versions 13 to 18. It sits at 5584 in 13 to 17 and at 5602 in 18,
    ''' right after Number03 and before Text56.
    ''' </summary>
    Public Property Number02() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber02))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber02, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes, -1 below 13. It follows IsProcessed directly (5793 + 1 = 5794 in 19 to 25). After
    ''' it comes Number02 in 13 to 18, or Date11 from 19.
    ''' </summary>
    Public Property Number03() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber03))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber03, Value)
        End Set
    End Property
    ''' <summary>
    ''' 11 bytes, -1 below 13. Reference follows at 773 + 11 = 784 in 19 to 25 and at 865 + 11 = 876
    ''' from 26.
    ''' </summary>
    Public Property Text26() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText26, 11S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText26, Value, 11S)
        End Set
    End Property
    Public Property PaidInFull() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posPaidInFull))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posPaidInFull, Value)
        End Set
    End Property
    ''' <summary>
    ''' Present from version 11; below that its offset is -1.
    ''' </summary>
    Public Property Byte01() As Byte
        Get
            Return (RecordStore.GetByte(recordIndex, posByte01))
        End Get
        Set(ByVal Value As Byte)
            RecordStore.PutByte(recordIndex, posByte01, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes. Imported follows at 459 + 4 = 463 in versions 19 to 25 and at 511 + 4 = 515 from
    ''' 26.
    ''' </summary>
    Public Property InvoiceDate() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posInvoiceDate))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posInvoiceDate, Value)
        End Set
    End Property
    ''' <summary>
    ''' Read through GetString without a width. The slot is 16 bytes (21 up to DocumentKey at 37 from version
    ''' 11). In version 10 it sits at 5642, between Date11 at 5638 and Remark at 5658. Below version
    ''' 10 it is -1.
    ''' </summary>
    Public Property Text27() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText27))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText27, Value)
        End Set
    End Property
    ''' <summary>
    ''' Every band gives it a slot. In 19 and later it sits at 136, after Quantity's 4 bytes from
    ''' 132 and before LinkType at 137.
    ''' </summary>
    Public Property Reconciled() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posReconciled))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posReconciled, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes. TransactionDate follows it at 13 + 4 = 17 from version 18 and at 11 + 4 = 15 in 11
    ''' to 17.
    ''' </summary>
    Public Property Sequence() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posSequence))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posSequence, Value)
        End Set
    End Property
    ''' <summary>
    ''' 2001 bytes. In versions 19 to 25 it runs from 3631 to 5632, where Text51 starts. It has no
    ''' slot below version 9.
    ''' </summary>
    Public Property Memo() As String
        Get
            Return (RecordStore.GetString(recordIndex, posMemo, 2001S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posMemo, Value, 2001S)
        End Set
    End Property
    ''' <summary>
    ''' Its slot is assigned from version 20: 6291 in 20 to 25, where Text60's 8 bytes end, and 6649
    ''' from 26. In 19 it is -1.
    ''' </summary>
    Public Property Flag07() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posFlag07))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posFlag07, Value)
        End Set
    End Property
    ''' <summary>
    ''' A single byte that holds one character. The getter turns the byte back into a character with
    ''' Chr. The setter stores Asc of the first character only, so longer strings are cut to one
    ''' character. Asc throws ArgumentException on an empty or Nothing string, and CByte throws
    ''' OverflowException when Asc returns a code outside 0 to 255.
    ''' </summary>
    Public Property StatusText() As String
        Get
            Return (Chr(RecordStore.GetByte(recordIndex, posStatusText)).ToString)
        End Get
        Set(ByVal Value As String)
            RecordStore.PutByte(recordIndex, posStatusText, CByte(Asc(Value)))
        End Set
    End Property
    ''' <summary>
    ''' Present only from version 18. It occupies bytes 10 to 11, which is why every offset from
    ''' StatusText on is 2 higher in version 18 than in version 13 (StatusText is 12 instead of 10, Amount
    ''' is 72 instead of 70).
    ''' </summary>
    Public Property Short02() As Short
        Get
            Return (RecordStore.GetShort(recordIndex, posShort02))
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(recordIndex, posShort02, Value)
        End Set
    End Property
    ''' <summary>
    ''' 2 bytes, at 7 from version 10 and at 5 below. Byte03 follows at 9 or 7 respectively.
    ''' </summary>
    Public Property JournalType() As Short
        Get
            Return (RecordStore.GetShort(recordIndex, posJournalType))
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(recordIndex, posJournalType, Value)
        End Set
    End Property
    ''' <summary>
    ''' Fixed captions from StringTable for indices 0 to 12; any other index returns an empty
    ''' string. Each number is a StringTable key tied to its index.
    ''' </summary>
    Public ReadOnly Property Caption1(ByVal index As Short) As String
        Get
            ' The result depends only on index and StringTable, never on recordIndex or
            ' fileVersion. It therefore gives the same answers before and after TrySelectRecord.
            Select Case index
                Case 0
                    Return (StringTable.GetString(1208449263))
                Case 1
                    Return (StringTable.GetString(1208449241))
                Case 2
                    Return (StringTable.GetString(1208449213))
                Case 3
                    Return (StringTable.GetString(1208449180))
                Case 4
                    Return (StringTable.GetString(1208449160))
                Case 5
                    Return (StringTable.GetString(1208449137))
                Case 6
                    Return (StringTable.GetString(1208449115))
                Case 7
                    Return (StringTable.GetString(1208449095))
                Case 8
                    Return (StringTable.GetString(1208449060))
                Case 9
                    Return (StringTable.GetString(1208449026))
                Case 10
                    Return (StringTable.GetString(1208450033))
                Case 11
                    Return (StringTable.GetString(1208450004))
                Case 12
                    Return (StringTable.GetString(1208449978))
                ' Negative indices and anything above 12 land here.
                Case Else
                    Return (String.Empty)
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Same index range as Caption1, 0 to 12, with its own StringTable keys. Any other index
    ''' returns an empty string.
    ''' </summary>
    Public ReadOnly Property Caption2(ByVal index As Short) As String
        Get
            Select Case index
                Case 0
                    Return (StringTable.GetString(1208449958))
                Case 1
                    Return (StringTable.GetString(1208444097))
                Case 2
                    Return (StringTable.GetString(1208444087))
                Case 3
                    Return (StringTable.GetString(1208444077))
                Case 4
                    Return (StringTable.GetString(1208444068))
                Case 5
                    Return (StringTable.GetString(1208449947))
                Case 6
                    Return (StringTable.GetString(1208449937))
                Case 7
                    Return (StringTable.GetString(1208449926))
                Case 8
                    Return (StringTable.GetString(1208449915))
                Case 9
                    Return (StringTable.GetString(1208449904))
                Case 10
                    Return (StringTable.GetString(1208444028))
                Case 11
                    Return (StringTable.GetString(1208444018))
                Case 12
                    Return (StringTable.GetString(1208444008))
                Case Else
                    Return (String.Empty)
            End Select
        End Get
    End Property
    ''' <summary>
    ''' 4 bytes right after Number19 in every band: 3255 + 4 = 3259 in 19 to 25 and 2871 + 4 = 2875
    ''' below 9. From 8.02 on, Text13 follows it.
    ''' </summary>
    Public Property Number05() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber05))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber05, Value)
        End Set
    End Property
    ''' <summary>
    ''' -1 below 11. It follows the four line slots: 5855 + 4 * 94 = 6231 in 19 to 25 and 6033 + 4 *
    ''' 140 = 6593 from 26, with Byte01 four bytes later.
    ''' </summary>
    Public Property Number06() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber06))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber06, Value)
        End Set
    End Property
    Public Property SourceCount() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posSourceCount))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posSourceCount, Value)
        End Set
    End Property
    ''' <summary>
    ''' 31 bytes. Text22 follows at 140 + 31 = 171 from version 19 and at 136 + 31 = 167 in 18.
    ''' </summary>
    Public Property Title() As String
        Get
            Return (RecordStore.GetString(recordIndex, posTitle, 31S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posTitle, Value, 31S)
        End Set
    End Property
    Public Property TermsCode() As String
        Get
            Return (RecordStore.GetString(recordIndex, posTermsCode, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posTermsCode, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' Number09 comes first in the layout, at 712, then Number08 at 716 and Caption at 720 in 19 to
    ''' 25. Both are -1 below 13.
    ''' </summary>
    Public Property Number08() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber08))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber08, Value)
        End Set
    End Property
    Public Property Number09() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber09))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber09, Value)
        End Set
    End Property
    ''' <summary>
    ''' 40 bytes. In 19 to 25 it runs from 188 to AccountName at 228, and from 26 it runs from 200
    ''' to 240.
    ''' </summary>
    Public Property Description() As String
        Get
            Return (RecordStore.GetString(recordIndex, posDescription, 40S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posDescription, Value, 40S)
        End Set
    End Property
    ''' <summary>
    ''' 2001 bytes after the 20 rates. Number19 follows at 1346 + 2001 = 3347 from 26 and at 1066 +
    ''' 2001 = 3067 in 18.
    ''' </summary>
    Public Property Text33() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText33, 2001S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText33, Value, 2001S)
        End Set
    End Property
    ''' <summary>
    ''' It sits at 463 in 19 to 25, directly before Flag04 at 464. It is read with GetBoolean rather
    ''' than with Flag04's exact-1 test.
    ''' </summary>
    Public Property Imported() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posImported))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posImported, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes: at 37 from version 18, at 35 in 11 to 17, at 36 in 10 and at 34 below 10. Text23
    ''' always follows 4 bytes later.
    ''' </summary>
    Public Property DocumentKey() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posDocumentKey))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posDocumentKey, Value)
        End Set
    End Property
    ''' <summary>
    ''' Depends only on fileVersion, not on the record. The bands follow the InitOffsets thresholds
    ''' below version 13; from 13 on, a single value is returned. Before a successful
    ''' TrySelectRecord, fileVersion is 0 and this returns 3211.
    ''' </summary>
    Public ReadOnly Property RecordLength() As Long
        Get
            Dim length As Long
            If fileVersion < 9.0 Then
                ' One value covers every version below 9, whether or not the group from 8.02 is
                ' present.
                length = 3211
            ElseIf fileVersion < 10.0 Then
                ' 5279 is where Memo ends in version 9: 3278 + 2001.
                length = 5279
            ElseIf fileVersion < 11.0 Then
                length = 5975
            ElseIf fileVersion < 12.0 Then
                ' 5954 is where Number16 ends in version 11.5: 5950 + 4.
                length = 5954
            ElseIf fileVersion < 13.0 Then
                ' 5994 is where Number20 ends in version 12: 5990 + 4.
                length = 5994
            Else
                ' One value covers 13 and every later version. The thresholds at 18, 19 and 26
                ' that InitOffsets uses play no part here.
                length = 6197
            End If
            Return length
        End Get
    End Property
    ''' <summary>
    ''' 2 bytes between Reference and Total: 806 to 808 in 19 to 25. In 11 and 12, where Reference
    ''' is -1, it runs from 717 to 719.
    ''' </summary>
    Public Property StatusCode() As Short
        Get
            Return (RecordStore.GetShort(recordIndex, posStatusCode))
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(recordIndex, posStatusCode, Value)
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes. Exported follows at 720 + 21 = 741 in 19 to 25 and at 669 + 21 = 690 in 11 and 12.
    ''' </summary>
    Public Property Caption() As String
        Get
            Return (RecordStore.GetString(recordIndex, posCaption, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posCaption, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes. In 19 to 25 it sits at 366, with Salesperson at 370.
    ''' </summary>
    Public Property ItemId() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posItemId))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posItemId, Value)
        End Set
    End Property
    Public Property Recurring() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posRecurring))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posRecurring, Value)
        End Set
    End Property
    ''' <summary>
    ''' It starts right after StatusCode's 2 bytes in every band (806 + 2 = 808 in 19 to 25, 717 + 2
    ''' = 719 in 11 and 12). It is one amount wide, so Balance comes next.
    ''' </summary>
    Public Property Total() As Double
        Get
            Return (RecordStore.GetDouble(recordIndex, posTotal))
        End Get
        Set(ByVal Value As Double)
            RecordStore.SetDouble(recordIndex, posTotal, Value)
        End Set
    End Property
    ''' <summary>
    ''' Rate index. The index is passed through RecordStore.Clamp with the bounds 1 and 20 and used
    ''' 1-based. The 20 rates fill the space up to Text33: 854 + 20 * 20 = 1254 in versions 19 to
    ''' 25, 826 + 20 * 12 = 1066 in version 18, and 741 + 20 * 8 = 901 in versions 11 and 12.
    ''' </summary>
    Public Property RateAtIndex(ByVal index As Short) As Double
        Get
            ' Rate 5 in version 18 is at 826 + 4 * 12 = 874. In versions 11 and 12 it is at 741 +
            ' 4 * 8 = 773.
            Dim rateNumber As Short = RecordStore.Clamp(1S, 20S, index)
            Return (RecordStore.GetDouble(recordIndex, posRateBase + (rateNumber - 1S) * rateStride))
        End Get
        Set(ByVal Value As Double)
            Dim rateNumber As Short = RecordStore.Clamp(1S, 20S, index)
            RecordStore.SetDouble(recordIndex, posRateBase + (rateNumber - 1S) * rateStride, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes. Active follows at 763 + 4 = 767 in 19 to 25 and at 855 + 4 = 859 from 26.
    ''' </summary>
    Public Property DiscountDate() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posDiscountDate))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posDiscountDate, Value)
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes, ending at Recurring: 343 + 21 = 364 in 19 to 25 and 395 + 21 = 416 from 26.
    ''' </summary>
    Public Property ShipVia() As String
        Get
            Return (RecordStore.GetString(recordIndex, posShipVia, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posShipVia, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' 2 bytes, present from version 16. Text60 follows at 6281 + 2 = 6283 in 19 to 25 and at 6639
    ''' + 2 = 6641 from 26.
    ''' </summary>
    Public Property PaymentMethod() As Short
        Get
            Return (RecordStore.GetShort(recordIndex, posPaymentMethod))
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(recordIndex, posPaymentMethod, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes, with a slot from version 21. Number01 follows at 6292 + 4 = 6296 in 23 to 25 and at
    ''' 6650 + 4 = 6654 from 26.
    ''' </summary>
    Public Property Number12() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber12))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber12, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes right after Balance. Status follows at 848 + 4 = 852 in 19 to 25 and at 940 + 4 =
    ''' 944 from 26.
    ''' </summary>
    Public Property ClosedDate() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posClosedDate))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posClosedDate, Value)
        End Set
    End Property
    ''' <summary>
    ''' 2 bytes, at 5 from version 10 and at 3 below. JournalType follows 2 bytes later in both
    ''' cases.
    ''' </summary>
    Public Property Period() As Short
        Get
            Return (RecordStore.GetShort(recordIndex, posPeriod))
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(recordIndex, posPeriod, Value)
        End Set
    End Property
    ''' <summary>
    ''' Posted, Printed and Cleared take the consecutive bytes before Voided: 113, 114 and 115 from
    ''' version 19, and 105 to 107 in 18. Posted always starts where SerialNumber's 21 bytes end.
    ''' </summary>
    Public Property Posted() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posPosted))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posPosted, Value)
        End Set
    End Property
    Public Property Printed() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posPrinted))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posPrinted, Value)
        End Set
    End Property
    Public Property IsProcessed() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posIsProcessed))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posIsProcessed, Value)
        End Set
    End Property
    Public Property Cleared() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posCleared))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posCleared, Value)
        End Set
    End Property
    ''' <summary>
    ''' In 13 to 25 it is the byte after Number20 (6192 + 4 = 6196 in 13 to 17, 6276 + 4 = 6280 in
    ''' 19 to 25). From 26, where Number20 is -1, it follows Terms at 6638.
    ''' </summary>
    Public Property MarkedForDeletion() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posMarkedForDeletion))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posMarkedForDeletion, Value)
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes. EntryDate follows at 370 + 21 = 391 in 19 to 25 and at 422 + 21 = 443 from 26.
    ''' </summary>
    Public Property Salesperson() As String
        Get
            Return (RecordStore.GetString(recordIndex, posSalesperson, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posSalesperson, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes, ending at DueDate: 666 + 21 = 687 in 19 to 25 and 758 + 21 = 779 from 26.
    ''' </summary>
    Public Property Text37() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText37, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText37, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes, closing the group that starts with Text13, and -1 below 8.02. Amount03 follows at
    ''' 3607 + 4 = 3611 in 19 to 25.
    ''' </summary>
    Public Property Date10() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posDate10))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posDate10, Value)
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes, -1 below version 9. Text49 follows at 624 + 21 = 645 in 19 to 25.
    ''' </summary>
    Public Property Text38() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText38, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText38, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' Raw byte at an absolute offset inside the record, independent of the version layout. CShort
    ''' throws OverflowException when offset is outside -32768 to 32767.
    ''' </summary>
    Public ReadOnly Property ByteAt(ByVal offset As Integer) As Byte
        Get
            Return (RecordStore.GetByte(recordIndex, CShort(offset)))
        End Get
    End Property
    ''' <summary>
    ''' 4 bytes. EntryKind follows at 126 + 4 = 130 from version 19, then Quantity at 132.
    ''' </summary>
    Public Property AccountId() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posAccountId))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posAccountId, Value)
        End Set
    End Property
    ''' <summary>
    ''' 2 bytes. From version 19, Quantity follows at 130 + 2 = 132; in 11 to 17 it follows at 120 +
    ''' 2 = 122.
    ''' </summary>
    Public Property EntryKind() As Short
        Get
            Return (RecordStore.GetShort(recordIndex, posEntryKind))
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(recordIndex, posEntryKind, Value)
        End Set
    End Property
    ''' <summary>
    ''' Indices 1 to 8 only. Index 0 and any other value return an empty string, unlike Caption1 and
    ''' Caption2, which start at 0.
    ''' </summary>
    Public ReadOnly Property Caption3(ByVal index As Short) As String
        Get
            Select Case index
                Case 1
                    Return (StringTable.GetString(1208419475))
                Case 2
                    Return (StringTable.GetString(1208419462))
                Case 3
                    Return (StringTable.GetString(1208419427))
                Case 4
                    Return (StringTable.GetString(1208449894))
                Case 5
                    Return (StringTable.GetString(1208449877))
                Case 6
                    Return (StringTable.GetString(1208449861))
                Case 7
                    Return (StringTable.GetString(1208449848))
                Case 8
                    Return (StringTable.GetString(1208449825))
                Case Else
                    Return (String.Empty)
            End Select
        End Get
    End Property
    Public Property SerialNumber() As String
        Get
            Return (RecordStore.GetString(recordIndex, posSerialNumber, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posSerialNumber, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes. Flag03 follows at 5802 + 21 = 5823 in 19 to 25 and at 5934 + 21 = 5955 from 26.
    ''' Below 11, Remark sits at 5658 while Flag03 is -1.
    ''' </summary>
    Public Property Remark() As String
        Get
            Return (RecordStore.GetString(recordIndex, posRemark, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posRemark, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' From version 19 it sits at 139, after LinkType's 2 bytes and just before Title at 140.
    ''' </summary>
    Public Property Reversed() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posReversed))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posReversed, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes, -1 below version 11. Reconciled follows at 132 + 4 = 136 from 19 and at 122 + 4 =
    ''' 126 in 11 and 12.
    ''' </summary>
    Public Property Quantity() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posQuantity))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posQuantity, Value)
        End Set
    End Property
    ''' <summary>
    ''' 9 bytes. AccountId follows at 117 + 9 = 126 from version 19 and at 113 + 9 = 122 in 18.
    ''' </summary>
    Public Property Text41() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText41, 9S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText41, Value, 9S)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes. In every band below 11 it stays at 5638, with Remark at 5658. From 19 on it follows
    ''' Number03 (5794 + 4 = 5798).
    ''' </summary>
    Public Property Date11() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posDate11))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posDate11, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes. TermsCode follows at 687 + 4 = 691 in 19 to 25 and at 779 + 4 = 783 from 26.
    ''' </summary>
    Public Property DueDate() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posDueDate))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posDueDate, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes after the Flag04 byte. AddressName follows at 465 + 4 = 469 in 19 to 25 and at 517 +
    ''' 4 = 521 from 26.
    ''' </summary>
    Public Property LinkNumber() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posLinkNumber))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posLinkNumber, Value)
        End Set
    End Property
    ''' <summary>
    ''' 31 bytes before version 26 and 51 from 26. AddressLine2 follows at 509 + 31 = 540, or at 561 + 51
    ''' = 612 in version 26.
    ''' </summary>
    Public Property AddressLine1() As String
        Get
            If fileVersion < 26.0 Then
                Return (RecordStore.GetString(recordIndex, posAddressLine1, 31S))
            Else
                Return (RecordStore.GetString(recordIndex, posAddressLine1, 51S))
            End If
        End Get
        Set(ByVal Value As String)
            If fileVersion < 26.0 Then
                RecordStore.SetString(recordIndex, posAddressLine1, Value, 31S)
            Else
                RecordStore.SetString(recordIndex, posAddressLine1, Value, 51S)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same 31/51 switch. City follows at 540 + 31 = 571, or at 612 + 51 = 663 in version 26.
    ''' </summary>
    Public Property AddressLine2() As String
        Get
            If fileVersion < 26.0 Then
                Return (RecordStore.GetString(recordIndex, posAddressLine2, 31S))
            Else
                Return (RecordStore.GetString(recordIndex, posAddressLine2, 51S))
            End If
        End Get
        Set(ByVal Value As String)
            If fileVersion < 26.0 Then
                RecordStore.SetString(recordIndex, posAddressLine2, Value, 31S)
            Else
                RecordStore.SetString(recordIndex, posAddressLine2, Value, 51S)
            End If
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes. State follows at 571 + 21 = 592 in 19 to 25 and at 663 + 21 = 684 from 26.
    ''' </summary>
    Public Property City() As String
        Get
            Return (RecordStore.GetString(recordIndex, posCity, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posCity, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' 16 bytes. Text38 follows at 608 + 16 = 624 in 19 to 25. Below 9, where Text38 is -1, Text49
    ''' follows at 576 + 16 = 592 instead.
    ''' </summary>
    Public Property Country() As String
        Get
            Return (RecordStore.GetString(recordIndex, posCountry, 16S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posCountry, Value, 16S)
        End Set
    End Property
    ''' <summary>
    ''' 40 bytes. AddressLine1 follows at 469 + 40 = 509 in versions 19 to 25.
    ''' </summary>
    Public Property AddressName() As String
        Get
            Return (RecordStore.GetString(recordIndex, posAddressName, 40S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posAddressName, Value, 40S)
        End Set
    End Property
    ''' <summary>
    ''' 3 bytes. PostalCode follows at 592 + 3 = 595 in 19 to 25 and at 684 + 3 = 687 from 26.
    ''' </summary>
    Public Property State() As String
        Get
            Return (RecordStore.GetString(recordIndex, posState, 3S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posState, Value, 3S)
        End Set
    End Property
    ''' <summary>
    ''' 13 bytes. Country follows at 595 + 13 = 608 in 19 to 25 and at 687 + 13 = 700 from 26.
    ''' </summary>
    Public Property PostalCode() As String
        Get
            Return (RecordStore.GetString(recordIndex, posPostalCode, 13S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posPostalCode, Value, 13S)
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes. Text37 follows at 645 + 21 = 666 in 19 to 25 and at 737 + 21 = 758 from 26.
    ''' </summary>
    Public Property Text49() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText49, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText49, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' 3 bytes. Text61 follows at 311 + 3 = 314 in 19 to 25 and at 363 + 3 = 366 from 26.
    ''' </summary>
    Public Property Text50() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText50, 3S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText50, Value, 3S)
        End Set
    End Property
    ''' <summary>
    ''' 161 bytes. IsProcessed follows at 5632 + 161 = 5793 in versions 19 to 25. Below version 10 it has
    ''' no slot.
    ''' </summary>
    Public Property Text51() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText51, 161S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText51, Value, 161S)
        End Set
    End Property
    ''' <summary>
    ''' Offset 0 in every band, so it is the first byte of the record. Number18 starts at 1.
    ''' </summary>
    Public Property Byte02() As Byte
        Get
            Return (RecordStore.GetByte(recordIndex, posByte02))
        End Get
        Set(ByVal Value As Byte)
            RecordStore.PutByte(recordIndex, posByte02, Value)
        End Set
    End Property
    ''' <summary>
    ''' At 9 from version 10 and at 7 below. From 18 on, Short02 follows it at 10; in 10 to 17
    ''' StatusText does.
    ''' </summary>
    Public Property Byte03() As Byte
        Get
            Return (RecordStore.GetByte(recordIndex, posByte03))
        End Get
        Set(ByVal Value As Byte)
            RecordStore.PutByte(recordIndex, posByte03, Value)
        End Set
    End Property
    Public Property Number16() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber16))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber16, Value)
        End Set
    End Property
    ''' <summary>
    ''' 31 bytes, in versions 13 to 18 only. Text54 follows at 5657 + 31 = 5688 in 18 and at 5639 +
    ''' 31 = 5670 in 13 to 17.
    ''' </summary>
    Public Property Text52() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText52, 31S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText52, Value, 31S)
        End Set
    End Property
    ''' <summary>
    ''' 10 bytes. In 18 it runs from 5647 to Text52 at 5657.
    ''' </summary>
    Public Property Text53() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText53, 10S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText53, Value, 10S)
        End Set
    End Property
    ''' <summary>
    ''' 22 bytes. Text57 follows at 5688 + 22 = 5710 in 18.
    ''' </summary>
    Public Property Text54() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText54, 22S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText54, Value, 22S)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes between Text55 and Text53: 5643 to 5647 in 18 and 5625 to 5629 in 13 to 17.
    ''' </summary>
    Public Property Number17() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber17))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber17, Value)
        End Set
    End Property
    ''' <summary>
    ''' 34 bytes. In 18 it runs from 5609 to Number17 at 5643.
    ''' </summary>
    Public Property Text55() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText55, 34S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText55, Value, 34S)
        End Set
    End Property
    ''' <summary>
    ''' 3 bytes, opening the group for 13 to 18 right after Number02: 5606 to 5609 in 18.
    ''' </summary>
    Public Property Text56() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText56, 3S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText56, Value, 3S)
        End Set
    End Property
    ''' <summary>
    ''' 65 bytes. Text58 follows at 5710 + 65 = 5775 in 18.
    ''' </summary>
    Public Property Text57() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText57, 65S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText57, Value, 65S)
        End Set
    End Property
    ''' <summary>
    ''' 21 bytes, the last field of the group. Date11 follows at 5775 + 21 = 5796 in 18 and at 5757
    ''' + 21 = 5778 in 13 to 17.
    ''' </summary>
    Public Property Text58() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText58, 21S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText58, Value, 21S)
        End Set
    End Property
    ''' <summary>
    ''' 40 bytes. InvoiceDate follows at 419 + 40 = 459 in 19 to 25 and at 471 + 40 = 511 from 26.
    ''' </summary>
    Public Property Comment() As String
        Get
            Return (RecordStore.GetString(recordIndex, posComment, 40S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posComment, Value, 40S)
        End Set
    End Property
    ''' <summary>
    ''' The slot holds a Long of 8 bytes (6283 up to Flag07 at 6291 in versions 19 to 25), not
    ''' characters. The getter reads the Long with GetValue and hands it to RecordStore.LongToText to get the
    ''' string. The setter passes Value and number to RecordStore.TextToLong and then writes number. The field is
    ''' present from version 17.
    ''' </summary>
    Public Property Text60() As String
        Get
            Return (RecordStore.LongToText(RecordStore.GetValue(recordIndex, posText60)))
        End Get
        Set(ByVal Value As String)
            Dim number As Long
            ' number starts at 0, the default for a Long, so 0 is what gets written if TextToLong
            ' leaves it unassigned.
            RecordStore.TextToLong(Value, number)
            RecordStore.PutValue(recordIndex, posText60, number)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes: at 17 from 18 and at 15 in 11 to 17, each time followed by Text27.
    ''' </summary>
    Public Property TransactionDate() As Date
        Get
            Return (RecordStore.GetDate(recordIndex, posTransactionDate))
        End Get
        Set(ByVal Value As Date)
            RecordStore.PutDate(recordIndex, posTransactionDate, Value)
        End Set
    End Property
    ''' <summary>
    ''' 2 bytes. Reversed follows at 137 + 2 = 139 from version 19 and at 133 + 2 = 135 in 18.
    ''' </summary>
    Public Property LinkType() As Short
        Get
            Return (RecordStore.GetShort(recordIndex, posLinkType))
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(recordIndex, posLinkType, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes at offset 1 in every band. From version 10, Period follows at 5.
    ''' </summary>
    Public Property Number18() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber18))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber18, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes, right after Text33's 2001 bytes. Number05 follows at 3255 + 4 = 3259 in 19 to 25.
    ''' </summary>
    Public Property Number19() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber19))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber19, Value)
        End Set
    End Property
    ''' <summary>
    ''' 4 bytes after Terms. In 19 to 25, MarkedForDeletion follows at 6276 + 4 = 6280.
    ''' </summary>
    Public Property Number20() As Integer
        Get
            Return (RecordStore.GetInteger(recordIndex, posNumber20))
        End Get
        Set(ByVal Value As Integer)
            RecordStore.SetInteger(recordIndex, posNumber20, Value)
        End Set
    End Property
    ''' <summary>
    ''' In 19 to 25 it sits at 741, one byte before Category at 742.
    ''' </summary>
    Public Property Exported() As Boolean
        Get
            Return (RecordStore.GetBoolean(recordIndex, posExported))
        End Get
        Set(ByVal Value As Boolean)
            RecordStore.SetBoolean(recordIndex, posExported, Value)
        End Set
    End Property
    ''' <summary>
    ''' 2 bytes after ClosedDate. The 20 rates start at 852 + 2 = 854 in 19 to 25.
    ''' </summary>
    Public Property Status() As Short
        Get
            Return (RecordStore.GetShort(recordIndex, posStatus))
        End Get
        Set(ByVal Value As Short)
            RecordStore.SetShort(recordIndex, posStatus, Value)
        End Set
    End Property
    ''' <summary>
    ''' 13 bytes. Code follows at 314 + 13 = 327 in 19 to 25 and at 366 + 13 = 379 from 26.
    ''' </summary>
    Public Property Text61() As String
        Get
            Return (RecordStore.GetString(recordIndex, posText61, 13S))
        End Get
        Set(ByVal Value As String)
            RecordStore.SetString(recordIndex, posText61, Value, 13S)
        End Set
    End Property

    ''' <summary>
    ''' Sets the pos* offsets, the per-line offsets and rateStride from fileVersion. The main bands
    ''' are: 19 and up (split again at 26), 18, 13 to 17, 11 to 12.x, 10, 9, and below 9. Later
    ''' versions insert or widen fields, so most offsets shift between bands.
    ''' </summary>
    Private Sub InitOffsets()
        ' From version 19, Date02 has no slot and amounts are 20 bytes wide. That is why SerialNumber
        ' moves from 84 in version 18 to 92 here.
        If fileVersion >= 19.0 Then
            ' From Byte02 up to Amount, the offsets in this band match version 18 exactly. The two
            ' bands first differ at SerialNumber.
            posByte02 = 0
            posNumber18 = 1
            posPeriod = 5
            posJournalType = 7
            posByte03 = 9
            posShort02 = 10
            posStatusText = 12
            posSequence = 13
            posTransactionDate = 17
            posText27 = 21
            posDocumentKey = 37
            posText23 = 41
            ' Text23's 31 bytes from 41 end here, at 72.
            posAmount = 72
            posSerialNumber = 92
            posPosted = 113
            posPrinted = 114
            posCleared = 115
            ' Posted, Printed, Cleared and Voided take four single bytes from 113, which is where
            ' SerialNumber's 21 bytes end (92 + 21).
            posVoided = 116
            ' Compared with version 18, Text41 moves by 4, from 113 to 117: the amount grew by 8
            ' bytes and Date02's 4 bytes are gone.
            posDate02 = -1
            posText41 = 117
            ' AccountId, EntryKind, Quantity, Reconciled, LinkType, Reversed and Title sit at 126,
            ' 130, 132, 136, 137, 139 and 140, each 4 bytes later than in 18 for the same reason.
            posAccountId = 126
            posEntryKind = 130
            posQuantity = 132
            posReconciled = 136
            posLinkType = 137
            posReversed = 139
            posTitle = 140
            ' Text22 is the last offset the two layouts from 19 share. What changes at 26 is its
            ' width.
            posText22 = 171
            ' Version 26 widens several texts, so every offset from DocumentDate on differs between
            ' these two branches. For example, Text22 grows from 9 to 21 bytes, which moves DocumentDate
            ' from 180 to 192.
            If fileVersion < 26.0 Then
                posDocumentDate = 180
                posSourceCount = 184
                posDescription = 188
                ' The pre-26 layout continues field after field with the narrower texts: 188 + 40
                ' = 228 for AccountName, 228 + 31 = 259 for Text03 and 259 + 31 = 290 for
                ' LinkedReference.
                posAccountName = 228
                posText03 = 259
                posLinkedReference = 290
                posText50 = 311
                posText61 = 314
                posCode = 327
                posShipVia = 343
                posRecurring = 364
                posItemId = 366
                posSalesperson = 370
                posEntryDate = 391
                posPostDate = 395
                ' TaxAmount is 20 bytes wide here, so Comment follows at 399 + 20 = 419.
                posTaxAmount = 399
                posComment = 419
                posInvoiceDate = 459
                posImported = 463
                posFlag04 = 464
                posLinkNumber = 465
                ' AddressName's 40 bytes end at AddressLine1 (469 + 40 = 509). AddressLine1 and
                ' AddressLine2 then take 31 bytes each.
                posAddressName = 469
                posAddressLine1 = 509
                posAddressLine2 = 540
                posCity = 571
                posState = 592
                posPostalCode = 595
                posCountry = 608
                posText38 = 624
                posText49 = 645
                posText37 = 666
                posDueDate = 687
                posTermsCode = 691
                posNumber09 = 712
                posNumber08 = 716
                posCaption = 720
                posExported = 741
                posCategory = 742
                posDiscountDate = 763
                posActive = 767
                posPaidInFull = 768
                posPaidDate = 769
                posText26 = 773
                ' Reference is 22 bytes, so StatusCode lands at 806 and Total at 808.
                posReference = 784
                posStatusCode = 806
                posTotal = 808
                posBalance = 828
                ' ClosedDate follows Balance's 20 bytes (828 + 20 = 848), then Status at 852 and
                ' the rates at 854.
                posClosedDate = 848
                posStatus = 852
                ' 20 rates of 20 bytes: 854 + 400 = 1254, where Text33 starts.
                posRateBase = 854
                ' Text33 is 2001 bytes: 1254 + 2001 = 3255, where Number19 starts.
                posText33 = 1254
                ' From here to Memo, each offset is the previous start plus that field's width,
                ' for example Text06 at 3263 + 40 = 3303 and Date01 at 3434 + 31 = 3465.
                posNumber19 = 3255
                posNumber05 = 3259
                posText13 = 3263
                posText06 = 3303
                posText07 = 3334
                posText09 = 3365
                posText14 = 3386
                posText16 = 3389
                posKey = 3402
                posReserved = -1
                posText15 = 3418
                posText19 = 3434
                posDate01 = 3465
                posText08 = 3469
                posShort01 = 3476
                posText10 = 3478
                posDate10 = 3607
                posAmount03 = 3611
                posMemo = 3631
                posText51 = 5632
                posIsProcessed = 5793
                posNumber03 = 5794
                ' The nine fields of the group for 13 to 18 are -1 here, which is why Date11
                ' follows Number03 directly (5794 + 4 = 5798).
                posNumber02 = -1
                posText56 = -1
                posText55 = -1
                posNumber17 = -1
                posText53 = -1
                posText52 = -1
                posText54 = -1
                posText57 = -1
                posText58 = -1
                posDate11 = 5798
                posRemark = 5802
                posFlag03 = 5823
                posText24 = 5827
                posText25 = 5845
                ' Starts right after Text25: 5845 + 10 = 5855.
                posLineBase = 5855
                ' The four line slots take 4 * 94 = 376 bytes, so Number06 starts at 5855 + 376 =
                ' 6231.
                posNumber06 = 6231
                posByte01 = 6235
                ' Number16 follows the one-byte Byte01 (6235 + 1), and Text21 follows Number16's 4
                ' bytes at 6240.
                posNumber16 = 6236
                posText21 = 6240
                posTerms = 6261
                posNumber20 = 6276
                posMarkedForDeletion = 6280
                posPaymentMethod = 6281
                posText60 = 6283
                ' Fields added within the 19 to 25 range. Each is -1 in the versions before it
                ' appeared; from 26 on, all of them are present.
                If fileVersion >= 20.0 Then
                    ' Flag07 is a single byte, so Number12 starts right after it, at 6292, from
                    ' version 21.
                    posFlag07 = 6291
                Else
                    posFlag07 = -1
                End If
                If fileVersion >= 21.0 Then
                    posNumber12 = 6292
                Else
                    posNumber12 = -1
                End If
                If fileVersion >= 23.0 Then
                    ' Number01 sits at 6292 + 4 = 6296 and Text05 at 6300. For versions 19 to 22
                    ' both stay -1.
                    posNumber01 = 6296
                    posText05 = 6300
                Else
                    posNumber01 = -1
                    posText05 = -1
                End If
            Else
                ' Text22, widened to 21 bytes, ends at 171 + 21 = 192. Every later offset in this
                ' branch exceeds its pre-26 twin by the total widening so far: +12 here, +32 at
                ' Text03 and +52 at LinkedReference.
                posDocumentDate = 192
                posSourceCount = 196
                posDescription = 200
                posAccountName = 240
                posText03 = 291
                posLinkedReference = 342
                posText50 = 363
                posText61 = 366
                posCode = 379
                posShipVia = 395
                posRecurring = 416
                posItemId = 418
                posSalesperson = 422
                posEntryDate = 443
                posPostDate = 447
                posTaxAmount = 451
                posComment = 471
                posInvoiceDate = 511
                posImported = 515
                posFlag04 = 516
                posLinkNumber = 517
                posAddressName = 521
                ' AddressLine1 and AddressLine2 grow from 31 to 51 bytes, 20 bytes each, so City
                ' moves from 571 to 663, 92 bytes later than before 26.
                posAddressLine1 = 561
                posAddressLine2 = 612
                posCity = 663
                posState = 684
                posPostalCode = 687
                posCountry = 700
                posText38 = 716
                posText49 = 737
                posText37 = 758
                posDueDate = 779
                posTermsCode = 783
                posNumber09 = 804
                posNumber08 = 808
                posCaption = 812
                posExported = 833
                posCategory = 834
                posDiscountDate = 855
                posActive = 859
                posPaidInFull = 860
                posPaidDate = 861
                posText26 = 865
                posReference = 876
                posStatusCode = 898
                posTotal = 900
                posBalance = 920
                posClosedDate = 940
                posStatus = 944
                posRateBase = 946
                posText33 = 1346
                posNumber19 = 3347
                posNumber05 = 3351
                posText13 = 3355
                ' Text06 and Text07 also grow to 51 bytes, so Text09 lands 132 bytes later than in
                ' 19 to 25 (3365 becomes 3497).
                posText06 = 3395
                posText07 = 3446
                posText09 = 3497
                posText14 = 3518
                posText16 = 3521
                posKey = 3534
                posText15 = 3550
                posText19 = 3566
                posDate01 = 3597
                posText08 = 3601
                posShort01 = 3608
                posText10 = 3610
                posDate10 = 3739
                posAmount03 = 3743
                posMemo = 3763
                posText51 = 5764
                posIsProcessed = 5925
                posNumber03 = 5926
                posDate11 = 5930
                posRemark = 5934
                posFlag03 = 5955
                ' Text24 grows from 18 to 49 bytes and Text25 from 10 to 25: 5959 + 49 = 6008, and
                ' 6008 + 25 = 6033 for the line block.
                posText24 = 5959
                posText25 = 6008
                posLineBase = 6033
                ' Four line slots of 140 bytes: 6033 + 560 = 6593.
                posNumber06 = 6593
                posByte01 = 6597
                posNumber16 = 6598
                posText21 = 6602
                posTerms = 6623
                ' With Number20 at -1, MarkedForDeletion follows Terms directly: 6623 + 15 = 6638.
                posMarkedForDeletion = 6638
                posPaymentMethod = 6639
                posText60 = 6641
                ' Flag07, Number12, Number01 and Text05 all have slots from 26, continuing the
                ' chain: 6641 + 8 = 6649, 6649 + 1 = 6650, 6650 + 4 = 6654 and 6654 + 4 = 6658.
                posFlag07 = 6649
                posNumber12 = 6650
                posNumber01 = 6654
                posText05 = 6658
                posReserved = -1
                posNumber02 = -1
                posText56 = -1
                posText55 = -1
                posNumber17 = -1
                posText53 = -1
                posText52 = -1
                posText54 = -1
                posText57 = -1
                posText58 = -1
                posNumber20 = -1
            End If
        ElseIf fileVersion >= 18.0 Then
            posByte02 = 0
            posNumber18 = 1
            posPeriod = 5
            posJournalType = 7
            posByte03 = 9
            posShort02 = 10
            posStatusText = 12
            posSequence = 13
            posTransactionDate = 17
            posText27 = 21
            posDocumentKey = 37
            posText23 = 41
            posAmount = 72
            ' With 12-byte amounts, SerialNumber is at 72 + 12 = 84.
            posSerialNumber = 84
            posPosted = 105
            posPrinted = 106
            posCleared = 107
            posVoided = 108
            posDate02 = 109
            posText41 = 113
            posAccountId = 122
            posEntryKind = 126
            posQuantity = 128
            posReconciled = 132
            posLinkType = 133
            posReversed = 135
            posTitle = 136
            posText22 = 167
            posDocumentDate = 176
            posSourceCount = 180
            posDescription = 184
            posAccountName = 224
            posText03 = 255
            posLinkedReference = 286
            posText50 = 307
            posText61 = 310
            posCode = 323
            posShipVia = 339
            posRecurring = 360
            posItemId = 362
            posSalesperson = 366
            posEntryDate = 387
            posPostDate = 391
            posTaxAmount = 395
            ' TaxAmount is 12 bytes wide, so Comment starts at 395 + 12 = 407.
            posComment = 407
            posInvoiceDate = 447
            posImported = 451
            posFlag04 = 452
            posLinkNumber = 453
            posAddressName = 457
            posAddressLine1 = 497
            posAddressLine2 = 528
            posCity = 559
            posState = 580
            posPostalCode = 583
            posCountry = 596
            posText38 = 612
            posText49 = 633
            posText37 = 654
            posDueDate = 675
            posTermsCode = 679
            posNumber09 = 700
            posNumber08 = 704
            posCaption = 708
            posExported = 729
            posCategory = 730
            posDiscountDate = 751
            posActive = 755
            posPaidInFull = 756
            posPaidDate = 757
            posText26 = 761
            posReference = 772
            posStatusCode = 794
            posTotal = 796
            posBalance = 808
            posClosedDate = 820
            posStatus = 824
            ' 20 rates of 12 bytes: 826 + 240 = 1066 for Text33.
            posRateBase = 826
            posText33 = 1066
            posNumber19 = 3067
            posNumber05 = 3071
            posText13 = 3075
            posText06 = 3115
            posText07 = 3146
            posText09 = 3177
            posText14 = 3198
            posText16 = 3201
            posKey = 3214
            posReserved = -1
            ' Text15 sits right after Key at 3214 + 16 = 3230, and Text19 at 3230 + 16 = 3246.
            posText15 = 3230
            posText19 = 3246
            posDate01 = 3277
            posText08 = 3281
            posShort01 = 3288
            posText10 = 3290
            posDate10 = 3419
            posAmount03 = 3423
            posMemo = 3435
            posText51 = 5436
            posIsProcessed = 5597
            posNumber03 = 5598
            ' Number02 follows Number03 (5598 + 4). The texts from Text56 to Text58 then run from
            ' 5606 up to Date11 at 5796.
            posNumber02 = 5602
            posText56 = 5606
            posText55 = 5609
            posNumber17 = 5643
            posText53 = 5647
            posText52 = 5657
            posText54 = 5688
            posText57 = 5710
            posText58 = 5775
            posDate11 = 5796
            posRemark = 5800
            posFlag03 = 5821
            posText24 = 5825
            posText25 = 5843
            ' The line block follows Text25 at 5843 + 10 = 5853. Four 78-byte slots end at 6165,
            ' where Number06 starts.
            posLineBase = 5853
            posNumber06 = 6165
            posByte01 = 6169
            posNumber16 = 6170
            posText21 = 6174
            posTerms = 6195
            posNumber20 = 6210
            posMarkedForDeletion = 6214
            posPaymentMethod = 6215
            posText60 = 6217
        ElseIf fileVersion >= 13.0 Then
            posByte02 = 0
            posNumber18 = 1
            posPeriod = 5
            posJournalType = 7
            posByte03 = 9
            posShort02 = -1
            posStatusText = 10
            posSequence = 11
            posTransactionDate = 15
            posText27 = 19
            posDocumentKey = 35
            posText23 = 39
            posAmount = 70
            posSerialNumber = 82
            posPosted = 103
            posPrinted = 104
            posCleared = 105
            posVoided = 106
            posDate02 = 107
            posText41 = 111
            posAccountId = 120
            posEntryKind = 124
            posQuantity = 126
            posReconciled = 130
            posLinkType = 131
            posReversed = 133
            posTitle = 134
            posText22 = 165
            posDocumentDate = 174
            posSourceCount = 178
            posDescription = 182
            posAccountName = 222
            posText03 = 253
            posLinkedReference = 284
            posText50 = 305
            posText61 = 308
            posCode = 321
            posShipVia = 337
            posRecurring = 358
            posItemId = 360
            posSalesperson = 364
            posEntryDate = 385
            posPostDate = 389
            posTaxAmount = 393
            posComment = 405
            posInvoiceDate = 445
            posImported = 449
            posFlag04 = 450
            posLinkNumber = 451
            posAddressName = 455
            posAddressLine1 = 495
            posAddressLine2 = 526
            posCity = 557
            posState = 578
            posPostalCode = 581
            posCountry = 594
            posText38 = 610
            posText49 = 631
            posText37 = 652
            posDueDate = 673
            posTermsCode = 677
            posNumber09 = 698
            posNumber08 = 702
            posCaption = 706
            posExported = 727
            posCategory = 728
            posDiscountDate = 749
            posActive = 753
            posPaidInFull = 754
            posPaidDate = 755
            posText26 = 759
            posReference = 770
            posStatusCode = 792
            posTotal = 794
            posBalance = 806
            posClosedDate = 818
            posStatus = 822
            posRateBase = 824
            posText33 = 1064
            posNumber19 = 3065
            posNumber05 = 3069
            posText13 = 3073
            posText06 = 3113
            posText07 = 3144
            posText09 = 3175
            posText14 = 3196
            posText16 = 3199
            posKey = 3212
            posReserved = 3228
            ' With Text15 and Text19 at -1, Date01 at 3259 sits 18 bytes lower than in 18 (3277).
            posText15 = -1
            posText19 = -1
            posDate01 = 3259
            posText08 = 3263
            posShort01 = 3270
            posText10 = 3272
            posDate10 = 3401
            posAmount03 = 3405
            posMemo = 3417
            posText51 = 5418
            posIsProcessed = 5579
            posNumber03 = 5580
            posNumber02 = 5584
            posText56 = 5588
            posText55 = 5591
            posNumber17 = 5625
            posText53 = 5629
            posText52 = 5639
            posText54 = 5670
            posText57 = 5692
            posText58 = 5757
            posDate11 = 5778
            posRemark = 5782
            posFlag03 = 5803
            posText24 = 5807
            posText25 = 5825
            ' The line block starts at 5825 + 10 = 5835. Four 78-byte slots end at 6147, where
            ' Number06 begins.
            posLineBase = 5835
            posNumber06 = 6147
            posByte01 = 6151
            posNumber16 = 6152
            posText21 = 6156
            posTerms = 6177
            posNumber20 = 6192
            ' MarkedForDeletion follows Number20: 6192 + 4 = 6196. PaymentMethod, when present,
            ' follows it at 6197.
            posMarkedForDeletion = 6196
            ' PaymentMethod appears at version 16 and Text60 at 17; both are -1 earlier.
            If fileVersion >= 16.0 Then
                posPaymentMethod = 6197
            Else
                posPaymentMethod = -1
            End If
            If fileVersion >= 17.0 Then
                posText60 = 6199
            Else
                posText60 = -1
            End If
        ElseIf fileVersion >= 11.0 Then
            posByte02 = 0
            posNumber18 = 1
            posPeriod = 5
            posJournalType = 7
            posByte03 = 9
            posShort02 = -1
            posStatusText = 10
            posSequence = 11
            posTransactionDate = 15
            posText27 = 19
            posDocumentKey = 35
            posText23 = 39
            posAmount = 70
            ' With an 8-byte amount, SerialNumber is at 70 + 8 = 78.
            posSerialNumber = 78
            posPosted = 99
            posPrinted = 100
            posCleared = 101
            posVoided = 102
            posDate02 = 103
            posText41 = 107
            posAccountId = 116
            posEntryKind = 120
            posQuantity = 122
            posReconciled = 126
            posLinkType = 127
            posReversed = 129
            posTitle = 130
            posText22 = 161
            posDocumentDate = 170
            posSourceCount = 174
            posDescription = 178
            posAccountName = 218
            posText03 = 249
            posLinkedReference = 280
            posText50 = 301
            posText61 = 304
            posCode = 317
            posShipVia = 333
            posRecurring = 354
            posItemId = 356
            posSalesperson = 360
            posEntryDate = 381
            posPostDate = 385
            posTaxAmount = 389
            posComment = 397
            posInvoiceDate = 437
            posImported = 441
            posFlag04 = 442
            posLinkNumber = 443
            posAddressName = 447
            posAddressLine1 = 487
            posAddressLine2 = 518
            posCity = 549
            posState = 570
            posPostalCode = 573
            posCountry = 586
            posText38 = 602
            posText49 = 623
            posText37 = 644
            posDueDate = 665
            ' With TermsCode, Number09 and Number08 absent, Caption follows DueDate directly: 665
            ' + 4 = 669.
            posTermsCode = -1
            posNumber09 = -1
            posNumber08 = -1
            posCaption = 669
            posExported = 690
            posCategory = 691
            posDiscountDate = 712
            posActive = 716
            ' These four are -1, so StatusCode follows Active's byte at 716 directly.
            posPaidInFull = -1
            posPaidDate = -1
            posText26 = -1
            posReference = -1
            posStatusCode = 717
            posTotal = 719
            posBalance = 727
            posClosedDate = 735
            posStatus = 739
            posRateBase = 741
            posText33 = 901
            posNumber19 = 2902
            posNumber05 = 2906
            posText13 = 2910
            posText06 = 2950
            posText07 = 2981
            posText09 = 3012
            posText14 = 3033
            posText16 = 3036
            posKey = 3049
            posReserved = 3065
            posText15 = -1
            posText19 = -1
            posDate01 = 3096
            posText08 = 3100
            posShort01 = 3107
            posText10 = 3109
            posDate10 = 3238
            posAmount03 = 3242
            posMemo = 3250
            posText51 = 5251
            posIsProcessed = 5412
            posNumber03 = -1
            posNumber02 = -1
            posText56 = -1
            posText55 = -1
            posNumber17 = -1
            posText53 = -1
            posText52 = -1
            posText54 = -1
            posText57 = -1
            posText58 = -1
            posDate11 = 5608
            posRemark = 5612
            posFlag03 = 5633
            posText24 = 5637
            posText25 = 5655
            ' The line block starts at 5655 + 10 = 5665. Four 70-byte slots end at 5945, where
            ' Number06 starts.
            posLineBase = 5665
            posNumber06 = 5945
            ' Byte01 at 5949 ends where Number16 starts in 11.5 and later.
            posByte01 = 5949
            ' Number16 is present from 11.5. Text21, Terms and Number20 are present from 12.
            If fileVersion >= 11.5 Then
                posNumber16 = 5950
            Else
                posNumber16 = -1
            End If
            If fileVersion >= 12.0 Then
                ' Text21 at 5954 follows Number16 (5950 + 4). Terms follows at 5954 + 21 = 5975
                ' and Number20 at 5975 + 15 = 5990.
                posText21 = 5954
                posTerms = 5975
                posNumber20 = 5990
            Else
                posText21 = -1
                posTerms = -1
                posNumber20 = -1
            End If
            ' PaymentMethod and Text60 appear only from 16 and 17, so both are -1 in this band.
            posPaymentMethod = -1
            posText60 = -1
        ElseIf fileVersion >= 10.0 Then
            posByte02 = 0
            posNumber18 = 1
            posPeriod = 5
            posJournalType = 7
            posByte03 = 9
            posShort02 = -1
            posStatusText = 10
            posSequence = 11
            ' TransactionDate is at 32 and DocumentKey at 36, so Text23 begins at 40 and Amount at
            ' 40 + 31 = 71.
            posTransactionDate = 32
            posText27 = 5642
            posDocumentKey = 36
            posText23 = 40
            posAmount = 71
            posSerialNumber = 79
            posPosted = 100
            posPrinted = 101
            posCleared = 102
            posVoided = 103
            posDate02 = 104
            posText41 = 108
            posAccountId = 117
            posEntryKind = 121
            posQuantity = -1
            posReconciled = 144
            posLinkType = 145
            posReversed = 147
            posTitle = 148
            posText22 = 179
            posDocumentDate = 188
            posSourceCount = -1
            posDescription = 208
            posAccountName = 248
            posText03 = 279
            posLinkedReference = 310
            posText50 = 331
            posText61 = 334
            posCode = 347
            posShipVia = 363
            posRecurring = 384
            posItemId = 386
            posSalesperson = 390
            posEntryDate = 411
            posPostDate = 415
            posTaxAmount = 419
            ' TaxAmount is 8 bytes wide: 419 + 8 = 427 for Comment.
            posComment = 427
            posInvoiceDate = 467
            posImported = 471
            posFlag04 = 472
            posLinkNumber = 473
            posAddressName = 477
            posAddressLine1 = 517
            posAddressLine2 = 548
            posCity = 579
            posState = 600
            posPostalCode = 603
            posCountry = 616
            posText38 = 632
            posText49 = 653
            posText37 = 674
            posDueDate = 695
            posTermsCode = -1
            posNumber09 = -1
            posNumber08 = -1
            posCaption = 699
            posExported = 720
            posCategory = 721
            posDiscountDate = 742
            posActive = 746
            posPaidInFull = -1
            posPaidDate = -1
            posText26 = -1
            posReference = -1
            posStatusCode = 747
            posTotal = 749
            posBalance = 757
            posClosedDate = 765
            posStatus = 769
            ' 771 + 20 * 8 = 931 for Text33, whose 2001 bytes end at Number19's 2932.
            posRateBase = 771
            posText33 = 931
            posNumber19 = 2932
            posNumber05 = 2936
            posText13 = 2940
            posText06 = 2980
            posText07 = 3011
            posText09 = 3042
            posText14 = 3063
            posText16 = 3066
            posKey = 3079
            posReserved = 3095
            posText15 = -1
            posText19 = -1
            posDate01 = 3126
            posText08 = 3130
            posShort01 = 3137
            posText10 = 3139
            posDate10 = 3268
            posAmount03 = 3272
            posMemo = 3280
            posText51 = 5281
            posIsProcessed = 5442
            posNumber03 = -1
            posNumber02 = -1
            posText56 = -1
            posText55 = -1
            posNumber17 = -1
            posText53 = -1
            posText52 = -1
            posText54 = -1
            posText57 = -1
            posText58 = -1
            ' Date11 at 5638 and Text27 at 5642 come before Remark at 5658; 5642 + 16 = 5658.
            posDate11 = 5638
            posRemark = 5658
            posFlag03 = -1
            posText24 = -1
            posText25 = -1
            ' -10000 rather than -1. Line offsets add (line - 1) * lineStride and a sub-offset of
            ' up to 66 to this base, so a base of -1 would land on real positions such as 65.
            ' -10000 keeps the sum negative as long as three line steps plus 66 stay under 10000.
            posLineBase = -10000
            posNumber06 = -1
            posByte01 = -1
            posNumber16 = -1
            posText21 = -1
            posTerms = -1
            posNumber20 = -1
            posPaymentMethod = -1
            posText60 = -1
        ElseIf fileVersion >= 9.0 Then
            posByte02 = 0
            posNumber18 = 1
            posPeriod = 3
            posJournalType = 5
            posByte03 = 7
            posShort02 = -1
            posStatusText = 8
            posSequence = 13
            posTransactionDate = 30
            posText27 = -1
            posDocumentKey = 34
            posText23 = 38
            ' 38 + 31 = 69, with DocumentKey at 34 and Text23 at 38, the same as below 9.
            posAmount = 69
            posSerialNumber = 77
            posPosted = 98
            posPrinted = 99
            posCleared = 100
            posVoided = 101
            posDate02 = 102
            posText41 = 106
            posAccountId = 115
            posEntryKind = 119
            posQuantity = -1
            posReconciled = 142
            posLinkType = 143
            posReversed = 145
            posTitle = 146
            posText22 = 177
            posDocumentDate = 186
            posSourceCount = -1
            posDescription = 206
            posAccountName = 246
            posText03 = 277
            posLinkedReference = 308
            posText50 = 329
            posText61 = 332
            posCode = 345
            posShipVia = 361
            posRecurring = 382
            posItemId = 384
            posSalesperson = 388
            posEntryDate = 409
            posPostDate = 413
            posTaxAmount = 417
            posComment = 425
            posInvoiceDate = 465
            posImported = 469
            posFlag04 = 470
            posLinkNumber = 471
            posAddressName = 475
            posAddressLine1 = 515
            posAddressLine2 = 546
            posCity = 577
            posState = 598
            posPostalCode = 601
            posCountry = 614
            posText38 = 630
            posText49 = 651
            posText37 = 672
            posDueDate = 693
            posTermsCode = -1
            posNumber09 = -1
            posNumber08 = -1
            posCaption = 697
            posExported = 718
            posCategory = 719
            posDiscountDate = 740
            posActive = 744
            posPaidInFull = -1
            posPaidDate = -1
            posText26 = -1
            posReference = -1
            posStatusCode = 745
            posTotal = 747
            posBalance = 755
            posClosedDate = 763
            posStatus = 767
            posRateBase = 769
            ' 769 + 20 * 8 = 929 for Text33.
            posText33 = 929
            posNumber19 = 2930
            posNumber05 = 2934
            posText13 = 2938
            posText06 = 2978
            posText07 = 3009
            posText09 = 3040
            posText14 = 3061
            posText16 = 3064
            posKey = 3077
            posReserved = 3093
            posText15 = -1
            posText19 = -1
            posDate01 = 3124
            posText08 = 3128
            posShort01 = 3135
            posText10 = 3137
            posDate10 = 3266
            posAmount03 = 3270
            ' Memo sits at 3278, after Amount03's 8 bytes. Its end, 3278 + 2001 = 5279, is the
            ' value RecordLength returns for version 9.
            posMemo = 3278
            posText51 = -1
            posIsProcessed = -1
            posNumber03 = -1
            posNumber02 = -1
            posText56 = -1
            posText55 = -1
            posNumber17 = -1
            posText53 = -1
            posText52 = -1
            posText54 = -1
            posText57 = -1
            posText58 = -1
            ' Date11 and Remark use 5638 and 5658, the same values as in version 10 and below 9.
            posDate11 = 5638
            posRemark = 5658
            posFlag03 = -1
            posText24 = -1
            posText25 = -1
            ' Same far-negative line base as version 10, for the same reason.
            posLineBase = -10000
            posNumber06 = -1
            posByte01 = -1
            posNumber16 = -1
            posText21 = -1
            posTerms = -1
            posNumber20 = -1
            posPaymentMethod = -1
            posText60 = -1
        Else
            ' Below version 9 there is no DocumentDate or Text38 slot, and the group from Text13
            ' to Date10 depends on 8.02.
            posByte02 = 0
            posNumber18 = 1
            posPeriod = 3
            posJournalType = 5
            posByte03 = 7
            posShort02 = -1
            posStatusText = 8
            posSequence = 13
            posTransactionDate = 30
            posText27 = -1
            posDocumentKey = 34
            posText23 = 38
            posAmount = 69
            posSerialNumber = 77
            posPosted = 98
            posPrinted = 99
            posCleared = 100
            posVoided = 101
            posDate02 = 102
            posText41 = 106
            posAccountId = 115
            posEntryKind = 119
            posQuantity = -1
            posReconciled = 142
            posLinkType = 143
            posReversed = 145
            posTitle = 146
            posText22 = 177
            ' With DocumentDate at -1, Description starts where Text22 ends: 177 + 9 = 186.
            posDocumentDate = -1
            posSourceCount = -1
            posDescription = 186
            posAccountName = 217
            posText03 = 248
            posLinkedReference = 279
            posText50 = 300
            posText61 = 303
            posCode = 316
            posShipVia = 332
            posRecurring = 353
            posItemId = 355
            posSalesperson = 359
            posEntryDate = 380
            posPostDate = 384
            posTaxAmount = 388
            posComment = 396
            posInvoiceDate = 436
            posImported = 440
            posFlag04 = 441
            posLinkNumber = 442
            posAddressName = 446
            posAddressLine1 = 477
            posAddressLine2 = 508
            posCity = 539
            posState = 560
            posPostalCode = 563
            posCountry = 576
            ' With Text38 at -1, Text49 follows Country's 16 bytes directly: 576 + 16 = 592.
            posText38 = -1
            posText49 = 592
            posText37 = 613
            posDueDate = 634
            posTermsCode = -1
            posNumber09 = -1
            posNumber08 = -1
            posCaption = 638
            posExported = 659
            posCategory = 660
            posDiscountDate = 681
            posActive = 685
            posPaidInFull = -1
            posPaidDate = -1
            posText26 = -1
            posReference = -1
            posStatusCode = 686
            posTotal = 688
            posBalance = 696
            posClosedDate = 704
            posStatus = 708
            posRateBase = 710
            ' 710 + 20 * 8 = 870. Number19 then follows Text33 at 870 + 2001 = 2871.
            posText33 = 870
            posNumber19 = 2871
            posNumber05 = 2875
            ' The group from Text13 to Date10 exists only from 8.02; below that, every field in it
            ' is -1.
            If fileVersion >= 8.02 Then
                ' Text13 follows Number05 at 2875 + 4 = 2879.
                posText13 = 2879
                posText06 = 2919
                posText07 = 2950
                posText09 = 2981
                posText14 = 3004
                posText16 = 3007
                posKey = 3020
                posReserved = 3036
                posText15 = -1
                posText19 = -1
                posDate01 = 3067
                posText08 = 3071
                posShort01 = 3078
                posText10 = 3080
                posDate10 = 3209
            Else
                posText13 = -1
                posText06 = -1
                posText07 = -1
                posText09 = -1
                posText14 = -1
                posText16 = -1
                posKey = -1
                posReserved = -1
                posText15 = -1
                posText19 = -1
                posDate01 = -1
                posText08 = -1
                posShort01 = -1
                posText10 = -1
                posDate10 = -1
            End If
            ' Amount03 and Memo are -1 across this whole band, including 8.02 and later.
            posAmount03 = -1
            posMemo = -1
            posText51 = -1
            posIsProcessed = -1
            posNumber03 = -1
            posNumber02 = -1
            posText56 = -1
            posText55 = -1
            posNumber17 = -1
            posText53 = -1
            posText52 = -1
            posText54 = -1
            posText57 = -1
            posText58 = -1
            posDate11 = 5638
            posRemark = 5658
            posFlag03 = -1
            posText24 = -1
            posText25 = -1
            posLineBase = -10000
            posNumber06 = -1
            posByte01 = -1
            posNumber16 = -1
            posText21 = -1
            posTerms = -1
            posNumber20 = -1
            posPaymentMethod = -1
            posText60 = -1
        End If
        ' Inside a line, the flag takes 4 bytes at 0, the short 2 bytes at 4, and the name starts
        ' at 6. From version 26, the name is 49 bytes and the label 25 (6 + 49 = 55, 55 + 25 =
        ' 80). Before that they are 18 and 10 bytes (6 + 18 = 24, 24 + 10 = 34). The text is 16
        ' bytes in both layouts (80 to 96, 34 to 50).
        If fileVersion >= 26.0 Then
            posLineFlag = 0
            posLineShort = 4
            posLineName = 6
            posLineLabel = 55
            posLineText = 80
            posLineAmount = 96
            ' From version 26, the line's amount and double are 20 bytes each (96 to 116 to 136),
            ' matching the 20-byte amounts of versions 19 and up.
            posLineDouble = 116
            posLineInt = 136
            ' The integer is the last 4 bytes of a slot in every layout, so lineStride is always
            ' posLineInt + 4: 136 + 4 = 140 here, and 90 + 4 = 94, 74 + 4 = 78 and 66 + 4 = 70 in
            ' the other branches.
            lineStride = 140
        ElseIf fileVersion >= 19.0 Then
            posLineFlag = 0
            posLineShort = 4
            posLineName = 6
            posLineLabel = 24
            posLineText = 34
            posLineAmount = 50
            ' Here the amount and double are 20 bytes each (50 to 70 to 90).
            posLineDouble = 70
            posLineInt = 90
            lineStride = 94
        ElseIf fileVersion >= 13.0 Then
            posLineFlag = 0
            posLineShort = 4
            posLineName = 6
            posLineLabel = 24
            posLineText = 34
            posLineAmount = 50
            ' Here the amount and double are 12 bytes each (50 to 62 to 74).
            posLineDouble = 62
            posLineInt = 74
            lineStride = 78
        Else
            ' Below 13 the amount and double are 8 bytes each (50 to 58 to 66). This branch also
            ' covers versions below 11, where posLineBase is -10000.
            posLineFlag = 0
            posLineShort = 4
            posLineName = 6
            posLineLabel = 24
            posLineText = 34
            posLineAmount = 50
            posLineDouble = 58
            posLineInt = 66
            lineStride = 70
        End If
        ' rateStride equals the amount width of the band: 20 bytes from version 19, 12 from 13,
        ' and 8 below 13.
        If fileVersion >= 19.0 Then
            ' The thresholds match the amount widths, so a rate step always equals the gap from
            ' Total to Balance in the same band: 808 to 828 is 20 in 19 to 25, and 719 to 727 is 8
            ' in 11 and 12.
            rateStride = 20
        ElseIf fileVersion >= 13.0 Then
            rateStride = 12
        Else
            rateStride = 8
        End If
    End Sub

End Class
