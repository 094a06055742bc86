''' <summary>
''' The three GUIDs give the COM class, interface and event interface IDs. COM clients bind to them,
''' so changing any of them breaks registered clients.
''' </summary>
<ComClass("DCFBD9B1-41F2-430c-A4CF-659B7336E61A", "E0C6796C-D209-44f6-89F8-3242147FA3DE", "74B29DBE-5DB8-4f07-ADE1-B1652CEC21D2")> _
Public NotInheritable Class RecordView2

    'integer that stores the file number of the database table
    Private m_iFileNum As Short
    'double holds the version number
    Private m_dVersion As Double
    ''' <summary>
    ''' Start of 20 slots of m_iFlagSize bytes each. Each slot has a boolean at offset 0 and an
    ''' integer at offset 1. Set to -1 from version 19, where GetNumberAt and GetFlagAt return 0 or
    ''' False.
    ''' </summary>
    Private m_iFlagBlock As Short
    ''' <summary>
    ''' Name1 and Name2 lie back to back in every version. In version 16, Name1 runs 87 to 118 and
    ''' Name2 runs 118 to 149, where Text1 starts. From version 26 they are 51 bytes each, so Name2
    ''' moves to 138.
    ''' </summary>
    Private m_iName1 As Short
    Private m_iName2 As Short
    ''' <summary>
    ''' The stand-alone amounts are reals as wide as m_iRateSize. In version 16, Amount1, Amount3
    ''' and Amount2 sit at 11724, 11736 and 11748, and Choice2 follows at 11760.
    ''' </summary>
    Private m_iAmount1 As Short
    Private m_iAmount2 As Short
    Private m_iAmount3 As Short
    ''' <summary>
    ''' setDatFieldNums assigns Number1 only in its version 26 branch: 2354 from 26.1, and -1 from
    ''' 26 to below 26.1.
    ''' </summary>
    Private m_iNumber1 As Short
    ''' <summary>
    ''' Date1 has a position only from version 16: 12672 in version 16, 1161 in versions 19 to below
    ''' 26, and 1464 from 26. Dates take 4 bytes, so Code5 follows at 12676 in version 16.
    ''' </summary>
    Private m_iDate1 As Short
    ''' <summary>
    ''' Text1 is a 21-byte text. In version 16 it runs 149 to 170, where Text34 starts.
    ''' </summary>
    Private m_iText1 As Short
    ''' <summary>
    ''' Text2 is a 16-byte text. In version 16 it runs 186 to 202, where Text33 starts.
    ''' </summary>
    Private m_iText2 As Short
    ''' <summary>
    ''' Start of five texts of 41 bytes each, used by GetTextAt and SetTextAt. At version 16: 224 +
    ''' 5 * 41 = 429, which is m_iFirstBaseAmount.
    ''' </summary>
    Private m_iTextBlock As Short
    ''' <summary>
    ''' Date2 and Date4 lie 4 bytes apart from version 11: 11762 and 11766 in version 16, then
    ''' Text36 at 11770.
    ''' </summary>
    Private m_iDate2 As Short
    ''' <summary>
    ''' Date3 has a position only below version 9, at 8398 between Date4 and Text36. setDatFieldNums
    ''' gives it -1 from version 9.
    ''' </summary>
    Private m_iDate3 As Short
    Private m_iDate4 As Short
    ''' <summary>
    ''' Flag1 is one byte. Below version 19 the line block starts right after it. From version 19
    ''' Text38 follows it directly: 432 then 433.
    ''' </summary>
    Private m_iFlag1 As Short
    ''' <summary>
    ''' Text3 is 51 bytes and exists from version 17. It runs 13288 to 13339 in version 16 layouts
    ''' that reach 17, where Code6 starts.
    ''' </summary>
    Private m_iText3 As Short
    ''' <summary>
    ''' Number2 is a 4-byte integer present from version 16. It sits at 12877, just before Amount29
    ''' at 12881.
    ''' </summary>
    Private m_iNumber2 As Short
    ''' <summary>
    ''' Start of four group entries of m_iGroupSize bytes. In every version that has groups, the
    ''' fourth entry ends exactly where the next field starts. For example, at version 26: 928 + 4 *
    ''' 122 = 1416, which is m_iText13.
    ''' </summary>
    Private m_iGroupBlock As Short
    ''' <summary>
    ''' Flag2 is one byte placed immediately before the group block in every version from 10, for
    ''' example 12351 and 12352 in version 16. Below 10 it is set to -2.
    ''' </summary>
    Private m_iFlag2 As Short
    ''' <summary>
    ''' Text4 is a 51-byte text present from version 17. In version 16 layouts that reach 17 it runs
    ''' 13186 to 13237, where Text27 starts.
    ''' </summary>
    Private m_iText4 As Short
    ''' <summary>
    ''' Start of 31 line entries, indexes 0 to 30, each m_iLineSize bytes. From version 19 it is -1.
    ''' </summary>
    Private m_iLineBlock As Short
    ''' <summary>
    ''' Text5 is 65 bytes. In version 16, 12286 + 65 = 12351, which is Flag2. Below version 9 it has
    ''' no position and is -1.
    ''' </summary>
    Private m_iText5 As Short
    Private m_iText6 As Short
    Private m_iText7 As Short
    Private m_iText8 As Short
    Private m_iText9 As Short
    Private m_iText10 As Short
    Private m_iText12 As Short
    Private m_iFlag5 As Short
    ''' <summary>
    ''' Text11 starts at byte 0 in every version and takes 21 bytes. Number5 follows at 21 from
    ''' version 11, and Text15 follows there below 11.
    ''' </summary>
    Private m_iText11 As Short
    ''' <summary>
    ''' Text13 is 21 bytes and starts right after the four group entries. In version 16 it runs
    ''' 12624 to 12645, where Text12 starts.
    ''' </summary>
    Private m_iText13 As Short
    ''' <summary>
    ''' Text14 is 2 bytes. In version 16 it runs 12661 to 12663, which is Number6.
    ''' </summary>
    Private m_iText14 As Short
    ''' <summary>
    ''' Text16 is 5 bytes, present from version 16. It runs 12667 to 12672, which is Date1.
    ''' </summary>
    Private m_iText16 As Short
    ''' <summary>
    ''' Text17 is 9 bytes. In version 16 it runs 215 to 224, where the five-text block begins.
    ''' </summary>
    Private m_iText17 As Short
    ''' <summary>
    ''' Code1 is a 2-byte short present from version 17, at 13106 before Text26 at 13108.
    ''' </summary>
    Private m_iCode1 As Short
    ''' <summary>
    ''' Start of ten item entries of m_iItemSize bytes. At version 16: 11090 + 10 * 61 = 11700,
    ''' which is m_iText38.
    ''' </summary>
    Private m_iItemBlock As Short
    Private m_iCode2 As Short
    Private m_iText18 As Short
    Private m_iText19 As Short
    Private m_iText20 As Short
    Private m_iText21 As Short
    Private m_iText22 As Short
    Private m_iText23 As Short
    Private m_iAmount4 As Short
    Private m_iAmount5 As Short
    Private m_iAmount6 As Short
    Private m_iAmount7 As Short
    Private m_iAmount8 As Short
    Private m_iAmount9 As Short
    Private m_iAmount10 As Short
    Private m_iAmount11 As Short
    Private m_iAmount12 As Short
    Private m_iAmount13 As Short
    Private m_iAmount14 As Short
    Private m_iAmount15 As Short
    Private m_iAmount16 As Short
    Private m_iAmount17 As Short
    Private m_iAmount18 As Short
    Private m_iAmount19 As Short
    Private m_iAmount20 As Short
    Private m_iAmount21 As Short
    Private m_iNumber3 As Short
    Private m_iNumber4 As Short
    Private m_iCode3 As Short
    Private m_iCode4 As Short
    ''' <summary>
    ''' Amount22, Amount23 and Amount24 have positions only from version 26.1, where they are
    ''' 20-byte reals at 2294, 2334 and 2314.
    ''' </summary>
    Private m_iAmount23 As Short
    Private m_iAmount22 As Short
    Private m_iAmount24 As Short
    ''' <summary>
    ''' Flag3 exists only from 26.1, as one byte at 2293 between Number7 and Amount22.
    ''' </summary>
    Private m_iFlag3 As Short
    Private m_iCode5 As Short
    ''' <summary>
    ''' Text24 sits at 25 from version 11 and at 9578 in version 10, after the groups. Below 10 it
    ''' is -1. Its accessor passes no width, and the gap to the next field is 16 bytes in both
    ''' placements.
    ''' </summary>
    Private m_iText24 As Short
    Private m_iAmount25 As Short
    Private m_iAmount26 As Short
    Private m_iDate5 As Short
    Private m_iCode6 As Short
    ''' <summary>
    ''' Flag4 is one byte right after Text33: 214 in version 16, 267 from 26.
    ''' </summary>
    Private m_iFlag4 As Short
    ''' <summary>
    ''' Number5 is a 4-byte integer at 21 from version 11, between Text11 and Text24. Below 11 it is
    ''' -1.
    ''' </summary>
    Private m_iNumber5 As Short
    Private m_iFlag6 As Short
    Private m_iFlag7 As Short
    Private m_iText25 As Short
    Private m_iText26 As Short
    Private m_iDate6 As Short
    ''' <summary>
    ''' Number6 is assigned only from version 14: 12042 in version 14 and 12663 in version 16. It is
    ''' -1 below 14.
    ''' </summary>
    Private m_iNumber6 As Short
    Private m_iDate7 As Short
    Private m_iCode7 As Short
    ''' <summary>
    ''' Number7 is assigned only from 26.1, at 2289.
    ''' </summary>
    Private m_iNumber7 As Short
    Private m_iCode8 As Short
    Private m_iText27 As Short
    Private m_iCode9 As Short
    ''' <summary>
    ''' Text15 starts at 41 from version 11 and at 21 below. Its width, m_iText15Length, is chosen
    ''' so that Name1 begins where Text15 ends.
    ''' </summary>
    Private m_iText15 As Short
    Private m_iDate8 As Short
    Private m_iText29 As Short
    ''' <summary>
    ''' Choice1 is read as one byte, and Flag1 begins two bytes later in every version, for example
    ''' 9196 and 9198 in version 16.
    ''' </summary>
    Private m_iChoice1 As Short
    ''' <summary>
    ''' Code10 follows the flag slots directly below version 19, for example 12033 + 100 = 12133 in
    ''' version 16. From 19 there are no slots, and it comes right after Flag5 at 550.
    ''' </summary>
    Private m_iCode10 As Short
    ''' <summary>
    ''' Start of 20 consecutive reals, each m_iRateSize bytes wide. At version 16: 11791 + 20 * 12 =
    ''' 12031, which is m_iFlag9.
    ''' </summary>
    Private m_iRateBlock As Short
    ''' <summary>
    ''' Start of sets 1 to 8, each m_iSetSize bytes long. Set 0 lies immediately before this block
    ''' and is reached through the m_iFirst* positions. At version 16: 1403 + 8 * 974 = 9195, which
    ''' is m_iFlag8.
    ''' </summary>
    Private m_iSetBlock As Short
    ''' <summary>
    ''' Choice2 is read as one byte and Date2 starts two bytes later, for example 11760 and 11762 in
    ''' version 16.
    ''' </summary>
    Private m_iChoice2 As Short
    ''' <summary>
    ''' Flag8 is one byte directly after set 8 below version 19. From 19 it comes right after the
    ''' five texts, at 429 or 482.
    ''' </summary>
    Private m_iFlag8 As Short
    Private m_iText30 As Short
    Private m_iText31 As Short
    Private m_iText32 As Short
    ''' <summary>
    ''' The m_iFirst* positions hold set 0, which the Get/Set...At accessors reach by index 0. Its
    ''' layout matches one entry of the set block and must stay that way. For example, in version 16
    ''' m_iFirstBaseAmount is 429 and m_iFirstScaled is 441, which is 429 + m_iSetScaledOffset.
    ''' ClearFields reaches set 0 through m_iSetBlock arithmetic rather than through these fields.
    ''' If one side moves without the other, ClearFields clears the wrong bytes.
    ''' </summary>
    Private m_iFirstScaledThird As Short
    ''' <summary>
    ''' For version 16, set 0 words are at 429 + 734 = 1163. Twenty 12-byte words end at 1403, where
    ''' m_iSetBlock starts.
    ''' </summary>
    Private m_iFirstWord As Short
    ''' <summary>
    ''' Set 0 starts here. Below version 14 it follows Text17 directly, for example 209 + 9 = 218 in
    ''' version 13. From 14 the five-text block sits between them.
    ''' </summary>
    Private m_iFirstBaseAmount As Short
    ''' <summary>
    ''' The unit of set 0 is a 2-byte short at m_iFirstBaseAmount + m_iSetUnitOffset, for example
    ''' 429 + 492 = 921 in version 16.
    ''' </summary>
    Private m_iFirstUnit As Short
    Private m_iFirstScaled As Short
    ''' <summary>
    ''' The alternate reals of set 0 are at m_iFirstBaseAmount + m_iSetScaledAltOffset: 429 + 372 =
    ''' 801 in version 16, and 218 + 248 = 466 in version 11.
    ''' </summary>
    Private m_iFirstScaledAlt As Short
    ''' <summary>
    ''' Date9 is a 4-byte date present from version 16, at 12679 between Flag6 and Flag7.
    ''' </summary>
    Private m_iDate9 As Short
    ''' <summary>
    ''' Flag9 is one byte that follows the rate block below version 19, for example 11791 + 240 =
    ''' 12031 in version 16. From 19 it follows Text36 directly.
    ''' </summary>
    Private m_iFlag9 As Short
    Private m_iAmount27 As Short
    Private m_iAmount28 As Short
    ''' <summary>
    ''' Text33 sits directly before Flag4 in every version, and its accessor width matches that gap:
    ''' 202 to 214 in version 16.
    ''' </summary>
    Private m_iText33 As Short
    Private m_iCode11 As Short
    Private m_iCode12 As Short
    ''' <summary>
    ''' Code13, Code14 and Code15 are assigned only in the version 26 branch, at 736, 738 and 740.
    ''' </summary>
    Private m_iCode13 As Short
    Private m_iCode14 As Short
    Private m_iCode15 As Short
    ''' <summary>
    ''' Text34 is 3 bytes and Text39 follows it directly, for example 170 and 173 in version 16.
    ''' </summary>
    Private m_iText34 As Short
    Private m_iCode16 As Short
    ''' <summary>
    ''' Number8 is assigned only from 26.1, at 2285, 16 bytes after Text32.
    ''' </summary>
    Private m_iNumber8 As Short
    Private m_iCode17 As Short
    Private m_iText35 As Short
    Private m_iText36 As Short
    ''' <summary>
    ''' Flag10 to Flag18 are nine single bytes stored together from version 16, in the order 10, 18,
    ''' 15, 14, 17, 11, 16, 13, 12. They run 12780 to 12789 in version 16, where Amount30 starts.
    ''' </summary>
    Private m_iFlag10 As Short
    Private m_iFlag11 As Short
    Private m_iFlag12 As Short
    Private m_iFlag13 As Short
    Private m_iFlag14 As Short
    Private m_iFlag15 As Short
    Private m_iFlag16 As Short
    Private m_iFlag17 As Short
    Private m_iFlag18 As Short
    Private m_iAmount29 As Short
    Private m_iAmount30 As Short
    ''' <summary>
    ''' Text37 is 9 bytes and Text38 is 3. In version 16, Text38 at 11700 is followed by Text37 at
    ''' 11703 and Code17 at 11712.
    ''' </summary>
    Private m_iText37 As Short
    Private m_iText38 As Short
    ''' <summary>
    ''' Text39 is 13 bytes. In version 16 it runs 173 to 186, which is Text2.
    ''' </summary>
    Private m_iText39 As Short
    ''' <summary>
    ''' Byte offsets inside one group entry. setDatFieldNums fills them for the file version.
    ''' </summary>
    Private m_iGroupKindOffset As Short
    Private m_iGroupCodeOffset As Short
    Private m_iGroupNoteOffset As Short
    ''' <summary>
    ''' The mode is a 2-byte short read with GetShort. It ends where the group text begins: 30 to
    ''' 32, or 76 to 78 from version 26.
    ''' </summary>
    Private m_iGroupModeOffset As Short
    Private m_iGroupTextOffset As Short
    Private m_iGroupDateOffset As Short
    ''' <summary>
    ''' The real takes m_iRateSize bytes, so the integer offset after it moves with the version: 60
    ''' with 8-byte reals, 64 with 12, 72 with 20, and 118 in version 26.
    ''' </summary>
    Private m_iGroupRealOffset As Short
    Private m_iGroupIntOffset As Short
    ''' <summary>
    ''' The accessors multiply m_iGroupSize by group minus one. The next field starts after exactly
    ''' four entries.
    ''' </summary>
    Private m_iGroupSize As Short
    ''' <summary>
    ''' Byte offsets inside one line entry. A value of -1 marks a part that the version does not
    ''' have.
    ''' </summary>
    Private m_iLineOptionOffset As Short
    ''' <summary>
    ''' The count is a 4-byte integer at offset 1 from version 11. It ends where the toggle byte
    ''' begins at 5.
    ''' </summary>
    Private m_iLineCountOffset As Short
    ''' <summary>
    ''' The toggle byte selects what GetAmountAt and GetLabelAt return for a line: 0 for an amount,
    ''' 1 for a label.
    ''' </summary>
    Private m_iLineToggleOffset As Short
    Private m_iLineLabelOffset As Short
    Private m_iLineAmountOffset As Short
    Private m_iLineSpareOffset As Short
    Private m_iLineChoiceOffset As Short
    ''' <summary>
    ''' The total is the last 4 bytes of the line from version 11, for example 28 to 32 on a 32-byte
    ''' line.
    ''' </summary>
    Private m_iLineTotalOffset As Short
    ''' <summary>
    ''' The line accessors multiply m_iLineSize by the line index itself, with no minus one.
    ''' ClearFields also steps 31 lines, 0 to 30.
    ''' </summary>
    Private m_iLineSize As Short
    ''' <summary>
    ''' Byte offsets inside one item entry. They mirror the line offsets for the same version.
    ''' </summary>
    Private m_iItemCheckedOffset As Short
    ''' <summary>
    ''' The sequence is a 4-byte integer at offset 1 from version 11. Below 11 it is -1 and the
    ''' accessors return 0.
    ''' </summary>
    Private m_iItemSequenceOffset As Short
    Private m_iItemMarkOffset As Short
    Private m_iItemRemarkOffset As Short
    Private m_iItemAmountOffset As Short
    Private m_iItemSpareOffset As Short
    Private m_iItemChoiceOffset As Short
    ''' <summary>
    ''' The serial takes the last 4 bytes of the item from version 11, for example 57 to 61 in
    ''' version 16.
    ''' </summary>
    Private m_iItemSerialOffset As Short
    ''' <summary>
    ''' Item accessors subtract one from the 1 to 10 index before multiplying by m_iItemSize. Ten
    ''' items fill the block up to the next field.
    ''' </summary>
    Private m_iItemSize As Short
    ''' <summary>
    ''' Byte offsets inside one set entry. The same offsets measured from m_iFirstBaseAmount give
    ''' the m_iFirst* positions of set 0.
    ''' </summary>
    Private m_iSetBaseAmountOffset As Short
    ''' <summary>
    ''' The scaled reals start one real after the base amount, so this offset equals the real width:
    ''' 12 from version 13 and 8 before.
    ''' </summary>
    Private m_iSetScaledOffset As Short
    Private m_iSetScaledAltOffset As Short
    ''' <summary>
    ''' The unit offset equals the alternate offset plus ten reals: 372 + 120 = 492, or 248 + 80 =
    ''' 328.
    ''' </summary>
    Private m_iSetUnitOffset As Short
    Private m_iSetScaledThirdOffset As Short
    Private m_iSetWordOffset As Short
    ''' <summary>
    ''' Set sizes are 974 bytes from version 13 and 650 before. Eight sets in the block plus set 0
    ''' before it give nine sets, 0 to 8.
    ''' </summary>
    Private m_iSetSize As Short
    ''' <summary>
    ''' Size of one slot in the m_iFlagBlock area: 16 bytes below version 9, 17 from 9 and 5 from
    ''' 11. At version 16: 12033 + 20 * 5 = 12133, which is m_iCode10.
    ''' </summary>
    Private m_iFlagSize As Short
    ''' <summary>
    ''' Width in bytes of one stored real in this version: 8 below 13, 12 from 13, and 20 from 19.
    ''' The stand-alone amount fields follow the same width. For example, Amount1 and Amount3 lie 12
    ''' apart in version 16 and 20 apart from version 19.
    ''' </summary>
    Private m_iRateSize As Short
    ''' <summary>
    ''' Byte length of Text15. The next field starts right after it. At version 16: 41 + 46 = 87,
    ''' which is m_iName1.
    ''' </summary>
    Private m_iText15Length As Short

    ''' <summary>
    ''' COM creation needs a public constructor with no parameters. Nothing is usable until
    ''' SetFileNumber has been called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#Region " Functions and Fields to Interact With All Data "

    ' Function to set the file number
    Public Function SetFileNumber(ByVal fileNumber As Short) As Boolean
        ' Set the file number 
        Me.m_iFileNum = fileNumber

        ' On a negative number the method returns False at once. The version is not read and the
        ' positions from the last successful call stay as they were.
        If Me.m_iFileNum < 0 Then
            ' m_iFileNum was assigned before this test, so after this return it holds the negative
            ' number. The version and positions still come from the previous successful call.
            Return (False)
        End If

        ' Get the version number to be used to set proper field numbers and lengths
        Me.m_dVersion = RecordStore.Files(Me.m_iFileNum).Version
        ' Every field position depends on m_dVersion, so the version must be read before this
        ' call. Until SetFileNumber has succeeded once, every position and the version are 0, and
        ' all accessors address position 0.
        setDatFieldNums()
        ' A later call with another file number reads that file's version and recalculates every
        ' position. One RecordView2 can therefore be moved between files of different versions.
        Return (True)
    End Function ' SetFileNumber()

    ''' <summary>
    ''' Clears the record, then writes 0 into every real field that has a position in this version.
    ''' The loops cover the four groups, the 20 rates, and, below version 19, the lines, items and
    ''' sets. It always returns 0.
    ''' </summary>
    Public Function ClearFields() As Short
        ' Purpose : To clear all the fields
        RecordStore.ClearRecord(Me.m_iFileNum)
        ' ClearFields writes each real by its own position. A real field added to the layout is
        ' zeroed by this method only if it gets its own SetDouble call here or in one of the
        ' loops.
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount1, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount2, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount3, 0)

        ' index stays a Short, so the position sums below are Short arithmetic. The largest group
        ' term is 3 * 122 = 366 in version 26.
        Dim index As Short = 0
        Do
            ' Groups 0 to 3 cover all four group entries. Only their real part is written here.
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iGroupBlock + index * Me.m_iGroupSize + Me.m_iGroupRealOffset, 0)
            index = CShort(index + 1)
        Loop While (index <= 3)
        ' Lines, items and sets exist only below version 19. From version 19 their block positions
        ' are -1.
        If Me.m_dVersion < 19 Then
            index = 0
            Do
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iLineBlock + index * Me.m_iLineSize + Me.m_iLineAmountOffset, 0)
                index = CShort(index + 1)
            Loop While (index <= 30)
            index = 0
            Do
                ' Items 0 to 9, matching the 1 to 10 indexes minus one used by the item accessors.
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iItemBlock + index * Me.m_iItemSize + Me.m_iItemAmountOffset, 0)
                index = CShort(index + 1)
            Loop While (index <= 9)
        End If
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount4, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount5, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount6, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount7, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount8, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount9, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount10, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount11, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount12, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount13, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount14, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount15, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount16, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount17, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount18, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount25, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount26, 0)
        index = 0
        Do
            ' Rates are contiguous with no per-entry offset. In version 13, rate index 19 is at
            ' 10966 + 19 * 12 = 11194, which ends at 11206, the five-text block.
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iRateBlock + index * Me.m_iRateSize, 0)
            index = CShort(index + 1)
        Loop While (index <= 19)
        ' Sets 0 to 8. Index 0 covers set 0 through the backward step explained below.
        If Me.m_dVersion < 19 Then
            index = 0
            Do
                Dim line As Short = 0
                Do
                    ' Set index 0 is part of this loop: with index 0, the term (index - 1S) *
                    ' m_iSetSize steps one whole set back from m_iSetBlock. That lands on the
                    ' m_iFirst* positions, because setDatFieldNums puts set 0 exactly one
                    ' m_iSetSize before m_iSetBlock. Worked example for version 16: 1403 + 12 + 0
                    ' * 12 + (0 - 1) * 974 = 441, which is m_iFirstScaled.
                    RecordStore.SetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetScaledOffset + line * Me.m_iRateSize + (index - 1S) * Me.m_iSetSize, 0)
                    line = CShort(line + 1)
                Loop While (line <= 30)
                line = 0
                Do
                    RecordStore.SetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetScaledAltOffset + line * Me.m_iRateSize + (index - 1S) * Me.m_iSetSize, 0)
                    line = CShort(line + 1)
                Loop While (line <= 9)
                line = 0
                Do
                    ' Third and word reals have 20 entries each, matching the 1 to 20 range in
                    ' GetScaledThirdAt and GetWordAt.
                    RecordStore.SetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetScaledThirdOffset + line * Me.m_iRateSize + (index - 1S) * Me.m_iSetSize, 0)
                    ' The last word real of set 8 in version 16 is at 1403 + 734 + 19 * 12 + 7 *
                    ' 974 = 9183. Its 12 bytes end at 9195, which is Flag8.
                    RecordStore.SetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetWordOffset + line * Me.m_iRateSize + (index - 1S) * Me.m_iSetSize, 0)
                    line = CShort(line + 1)
                Loop While (line <= 19)
                ' Base amount sits at offset 0 of each set, so it needs no line term.
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetBaseAmountOffset + (index - 1S) * Me.m_iSetSize, 0)
                ' The outer loop runs sets 0 to 8. Every write uses index minus one, so set 8
                ' lands at m_iSetBlock + 7 * m_iSetSize, the last set in the block.
                index = CShort(index + 1)
            Loop While (index <= 8)
        End If
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount27, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount28, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount29, 0)
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount30, 0)
        Return 0
    End Function ' ClearFields()

#End Region

#Region " Functions and Fields to Interact With Data Items "

    ''' <summary>
    ''' The integer sits one byte after the flag in the same slot. Before version 19, index 3 in
    ''' version 16 reads at 12033 + 1 + 2 * 5 = 12044.
    ''' </summary>
    Public Function GetNumberAt(ByVal index As Short) As Integer
        ' From version 19, m_iFlagBlock is -1. This return comes before any slot position is
        ' computed from it.
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        ' The index goes through RecordStore.Clamp with bounds 1 and 20, then one is subtracted.
        ' The slot that multiplies m_iFlagSize therefore runs 0 to 19.
        Dim slot As Short = CShort(RecordStore.Clamp(1, 20, index) - 1)
        ' Below version 11 the slots are wider. In version 9, slot 19's integer is at 8799 + 1 +
        ' 19 * 17 = 9123, and that slot ends at 9139, which is Code10.
        Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iFlagBlock + 1S + slot * Me.m_iFlagSize)
    End Function

    Public Sub SetNumberAt(ByVal index As Short, ByVal value As Integer)
        If Me.m_dVersion < 19 Then
            Dim slot As Short = CShort(RecordStore.Clamp(1, 20, index) - 1)
            ' This writes the same bytes GetNumberAt reads. From version 19 the value is dropped
            ' with no write at all.
            RecordStore.SetInteger(Me.m_iFileNum, Me.m_iFlagBlock + 1S + slot * Me.m_iFlagSize, value)
        End If
    End Sub

    ''' <summary>
    ''' The flag is at offset 0 of the slot. In version 16, index 3 reads at 12033 + 2 * 5 = 12043.
    ''' </summary>
    Public Function GetFlagAt(ByVal index As Short) As Boolean
        If Me.m_dVersion >= 19 Then
            Return False
        End If
        Dim slot As Short = CShort(RecordStore.Clamp(1, 20, index) - 1)
        ' In the layout below version 9 with 16-byte slots, index 20 reads its flag at 8790 + 19 *
        ' 16 = 9094.
        Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlagBlock + slot * Me.m_iFlagSize)
    End Function

    Public Sub SetFlagAt(ByVal index As Short, ByVal value As Boolean)
        If Me.m_dVersion < 19 Then
            Dim slot As Short = CShort(RecordStore.Clamp(1, 20, index) - 1)
            ' The flag and the integer share one slot, so SetFlagAt and SetNumberAt for the same
            ' index change adjacent bytes: offset 0 and offsets 1 onward.
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlagBlock + slot * Me.m_iFlagSize, value)
        End If
    End Sub

    ''' <summary>
    ''' Amount1 is at 11724 in version 16, 457 in versions 19 to below 26, and 510 from 26. Each
    ''' lies one real width before Amount3.
    ''' </summary>
    Public Property Amount1() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount1)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount1, value)
        End Set
    End Property

    Public Property Amount2() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount2)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount2, value)
        End Set
    End Property

    Public Property Amount3() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount3)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount3, value)
        End Set
    End Property

    ''' <summary>
    ''' Name1 is 31 bytes below version 26 and 51 from 26. In each version these widths match the
    ''' gap to Name2, for example 87 to 138 at version 26.
    ''' </summary>
    Public Property Name1() As String
        Get
            If Me.m_dVersion < 26 Then
                Return RecordStore.GetString(Me.m_iFileNum, Me.m_iName1, 31)
            End If
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iName1, 51)
        End Get
        Set(ByVal value As String)
            ' The setter tests the version the same way as the getter. A value written is
            ' therefore read back with the same 31 or 51 byte width for the current file.
            If Me.m_dVersion < 26 Then
                RecordStore.SetString(Me.m_iFileNum, Me.m_iName1, value, 31)
            Else
                RecordStore.SetString(Me.m_iFileNum, Me.m_iName1, value, 51)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Name2 uses the same widths as Name1. At version 26, Name2 + 51 = 189, which is m_iText1.
    ''' </summary>
    Public Property Name2() As String
        Get
            If Me.m_dVersion < 26 Then
                Return RecordStore.GetString(Me.m_iFileNum, Me.m_iName2, 31)
            End If
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iName2, 51)
        End Get
        Set(ByVal value As String)
            If Me.m_dVersion < 26 Then
                RecordStore.SetString(Me.m_iFileNum, Me.m_iName2, value, 31)
            Else
                RecordStore.SetString(Me.m_iFileNum, Me.m_iName2, value, 51)
            End If
        End Set
    End Property

    ''' <summary>
    ''' In version 26.1, Number1 at 2354 is the last position assigned in the layout.
    ''' </summary>
    Public Property Number1() As Integer
        Get
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iNumber1)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(Me.m_iFileNum, Me.m_iNumber1, value)
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes go through GetDate and PutDate, which take 4 bytes between positions, for
    ''' example 12672 to 12676 in version 16.
    ''' </summary>
    Public Property Date1() As Date
        Get
            Return RecordStore.GetDate(Me.m_iFileNum, Me.m_iDate1)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(Me.m_iFileNum, Me.m_iDate1, value)
        End Set
    End Property

    ''' <summary>
    ''' Text1 sits right after Name2 in every version, for example 118 + 31 = 149 in version 16.
    ''' </summary>
    Public Property Text1() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText1, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText1, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' In versions 19 to below 26, Text2 runs 186 to 202, the same as version 16. From 26 it moves
    ''' to 226.
    ''' </summary>
    Public Property Text2() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText2, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText2, value, 16)
        End Set
    End Property

    ''' <summary>
    ''' Index 1 to 5 selects one of five fixed 41-byte texts. Index 5 in version 16 reads at 224 + 4
    ''' * 41 = 388.
    ''' </summary>
    Public Function GetTextAt(ByVal index As Short) As String
        Dim slot As Short = CShort(RecordStore.Clamp(1, 5, index) - 1)
        ' Below version 14 the five texts follow the rates instead of Text17. In version 13 the
        ' block is at 11206 and ends at 11211 + 200 = 11411, which is Flag9.
        Return RecordStore.GetString(Me.m_iFileNum, Me.m_iTextBlock + slot * 41S, 41)
    End Function

    Public Sub SetTextAt(ByVal index As Short, ByVal value As String)
        Dim slot As Short = CShort(RecordStore.Clamp(1, 5, index) - 1)
        ' The write uses the same slot arithmetic as GetTextAt, so SetTextAt(k) and GetTextAt(k)
        ' always address the same 41 bytes.
        RecordStore.SetString(Me.m_iFileNum, Me.m_iTextBlock + slot * 41S, value, 41)
    End Sub

    Public Property Date2() As Date
        Get
            Return RecordStore.GetDate(Me.m_iFileNum, Me.m_iDate2)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(Me.m_iFileNum, Me.m_iDate2, value)
        End Set
    End Property

    ''' <summary>
    ''' Below version 9, Date3 follows Date4 at 8394 + 4 = 8398, and Text36 follows at 8402.
    ''' </summary>
    Public Property Date3() As Date
        Get
            Return RecordStore.GetDate(Me.m_iFileNum, Me.m_iDate3)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(Me.m_iFileNum, Me.m_iDate3, value)
        End Set
    End Property

    Public Property Date4() As Date
        Get
            Return RecordStore.GetDate(Me.m_iFileNum, Me.m_iDate4)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(Me.m_iFileNum, Me.m_iDate4, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag1 is the byte just before the line block below version 19, for example 9198 and 9199 in
    ''' version 16.
    ''' </summary>
    Public Property Flag1() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag1)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag1, value)
        End Set
    End Property

    ''' <summary>
    ''' Text3 exists only from version 17. Below 17 its position is -1, set after the version chain.
    ''' </summary>
    Public Property Text3() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText3, 51)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText3, value, 51)
        End Set
    End Property

    ''' <summary>
    ''' In version 16, Number2 lies between Date6 at 12873 and Amount29 at 12881.
    ''' </summary>
    Public Property Number2() As Integer
        Get
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iNumber2)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(Me.m_iFileNum, Me.m_iNumber2, value)
        End Set
    End Property

    ''' <summary>
    ''' Below version 10 the position is -2, not the -1 used for the other missing fields.
    ''' </summary>
    Public Property Flag2() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag2)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag2, value)
        End Set
    End Property

    ''' <summary>
    ''' Group index 1 to 4. Position = block + (group - 1) * m_iGroupSize + part offset. For version
    ''' 26, group 3 kind is at 928 + 2 * 122 + 0 = 1172.
    ''' </summary>
    Public Function GetKindAt(ByVal index As Short) As Short
        ' Clamp bounds the group to 1 to 4, and group minus one picks the entry. The kind is a
        ' 2-byte short at offset 0, before the code at 2.
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupKindOffset)
    End Function

    Public Sub SetKindAt(ByVal index As Short, ByVal value As Short)
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        ' The same position arithmetic as GetKindAt, so a kind written for a group is read back
        ' from the same two bytes.
        RecordStore.SetShort(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupKindOffset, value)
    End Sub

    ''' <summary>
    ''' Groups have no integer part below version 11, where m_iGroupIntOffset is -1. In that case
    ''' this returns 0.
    ''' </summary>
    Public Function GetIntAt(ByVal index As Short) As Integer
        If Me.m_dVersion >= 11 Then
            Dim group As Short = RecordStore.Clamp(1, 4, index)
            ' Versions 13 to 18 keep the integer at offset 64, after the 12-byte real. Group 2 in
            ' version 16 is at 12352 + 68 + 64 = 12484.
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupIntOffset)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Below version 11 the value is dropped, because the group has no integer part.
    ''' </summary>
    Public Sub SetIntAt(ByVal index As Short, ByVal value As Integer)
        If Me.m_dVersion >= 11 Then
            Dim group As Short = RecordStore.Clamp(1, 4, index)
            ' Versions 11 and 12 store the integer at offset 60. Group 1 in version 11 is at 8130
            ' + 0 + 60 = 8190.
            RecordStore.SetInteger(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupIntOffset, value)
        End If
    End Sub

    ''' <summary>
    ''' Group reals are m_iRateSize bytes wide. For version 26, group 3 real is at 928 + 244 + 98 =
    ''' 1270.
    ''' </summary>
    Public Function GetRealAt(ByVal index As Short) As Double
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        ' In version 11, group 4's real is at 8130 + 3 * 64 + 52 = 8374. Its 8 bytes are followed
        ' by the integer at 8382, and the entry ends at 8386, which is Text13.
        Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupRealOffset)
    End Function

    Public Sub SetRealAt(ByVal index As Short, ByVal value As Double)
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        ' The write uses the same arithmetic as GetRealAt. The width written comes from
        ' RecordStore.SetDouble, not from m_iRateSize.
        RecordStore.SetDouble(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupRealOffset, value)
    End Sub

    ''' <summary>
    ''' No width is passed, so the GetString overload without a length is used. The group text part
    ''' spans offsets 32 to 48 below version 26 and 78 to 94 from 26.
    ''' </summary>
    Public Function GetTextAtAlt(ByVal index As Short) As String
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        Return RecordStore.GetString(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupTextOffset)
    End Function

    Public Sub SetTextAtAlt(ByVal index As Short, ByVal value As String)
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        RecordStore.SetString(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupTextOffset, value)
    End Sub

    Public Function GetModeAt(ByVal index As Short) As Short
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        ' In version 26, group 1's mode is at 928 + 0 + 76 = 1004.
        Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupModeOffset)
    End Function

    Public Sub SetModeAt(ByVal index As Short, ByVal value As Short)
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        RecordStore.SetShort(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupModeOffset, value)
    End Sub

    Public Function GetDateAt(ByVal index As Short) As Date
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        ' The date part takes the 4 bytes just before the real: 48 to 52, or 94 to 98 from version
        ' 26.
        Return RecordStore.GetDate(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupDateOffset)
    End Function

    Public Sub SetDateAt(ByVal index As Short, ByVal value As Date)
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        RecordStore.PutDate(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupDateOffset, value)
    End Sub

    ''' <summary>
    ''' The code is 18 bytes below version 26 and 49 from 26. These match the gap between the code
    ''' and note offsets: 2 to 20 and 2 to 51.
    ''' </summary>
    Public Function GetCodeAt(ByVal index As Short) As String
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        If Me.m_dVersion < 26 Then
            ' In version 16, group 2's code is at 12352 + 68 + 2 = 12422 and reads 18 bytes up to
            ' the note at 12440.
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupCodeOffset, 18)
        End If
        Return RecordStore.GetString(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupCodeOffset, 49)
    End Function

    Public Sub SetCodeAt(ByVal index As Short, ByVal value As String)
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        If Me.m_dVersion < 26 Then
            RecordStore.SetString(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupCodeOffset, value, 18)
        Else
            ' From version 26 the code reads 49 bytes. Group 1's code is at 928 + 2 = 930 and ends
            ' at 979, where its note begins.
            RecordStore.SetString(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupCodeOffset, value, 49)
        End If
    End Sub

    ''' <summary>
    ''' The note is 10 bytes below version 26 and 25 from 26. These match the gap between the note
    ''' and mode offsets: 20 to 30 and 51 to 76.
    ''' </summary>
    Public Function GetNoteAt(ByVal index As Short) As String
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        If Me.m_dVersion < 26 Then
            ' In version 16, group 1's note is at 12352 + 20 = 12372, and its 10 bytes end at the
            ' mode at 12382.
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupNoteOffset, 10)
        End If
        Return RecordStore.GetString(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupNoteOffset, 25)
    End Function

    Public Sub SetNoteAt(ByVal index As Short, ByVal value As String)
        Dim group As Short = RecordStore.Clamp(1, 4, index)
        If Me.m_dVersion < 26 Then
            RecordStore.SetString(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupNoteOffset, value, 10)
        Else
            RecordStore.SetString(Me.m_iFileNum, Me.m_iGroupBlock + (group - 1S) * Me.m_iGroupSize + Me.m_iGroupNoteOffset, value, 25)
        End If
    End Sub

    ''' <summary>
    ''' Text4 lies between Text35 and Text27: 13186 to 13237 from version 17, and 1803 to 1854 in
    ''' versions 19 to below 26.
    ''' </summary>
    Public Property Text4() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText4, 51)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText4, value, 51)
        End Set
    End Property

    Public Function GetChoiceAt(ByVal index As Short, ByVal subIndex As Short) As Byte
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        Dim line As Short = 0
        ' The accepted line indexes are 1 to 30 below version 14 and 0 to 30 from 14. The line
        ' number multiplies m_iLineSize directly, with no minus one.
        If Me.m_dVersion < 14 Then
            line = RecordStore.Clamp(1, 30, index)
        Else
            line = RecordStore.Clamp(0, 30, index)
        End If
        Dim part As Short = CShort(RecordStore.Clamp(1, 6, subIndex) - 1)
        Return RecordStore.GetByte(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + part + Me.m_iLineChoiceOffset)
    End Function

    Public Sub SetChoiceAt(ByVal index As Short, ByVal subIndex As Short, ByVal value As Byte)
        If Me.m_dVersion < 19 Then
            Dim line As Short = 0
            If Me.m_dVersion < 14 Then
                line = RecordStore.Clamp(1, 30, index)
            Else
                line = RecordStore.Clamp(0, 30, index)
            End If
            Dim part As Short = CShort(RecordStore.Clamp(1, 6, subIndex) - 1)
            RecordStore.PutByte(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + part + Me.m_iLineChoiceOffset, value)
        End If
    End Sub

    Public Function GetAmountAt(ByVal index As Short) As Double
        Dim line As Short = 0
        If Me.m_dVersion < 14 Then
            line = RecordStore.Clamp(1, 30, index)
        Else
            line = RecordStore.Clamp(0, 30, index)
        End If
        ' The toggle byte decides what the line slot holds. A value of 0 means an amount, and 1
        ' means a label (see GetLabelAt). For any other toggle value this returns 0.
        If RecordStore.GetByte(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineToggleOffset) = 0 Then
            ' From version 19 the result is 0 whatever the toggle byte holds.
            If Me.m_dVersion >= 19 Then
                Return 0
            End If
            ' From version 13 the amount has its own 12-byte field after the label. For example,
            ' in version 16 it sits at offset 37 on a 61-byte line.
            If Me.m_dVersion >= 13 Then
                Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineAmountOffset)
            End If
            ' Before version 13 a line has no separate amount field, so the amount is stored in
            ' the bytes that otherwise hold the label.
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineLabelOffset)
        End If
        ' A nonzero toggle byte, such as 1 for a label line, ends here with 0, so a label line
        ' never returns an amount.
        Return 0
    End Function

    Public Sub SetAmountAt(ByVal index As Short, ByVal value As Double)
        If Me.m_dVersion < 19 Then
            Dim line As Short = 0
            If Me.m_dVersion < 14 Then
                line = RecordStore.Clamp(1, 30, index)
            Else
                line = RecordStore.Clamp(0, 30, index)
            End If
            ' This write does not check the toggle byte, unlike SetLabelAt. Below version 13 it
            ' writes into the bytes that GetLabelAt reads as text.
            If Me.m_dVersion >= 13 Then
                ' In version 16, SetAmountAt(3, x) writes at 9199 + 3 * 61 + 37 = 9419, outside
                ' the label bytes 9388 to 9419.
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineAmountOffset, value)
            Else
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineLabelOffset, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A label is returned only when the toggle byte is 1. Otherwise the bytes may hold an amount
    ''' and the result is empty.
    ''' </summary>
    Public Function GetLabelAt(ByVal index As Short) As String
        If Me.m_dVersion >= 19 Then
            Return String.Empty
        End If
        Dim line As Short = 0
        If Me.m_dVersion < 14 Then
            line = RecordStore.Clamp(1, 30, index)
        Else
            line = RecordStore.Clamp(0, 30, index)
        End If
        If RecordStore.GetByte(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineToggleOffset) = 1 Then
            Dim textSize As Short = 0
            ' The label width matches the line layout: 31 bytes from version 16 (offsets 6 to 37),
            ' 16 bytes before it (6 to 22, or 18 to 34 below 11).
            If Me.m_dVersion >= 16 Then
                textSize = 31
            Else
                textSize = 16
            End If
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineLabelOffset, textSize)
        End If
        Return String.Empty
    End Function

    Public Sub SetLabelAt(ByVal index As Short, ByVal value As String)
        If Me.m_dVersion < 19 Then
            Dim line As Short = 0
            If Me.m_dVersion < 14 Then
                line = RecordStore.Clamp(1, 30, index)
            Else
                line = RecordStore.Clamp(0, 30, index)
            End If
            Dim textSize As Short = 0
            If Me.m_dVersion >= 16 Then
                textSize = 31
            Else
                textSize = 16
            End If
            ' The label is written only when the toggle byte is 1. Before version 13 a line with
            ' toggle 0 keeps its amount in these same bytes, so writing a label there would
            ' replace the amount.
            If RecordStore.GetByte(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineToggleOffset) = 1 Then
                RecordStore.SetString(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineLabelOffset, value, textSize)
            End If
        End If
    End Sub

    Public Function GetToggleAt(ByVal index As Short) As Boolean
        If Me.m_dVersion >= 19 Then
            Return False
        End If
        Dim line As Short = 0
        If Me.m_dVersion < 14 Then
            line = RecordStore.Clamp(1, 30, index)
        Else
            line = RecordStore.Clamp(0, 30, index)
        End If
        Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineToggleOffset)
    End Function

    Public Sub SetToggleAt(ByVal index As Short, ByVal value As Boolean)
        If Me.m_dVersion < 19 Then
            Dim line As Short = 0
            If Me.m_dVersion < 14 Then
                line = RecordStore.Clamp(1, 30, index)
            Else
                line = RecordStore.Clamp(0, 30, index)
            End If
            ' Changing the toggle neither moves nor clears the stored label or amount. It only
            ' changes which of GetAmountAt and GetLabelAt returns the data.
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineToggleOffset, value)
        End If
    End Sub

    ''' <summary>
    ''' Line counts exist only from version 11. Below that, m_iLineCountOffset is -1 and this
    ''' returns 0.
    ''' </summary>
    Public Function GetCountAt(ByVal index As Short) As Integer
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        Dim line As Short = 0
        If Me.m_dVersion < 14 Then
            line = RecordStore.Clamp(1, 30, index)
        Else
            line = RecordStore.Clamp(0, 30, index)
        End If
        If Me.m_dVersion >= 11 Then
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineCountOffset)
        End If
        Return 0
    End Function

    Public Sub SetCountAt(ByVal index As Short, ByVal value As Integer)
        If Me.m_dVersion < 19 Then
            Dim line As Short = 0
            If Me.m_dVersion < 14 Then
                line = RecordStore.Clamp(1, 30, index)
            Else
                line = RecordStore.Clamp(0, 30, index)
            End If
            If Me.m_dVersion >= 11 Then
                ' Below version 11, m_iLineCountOffset is -1, so this version test keeps the write
                ' from landing before the line start.
                RecordStore.SetInteger(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineCountOffset, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The total is a 4-byte integer at the end of the line. In version 16 it sits at 57 to 61 on a
    ''' 61-byte line.
    ''' </summary>
    Public Function GetTotalAt(ByVal index As Short) As Integer
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        Dim line As Short = 0
        If Me.m_dVersion < 14 Then
            line = RecordStore.Clamp(1, 30, index)
        Else
            line = RecordStore.Clamp(0, 30, index)
        End If
        If Me.m_dVersion >= 11 Then
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineTotalOffset)
        End If
        Return 0
    End Function

    Public Sub SetTotalAt(ByVal index As Short, ByVal value As Integer)
        If Me.m_dVersion < 19 Then
            Dim line As Short = 0
            If Me.m_dVersion < 14 Then
                line = RecordStore.Clamp(1, 30, index)
            Else
                line = RecordStore.Clamp(0, 30, index)
            End If
            If Me.m_dVersion >= 11 Then
                RecordStore.SetInteger(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineTotalOffset, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The option byte is at offset 0 of the line in every version.
    ''' </summary>
    Public Function GetOptionAt(ByVal index As Short) As Boolean
        If Me.m_dVersion >= 19 Then
            Return False
        End If
        Dim line As Short = 0
        If Me.m_dVersion < 14 Then
            line = RecordStore.Clamp(1, 30, index)
        Else
            line = RecordStore.Clamp(0, 30, index)
        End If
        Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineOptionOffset)
    End Function

    Public Sub SetOptionAt(ByVal index As Short, ByVal value As Boolean)
        If Me.m_dVersion < 19 Then
            Dim line As Short = 0
            If Me.m_dVersion < 14 Then
                line = RecordStore.Clamp(1, 30, index)
            Else
                line = RecordStore.Clamp(0, 30, index)
            End If
            ' Option and toggle are separate bytes in each line: offsets 0 and 5 from version 11,
            ' and 0 and 17 below.
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iLineBlock + line * Me.m_iLineSize + Me.m_iLineOptionOffset, value)
        End If
    End Sub

    ''' <summary>
    ''' Text5 and Text6 both take 65 bytes. In version 16, Text5 at 12286 ends at Flag2, 12351.
    ''' </summary>
    Public Property Text5() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText5, 65)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText5, value, 65)
        End Set
    End Property

    ''' <summary>
    ''' Text6 exists from version 17. It runs 12963 to 13028, where Code2 starts.
    ''' </summary>
    Public Property Text6() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText6, 65)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText6, value, 65)
        End Set
    End Property

    ''' <summary>
    ''' Text7 and Text10 each take 16 bytes and lie back to back from version 17: 13032 and 13048.
    ''' </summary>
    Public Property Text7() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText7, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText7, value, 16)
        End Set
    End Property

    ''' <summary>
    ''' Text8 and Text9 each take 21 bytes: 13064 and 13085 from version 17, followed by Code1 at
    ''' 13106.
    ''' </summary>
    Public Property Text8() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText8, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText8, value, 21)
        End Set
    End Property

    Public Property Text9() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText9, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText9, value, 21)
        End Set
    End Property

    Public Property Text10() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText10, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText10, value, 16)
        End Set
    End Property

    ''' <summary>
    ''' Text11 is at position 0 in every version, so it is the only text readable at the same place
    ''' across all layouts.
    ''' </summary>
    Public Property Text11() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText11, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText11, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Text12 follows Text13's 21 bytes, for example 12624 + 21 = 12645 in version 16.
    ''' </summary>
    Public Property Text12() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText12, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText12, value, 16)
        End Set
    End Property

    Public Property Text13() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText13, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText13, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Text14 is the last field assigned in the version 11 and 13 branches: 8423 and 12041.
    ''' </summary>
    Public Property Text14() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText14, 2)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText14, value, 2)
        End Set
    End Property

    ''' <summary>
    ''' The length follows the version: 31 bytes below 9, 40 from 9, and 46 from 16.
    ''' </summary>
    Public Property Text15() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText15, Me.m_iText15Length)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText15, value, Me.m_iText15Length)
        End Set
    End Property

    ''' <summary>
    ''' Text16 exists from version 16. Below that it is set to -1 after the version chain.
    ''' </summary>
    Public Property Text16() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText16, 5)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText16, value, 5)
        End Set
    End Property

    ''' <summary>
    ''' In version 26, Text17 at 268 ends at 277, where the five-text block begins.
    ''' </summary>
    Public Property Text17() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText17, 9)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText17, value, 9)
        End Set
    End Property

    ''' <summary>
    ''' Code1 through Code17 are 2-byte shorts read with GetShort. Adjacent codes lie 2 apart, for
    ''' example Code11 and Code12 at 12246 and 12248.
    ''' </summary>
    Public Property Code1() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode1)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode1, value)
        End Set
    End Property

    ''' <summary>
    ''' Item index 1 to 10, stored as 0 to 9. Six choice bytes per item, like lines. For version 16,
    ''' item 1 choice 1 is at 11090 + 0 + 0 + 51 = 11141.
    ''' </summary>
    Public Function GetPairChoiceAt(ByVal index As Short, ByVal subIndex As Short) As Byte
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        Dim item As Short = 0
        ' Items take 1 to 10 and subtract one in every version. Unlike lines, item 0 is never
        ' addressed through the accessors.
        item = CShort(RecordStore.Clamp(1, 10, index) - 1)
        Dim part As Short = CShort(RecordStore.Clamp(1, 6, subIndex) - 1)
        Return RecordStore.GetByte(Me.m_iFileNum, Me.m_iItemBlock + item * Me.m_iItemSize + part + Me.m_iItemChoiceOffset)
    End Function

    Public Sub SetPairChoiceAt(ByVal index As Short, ByVal subIndex As Short, ByVal value As Byte)
        If Me.m_dVersion < 19 Then
            Dim item As Short = 0
            item = CShort(RecordStore.Clamp(1, 10, index) - 1)
            Dim part As Short = CShort(RecordStore.Clamp(1, 6, subIndex) - 1)
            RecordStore.PutByte(Me.m_iFileNum, Me.m_iItemBlock + item * Me.m_iItemSize + part + Me.m_iItemChoiceOffset, value)
        End If
    End Sub

    ''' <summary>
    ''' The item remark uses the same widths as line labels: 31 bytes from version 16, 16 bytes
    ''' before.
    ''' </summary>
    Public Function GetRemarkAt(ByVal index As Short) As String
        If Me.m_dVersion >= 19 Then
            Return String.Empty
        End If
        Dim item As Short = 0
        item = CShort(RecordStore.Clamp(1, 10, index) - 1)
        Dim textSize As Short
        If Me.m_dVersion >= 16 Then
            textSize = 31
        Else
            textSize = 16
        End If
        ' In version 13, item 10's remark is at 10414 + 9 * 46 + 6 = 10834. Its 16 bytes end at
        ' 10850, where that item's amount begins.
        Return RecordStore.GetString(Me.m_iFileNum, Me.m_iItemBlock + item * Me.m_iItemSize + Me.m_iItemRemarkOffset, textSize)
    End Function

    Public Sub SetRemarkAt(ByVal index As Short, ByVal value As String)
        If Me.m_dVersion < 19 Then
            Dim item As Short = 0
            item = CShort(RecordStore.Clamp(1, 10, index) - 1)
            Dim textSize As Short = 0
            If Me.m_dVersion >= 16 Then
                textSize = 31
            Else
                textSize = 16
            End If
            ' The same width rule as GetRemarkAt, so a remark written under version 16 is stored
            ' in 31 bytes at offset 6.
            RecordStore.SetString(Me.m_iFileNum, Me.m_iItemBlock + item * Me.m_iItemSize + Me.m_iItemRemarkOffset, value, textSize)
        End If
    End Sub

    Public Function GetMarkAt(ByVal index As Short) As Boolean
        If Me.m_dVersion >= 19 Then
            Return False
        End If
        Dim item As Short = 0
        If Me.m_dVersion < 14 Then
            item = CShort(RecordStore.Clamp(1, 10, index) - 1)
        Else
            item = CShort(RecordStore.Clamp(1, 10, index) - 1)
        End If
        ' The mark is at item offset 5 from version 11 and 17 below. Below version 9, item 1's
        ' mark is at 7779 + 17 = 7796.
        Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iItemBlock + item * Me.m_iItemSize + Me.m_iItemMarkOffset)
    End Function

    Public Sub SetMarkAt(ByVal index As Short, ByVal value As Boolean)
        If Me.m_dVersion < 19 Then
            Dim item As Short = 0
            If Me.m_dVersion < 14 Then
                item = CShort(RecordStore.Clamp(1, 10, index) - 1)
            Else
                item = CShort(RecordStore.Clamp(1, 10, index) - 1)
            End If
            ' Both branches of the index test above compute the same item number, so every version
            ' uses indexes 1 to 10 here.
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iItemBlock + item * Me.m_iItemSize + Me.m_iItemMarkOffset, value)
        End If
    End Sub

    ''' <summary>
    ''' Item serials exist only from version 11, when the item layout gained integer fields.
    ''' </summary>
    Public Function GetSerialAt(ByVal index As Short) As Integer
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        Dim item As Short = 0
        item = CShort(RecordStore.Clamp(1, 10, index) - 1)
        If Me.m_dVersion >= 11 Then
            ' In version 16, item 10's serial is at 11090 + 9 * 61 + 57 = 11696. It ends at 11700,
            ' which is Text38.
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iItemBlock + item * Me.m_iItemSize + Me.m_iItemSerialOffset)
        End If
        Return 0
    End Function

    Public Sub SetSerialAt(ByVal index As Short, ByVal value As Integer)
        If Me.m_dVersion < 19 Then
            Dim item As Short = 0
            item = CShort(RecordStore.Clamp(1, 10, index) - 1)
            If Me.m_dVersion >= 11 Then
                ' Below version 11 this write is skipped, even though m_iItemSerialOffset is 40 in
                ' those layouts.
                RecordStore.SetInteger(Me.m_iFileNum, Me.m_iItemBlock + item * Me.m_iItemSize + Me.m_iItemSerialOffset, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The sequence is a 4-byte integer at item offset 1, present from version 11.
    ''' </summary>
    Public Function GetSequenceAt(ByVal index As Short) As Integer
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        Dim item As Short = 0
        item = CShort(RecordStore.Clamp(1, 10, index) - 1)
        If Me.m_dVersion >= 11 Then
            ' In version 13, item 2's sequence is at 10414 + 46 + 1 = 10461.
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iItemBlock + item * Me.m_iItemSize + Me.m_iItemSequenceOffset)
        End If
        Return 0
    End Function

    Public Sub SetSequenceAt(ByVal index As Short, ByVal value As Integer)
        If Me.m_dVersion < 19 Then
            Dim item As Short = 0
            item = CShort(RecordStore.Clamp(1, 10, index) - 1)
            If Me.m_dVersion >= 11 Then
                RecordStore.SetInteger(Me.m_iFileNum, Me.m_iItemBlock + item * Me.m_iItemSize + Me.m_iItemSequenceOffset, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The checked flag is at item offset 0 in every version.
    ''' </summary>
    Public Function GetCheckedAt(ByVal index As Short) As Boolean
        If Me.m_dVersion >= 19 Then
            Return False
        End If
        Dim item As Short = 0
        item = CShort(RecordStore.Clamp(1, 10, index) - 1)
        ' The checked flag shares offset 0 with the line option, so both layouts keep a Boolean as
        ' the first byte of each entry.
        Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iItemBlock + item * Me.m_iItemSize + Me.m_iItemCheckedOffset)
    End Function

    Public Sub SetCheckedAt(ByVal index As Short, ByVal value As Boolean)
        If Me.m_dVersion < 19 Then
            Dim item As Short = 0
            item = CShort(RecordStore.Clamp(1, 10, index) - 1)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iItemBlock + item * Me.m_iItemSize + Me.m_iItemCheckedOffset, value)
        End If
    End Sub

    ''' <summary>
    ''' Code2 exists from version 17, at 13028 right after Text6, and at 1948 from version 26.
    ''' </summary>
    Public Property Code2() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode2)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode2, value)
        End Set
    End Property

    ''' <summary>
    ''' Text18 is 10 bytes. In version 16 it runs 12167 to 12177, where Text19 starts.
    ''' </summary>
    Public Property Text18() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText18, 10)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText18, value, 10)
        End Set
    End Property

    ''' <summary>
    ''' Text19 is 21 bytes, for example 12177 to 12198, which is Text22 in version 16.
    ''' </summary>
    Public Property Text19() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText19, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText19, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Text20 is 8 bytes, for example 12159 to 12167, which is Text18 in version 16.
    ''' </summary>
    Public Property Text20() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText20, 8)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText20, value, 8)
        End Set
    End Property

    ''' <summary>
    ''' Text21, Text22 and Text23 take 16 bytes each. In version 16 they lie at 12214, 12198 and
    ''' 12230, with Code11 at 12246.
    ''' </summary>
    Public Property Text21() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText21, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText21, value, 16)
        End Set
    End Property

    Public Property Text22() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText22, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText22, value, 16)
        End Set
    End Property

    Public Property Text23() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText23, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText23, value, 16)
        End Set
    End Property

    ''' <summary>
    ''' Amount4, Amount17 and Amount18 are present in every version. Below version 9 they sit 8
    ''' bytes apart at 9219, 9227 and 9235.
    ''' </summary>
    Public Property Amount4() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount4)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount4, value)
        End Set
    End Property

    ''' <summary>
    ''' Amount5 to Amount16 other than Amount10 to Amount12's peers all start at version 16. Amount5
    ''' sits at 12732 in version 16, and each is -1 below 16.
    ''' </summary>
    Public Property Amount5() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount5)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount5, value)
        End Set
    End Property

    Public Property Amount6() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount6)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount6, value)
        End Set
    End Property

    Public Property Amount7() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount7)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount7, value)
        End Set
    End Property

    Public Property Amount8() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount8)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount8, value)
        End Set
    End Property

    Public Property Amount9() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount9)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount9, value)
        End Set
    End Property

    Public Property Amount10() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount10)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount10, value)
        End Set
    End Property

    Public Property Amount11() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount11)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount11, value)
        End Set
    End Property

    Public Property Amount12() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount12)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount12, value)
        End Set
    End Property

    Public Property Amount13() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount13)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount13, value)
        End Set
    End Property

    ''' <summary>
    ''' In version 16, Amount14 at 12744 lies between Amount5 at 12732 and Amount7 at 12756, 12
    ''' bytes apart.
    ''' </summary>
    Public Property Amount14() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount14)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount14, value)
        End Set
    End Property

    Public Property Amount15() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount15)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount15, value)
        End Set
    End Property

    Public Property Amount16() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount16)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount16, value)
        End Set
    End Property

    Public Property Amount17() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount17)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount17, value)
        End Set
    End Property

    Public Property Amount18() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount18)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount18, value)
        End Set
    End Property

    ''' <summary>
    ''' Amount19, Amount20 and Amount21 are assigned only in the version 26 branch, at 802, 822 and
    ''' 842. Text5 follows at 862.
    ''' </summary>
    Public Property Amount19() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount19)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount19, value)
        End Set
    End Property

    Public Property Amount20() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount20)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount20, value)
        End Set
    End Property

    Public Property Amount21() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount21)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount21, value)
        End Set
    End Property

    ''' <summary>
    ''' Number3 and Number4 are 4-byte integers from version 16: Number4 at 12813 and Number3 at
    ''' 12817, before Amount12 at 12821.
    ''' </summary>
    Public Property Number3() As Integer
        Get
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iNumber3)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(Me.m_iFileNum, Me.m_iNumber3, value)
        End Set
    End Property

    Public Property Number4() As Integer
        Get
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iNumber4)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(Me.m_iFileNum, Me.m_iNumber4, value)
        End Set
    End Property

    ''' <summary>
    ''' Code3 lies between Code4 and Code16 in every version, for example 11716, 11718 and 11720 in
    ''' version 16.
    ''' </summary>
    Public Property Code3() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode3)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode3, value)
        End Set
    End Property

    ''' <summary>
    ''' Amount22 is assigned only in the 26.1 branch, at 2294. Like the other reals from version 19,
    ''' it is 20 bytes wide.
    ''' </summary>
    Public Property Amount22() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount22)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount22, value)
        End Set
    End Property

    Public Property Amount23() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount23)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount23, value)
        End Set
    End Property

    Public Property Amount24() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount24)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount24, value)
        End Set
    End Property

    Public Property Flag3() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag3)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag3, value)
        End Set
    End Property

    Public Property Code4() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode4)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode4, value)
        End Set
    End Property

    ''' <summary>
    ''' Indexes 0 to 15 have text. Any other index returns an empty string.
    ''' </summary>
    Public ReadOnly Property GroupName(ByVal index As Short) As String
        Get
            ' Each case passes a fixed ID to StringTable.GetString. The index is a plain argument
            ' and is not read from the record.
            Select Case index
                Case 0
                    Return StringTable.GetString(1208419767)
                Case 1
                    Return StringTable.GetString(1208419754)
                Case 2
                    Return StringTable.GetString(1208419740)
                Case 3
                    Return StringTable.GetString(1208419720)
                Case 4
                    Return StringTable.GetString(1208419701)
                Case 5
                    Return StringTable.GetString(1208419679)
                Case 6
                    Return StringTable.GetString(1208419654)
                Case 7
                    Return StringTable.GetString(1208419627)
                Case 8
                    Return StringTable.GetString(1208419603)
                Case 9
                    Return StringTable.GetString(1208419587)
                Case 10
                    Return StringTable.GetString(1208419571)
                Case 11
                    Return StringTable.GetString(1208419555)
                Case 12
                    Return StringTable.GetString(1208419539)
                Case 13
                    Return StringTable.GetString(1208419523)
                Case 14
                    Return StringTable.GetString(1208419507)
                Case 15
                    Return StringTable.GetString(1208419491)
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property

    ''' <summary>
    ''' In version 16, Code5 at 12676 sits between Date1 and Flag6.
    ''' </summary>
    Public Property Code5() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode5)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode5, value)
        End Set
    End Property

    ''' <summary>
    ''' This accessor passes no width. The field is followed 16 bytes later by Text15 at 41 from
    ''' version 11, or by Text13 at 9594 in version 10.
    ''' </summary>
    Public Property Text24() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText24)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText24, value)
        End Set
    End Property

    ''' <summary>
    ''' Amount26 comes before Amount25 in every layout, for example 12135 and 12147 in version 16,
    ''' 12 bytes apart.
    ''' </summary>
    Public Property Amount25() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount25)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount25, value)
        End Set
    End Property

    Public Property Amount26() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount26)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount26, value)
        End Set
    End Property

    ''' <summary>
    ''' Date5 exists from version 17, at 13341 between Code6 and Date8.
    ''' </summary>
    Public Property Date5() As Date
        Get
            Return RecordStore.GetDate(Me.m_iFileNum, Me.m_iDate5)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(Me.m_iFileNum, Me.m_iDate5, value)
        End Set
    End Property

    Public Property Code6() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode6)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode6, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag4 is present in every version, always right after Text33.
    ''' </summary>
    Public Property Flag4() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag4)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag4, value)
        End Set
    End Property

    ''' <summary>
    ''' Below version 11, Number5 is -1.
    ''' </summary>
    Public Property Number5() As Integer
        Get
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iNumber5)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(Me.m_iFileNum, Me.m_iNumber5, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag5 sits right after Flag9 in every version, for example 12031 and 12032 in version 16.
    ''' </summary>
    Public Property Flag5() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag5)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag5, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag6 and Flag7 are single bytes from version 16 at 12678 and 12683, with Date9 between
    ''' them.
    ''' </summary>
    Public Property Flag6() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag6)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag6, value)
        End Set
    End Property

    Public Property Flag7() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag7)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag7, value)
        End Set
    End Property

    ''' <summary>
    ''' Text25 is 21 bytes and Text26 is 41 bytes. From version 17, Text26 at 13108 is followed by
    ''' Text25 at 13149 and Text35 at 13170.
    ''' </summary>
    Public Property Text25() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText25, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText25, value, 21)
        End Set
    End Property

    Public Property Text26() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText26, 41)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText26, value, 41)
        End Set
    End Property

    Public Property Date6() As Date
        Get
            Return RecordStore.GetDate(Me.m_iFileNum, Me.m_iDate6)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(Me.m_iFileNum, Me.m_iDate6, value)
        End Set
    End Property

    ''' <summary>
    ''' Number6 is at 12042 in version 14, directly after Text14, and at 12663 in version 16.
    ''' </summary>
    Public Property Number6() As Integer
        Get
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iNumber6)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(Me.m_iFileNum, Me.m_iNumber6, value)
        End Set
    End Property

    ''' <summary>
    ''' Date7 and Date6 lie 4 bytes apart from version 16: 12869 and 12873.
    ''' </summary>
    Public Property Date7() As Date
        Get
            Return RecordStore.GetDate(Me.m_iFileNum, Me.m_iDate7)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(Me.m_iFileNum, Me.m_iDate7, value)
        End Set
    End Property

    ''' <summary>
    ''' In version 16, Code7 at 11722 is the last code before Amount1 at 11724.
    ''' </summary>
    Public Property Code7() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode7)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode7, value)
        End Set
    End Property

    ''' <summary>
    ''' Number7 is assigned only from 26.1, at 2289, between Number8 and Flag3.
    ''' </summary>
    Public Property Number7() As Integer
        Get
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iNumber7)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(Me.m_iFileNum, Me.m_iNumber7, value)
        End Set
    End Property

    ''' <summary>
    ''' Code8 sits between Code17 and Code4 in every version, for example 11714 in version 16.
    ''' </summary>
    Public Property Code8() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode8)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode8, value)
        End Set
    End Property

    ''' <summary>
    ''' Text27 is 51 bytes from version 17: 13237 to 13288, where Text3 starts.
    ''' </summary>
    Public Property Text27() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText27, 51)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText27, value, 51)
        End Set
    End Property

    ''' <summary>
    ''' Code9 exists from version 17, at 13030 right after Code2.
    ''' </summary>
    Public Property Code9() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode9)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode9, value)
        End Set
    End Property

    Public Property Text28() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText15, Me.m_iText15Length)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText15, value, Me.m_iText15Length)
        End Set
    End Property

    ''' <summary>
    ''' Date8 exists from version 17, at 13345 after Date5, and is followed by Text32 at 13349.
    ''' </summary>
    Public Property Date8() As Date
        Get
            Return RecordStore.GetDate(Me.m_iFileNum, Me.m_iDate8)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(Me.m_iFileNum, Me.m_iDate8, value)
        End Set
    End Property

    ''' <summary>
    ''' Text29 is 16 bytes from version 17: 12905 to 12921, which is Text31.
    ''' </summary>
    Public Property Text29() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText29, 16)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText29, value, 16)
        End Set
    End Property

    ''' <summary>
    ''' In version 19, Choice1 at 430 follows Flag8 at 429 directly, the same order as in version
    ''' 16.
    ''' </summary>
    Public Property Choice1() As Byte
        Get
            Return RecordStore.GetByte(Me.m_iFileNum, Me.m_iChoice1)
        End Get
        Set(ByVal value As Byte)
            RecordStore.PutByte(Me.m_iFileNum, Me.m_iChoice1, value)
        End Set
    End Property

    ''' <summary>
    ''' Choices 0 to 4 have text. Any other value returns an empty string.
    ''' </summary>
    Public ReadOnly Property ChoiceName(ByVal choice As Byte) As String
        Get
            ' Each case passes a fixed ID to StringTable.GetString. The argument is a plain Byte
            ' and is not read from the record.
            Select Case choice
                Case 0
                    Return StringTable.GetString(1208419475)
                Case 1
                    Return StringTable.GetString(1208419462)
                Case 2
                    Return StringTable.GetString(1208419446)
                Case 3
                    Return StringTable.GetString(1208419427)
                Case 4
                    Return StringTable.GetString(1208419413)
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Code10 is at 12133 in version 16, directly after the 20 five-byte flag slots.
    ''' </summary>
    Public Property Code10() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode10)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode10, value)
        End Set
    End Property

    ''' <summary>
    ''' Status -1 and 0 return the same text. Values outside -1 to 3 return an empty string.
    ''' </summary>
    Public ReadOnly Property StatusName(ByVal status As Short) As String
        Get
            Select Case status
                Case -1
                    Return StringTable.GetString(1208419398)
                Case 0
                    Return StringTable.GetString(1208419398)
                Case 1
                    Return StringTable.GetString(1208419385)
                Case 2
                    Return StringTable.GetString(1208419349)
                Case 3
                    Return StringTable.GetString(1208420340)
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Index 1 to 20. The range is checked before the version test. From version 19, 0 is returned.
    ''' Index 20 in version 16 reads at 11791 + 19 * 12 = 12019.
    ''' </summary>
    Public Function GetRateAt(ByVal index As Short) As Double
        Dim rate As Short = RecordStore.Clamp(1, 20, index)
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iRateBlock + (rate - 1S) * Me.m_iRateSize)
    End Function

    Public Sub SetRateAt(ByVal index As Short, ByVal value As Double)
        If Me.m_dVersion < 19 Then
            Dim rate As Short = RecordStore.Clamp(1, 20, index)
            ' Below version 13, rates are 8 bytes. In version 11, rate 1 is at 7464 and rate 20 at
            ' 7464 + 19 * 8 = 7616.
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iRateBlock + (rate - 1S) * Me.m_iRateSize, value)
        End If
    End Sub

    Public Function GetScaledAt(ByVal index As Short, ByVal subIndex As Short) As Double
        Dim line As Short
        Dim setIndex As Short = RecordStore.Clamp(0, 8, index)
        line = RecordStore.Clamp(1, 30, subIndex)
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        If setIndex = 0 Then
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iFirstScaled + (line - 1S) * Me.m_iRateSize)
        End If
        Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetScaledOffset + (line - 1S) * Me.m_iRateSize + (setIndex - 1S) * Me.m_iSetSize)
    End Function

    Public Sub SetScaledAt(ByVal index As Short, ByVal subIndex As Short, ByVal value As Double)
        If Me.m_dVersion < 19 Then
            Dim line As Short
            Dim setIndex As Short = RecordStore.Clamp(0, 8, index)
            line = RecordStore.Clamp(1, 30, subIndex)
            If setIndex = 0 Then
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iFirstScaled + (line - 1S) * Me.m_iRateSize, value)
            Else
                ' The write uses the same two formulas as GetScaledAt, so a value set for a set
                ' and line is read back from the same bytes.
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetScaledOffset + (line - 1S) * Me.m_iRateSize + (setIndex - 1S) * Me.m_iSetSize, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' There are ten alternate reals per set, so the line index is 1 to 10.
    ''' </summary>
    Public Function GetScaledAltAt(ByVal index As Short, ByVal subIndex As Short) As Double
        Dim line As Short
        Dim setIndex As Short = RecordStore.Clamp(0, 8, index)
        line = RecordStore.Clamp(1, 10, subIndex)
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        If setIndex = 0 Then
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iFirstScaledAlt + (line - 1S) * Me.m_iRateSize)
        End If
        Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetScaledAltOffset + (line - 1S) * Me.m_iRateSize + (setIndex - 1S) * Me.m_iSetSize)
    End Function

    Public Sub SetScaledAltAt(ByVal index As Short, ByVal subIndex As Short, ByVal value As Double)
        If Me.m_dVersion < 19 Then
            Dim line As Short
            Dim setIndex As Short = RecordStore.Clamp(0, 8, index)
            line = RecordStore.Clamp(1, 10, subIndex)
            If setIndex = 0 Then
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iFirstScaledAlt + (line - 1S) * Me.m_iRateSize, value)
            Else
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetScaledAltOffset + (line - 1S) * Me.m_iRateSize + (setIndex - 1S) * Me.m_iSetSize, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' There are twenty third reals per set, so the line index is 1 to 20.
    ''' </summary>
    Public Function GetScaledThirdAt(ByVal index As Short, ByVal subIndex As Short) As Double
        Dim line As Short
        Dim setIndex As Short = RecordStore.Clamp(0, 8, index)
        line = RecordStore.Clamp(1, 20, subIndex)
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        If setIndex = 0 Then
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iFirstScaledThird + (line - 1S) * Me.m_iRateSize)
        End If
        Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetScaledThirdOffset + (line - 1S) * Me.m_iRateSize + (setIndex - 1S) * Me.m_iSetSize)
    End Function

    Public Sub SetScaledThirdAt(ByVal index As Short, ByVal subIndex As Short, ByVal value As Double)
        If Me.m_dVersion < 19 Then
            Dim line As Short
            Dim setIndex As Short = RecordStore.Clamp(0, 8, index)
            line = RecordStore.Clamp(1, 20, subIndex)
            If setIndex = 0 Then
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iFirstScaledThird + (line - 1S) * Me.m_iRateSize, value)
            Else
                ' Third reals start right after the 2-byte unit, at set offset 494 from version 13
                ' and 330 before.
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetScaledThirdOffset + (line - 1S) * Me.m_iRateSize + (setIndex - 1S) * Me.m_iSetSize, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' There are twenty word reals per set, with the same layout as the third reals but starting at
    ''' m_iSetWordOffset.
    ''' </summary>
    Public Function GetWordAt(ByVal index As Short, ByVal subIndex As Short) As Double
        Dim line As Short
        Dim setIndex As Short = RecordStore.Clamp(0, 8, index)
        line = RecordStore.Clamp(1, 20, subIndex)
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        If setIndex = 0 Then
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iFirstWord + (line - 1S) * Me.m_iRateSize)
        End If
        Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetWordOffset + (line - 1S) * Me.m_iRateSize + (setIndex - 1S) * Me.m_iSetSize)
    End Function

    Public Sub SetWordAmountAt(ByVal index As Short, ByVal subIndex As Short, ByVal value As Double)
        If Me.m_dVersion < 19 Then
            Dim line As Short
            Dim setIndex As Short = RecordStore.Clamp(0, 8, index)
            line = RecordStore.Clamp(1, 20, subIndex)
            If setIndex = 0 Then
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iFirstWord + (line - 1S) * Me.m_iRateSize, value)
            Else
                ' This writes the same bytes that GetWordAt reads for the same set and line.
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetWordOffset + (line - 1S) * Me.m_iRateSize + (setIndex - 1S) * Me.m_iSetSize, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' There is one base amount per set, at set offset 0. Set 0 reads m_iFirstBaseAmount.
    ''' </summary>
    Public Function GetBaseAmountAt(ByVal index As Short) As Double
        Dim setIndex As Short = RecordStore.Clamp(0, 8, index)
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        If setIndex = 0 Then
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iFirstBaseAmount)
        End If
        ' In version 9, set 8's base amount is at 848 + 0 + 7 * 650 = 5398.
        Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetBaseAmountOffset + (setIndex - 1S) * Me.m_iSetSize)
    End Function

    Public Sub SetBaseAmountAt(ByVal index As Short, ByVal value As Double)
        If Me.m_dVersion < 19 Then
            Dim setIndex As Short = RecordStore.Clamp(0, 8, index)
            If setIndex = 0 Then
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iFirstBaseAmount, value)
            Else
                RecordStore.SetDouble(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetBaseAmountOffset + (setIndex - 1S) * Me.m_iSetSize, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The unit is a 2-byte short between the alternate and third reals: set offsets 492 to 494
    ''' from version 13, and 328 to 330 before.
    ''' </summary>
    Public Function GetUnitAt(ByVal index As Short) As Short
        Dim setIndex As Short = RecordStore.Clamp(0, 8, index)
        If Me.m_dVersion >= 19 Then
            Return 0
        End If
        If setIndex = 0 Then
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iFirstUnit)
        End If
        ' In version 16, set 1's unit is at 1403 + 492 = 1895, while set 0's unit is at
        ' m_iFirstUnit, 921.
        Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetUnitOffset + (setIndex - 1S) * Me.m_iSetSize)
    End Function

    Public Sub SetUnitAt(ByVal index As Short, ByVal value As Short)
        If Me.m_dVersion < 19 Then
            Dim setIndex As Short = RecordStore.Clamp(0, 8, index)
            If setIndex = 0 Then
                RecordStore.SetShort(Me.m_iFileNum, Me.m_iFirstUnit, value)
            Else
                ' The unit is written with SetShort, the same 2-byte form GetUnitAt reads.
                RecordStore.SetShort(Me.m_iFileNum, Me.m_iSetBlock + Me.m_iSetUnitOffset + (setIndex - 1S) * Me.m_iSetSize, value)
            End If
        End If
    End Sub

    Public Property Choice2() As Byte
        Get
            Return RecordStore.GetByte(Me.m_iFileNum, Me.m_iChoice2)
        End Get
        Set(ByVal value As Byte)
            ' Choice2 is written with PutByte, the same one-byte form GetByte reads.
            RecordStore.PutByte(Me.m_iFileNum, Me.m_iChoice2, value)
        End Set
    End Property

    ''' <summary>
    ''' Choice 0 returns the same text as status 0 in StatusName.
    ''' </summary>
    Public ReadOnly Property Choice2Name(ByVal choice As Byte) As String
        Get
            ' Each case passes a fixed ID to StringTable.GetString. The argument is a plain Byte
            ' and is not read from the record.
            Select Case choice
                Case 0
                    Return StringTable.GetString(1208419398)
                Case 1
                    Return StringTable.GetString(1208420309)
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property

    ''' <summary>
    ''' In version 16, Flag8 at 9195 is the first byte after set 8, which ends at 1403 + 8 * 974.
    ''' </summary>
    Public Property Flag8() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag8)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag8, value)
        End Set
    End Property

    ''' <summary>
    ''' Text30 and Text31 are 21 bytes each from version 17: Text31 at 12921 and Text30 at 12942,
    ''' then Text6 at 12963.
    ''' </summary>
    Public Property Text30() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText30, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText30, value, 21)
        End Set
    End Property

    Public Property Text31() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText31, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText31, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' The accessor passes no width. In version 26.1, 16 bytes separate Text32 at 2269 from Number8
    ''' at 2285.
    ''' </summary>
    Public Property Text32() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText32)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText32, value)
        End Set
    End Property

    ''' <summary>
    ''' Date9 is at 12679 in version 16, 1168 in versions 19 to below 26, and 1471 from 26.
    ''' </summary>
    Public Property Date9() As Date
        Get
            Return RecordStore.GetDate(Me.m_iFileNum, Me.m_iDate9)
        End Get
        Set(ByVal value As Date)
            RecordStore.PutDate(Me.m_iFileNum, Me.m_iDate9, value)
        End Set
    End Property

    ''' <summary>
    ''' In version 14, Flag9 at 11410 is the first byte after the 20 rates that start at 11170.
    ''' </summary>
    Public Property Flag9() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag9)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag9, value)
        End Set
    End Property

    ''' <summary>
    ''' Amount27 follows Amount30 by one real width, for example 12789 + 12 = 12801 in version 16.
    ''' </summary>
    Public Property Amount27() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount27)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount27, value)
        End Set
    End Property

    Public Property Amount28() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount28)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount28, value)
        End Set
    End Property

    ''' <summary>
    ''' Text33 is 12 bytes below version 26 and 25 from 26. At version 26: 242 + 25 = 267, which is
    ''' m_iFlag4.
    ''' </summary>
    Public Property Text33() As String
        Get
            If Me.m_dVersion < 26 Then
                Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText33, 12)
            End If
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText33, 25)
        End Get
        Set(ByVal value As String)
            If Me.m_dVersion < 26 Then
                RecordStore.SetString(Me.m_iFileNum, Me.m_iText33, value, 12)
            Else
                RecordStore.SetString(Me.m_iFileNum, Me.m_iText33, value, 25)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Code11 and Code12 exist in every version and lie 2 apart, for example 12246 and 12248 in
    ''' version 16.
    ''' </summary>
    Public Property Code11() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode11)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode11, value)
        End Set
    End Property

    Public Property Code12() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode12)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode12, value)
        End Set
    End Property

    ''' <summary>
    ''' Code13 has a position only in the version 26 branch.
    ''' </summary>
    Public Property Code13() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode13)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode13, value)
        End Set
    End Property

    Public Property Code14() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode14)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode14, value)
        End Set
    End Property

    Public Property Code15() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode15)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode15, value)
        End Set
    End Property

    ''' <summary>
    ''' In version 26, Text34 runs 210 to 213, where Text39 starts.
    ''' </summary>
    Public Property Text34() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText34, 3)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText34, value, 3)
        End Set
    End Property

    ''' <summary>
    ''' Code16 sits between Code3 and Code7 in every version, for example 11720 in version 16.
    ''' </summary>
    Public Property Code16() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode16)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode16, value)
        End Set
    End Property

    Public Property Number8() As Integer
        Get
            Return RecordStore.GetInteger(Me.m_iFileNum, Me.m_iNumber8)
        End Get
        Set(ByVal value As Integer)
            RecordStore.SetInteger(Me.m_iFileNum, Me.m_iNumber8, value)
        End Set
    End Property

    ''' <summary>
    ''' Code17 is the first code after Text37, at 11712 in version 16.
    ''' </summary>
    Public Property Code17() As Short
        Get
            Return RecordStore.GetShort(Me.m_iFileNum, Me.m_iCode17)
        End Get
        Set(ByVal value As Short)
            RecordStore.SetShort(Me.m_iFileNum, Me.m_iCode17, value)
        End Set
    End Property

    ''' <summary>
    ''' The accessor passes no width. From version 17, Text35 at 13170 is followed 16 bytes later by
    ''' Text4 at 13186.
    ''' </summary>
    Public Property Text35() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText35)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText35, value)
        End Set
    End Property

    ''' <summary>
    ''' Text36 is 21 bytes and ends where the rates begin below version 19, for example 11770 + 21 =
    ''' 11791 in version 16.
    ''' </summary>
    Public Property Text36() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText36, 21)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText36, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Flag10 is the first of the nine flags stored together from version 16, at 12780.
    ''' </summary>
    Public Property Flag10() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag10)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag10, value)
        End Set
    End Property

    Public Property Flag11() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag11)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag11, value)
        End Set
    End Property

    Public Property Flag12() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag12)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag12, value)
        End Set
    End Property

    Public Property Flag13() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag13)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag13, value)
        End Set
    End Property

    Public Property Flag14() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag14)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag14, value)
        End Set
    End Property

    Public Property Flag15() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag15)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag15, value)
        End Set
    End Property

    Public Property Flag16() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag16)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag16, value)
        End Set
    End Property

    Public Property Flag17() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag17)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag17, value)
        End Set
    End Property

    Public Property Flag18() As Boolean
        Get
            Return RecordStore.GetBoolean(Me.m_iFileNum, Me.m_iFlag18)
        End Get
        Set(ByVal value As Boolean)
            RecordStore.SetBoolean(Me.m_iFileNum, Me.m_iFlag18, value)
        End Set
    End Property

    ''' <summary>
    ''' Amount29 and Amount28 lie one real apart from version 16: 12881 and 12893.
    ''' </summary>
    Public Property Amount29() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount29)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount29, value)
        End Set
    End Property

    Public Property Amount30() As Double
        Get
            Return RecordStore.GetDouble(Me.m_iFileNum, Me.m_iAmount30)
        End Get
        Set(ByVal value As Double)
            RecordStore.SetDouble(Me.m_iFileNum, Me.m_iAmount30, value)
        End Set
    End Property

    ''' <summary>
    ''' Text37 is 9 bytes, for example 11703 to 11712 in version 16.
    ''' </summary>
    Public Property Text37() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText37, 9)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText37, value, 9)
        End Set
    End Property

    ''' <summary>
    ''' Text38 is 3 bytes and follows the ten item entries below version 19, for example at 11700 in
    ''' version 16.
    ''' </summary>
    Public Property Text38() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText38, 3)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText38, value, 3)
        End Set
    End Property

    ''' <summary>
    ''' In version 26, Text39 runs 213 to 226, which is Text2.
    ''' </summary>
    Public Property Text39() As String
        Get
            Return RecordStore.GetString(Me.m_iFileNum, Me.m_iText39, 13)
        End Get
        Set(ByVal value As String)
            RecordStore.SetString(Me.m_iFileNum, Me.m_iText39, value, 13)
        End Set
    End Property

#End Region

#Region " Component Properties Private "

    ''' <summary> 
    ''' sets the field numbers and sizes for the version of the data file in use
    ''' </summary>
    Private Sub setDatFieldNums()
        ' The branches run from newest to oldest file version, and each sets the positions for its
        ' range. Fields that a range lacks get -1 either here or in the override blocks after the
        ' chain.
        If Me.m_dVersion >= 19 Then
            ' The first fields are packed back to back. Text11 takes 0 to 21, Number5 takes 21 to
            ' 25, Text24 takes 25 to 41, Text15 takes 41 to 87 (46 bytes), and Name1 starts at 87.
            Me.m_iText11 = 0
            Me.m_iNumber5 = 21
            Me.m_iText24 = 25
            Me.m_iText15 = 41
            Me.m_iName1 = 87
            ' Version 19 to below 26 uses the narrower Name and Text33 widths: 87 + 31 = 118 for
            ' Name2, and 202 + 12 = 214 for Flag4.
            If Me.m_dVersion < 26 Then
                Me.m_iName2 = 118
                Me.m_iText1 = 149
                Me.m_iText34 = 170
                Me.m_iText39 = 173
                Me.m_iText2 = 186
                Me.m_iText33 = 202
                Me.m_iFlag4 = 214
                Me.m_iText17 = 215
                ' From version 19 no set 0 follows the five texts, so Flag8 sits at 224 + 205 =
                ' 429 directly after them.
                Me.m_iTextBlock = 224
                Me.m_iFlag8 = 429
                Me.m_iChoice1 = 430
                Me.m_iFlag1 = 432
                Me.m_iText38 = 433
                Me.m_iText37 = 436
                Me.m_iCode17 = 445
                Me.m_iCode8 = 447
                Me.m_iCode4 = 449
                Me.m_iCode3 = 451
                Me.m_iCode16 = 453
                Me.m_iCode7 = 455
                ' From version 19 reals are 20 bytes wide. Amount1, Amount3 and Amount2 are 457,
                ' 477 and 497, and the next field (Choice2) starts at 517.
                Me.m_iAmount1 = 457
                Me.m_iAmount3 = 477
                Me.m_iAmount2 = 497
                Me.m_iChoice2 = 517
                ' Dates stay 4 bytes wide here: Date2 519, Date4 523, then Text36 527.
                Me.m_iDate2 = 519
                Me.m_iDate4 = 523
                Me.m_iText36 = 527
                ' Without a rate block, Flag9 comes straight after Text36: 527 + 21 = 548.
                Me.m_iFlag9 = 548
                Me.m_iFlag5 = 549
                ' There are no flag slots in this range, so Code10 follows Flag5 directly at 550.
                Me.m_iCode10 = 550
                Me.m_iAmount26 = 552
                Me.m_iAmount25 = 572
                Me.m_iText20 = 592
                Me.m_iText18 = 600
                Me.m_iText19 = 610
                Me.m_iText22 = 631
                Me.m_iText21 = 647
                Me.m_iText23 = 663
                Me.m_iCode11 = 679
                Me.m_iCode12 = 681
                ' Amount4, Amount17 and Amount18 are 20 bytes apart: 683, 703 and 723, with Text5
                ' at 743.
                Me.m_iAmount4 = 683
                Me.m_iAmount17 = 703
                Me.m_iAmount18 = 723
                Me.m_iText5 = 743
                Me.m_iFlag2 = 808
                ' Four 76-byte groups run 809 + 4 * 76 = 1113, which is Text13.
                Me.m_iGroupBlock = 809
                Me.m_iText13 = 1113
                Me.m_iText12 = 1134
                Me.m_iText14 = 1150
                Me.m_iNumber6 = 1152
                Me.m_iText16 = 1156
                Me.m_iDate1 = 1161
                Me.m_iCode5 = 1165
                Me.m_iFlag6 = 1167
                Me.m_iDate9 = 1168
                Me.m_iFlag7 = 1172
                ' Eight 20-byte amounts run 1173 to 1173 + 8 * 20 = 1333, where Flag10 starts.
                Me.m_iAmount16 = 1173
                Me.m_iAmount13 = 1193
                Me.m_iAmount11 = 1213
                Me.m_iAmount15 = 1233
                Me.m_iAmount5 = 1253
                Me.m_iAmount14 = 1273
                Me.m_iAmount7 = 1293
                Me.m_iAmount6 = 1313
                Me.m_iFlag10 = 1333
                Me.m_iFlag18 = 1334
                Me.m_iFlag15 = 1335
                Me.m_iFlag14 = 1336
                Me.m_iFlag17 = 1337
                Me.m_iFlag11 = 1338
                Me.m_iFlag16 = 1339
                Me.m_iFlag13 = 1340
                Me.m_iFlag12 = 1341
                Me.m_iAmount30 = 1342
                Me.m_iAmount27 = 1362
                Me.m_iNumber4 = 1382
                Me.m_iNumber3 = 1386
                Me.m_iAmount12 = 1390
                Me.m_iAmount10 = 1410
                Me.m_iAmount9 = 1430
                Me.m_iAmount8 = 1450
                Me.m_iDate7 = 1470
                Me.m_iDate6 = 1474
                Me.m_iNumber2 = 1478
                Me.m_iAmount29 = 1482
                Me.m_iAmount28 = 1502
                Me.m_iText29 = 1522
                Me.m_iText31 = 1538
                Me.m_iText30 = 1559
                ' Text6 at 1580 takes 65 bytes up to Code2 at 1645.
                Me.m_iText6 = 1580
                Me.m_iCode2 = 1645
                Me.m_iCode9 = 1647
                Me.m_iText7 = 1649
                Me.m_iText10 = 1665
                Me.m_iText8 = 1681
                Me.m_iText9 = 1702
                Me.m_iCode1 = 1723
                Me.m_iText26 = 1725
                Me.m_iText25 = 1766
                Me.m_iText35 = 1787
                Me.m_iText4 = 1803
                Me.m_iText27 = 1854
                Me.m_iText3 = 1905
                Me.m_iCode6 = 1956
                Me.m_iDate5 = 1958
                Me.m_iDate8 = 1962
                Me.m_iText32 = 1966
            Else
                ' At version 26 each position is the previous one plus its accessor width. For
                ' example, 138 + 51 = 189 for Text1, 189 + 21 = 210 for Text34, 213 + 13 = 226 for
                ' Text2, and 242 + 25 = 267 for Flag4.
                Me.m_iName2 = 138
                Me.m_iText1 = 189
                Me.m_iText34 = 210
                Me.m_iText39 = 213
                Me.m_iText2 = 226
                Me.m_iText33 = 242
                Me.m_iFlag4 = 267
                Me.m_iText17 = 268
                ' The five texts run 277 + 205 = 482, which is Flag8 in version 26.
                Me.m_iTextBlock = 277
                Me.m_iFlag8 = 482
                Me.m_iChoice1 = 483
                Me.m_iFlag1 = 485
                Me.m_iText38 = 486
                Me.m_iText37 = 489
                Me.m_iCode17 = 498
                Me.m_iCode8 = 500
                Me.m_iCode4 = 502
                Me.m_iCode3 = 504
                Me.m_iCode16 = 506
                Me.m_iCode7 = 508
                ' Three 20-byte amounts at 510, 530 and 550 end at 570, which is Choice2.
                Me.m_iAmount1 = 510
                Me.m_iAmount3 = 530
                Me.m_iAmount2 = 550
                Me.m_iChoice2 = 570
                Me.m_iDate2 = 572
                Me.m_iDate4 = 576
                Me.m_iText36 = 580
                Me.m_iFlag9 = 601
                Me.m_iFlag5 = 602
                Me.m_iCode10 = 603
                Me.m_iAmount26 = 605
                Me.m_iAmount25 = 625
                Me.m_iText20 = 645
                Me.m_iText18 = 653
                Me.m_iText19 = 663
                Me.m_iText22 = 684
                Me.m_iText21 = 700
                Me.m_iText23 = 716
                Me.m_iCode11 = 732
                Me.m_iCode12 = 734
                ' Code13 to Code15 appear only in this branch, 2 bytes apart, before Amount4 at
                ' 742.
                Me.m_iCode13 = 736
                Me.m_iCode14 = 738
                Me.m_iCode15 = 740
                Me.m_iAmount4 = 742
                Me.m_iAmount17 = 762
                Me.m_iAmount18 = 782
                ' Amount19 to Amount21 appear only in this branch. They run 802 to 862, where
                ' Text5 starts.
                Me.m_iAmount19 = 802
                Me.m_iAmount20 = 822
                Me.m_iAmount21 = 842
                Me.m_iText5 = 862
                Me.m_iFlag2 = 927
                ' At version 26, four groups of 122 bytes run from 928 to 1416, which is
                ' m_iText13.
                Me.m_iGroupBlock = 928
                Me.m_iText13 = 1416
                Me.m_iText12 = 1437
                Me.m_iText14 = 1453
                Me.m_iNumber6 = 1455
                Me.m_iText16 = 1459
                Me.m_iDate1 = 1464
                Me.m_iCode5 = 1468
                Me.m_iFlag6 = 1470
                Me.m_iDate9 = 1471
                Me.m_iFlag7 = 1475
                ' Eight 20-byte amounts run 1476 to 1636, which is Flag10.
                Me.m_iAmount16 = 1476
                Me.m_iAmount13 = 1496
                Me.m_iAmount11 = 1516
                Me.m_iAmount15 = 1536
                Me.m_iAmount5 = 1556
                Me.m_iAmount14 = 1576
                Me.m_iAmount7 = 1596
                Me.m_iAmount6 = 1616
                Me.m_iFlag10 = 1636
                Me.m_iFlag18 = 1637
                Me.m_iFlag15 = 1638
                Me.m_iFlag14 = 1639
                Me.m_iFlag17 = 1640
                Me.m_iFlag11 = 1641
                Me.m_iFlag16 = 1642
                Me.m_iFlag13 = 1643
                Me.m_iFlag12 = 1644
                Me.m_iAmount30 = 1645
                Me.m_iAmount27 = 1665
                Me.m_iNumber4 = 1685
                Me.m_iNumber3 = 1689
                Me.m_iAmount12 = 1693
                Me.m_iAmount10 = 1713
                Me.m_iAmount9 = 1733
                Me.m_iAmount8 = 1753
                Me.m_iDate7 = 1773
                Me.m_iDate6 = 1777
                Me.m_iNumber2 = 1781
                Me.m_iAmount29 = 1785
                Me.m_iAmount28 = 1805
                Me.m_iText29 = 1825
                Me.m_iText31 = 1841
                Me.m_iText30 = 1862
                Me.m_iText6 = 1883
                Me.m_iCode2 = 1948
                Me.m_iCode9 = 1950
                Me.m_iText7 = 1952
                Me.m_iText10 = 1968
                Me.m_iText8 = 1984
                Me.m_iText9 = 2005
                Me.m_iCode1 = 2026
                Me.m_iText26 = 2028
                Me.m_iText25 = 2069
                Me.m_iText35 = 2090
                Me.m_iText4 = 2106
                Me.m_iText27 = 2157
                Me.m_iText3 = 2208
                Me.m_iCode6 = 2259
                Me.m_iDate5 = 2261
                Me.m_iDate8 = 2265
                ' Text32 at 2269 is the last position in a version 26.0 layout.
                Me.m_iText32 = 2269
                ' These seven fields exist only from 26.1 and follow after Text32. Number1 at 2354
                ' lies one 20-byte real after Amount23 at 2334.
                If Me.m_dVersion >= 26.1 Then
                    Me.m_iNumber8 = 2285
                    Me.m_iNumber7 = 2289
                    Me.m_iFlag3 = 2293
                    Me.m_iAmount22 = 2294
                    Me.m_iAmount24 = 2314
                    Me.m_iAmount23 = 2334
                    Me.m_iNumber1 = 2354
                Else
                    Me.m_iNumber8 = -1
                    Me.m_iNumber7 = -1
                    Me.m_iFlag3 = -1
                    Me.m_iAmount22 = -1
                    Me.m_iAmount24 = -1
                    Me.m_iAmount23 = -1
                    Me.m_iNumber1 = -1
                End If
            End If
            ' From version 19 there are no sets, lines, items, rates or flag slots. The accessors
            ' for them return 0, empty or False, and their setters do nothing.
            Me.m_iFirstBaseAmount = -1
            Me.m_iFirstScaled = -1
            Me.m_iFirstScaledAlt = -1
            Me.m_iFirstUnit = -1
            Me.m_iFirstScaledThird = -1
            Me.m_iFirstWord = -1
            Me.m_iSetBlock = -1
            Me.m_iLineBlock = -1
            Me.m_iItemBlock = -1
            Me.m_iRateBlock = -1
            ' With the flag block at -1, GetNumberAt and GetFlagAt check the version before they
            ' compute any slot.
            Me.m_iFlagBlock = -1
        ElseIf Me.m_dVersion >= 16 Then
            ' Version 16 uses the same leading positions as versions 19 to below 26, from Text11
            ' at 0 through the five texts at 224.
            Me.m_iText11 = 0
            Me.m_iNumber5 = 21
            Me.m_iText24 = 25
            Me.m_iText15 = 41
            Me.m_iName1 = 87
            Me.m_iName2 = 118
            Me.m_iText1 = 149
            Me.m_iText34 = 170
            Me.m_iText39 = 173
            Me.m_iText2 = 186
            Me.m_iText33 = 202
            Me.m_iFlag4 = 214
            Me.m_iText17 = 215
            Me.m_iTextBlock = 224
            ' Set 0 begins right after the five texts at 224 + 205 = 429. It spans one m_iSetSize
            ' of 974 bytes, up to 1403 where m_iSetBlock starts.
            Me.m_iFirstBaseAmount = 429
            Me.m_iFirstScaled = 441
            Me.m_iFirstScaledAlt = 801
            Me.m_iFirstUnit = 921
            Me.m_iFirstScaledThird = 923
            Me.m_iFirstWord = 1163
            ' The set block ends at 1403 + 8 * 974 = 9195, which is Flag8.
            Me.m_iSetBlock = 1403
            Me.m_iFlag8 = 9195
            Me.m_iChoice1 = 9196
            Me.m_iFlag1 = 9198
            ' 31 lines of 61 bytes run 9199 to 9199 + 1891 = 11090, which is m_iItemBlock.
            Me.m_iLineBlock = 9199
            Me.m_iItemBlock = 11090
            Me.m_iText38 = 11700
            Me.m_iText37 = 11703
            Me.m_iCode17 = 11712
            Me.m_iCode8 = 11714
            Me.m_iCode4 = 11716
            Me.m_iCode3 = 11718
            Me.m_iCode16 = 11720
            Me.m_iCode7 = 11722
            ' Amount1 at 11724 follows Code7 at 11722. Amount1, Amount3 and Amount2 are each 12
            ' bytes.
            Me.m_iAmount1 = 11724
            Me.m_iAmount3 = 11736
            Me.m_iAmount2 = 11748
            Me.m_iChoice2 = 11760
            Me.m_iDate2 = 11762
            Me.m_iDate4 = 11766
            Me.m_iText36 = 11770
            ' The rates start right after Text36: 11770 + 21 = 11791.
            Me.m_iRateBlock = 11791
            Me.m_iFlag9 = 12031
            Me.m_iFlag5 = 12032
            ' Twenty 5-byte slots run 12033 to 12133, which is Code10.
            Me.m_iFlagBlock = 12033
            Me.m_iCode10 = 12133
            Me.m_iAmount26 = 12135
            Me.m_iAmount25 = 12147
            Me.m_iText20 = 12159
            Me.m_iText18 = 12167
            Me.m_iText19 = 12177
            Me.m_iText22 = 12198
            Me.m_iText21 = 12214
            Me.m_iText23 = 12230
            Me.m_iCode11 = 12246
            Me.m_iCode12 = 12248
            Me.m_iAmount4 = 12250
            Me.m_iAmount17 = 12262
            Me.m_iAmount18 = 12274
            Me.m_iText5 = 12286
            Me.m_iFlag2 = 12351
            ' Four 68-byte groups run 12352 + 272 = 12624, which is Text13.
            Me.m_iGroupBlock = 12352
            Me.m_iText13 = 12624
            Me.m_iText12 = 12645
            Me.m_iText14 = 12661
            Me.m_iNumber6 = 12663
            Me.m_iText16 = 12667
            Me.m_iDate1 = 12672
            Me.m_iCode5 = 12676
            Me.m_iFlag6 = 12678
            Me.m_iDate9 = 12679
            Me.m_iFlag7 = 12683
            ' Eight 12-byte amounts run 12684 to 12780, which is Flag10.
            Me.m_iAmount16 = 12684
            Me.m_iAmount13 = 12696
            Me.m_iAmount11 = 12708
            Me.m_iAmount15 = 12720
            Me.m_iAmount5 = 12732
            Me.m_iAmount14 = 12744
            Me.m_iAmount7 = 12756
            Me.m_iAmount6 = 12768
            Me.m_iFlag10 = 12780
            Me.m_iFlag18 = 12781
            Me.m_iFlag15 = 12782
            Me.m_iFlag14 = 12783
            Me.m_iFlag17 = 12784
            Me.m_iFlag11 = 12785
            Me.m_iFlag16 = 12786
            Me.m_iFlag13 = 12787
            Me.m_iFlag12 = 12788
            Me.m_iAmount30 = 12789
            Me.m_iAmount27 = 12801
            Me.m_iNumber4 = 12813
            Me.m_iNumber3 = 12817
            Me.m_iAmount12 = 12821
            Me.m_iAmount10 = 12833
            Me.m_iAmount9 = 12845
            Me.m_iAmount8 = 12857
            Me.m_iDate7 = 12869
            Me.m_iDate6 = 12873
            Me.m_iNumber2 = 12877
            Me.m_iAmount29 = 12881
            ' Amount28 at 12893 ends at 12905. That is where Text29 starts in the version 17 part
            ' below.
            Me.m_iAmount28 = 12893
            ' Fields that exist only from version 17. Below 17 they are set to -1 in the override
            ' block after the chain.
            If Me.m_dVersion >= 17 Then
                Me.m_iText29 = 12905
                Me.m_iText31 = 12921
                Me.m_iText30 = 12942
                Me.m_iText6 = 12963
                Me.m_iCode2 = 13028
                Me.m_iCode9 = 13030
                Me.m_iText7 = 13032
                Me.m_iText10 = 13048
                Me.m_iText8 = 13064
                Me.m_iText9 = 13085
                Me.m_iCode1 = 13106
                Me.m_iText26 = 13108
                Me.m_iText25 = 13149
                Me.m_iText35 = 13170
                Me.m_iText4 = 13186
                Me.m_iText27 = 13237
                Me.m_iText3 = 13288
                Me.m_iCode6 = 13339
                Me.m_iDate5 = 13341
                Me.m_iDate8 = 13345
                ' 13349 is the largest position assigned in any branch.
                Me.m_iText32 = 13349
            End If
        ElseIf Me.m_dVersion >= 14 Then
            ' Text15 is 40 bytes here, 41 to 81. Everything from Name1 to the line block therefore
            ' sits 6 bytes earlier than in version 16, for example Name1 at 81 and m_iSetBlock at
            ' 1397.
            Me.m_iText11 = 0
            Me.m_iNumber5 = 21
            Me.m_iText24 = 25
            Me.m_iText15 = 41
            Me.m_iName1 = 81
            Me.m_iName2 = 112
            Me.m_iText1 = 143
            Me.m_iText34 = 164
            Me.m_iText39 = 167
            Me.m_iText2 = 180
            Me.m_iText33 = 196
            Me.m_iFlag4 = 208
            Me.m_iText17 = 209
            Me.m_iTextBlock = 218
            Me.m_iFirstBaseAmount = 423
            Me.m_iFirstScaled = 435
            Me.m_iFirstScaledAlt = 795
            Me.m_iFirstUnit = 915
            Me.m_iFirstScaledThird = 917
            Me.m_iFirstWord = 1157
            Me.m_iSetBlock = 1397
            Me.m_iFlag8 = 9189
            Me.m_iChoice1 = 9190
            Me.m_iFlag1 = 9192
            ' In every version lines start right after Flag1 (9192 + 1), and 31 lines of 46 bytes
            ' end at 10619, which is m_iItemBlock.
            Me.m_iLineBlock = 9193
            ' Ten 46-byte items run 10619 + 460 = 11079, which is Text38.
            Me.m_iItemBlock = 10619
            Me.m_iText38 = 11079
            Me.m_iText37 = 11082
            Me.m_iCode17 = 11091
            Me.m_iCode8 = 11093
            Me.m_iCode4 = 11095
            Me.m_iCode3 = 11097
            Me.m_iCode16 = 11099
            Me.m_iCode7 = 11101
            Me.m_iAmount1 = 11103
            Me.m_iAmount3 = 11115
            Me.m_iAmount2 = 11127
            Me.m_iChoice2 = 11139
            Me.m_iDate2 = 11141
            Me.m_iDate4 = 11145
            Me.m_iText36 = 11149
            ' The rates start after Text36: 11149 + 21 = 11170.
            Me.m_iRateBlock = 11170
            Me.m_iFlag9 = 11410
            Me.m_iFlag5 = 11411
            ' Twenty 5-byte slots run 11412 + 100 = 11512, which is Code10.
            Me.m_iFlagBlock = 11412
            Me.m_iCode10 = 11512
            Me.m_iAmount26 = 11514
            Me.m_iAmount25 = 11526
            Me.m_iText20 = 11538
            Me.m_iText18 = 11546
            Me.m_iText19 = 11556
            Me.m_iText22 = 11577
            Me.m_iText21 = 11593
            Me.m_iText23 = 11609
            Me.m_iCode11 = 11625
            Me.m_iCode12 = 11627
            Me.m_iAmount4 = 11629
            Me.m_iAmount17 = 11641
            Me.m_iAmount18 = 11653
            Me.m_iText5 = 11665
            Me.m_iFlag2 = 11730
            ' Four 68-byte groups run 11731 + 272 = 12003, which is Text13.
            Me.m_iGroupBlock = 11731
            Me.m_iText13 = 12003
            Me.m_iText12 = 12024
            Me.m_iText14 = 12040
            ' Number6 at 12042 directly follows the 2-byte Text14 at 12040. It is the last
            ' position this branch assigns.
            Me.m_iNumber6 = 12042
        ElseIf Me.m_dVersion >= 13 Then
            ' The leading positions match version 14 through Text17 at 209. No five-text block
            ' follows, though: set 0 starts at 218, and the texts move behind the rates.
            Me.m_iText11 = 0
            Me.m_iNumber5 = 21
            Me.m_iText24 = 25
            Me.m_iText15 = 41
            Me.m_iName1 = 81
            Me.m_iName2 = 112
            Me.m_iText1 = 143
            Me.m_iText34 = 164
            Me.m_iText39 = 167
            Me.m_iText2 = 180
            Me.m_iText33 = 196
            Me.m_iFlag4 = 208
            Me.m_iText17 = 209
            ' Set 0 runs 218 to 218 + 974 = 1192, which is m_iSetBlock.
            Me.m_iFirstBaseAmount = 218
            Me.m_iFirstScaled = 230
            Me.m_iFirstScaledAlt = 590
            Me.m_iFirstUnit = 710
            Me.m_iFirstScaledThird = 712
            Me.m_iFirstWord = 952
            Me.m_iSetBlock = 1192
            Me.m_iFlag8 = 8984
            Me.m_iChoice1 = 8985
            Me.m_iFlag1 = 8987
            ' 31 lines of 46 bytes run 8988 + 1426 = 10414, which is m_iItemBlock.
            Me.m_iLineBlock = 8988
            Me.m_iItemBlock = 10414
            Me.m_iText38 = 10874
            Me.m_iText37 = 10877
            Me.m_iCode17 = 10887
            Me.m_iCode8 = 10889
            Me.m_iCode4 = 10891
            Me.m_iCode3 = 10893
            Me.m_iCode16 = 10895
            Me.m_iCode7 = 10897
            Me.m_iAmount1 = 10899
            Me.m_iAmount3 = 10911
            Me.m_iAmount2 = 10923
            Me.m_iChoice2 = 10935
            Me.m_iDate2 = 10937
            Me.m_iDate4 = 10941
            Me.m_iText36 = 10945
            ' The rates follow Text36 at 10945 + 21 = 10966 and end at 10966 + 240 = 11206, where
            ' the five texts begin.
            Me.m_iRateBlock = 10966
            Me.m_iTextBlock = 11206
            Me.m_iFlag9 = 11411
            Me.m_iFlag5 = 11412
            ' Twenty 5-byte slots run 11413 to 11513, which is Code10.
            Me.m_iFlagBlock = 11413
            Me.m_iCode10 = 11513
            Me.m_iAmount26 = 11515
            Me.m_iAmount25 = 11527
            Me.m_iText20 = 11539
            Me.m_iText18 = 11547
            Me.m_iText19 = 11557
            Me.m_iText22 = 11578
            Me.m_iText21 = 11594
            Me.m_iText23 = 11610
            Me.m_iCode11 = 11626
            Me.m_iCode12 = 11628
            Me.m_iAmount4 = 11630
            Me.m_iAmount17 = 11642
            Me.m_iAmount18 = 11654
            Me.m_iText5 = 11666
            Me.m_iFlag2 = 11731
            ' Four 68-byte groups run 11732 to 12004, which is Text13.
            Me.m_iGroupBlock = 11732
            Me.m_iText13 = 12004
            Me.m_iText12 = 12025
            Me.m_iText14 = 12041
        ElseIf Me.m_dVersion >= 11 Then
            ' m_iRateSize is 8 below version 13, so set entries here use the 650-byte layout and
            ' group entries are 64 bytes.
            Me.m_iText11 = 0
            Me.m_iNumber5 = 21
            Me.m_iText24 = 25
            Me.m_iText15 = 41
            Me.m_iName1 = 81
            Me.m_iName2 = 112
            Me.m_iText1 = 143
            Me.m_iText34 = 164
            Me.m_iText39 = 167
            Me.m_iText2 = 180
            Me.m_iText33 = 196
            Me.m_iFlag4 = 208
            Me.m_iText17 = 209
            Me.m_iFirstBaseAmount = 218
            ' Set 0's scaled reals start one 8-byte real after its base: 218 + 8 = 226.
            Me.m_iFirstScaled = 226
            Me.m_iFirstScaledAlt = 466
            Me.m_iFirstUnit = 546
            Me.m_iFirstScaledThird = 548
            Me.m_iFirstWord = 708
            ' Eight 650-byte sets run 868 + 5200 = 6068, which is Flag8.
            Me.m_iSetBlock = 868
            Me.m_iFlag8 = 6068
            Me.m_iChoice1 = 6069
            Me.m_iFlag1 = 6071
            ' 31 lines of 32 bytes run 6072 + 992 = 7064, which is m_iItemBlock.
            Me.m_iLineBlock = 6072
            ' Ten 32-byte items run 7064 + 320 = 7384, which is Text38.
            Me.m_iItemBlock = 7064
            Me.m_iText38 = 7384
            Me.m_iText37 = 7387
            Me.m_iCode17 = 7397
            Me.m_iCode8 = 7399
            Me.m_iCode4 = 7401
            Me.m_iCode3 = 7403
            Me.m_iCode16 = 7405
            Me.m_iCode7 = 7407
            ' The amounts are 8 bytes apart here: 7409, 7417 and 7425, with Choice2 at 7433.
            Me.m_iAmount1 = 7409
            Me.m_iAmount3 = 7417
            Me.m_iAmount2 = 7425
            Me.m_iChoice2 = 7433
            Me.m_iDate2 = 7435
            Me.m_iDate4 = 7439
            Me.m_iText36 = 7443
            ' Twenty 8-byte rates run 7464 + 160 = 7624, the five-text block, which ends at 7829,
            ' which is Flag9.
            Me.m_iRateBlock = 7464
            Me.m_iTextBlock = 7624
            Me.m_iFlag9 = 7829
            Me.m_iFlag5 = 7830
            ' Twenty 5-byte slots run 7831 + 100 = 7931, which is Code10.
            Me.m_iFlagBlock = 7831
            Me.m_iCode10 = 7931
            Me.m_iAmount26 = 7933
            Me.m_iAmount25 = 7941
            Me.m_iText20 = 7949
            Me.m_iText18 = 7957
            Me.m_iText19 = 7967
            Me.m_iText22 = 7988
            Me.m_iText21 = 8004
            Me.m_iText23 = 8020
            Me.m_iCode11 = 8036
            Me.m_iCode12 = 8038
            Me.m_iAmount4 = 8040
            Me.m_iAmount17 = 8048
            Me.m_iAmount18 = 8056
            Me.m_iText5 = 8064
            Me.m_iFlag2 = 8129
            ' Four 64-byte groups run 8130 + 256 = 8386, which is Text13.
            Me.m_iGroupBlock = 8130
            Me.m_iText13 = 8386
            Me.m_iText12 = 8407
            Me.m_iText14 = 8423
        ElseIf Me.m_dVersion >= 9 Then
            ' This layout has no Number5 or Text24 at the start. Text15 follows Text11 at 21 and
            ' runs 40 bytes to Name1 at 61.
            Me.m_iText11 = 0
            Me.m_iNumber5 = -1
            Me.m_iText15 = 21
            Me.m_iName1 = 61
            Me.m_iName2 = 92
            Me.m_iText1 = 123
            Me.m_iText34 = 144
            Me.m_iText39 = 147
            Me.m_iText2 = 160
            Me.m_iText33 = 176
            Me.m_iFlag4 = 188
            Me.m_iText17 = 189
            ' Set 0 runs 198 to 198 + 650 = 848, which is m_iSetBlock.
            Me.m_iFirstBaseAmount = 198
            Me.m_iFirstScaled = 206
            Me.m_iFirstScaledAlt = 446
            Me.m_iFirstUnit = 526
            Me.m_iFirstScaledThird = 528
            Me.m_iFirstWord = 688
            Me.m_iSetBlock = 848
            Me.m_iFlag8 = 6048
            Me.m_iChoice1 = 6049
            Me.m_iFlag1 = 6051
            ' 31 lines of 56 bytes run 6052 + 1736 = 7788, which is m_iItemBlock.
            Me.m_iLineBlock = 6052
            ' Ten 56-byte items run 7788 + 560 = 8348, which is Text38.
            Me.m_iItemBlock = 7788
            Me.m_iText38 = 8348
            Me.m_iText37 = 8351
            Me.m_iCode17 = 8361
            Me.m_iCode8 = 8363
            Me.m_iCode4 = 8365
            Me.m_iCode3 = 8367
            Me.m_iCode16 = 8369
            Me.m_iCode7 = 8371
            Me.m_iAmount1 = 8373
            Me.m_iAmount3 = 8381
            Me.m_iAmount2 = 8389
            Me.m_iChoice2 = 8397
            Me.m_iDate2 = 8399
            Me.m_iDate4 = 8405
            Me.m_iText36 = 8411
            ' Twenty 8-byte rates end at 8592, where the five texts start. They end at 8797, which
            ' is Flag9.
            Me.m_iRateBlock = 8432
            Me.m_iTextBlock = 8592
            Me.m_iFlag9 = 8797
            Me.m_iFlag5 = 8798
            ' Twenty 17-byte slots run 8799 + 340 = 9139, which is Code10.
            Me.m_iFlagBlock = 8799
            Me.m_iCode10 = 9139
            Me.m_iAmount26 = 9141
            Me.m_iAmount25 = 9149
            Me.m_iText20 = 9157
            Me.m_iText18 = 9165
            Me.m_iText19 = 9175
            Me.m_iText22 = 9196
            Me.m_iText21 = 9212
            Me.m_iText23 = 9228
            Me.m_iCode11 = 9244
            Me.m_iCode12 = 9246
            Me.m_iAmount4 = 9248
            Me.m_iAmount17 = 9256
            Me.m_iAmount18 = 9264
            ' In version 10, Text5 at 9272 takes 65 bytes up to Flag2 at 9337.
            Me.m_iText5 = 9272
            ' Version 10 adds the group block and moves Text24 to 9578. That is 9338 + 4 * 60,
            ' right after the four 60-byte groups.
            If Me.m_dVersion >= 10 Then
                Me.m_iFlag2 = 9337
                Me.m_iGroupBlock = 9338
                Me.m_iText24 = 9578
                Me.m_iText13 = 9594
                Me.m_iText12 = 9615
                Me.m_iText14 = 9631
            End If
        Else
            ' Text15 is 31 bytes here, 21 to 52, which is Name1.
            Me.m_iText11 = 0
            Me.m_iNumber5 = -1
            Me.m_iText15 = 21
            Me.m_iName1 = 52
            Me.m_iName2 = 83
            Me.m_iText1 = 114
            Me.m_iText34 = 135
            Me.m_iText39 = 138
            Me.m_iText2 = 151
            Me.m_iText33 = 167
            Me.m_iFlag4 = 179
            Me.m_iText17 = 180
            Me.m_iFirstBaseAmount = 189
            Me.m_iFirstScaled = 197
            Me.m_iFirstScaledAlt = 437
            Me.m_iFirstUnit = 517
            Me.m_iFirstScaledThird = 519
            Me.m_iFirstWord = 679
            ' Eight 650-byte sets run 839 + 5200 = 6039, which is Flag8.
            Me.m_iSetBlock = 839
            Me.m_iFlag8 = 6039
            Me.m_iChoice1 = 6040
            Me.m_iFlag1 = 6042
            Me.m_iLineBlock = 6043
            Me.m_iItemBlock = 7779
            Me.m_iText38 = 8339
            Me.m_iText37 = 8342
            Me.m_iCode17 = 8352
            Me.m_iCode8 = 8354
            Me.m_iCode4 = 8356
            Me.m_iCode3 = 8358
            Me.m_iCode16 = 8360
            Me.m_iCode7 = 8362
            Me.m_iAmount1 = 8364
            Me.m_iAmount3 = 8372
            Me.m_iAmount2 = 8380
            Me.m_iChoice2 = 8388
            Me.m_iDate2 = 8390
            Me.m_iDate4 = 8394
            ' Date3 gets a real position only in this branch, between Date4 and Text36.
            Me.m_iDate3 = 8398
            Me.m_iText36 = 8402
            ' Twenty 8-byte rates run 8423 to 8583, and the five texts end at 8788, which is
            ' Flag9.
            Me.m_iRateBlock = 8423
            Me.m_iTextBlock = 8583
            Me.m_iFlag9 = 8788
            Me.m_iFlag5 = 8789
            ' Twenty 16-byte slots run 8790 + 320 = 9110, which is Code10.
            Me.m_iFlagBlock = 8790
            Me.m_iCode10 = 9110
            Me.m_iAmount26 = 9112
            Me.m_iAmount25 = 9120
            Me.m_iText20 = 9128
            Me.m_iText18 = 9136
            Me.m_iText19 = 9146
            Me.m_iText22 = 9167
            Me.m_iText21 = 9183
            Me.m_iText23 = 9199
            Me.m_iCode11 = 9215
            Me.m_iCode12 = 9217
            Me.m_iAmount4 = 9219
            Me.m_iAmount17 = 9227
            Me.m_iAmount18 = 9235
            ' Below version 9, Text5 has no position, and nothing follows Amount18 at 9235 in this
            ' layout.
            Me.m_iText5 = -1
        End If
        ' This block and the ones below run after the version chain and overwrite positions it
        ' assigned. They must stay after it. For example, version 16.5 takes the ">= 16" branch
        ' and skips its ">= 17" part, so it gets -1 here for every field that exists only from 17.
        If Me.m_dVersion < 17 Then
            Me.m_iText29 = -1
            Me.m_iText31 = -1
            Me.m_iText30 = -1
            Me.m_iText6 = -1
            Me.m_iCode2 = -1
            Me.m_iCode9 = -1
            Me.m_iText7 = -1
            Me.m_iText10 = -1
            Me.m_iText8 = -1
            Me.m_iText9 = -1
            Me.m_iCode1 = -1
            Me.m_iText26 = -1
            Me.m_iText25 = -1
            Me.m_iText35 = -1
            Me.m_iText4 = -1
            Me.m_iText27 = -1
            Me.m_iText3 = -1
            Me.m_iCode6 = -1
            Me.m_iDate5 = -1
            Me.m_iDate8 = -1
            Me.m_iText32 = -1
        End If
        ' Below version 16 these fields have no position. The version 14 and 13 branches assign
        ' none of them, so they take -1 here.
        If Me.m_dVersion < 16 Then
            Me.m_iText16 = -1
            Me.m_iDate1 = -1
            Me.m_iCode5 = -1
            Me.m_iFlag6 = -1
            Me.m_iDate9 = -1
            Me.m_iFlag7 = -1
            Me.m_iAmount16 = -1
            Me.m_iAmount13 = -1
            Me.m_iAmount11 = -1
            Me.m_iAmount15 = -1
            Me.m_iAmount5 = -1
            Me.m_iAmount14 = -1
            Me.m_iAmount7 = -1
            Me.m_iAmount6 = -1
            Me.m_iFlag10 = -1
            Me.m_iFlag18 = -1
            Me.m_iFlag15 = -1
            Me.m_iFlag14 = -1
            Me.m_iFlag17 = -1
            Me.m_iFlag11 = -1
            Me.m_iFlag16 = -1
            Me.m_iFlag13 = -1
            Me.m_iFlag12 = -1
            Me.m_iAmount30 = -1
            Me.m_iAmount27 = -1
            Me.m_iNumber4 = -1
            Me.m_iNumber3 = -1
            Me.m_iAmount12 = -1
            Me.m_iAmount10 = -1
            Me.m_iAmount9 = -1
            Me.m_iAmount8 = -1
            Me.m_iDate7 = -1
            Me.m_iDate6 = -1
            Me.m_iNumber2 = -1
            Me.m_iAmount29 = -1
            Me.m_iAmount28 = -1
        End If
        ' Number6 is assigned only in the branches from version 14: 12042 in version 14 and 12663
        ' in version 16.
        If Me.m_dVersion < 14 Then
            Me.m_iNumber6 = -1
        End If
        ' Below version 10 there are no groups. Starting from -10000, every computed group
        ' position stays below zero. For example, group 4 real is -10000 + 3 * 60 + 52 = -9768.
        If Me.m_dVersion < 10 Then
            Me.m_iFlag2 = -2
            Me.m_iGroupBlock = -10000
            ' Text24 has a position only from version 10, so the version 9 layout gets -1 here.
            Me.m_iText24 = -1
            Me.m_iText13 = -1
            Me.m_iText12 = -1
            Me.m_iText14 = -1
        End If
        ' Date3 is assigned only in the branch for versions below 9.
        If Me.m_dVersion >= 9 Then
            Me.m_iDate3 = -1
        End If
        ' Shorts are used for all positions. The largest here is 13349, so the Short products in
        ' the accessors stay below 32767. A larger layout would overflow, which Visual Basic
        ' reports as an OverflowException by default.
        If Me.m_dVersion >= 19 Then
            ' Every real in versions 19 and later is 20 bytes, matching the 20-byte gaps between
            ' the stand-alone amounts in those branches.
            Me.m_iRateSize = 20
        ElseIf Me.m_dVersion >= 13 Then
            ' 12 matches the set offsets chosen below for version 13 and later. Thirty scaled
            ' reals of 12 bytes run 12 to 372.
            Me.m_iRateSize = 12
        Else
            ' 8 matches the older set offsets. Thirty scaled reals of 8 bytes run 8 to 248.
            Me.m_iRateSize = 8
        End If
        ' The integer in each flag slot starts at byte 1, so GetNumberAt adds 1 to the slot start.
        If Me.m_dVersion >= 11 Then
            Me.m_iFlagSize = 5
        ElseIf Me.m_dVersion >= 9 Then
            ' In version 9 a slot is 17 bytes, and 20 slots run 8799 to 9139.
            Me.m_iFlagSize = 17
        Else
            Me.m_iFlagSize = 16
        End If
        ' Version 26 group widths: code 2 to 51 (49 bytes), note 51 to 76 (25), text 78 to 94
        ' (16), date 94 to 98, real 98 to 118 (20), and integer 118 to 122.
        If Me.m_dVersion >= 26 Then
            Me.m_iGroupKindOffset = 0
            Me.m_iGroupCodeOffset = 2
            Me.m_iGroupNoteOffset = 51
            Me.m_iGroupModeOffset = 76
            Me.m_iGroupTextOffset = 78
            Me.m_iGroupDateOffset = 94
            Me.m_iGroupRealOffset = 98
            Me.m_iGroupIntOffset = 118
            Me.m_iGroupSize = 122
        ElseIf Me.m_dVersion >= 19 Then
            Me.m_iGroupKindOffset = 0
            Me.m_iGroupCodeOffset = 2
            Me.m_iGroupNoteOffset = 20
            Me.m_iGroupModeOffset = 30
            Me.m_iGroupTextOffset = 32
            Me.m_iGroupDateOffset = 48
            Me.m_iGroupRealOffset = 52
            Me.m_iGroupIntOffset = 72
            Me.m_iGroupSize = 76
        ElseIf Me.m_dVersion >= 13 Then
            Me.m_iGroupKindOffset = 0
            Me.m_iGroupCodeOffset = 2
            Me.m_iGroupNoteOffset = 20
            Me.m_iGroupModeOffset = 30
            Me.m_iGroupTextOffset = 32
            Me.m_iGroupDateOffset = 48
            Me.m_iGroupRealOffset = 52
            Me.m_iGroupIntOffset = 64
            Me.m_iGroupSize = 68
        ElseIf Me.m_dVersion >= 11 Then
            Me.m_iGroupKindOffset = 0
            Me.m_iGroupCodeOffset = 2
            Me.m_iGroupNoteOffset = 20
            Me.m_iGroupModeOffset = 30
            Me.m_iGroupTextOffset = 32
            Me.m_iGroupDateOffset = 48
            Me.m_iGroupRealOffset = 52
            Me.m_iGroupIntOffset = 60
            Me.m_iGroupSize = 64
        Else
            Me.m_iGroupKindOffset = 0
            Me.m_iGroupCodeOffset = 2
            Me.m_iGroupNoteOffset = 20
            Me.m_iGroupModeOffset = 30
            Me.m_iGroupTextOffset = 32
            Me.m_iGroupDateOffset = 48
            Me.m_iGroupRealOffset = 52
            Me.m_iGroupIntOffset = -1
            Me.m_iGroupSize = 60
        End If
        ' Version 16 line and item layout: option 0, count 1 to 5, toggle 5, label 6 to 37 (31
        ' bytes), amount 37 to 49, spare 49 to 51, six choices 51 to 57, and total 57 to 61.
        If Me.m_dVersion >= 16 Then
            Me.m_iLineOptionOffset = 0
            Me.m_iLineCountOffset = 1
            Me.m_iLineToggleOffset = 5
            Me.m_iLineLabelOffset = 6
            Me.m_iLineAmountOffset = 37
            Me.m_iLineSpareOffset = 49
            Me.m_iLineChoiceOffset = 51
            Me.m_iLineTotalOffset = 57
            Me.m_iLineSize = 61
            Me.m_iItemCheckedOffset = 0
            Me.m_iItemSequenceOffset = 1
            Me.m_iItemMarkOffset = 5
            Me.m_iItemRemarkOffset = 6
            Me.m_iItemAmountOffset = 37
            Me.m_iItemSpareOffset = 49
            Me.m_iItemChoiceOffset = 51
            Me.m_iItemSerialOffset = 57
            Me.m_iItemSize = 61
        ElseIf Me.m_dVersion >= 13 Then
            Me.m_iLineOptionOffset = 0
            Me.m_iLineCountOffset = 1
            Me.m_iLineToggleOffset = 5
            Me.m_iLineLabelOffset = 6
            Me.m_iLineAmountOffset = 22
            Me.m_iLineSpareOffset = 34
            Me.m_iLineChoiceOffset = 36
            Me.m_iLineTotalOffset = 42
            Me.m_iLineSize = 46
            Me.m_iItemCheckedOffset = 0
            Me.m_iItemSequenceOffset = 1
            Me.m_iItemMarkOffset = 5
            Me.m_iItemRemarkOffset = 6
            Me.m_iItemAmountOffset = 22
            Me.m_iItemSpareOffset = 34
            Me.m_iItemChoiceOffset = 36
            Me.m_iItemSerialOffset = 42
            Me.m_iItemSize = 46
        ElseIf Me.m_dVersion >= 11 Then
            Me.m_iLineOptionOffset = 0
            Me.m_iLineCountOffset = 1
            Me.m_iLineToggleOffset = 5
            Me.m_iLineLabelOffset = 6
            Me.m_iLineAmountOffset = -1
            Me.m_iLineSpareOffset = -1
            Me.m_iLineChoiceOffset = 22
            Me.m_iLineTotalOffset = 28
            Me.m_iLineSize = 32
            Me.m_iItemCheckedOffset = 0
            Me.m_iItemSequenceOffset = 1
            Me.m_iItemMarkOffset = 5
            Me.m_iItemRemarkOffset = 6
            Me.m_iItemAmountOffset = -1
            Me.m_iItemSpareOffset = -1
            Me.m_iItemChoiceOffset = 22
            Me.m_iItemSerialOffset = 28
            Me.m_iItemSize = 32
        Else
            Me.m_iLineOptionOffset = 0
            Me.m_iLineCountOffset = -1
            Me.m_iLineToggleOffset = 17
            Me.m_iLineLabelOffset = 18
            Me.m_iLineAmountOffset = -1
            Me.m_iLineSpareOffset = -1
            Me.m_iLineChoiceOffset = 34
            Me.m_iLineTotalOffset = 40
            Me.m_iLineSize = 56
            Me.m_iItemCheckedOffset = 0
            Me.m_iItemSequenceOffset = -1
            Me.m_iItemMarkOffset = 17
            Me.m_iItemRemarkOffset = 18
            Me.m_iItemAmountOffset = -1
            Me.m_iItemSpareOffset = -1
            Me.m_iItemChoiceOffset = 34
            Me.m_iItemSerialOffset = 40
            Me.m_iItemSize = 56
        End If
        ' The set layout from version 13, in 12-byte reals: base 0 to 12, 30 scaled reals to 372,
        ' 10 alternate reals to 492, a 2-byte unit to 494, 20 third reals to 734, and 20 word
        ' reals to 974.
        If Me.m_dVersion >= 13 Then
            Me.m_iSetBaseAmountOffset = 0
            Me.m_iSetScaledOffset = 12
            Me.m_iSetScaledAltOffset = 372
            Me.m_iSetUnitOffset = 492
            Me.m_iSetScaledThirdOffset = 494
            Me.m_iSetWordOffset = 734
            Me.m_iSetSize = 974
        Else
            Me.m_iSetBaseAmountOffset = 0
            Me.m_iSetScaledOffset = 8
            Me.m_iSetScaledAltOffset = 248
            Me.m_iSetUnitOffset = 328
            Me.m_iSetScaledThirdOffset = 330
            Me.m_iSetWordOffset = 490
            Me.m_iSetSize = 650
        End If
        ' The length matches the gap before Name1 in each version: 41 to 87, 41 to 81 or 21 to 61,
        ' and 21 to 52.
        If Me.m_dVersion >= 16 Then
            Me.m_iText15Length = 46
        ElseIf Me.m_dVersion >= 9 Then
            Me.m_iText15Length = 40
        Else
            Me.m_iText15Length = 31
        End If
    End Sub

#End Region

End Class
