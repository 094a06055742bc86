''' <summary>
''' Maps one record of a versioned, fixed-layout store onto typed properties, with each property
''' reading or writing RecordStore at an offset into the record of the file held in fileNumber. Open
''' takes the file number, reads that file's Version into versionLevel and calls Rebase. Rebase
''' picks the offset of every field for that level, and the level also sets the lengths of some
''' strings and the rateStride of the two 42-entry rate tables. Open has to run before CreateNew or
''' any record property, because until then the file number, the level and every offset are all
''' zero. CreateNew clears the record through RecordStore and then zeroes the Number fields and both
''' rate tables at the current offsets.
''' </summary>
<Microsoft.VisualBasic.ComClass("0AF698BC-A55D-43ab-9FA4-F43D8E8E82C5", "D1D7A720-8E53-40e2-82E2-1C3F020943CF", "636CAB43-02AB-43b7-9F64-0DD46A74D3CB")> _
Public NotInheritable Class SlotRecord
    ''' <summary>
    ''' Index of the open file in RecordStore, passed along with a field offset on every read and
    ''' write. Open stores it before checking its sign, so a negative number is kept even though
    ''' Open then returns False.
    ''' </summary>
    Private fileNumber As Short
    ''' <summary>
    ''' Version of the open file as RecordStore reports it. Rebase and the Title, Subtitle, Detail
    ''' and Summary properties compare it against level marks such as 13.0, 21.0 and 26.0 to choose
    ''' offsets and lengths.
    ''' </summary>
    Private versionLevel As Double
    ''' <summary>
    ''' Each field from here to hintPos holds the offset of one field within the record, as Rebase
    ''' sets it for the current level; -1 stands for a field that has no place in that level's
    ''' layout.
    ''' </summary>
    Private primaryPos As Short
    Private isActivePos As Short
    Private reservedPosA As Short
    Private titlePos As Short
    Private createdPos As Short
    Private notesPos As Short
    Private detailPos As Short
    Private remarkPos As Short
    Private isLockedPos As Short
    Private isHiddenPos As Short
    Private captionPos As Short
    Private weightPos As Short
    Private levelPos As Short
    Private descriptionPos As Short
    Private ratioPos As Short
    Private commentPos As Short
    Private nicknamePos As Short
    Private modifiedPos As Short
    Private shortCodePos As Short
    Private entryNamePos As Short
    Private scorePos As Short
    Private regionPos As Short
    Private rankPos As Short
    Private bonusPos As Short
    Private isEnabledPos As Short
    Private isVisiblePos As Short
    Private signaturePos As Short
    Private widthPos As Short
    Private aliasPos As Short
    Private statusPos As Short
    Private indexPos As Short
    Private groupPos As Short
    Private zonePos As Short
    Private pathPos As Short
    Private isFavoritePos As Short
    Private priorityPos As Short
    Private expiresPos As Short
    Private costPos As Short
    Private startedPos As Short
    Private progressPos As Short
    Private finishedPos As Short
    Private tierPos As Short
    Private tokenPos As Short
    Private secondaryPos As Short
    Private qualityPos As Short
    Private slotPos As Short
    Private headerPos As Short
    Private summaryPos As Short
    Private originPos As Short
    Private serialPos As Short
    Private footerPos As Short
    Private isReservedPos As Short
    Private stagePos As Short
    Private isCompletedPos As Short
    Private amountPos As Short
    Private headingPos As Short
    Private valuePos As Short
    Private extraPos As Short
    Private reservedPosB As Short
    Private depthPos As Short
    Private bannerPos As Short
    Private badgePos As Short
    Private flagPos As Short
    Private kindPos As Short
    Private totalPos As Short
    Private isArchivedPos As Short
    Private bodyPos As Short
    Private hintPos As Short
    ''' <summary>
    ''' Distance between consecutive entries of the Amount and Value tables. Rebase sets it to 20
    ''' from level 19, to 12 from level 13 and to 8 below that.
    ''' </summary>
    Private rateStride As Short

    ''' <summary>
    ''' For a negative number this returns False without touching versionLevel or the offsets, so
    ''' they keep whatever an earlier Open left. Otherwise the order matters: the version has to be
    ''' read before Rebase, because Rebase picks every offset from it.
    ''' </summary>
    Public Function Open(ByVal File_Number As Short) As Boolean
        fileNumber = File_Number
        If fileNumber < 0 Then Return False
        versionLevel = RecordStore.Files(fileNumber).Version
        Rebase()
        Return True
    End Function

    Public Function CreateNew() As Short

        ' ClearRecord acts on the record chosen by the last Open, and the zero writes come after
        ' it, so they are the last values placed in those slots.
        RecordStore.ClearRecord(fileNumber)

        ' After ClearRecord, only the Number fields and the two rate tables are written here.
        ' Strings, dates, bits, words and longs stay as ClearRecord leaves them.
        RecordStore.SetDouble(fileNumber, weightPos, 0)
        RecordStore.SetDouble(fileNumber, ratioPos, 0)
        RecordStore.SetDouble(fileNumber, bonusPos, 0)
        RecordStore.SetDouble(fileNumber, costPos, 0)
        RecordStore.SetDouble(fileNumber, progressPos, 0)

        ' The bounds 0 to 41 match the bounds Amount and Value pass to Clamp, so every entry of
        ' both tables is zeroed. At level 21 the Value entries start at 186 and step by 20, so
        ' entry 41 sits at 186 + 820 = 1006, and the Amount entries run from 1026 to 1846.
        For i As Short = 0 To 41
            RecordStore.SetDouble(fileNumber, amountPos + (i * rateStride), 0)
            RecordStore.SetDouble(fileNumber, valuePos + (i * rateStride), 0)
        Next

        ' The result is 0 on every path through this method.
        Return 0

    End Function

    ''' <summary>
    ''' isActivePos is -1 below level 9. From level 9 on it is a single slot directly after Body's
    ''' 256-long string, for example 2359 + 256 = 2615 from level 19.
    ''' </summary>
    Public Property IsActive() As Boolean
        Get
            Return (RecordStore.GetBoolean(fileNumber, isActivePos))
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(fileNumber, isActivePos, value)
        End Set
    End Property

    Public Property Title() As String
        Get
            ' The Title slot lies at titlePos plus RecordStore.CompanyNameLn, and its length grows
            ' from 31 to 51 at level 26. With Subtitle's equal growth, that adds 2 × 20 = 40,
            ' which matches the 40 by which Rebase moves remarkPos from 2775 to 2815 at level 26.
            If versionLevel < 26.0 Then
                Return (RecordStore.GetString(fileNumber, titlePos + RecordStore.CompanyNameLn, 31))
            Else
                Return (RecordStore.GetString(fileNumber, titlePos + RecordStore.CompanyNameLn, 51))
            End If
        End Get
        Set(value As String)
            ' The setter applies the same level test as the getter, so a written value is read
            ' back from the same slot with the same length.
            If versionLevel < 26.0 Then
                RecordStore.SetString(fileNumber, titlePos + RecordStore.CompanyNameLn, value, 31)
            Else
                RecordStore.SetString(fileNumber, titlePos + RecordStore.CompanyNameLn, value, 51)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shares titlePos with Title and differs only in the RecordStore.LocalLoadNameLn offset added
    ''' to it; it has the same switch from 31 to 51 at level 26.
    ''' </summary>
    Public Property Subtitle() As String
        Get
            If versionLevel < 26.0 Then
                Return (RecordStore.GetString(fileNumber, titlePos + RecordStore.LocalLoadNameLn, 31))
            Else
                Return (RecordStore.GetString(fileNumber, titlePos + RecordStore.LocalLoadNameLn, 51))
            End If
        End Get
        Set(value As String)
            If versionLevel < 26.0 Then
                RecordStore.SetString(fileNumber, titlePos + RecordStore.LocalLoadNameLn, value, 31)
            Else
                RecordStore.SetString(fileNumber, titlePos + RecordStore.LocalLoadNameLn, value, 51)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like the other strings in the title block, Owner is placed by a RecordStore offset added to
    ''' titlePos. Its length of 21 does not change with the level, and titlePos itself is -1 below
    ''' level 10.
    ''' </summary>
    Public Property Owner() As String
        Get
            Return (RecordStore.GetString(fileNumber, titlePos + RecordStore.CompanyAddressLn, 21))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, titlePos + RecordStore.CompanyAddressLn, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Code has 16 characters at the RecordStore.CompanyCityLn offset within the title block, with
    ''' no level test.
    ''' </summary>
    Public Property Code() As String
        Get
            Return (RecordStore.GetString(fileNumber, titlePos + RecordStore.CompanyCityLn, 16))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, titlePos + RecordStore.CompanyCityLn, value, 16)
        End Set
    End Property

    ''' <summary>
    ''' Label takes its length from RecordStore.CompanyCountrySz rather than from a literal, so
    ''' getter and setter both follow that value.
    ''' </summary>
    Public Property Label() As String
        Get
            Return (RecordStore.GetString(fileNumber, titlePos + RecordStore.CompanyCountryLn, RecordStore.CompanyCountrySz))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, titlePos + RecordStore.CompanyCountryLn, value, RecordStore.CompanyCountrySz)
        End Set
    End Property

    ''' <summary>
    ''' Suffix is the shortest string in the title block, 3 long, at the RecordStore.CompanyStateLn
    ''' offset.
    ''' </summary>
    Public Property Suffix() As String
        Get
            Return (RecordStore.GetString(fileNumber, titlePos + RecordStore.CompanyStateLn, 3))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, titlePos + RecordStore.CompanyStateLn, value, 3)
        End Set
    End Property

    ''' <summary>
    ''' Tag has 13 characters at the RecordStore.CompanyZipNumberLn offset within the title block.
    ''' </summary>
    Public Property Tag() As String
        Get
            Return (RecordStore.GetString(fileNumber, titlePos + RecordStore.CompanyZipNumberLn, 13))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, titlePos + RecordStore.CompanyZipNumberLn, value, 13)
        End Set
    End Property

    ''' <summary>
    ''' From level 18 on, createdPos is 16 further on than in the 13 to 17 layout. There the 16-long
    ''' Remark and the 31-long Notes take the place of the 31-long Detail: 2063 + 16 + 31 = 2110 at
    ''' level 18, against 2063 + 31 = 2094 at 13.
    ''' </summary>
    Public Property Created() As Date
        Get
            Return (RecordStore.GetDate(fileNumber, createdPos))
        End Get
        Set(value As Date)
            RecordStore.PutDate(fileNumber, createdPos, value)
        End Set
    End Property

    ''' <summary>
    ''' notesPos has a slot only from level 18. It follows the 16-long Remark slot, so 2775 + 16 =
    ''' 2791 for levels 19 to 25.
    ''' </summary>
    Public Property Notes() As String
        Get
            Return (RecordStore.GetString(fileNumber, notesPos, 31))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, notesPos, value, 31)
        End Set
    End Property

    ''' <summary>
    ''' Detail is read and written only for levels 10 to 17. Outside that range the getter gives an
    ''' empty string without touching the record. Rebase agrees from level 18 by setting detailPos
    ''' to -1, and it gives Detail a slot in the 10, 11 to 12 and 13 to 17 layouts.
    ''' </summary>
    Public Property Detail() As String
        Get
            If (versionLevel >= 10.0 And versionLevel <= 17.0) Then
                Return (RecordStore.GetString(fileNumber, detailPos, 31))
            Else
                Return (String.Empty)
            End If
        End Get
        Set(value As String)
            ' Outside levels 10 to 17 the setter drops the value without writing anything.
            If (versionLevel >= 10.0 And versionLevel <= 17.0) Then RecordStore.SetString(fileNumber, detailPos, value, 31)
        End Set
    End Property

    ''' <summary>
    ''' In the layouts from level 18, Remark's 16 slots start right after the title block: at 2775
    ''' below level 26 and at 2815 at level 26.
    ''' </summary>
    Public Property Remark() As String
        Get
            Return (RecordStore.GetString(fileNumber, remarkPos, 16))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, remarkPos, value, 16)
        End Set
    End Property

    ''' <summary>
    ''' IsLocked, IsHidden, IsReserved, IsVisible and IsEnabled take five consecutive single slots
    ''' in every layout, for example 1962 to 1966 from level 19 and 885 to 889 below level 11.
    ''' </summary>
    Public Property IsLocked() As Boolean
        Get
            Return (RecordStore.GetBoolean(fileNumber, isLockedPos))
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(fileNumber, isLockedPos, value)
        End Set
    End Property

    Public Property IsHidden() As Boolean
        Get
            Return (RecordStore.GetBoolean(fileNumber, isHiddenPos))
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(fileNumber, isHiddenPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Caption, Banner, Alias and Heading are 21-long strings placed one after another at 30, 51,
    ''' 72 and 93 in every layout, after Nickname at 0 and the 9-long ShortCode at 21.
    ''' </summary>
    Public Property Caption() As String
        Get
            Return (RecordStore.GetString(fileNumber, captionPos, 21))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, captionPos, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Weight is one of the Number fields that CreateNew zeroes. Its slot is as wide as rateStride
    ''' in each layout, for example 1942 to 1962 from level 19.
    ''' </summary>
    Public Property Weight() As Double
        Get
            Return (RecordStore.GetDouble(fileNumber, weightPos))
        End Get
        Set(value As Double)
            RecordStore.SetDouble(fileNumber, weightPos, value)
        End Set
    End Property

    ''' <summary>
    ''' levelPos is -1 below level 12. The 11 to 12 branch gives it a slot only from level 12 on.
    ''' </summary>
    Public Property Level() As Integer
        Get
            Return (RecordStore.GetInteger(fileNumber, levelPos))
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(fileNumber, levelPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Description has 251 characters, exactly the gap up to primaryPos: 2887 + 251 = 3138 below
    ''' level 26 and 2927 + 251 = 3178 at 26. Below level 21, descriptionPos stays at the -1 that
    ''' Rebase sets before it branches.
    ''' </summary>
    Public Property Description() As String
        Get
            Return (RecordStore.GetString(fileNumber, descriptionPos, 251))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, descriptionPos, value, 251)
        End Set
    End Property

    ''' <summary>
    ''' States 0 to 4 each map to one fixed StringTable key, and any other state, negative ones
    ''' included, gives an empty string without a lookup. The property never touches the record or
    ''' fileNumber, so it gives the same result before Open.
    ''' </summary>
    Public ReadOnly Property Company_GetFirmStateDescription(ByVal state As Integer) As String
        Get
            Select Case state
                Case 0
                    Return (StringTable.Lookup(1208419088))
                Case 1
                    Return (StringTable.Lookup(1208419066))
                Case 2
                    Return (StringTable.Lookup(1208419042))
                Case 3
                    Return (StringTable.Lookup(1208419022))
                Case 4
                    Return (StringTable.Lookup(1208419000))
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Ratio is the first Number field in the record. The gap from ratioPos to modifiedPos is 20,
    ''' 12 or 8 depending on the level, the same as rateStride, for example 162 to 182 from level 19
    ''' and 162 to 174 at levels 13 to 18.
    ''' </summary>
    Public Property Ratio() As Double
        Get
            Return (RecordStore.GetDouble(fileNumber, ratioPos))
        End Get
        Set(value As Double)
            RecordStore.SetDouble(fileNumber, ratioPos, value)
        End Set
    End Property

    ''' <summary>
    ''' The length switch at level 13 matches the layout. From level 13 kindPos sits at 140, which
    ''' is 26 past summaryPos 114; below 13 it sits at 135, which is 21 past it.
    ''' </summary>
    Public Property Summary() As String
        Get
            Dim vlen As Short
            If (versionLevel >= 13.0) Then
                vlen = 26
            Else
                vlen = 21
            End If
            Return (RecordStore.GetString(fileNumber, summaryPos, vlen))
        End Get
        Set(value As String)
            ' The setter repeats the getter's level test, so both use the same length on the same
            ' record.
            Dim vlen As Short
            If (versionLevel >= 13.0) Then
                vlen = 26
            Else
                vlen = 21
            End If
            RecordStore.SetString(fileNumber, summaryPos, value, vlen)
        End Set
    End Property

    ''' <summary>
    ''' Comment has 40 characters, the gap from commentPos 1996 to entryNamePos 2036 from level 19
    ''' and from 1284 to 1324 at 13 to 18. Below level 13, commentPos is -1.
    ''' </summary>
    Public Property Comment() As String
        Get
            Return (RecordStore.GetString(fileNumber, commentPos, 40))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, commentPos, value, 40)
        End Set
    End Property

    ''' <summary>
    ''' Nickname is at offset 0 in every layout, and its 21 characters end where ShortCode begins.
    ''' </summary>
    Public Property Nickname() As String
        Get
            Return (RecordStore.GetString(fileNumber, nicknamePos, 21))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, nicknamePos, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Dates take 4 slots in every layout. Modified sits between the Ratio slot and the Value
    ''' table, so 182 + 4 = 186 from level 19, where the table begins.
    ''' </summary>
    Public Property Modified() As Date
        Get
            Return (RecordStore.GetDate(fileNumber, modifiedPos))
        End Get
        Set(value As Date)
            RecordStore.PutDate(fileNumber, modifiedPos, value)
        End Set
    End Property

    ''' <summary>
    ''' ShortCode has 9 characters, from 21 up to captionPos 30 in every layout.
    ''' </summary>
    Public Property ShortCode() As String
        Get
            Return (RecordStore.GetString(fileNumber, shortCodePos, 9))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, shortCodePos, value, 9)
        End Set
    End Property

    ''' <summary>
    ''' EntryName takes a 1-based index from 1 to 5, which is made 0-based after Clamp, and
    ''' each entry is a 41-long slot. For example, index 3 gives i = 2 and offset entryNamePos + 82.
    ''' The five slots span 205, so at level 21 they run from 2036 up to widthPos 2241.
    ''' </summary>
    Public Property EntryName(ByVal itemIndex As Short) As String
        Get
            Dim i As Short = RecordStore.Clamp(1, 5, itemIndex) - 1
            Return (RecordStore.GetString(fileNumber, entryNamePos + (i * 41), 41))
        End Get
        Set(value As String)
            Dim i As Short = RecordStore.Clamp(1, 5, itemIndex) - 1
            RecordStore.SetString(fileNumber, entryNamePos + (i * 41), value, 41)
        End Set
    End Property

    ''' <summary>
    ''' scorePos has a slot only from level 16. The 13 to 17 branch sets it to -1 below 16, and
    ''' every lower branch sets it to -1 as well.
    ''' </summary>
    Public Property Score() As Integer
        Get
            Return (RecordStore.GetInteger(fileNumber, scorePos))
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(fileNumber, scorePos, value)
        End Set
    End Property

    ''' <summary>
    ''' Rank is read as a Short from a 2-slot field, for example 1920 to 1922 from level 19 and 1224
    ''' to 1226 at 13 to 18.
    ''' </summary>
    Public Property Rank() As Short
        Get
            Return (RecordStore.GetShort(fileNumber, rankPos))
        End Get
        Set(value As Short)
            RecordStore.SetShort(fileNumber, rankPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Bonus is a Number field that CreateNew zeroes, and it is rateStride wide like the others:
    ''' 1922 to 1942 from level 19.
    ''' </summary>
    Public Property Bonus() As Double
        Get
            Return (RecordStore.GetDouble(fileNumber, bonusPos))
        End Get
        Set(value As Double)
            RecordStore.SetDouble(fileNumber, bonusPos, value)
        End Set
    End Property

    Public Property IsEnabled() As Boolean
        Get
            Return (RecordStore.GetBoolean(fileNumber, isEnabledPos))
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(fileNumber, isEnabledPos, value)
        End Set
    End Property

    Public Property IsVisible() As Boolean
        Get
            Return (RecordStore.GetBoolean(fileNumber, isVisiblePos))
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(fileNumber, isVisiblePos, value)
        End Set
    End Property

    ''' <summary>
    ''' Signature has 65 characters, ending where priorityPos starts: 2290 + 65 = 2355 from level
    ''' 19, and 2798 + 65 = 2863 at 11 to 12.
    ''' </summary>
    Public Property Signature() As String
        Get
            Return (RecordStore.GetString(fileNumber, signaturePos, 65))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, signaturePos, value, 65)
        End Set
    End Property

    ''' <summary>
    ''' Alias is a reserved word in Visual Basic, so the property name is bracketed.
    ''' </summary>
    Public Property [Alias]() As String
        Get
            Return (RecordStore.GetString(fileNumber, aliasPos, 21))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, aliasPos, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Mode and IsPublic share the integer at statusPos. Bit value 1 is Mode, and bit value 4 is
    ''' set when the record is not public. The getter keeps only bit value 1, so a stored 5 reads as
    ''' Mode 1.
    ''' </summary>
    Public Property Mode() As Integer
        Get
            Return (RecordStore.GetInteger(fileNumber, statusPos) And 1)
        End Get
        Set(value As Integer)
            Dim tmp As Integer
            tmp = value And 1
            ' The new integer is rebuilt only from Mode's bit and the old bit value 4, so any
            ' other bits in the stored value are cleared. For a stored 7 and Mode 0, the result is
            ' 0 + 4 = 4.
            tmp = tmp + (RecordStore.GetInteger(fileNumber, statusPos) And 4)
            RecordStore.SetInteger(fileNumber, statusPos, tmp)
        End Set
    End Property

    ''' <summary>
    ''' IsPublic is True while bit value 4 of the statusPos integer is clear, so a stored 5 reads as
    ''' False and a stored 1 reads as True.
    ''' </summary>
    Public Property IsPublic() As Boolean
        Get
            Return ((RecordStore.GetInteger(fileNumber, statusPos) And 4) = 0)
        End Get
        Set(value As Boolean)
            Dim tmp As Integer
            ' Only Mode's bit is kept from the old value, and 4 is added back when value is False.
            ' For a stored 5 and IsPublic set to True, the result is 1.
            tmp = RecordStore.GetInteger(fileNumber, statusPos) And 1
            If value = False Then tmp = tmp + 4
            RecordStore.SetInteger(fileNumber, statusPos, tmp)
        End Set
    End Property

    ''' <summary>
    ''' indexPos has a slot only from level 13. From 13 on it is 4 past levelPos, as the other
    ''' Integer fields after statusPos are also 4 apart.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Return (RecordStore.GetInteger(fileNumber, indexPos))
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(fileNumber, indexPos, value)
        End Set
    End Property

    Public Property Origin() As String
        Get
            Return (RecordStore.GetString(fileNumber, originPos, 16))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, originPos, value, 16)
        End Set
    End Property

    ''' <summary>
    ''' regionPos is -1 below level 11. From level 13, Region takes 4 slots right after the 21-long
    ''' Footer, 2830 + 21 = 2851 for levels 19 to 25.
    ''' </summary>
    Public Property Region() As Integer
        Get
            Return (RecordStore.GetInteger(fileNumber, regionPos))
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(fileNumber, regionPos, value)
        End Set
    End Property

    ''' <summary>
    ''' zonePos has a 16-long slot only below level 11, at 137, which is where groupPos and pathPos
    ''' sit from level 11 on.
    ''' </summary>
    Public Property Zone() As String
        Get
            Return (RecordStore.GetString(fileNumber, zonePos, 16))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, zonePos, value, 16)
        End Set
    End Property

    ''' <summary>
    ''' groupPos is 142 from level 13 and 137 at 11 to 12, 4 slots before pathPos, and it is -1
    ''' below level 11.
    ''' </summary>
    Public Property Group() As Integer
        Get
            Return (RecordStore.GetInteger(fileNumber, groupPos))
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(fileNumber, groupPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Path passes no length, so its extent is left to the RecordStore overload that takes none.
    ''' The layouts leave 16 slots for it: 146 to 162 from level 13, and 141 to 157 at 11 to 12.
    ''' </summary>
    Public Property Path() As String
        Get
            Return (RecordStore.GetString(fileNumber, pathPos))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, pathPos, value)
        End Set
    End Property

    ''' <summary>
    ''' IsFavorite is the single slot right after the seven Flag bytes, 1967 + 7 = 1974 from level
    ''' 19.
    ''' </summary>
    Public Property IsFavorite() As Boolean
        Get
            Return (RecordStore.GetBoolean(fileNumber, isFavoritePos))
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(fileNumber, isFavoritePos, value)
        End Set
    End Property

    ''' <summary>
    ''' Priority takes 4 slots between Signature and Body, 2355 to 2359 from level 19.
    ''' </summary>
    Public Property Priority() As Integer
        Get
            Return (RecordStore.GetInteger(fileNumber, priorityPos))
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(fileNumber, priorityPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Expires comes right after the Amount table. At level 21, amountPos 1026 plus 42 × 20 = 840
    ''' gives 1866.
    ''' </summary>
    Public Property Expires() As Date
        Get
            Return (RecordStore.GetDate(fileNumber, expiresPos))
        End Get
        Set(value As Date)
            RecordStore.PutDate(fileNumber, expiresPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Cost is a Number field that CreateNew zeroes, and it lies rateStride wide between Expires
    ''' and Started.
    ''' </summary>
    Public Property Cost() As Double
        Get
            Return (RecordStore.GetDouble(fileNumber, costPos))
        End Get
        Set(value As Double)
            RecordStore.SetDouble(fileNumber, costPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Expires, Cost, Started, Progress and Finished alternate 4-slot dates with rateStride-wide
    ''' numbers: 1866, 1870, 1890, 1894 and 1914 from level 19.
    ''' </summary>
    Public Property Started() As Date
        Get
            Return (RecordStore.GetDate(fileNumber, startedPos))
        End Get
        Set(value As Date)
            RecordStore.PutDate(fileNumber, startedPos, value)
        End Set
    End Property

    Public Property Progress() As Double
        Get
            Return (RecordStore.GetDouble(fileNumber, progressPos))
        End Get
        Set(value As Double)
            RecordStore.SetDouble(fileNumber, progressPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Token is kept as a memo. The record holds only the value at tokenPos that GetValue reads
    ''' back, and the text is fetched by that value.
    ''' </summary>
    Public Property Token() As String
        Get
            ' Below level 21 tokenPos is the -1 that Rebase sets at the start, and that is the
            ' position passed to GetValue here.
            Return RecordStore.LongToText(RecordStore.GetValue(fileNumber, tokenPos))
        End Get
        Set(value As String)
            ' TextToLong runs first and ret is handed to it; whatever ret holds afterwards is what
            ' gets stored at tokenPos.
            Dim ret As Long
            RecordStore.TextToLong(value, ret)
            RecordStore.PutValue(fileNumber, tokenPos, ret)
        End Set
    End Property

    Public Property Finished() As Date
        Get
            Return RecordStore.GetDate(fileNumber, finishedPos)
        End Get
        Set(value As Date)
            RecordStore.PutDate(fileNumber, finishedPos, value)
        End Set
    End Property

    ''' <summary>
    ''' tierPos has a slot from level 11 and is -1 below it. From level 13 it is 4 past statusPos,
    ''' for example 2855 + 4 = 2859.
    ''' </summary>
    Public Property Tier() As Integer
        Get
            Return (RecordStore.GetInteger(fileNumber, tierPos))
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(fileNumber, tierPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Quality is a 2-slot Short right after Finished, 1918 to 1920 from level 19.
    ''' </summary>
    Public Property Quality() As Short
        Get
            Return (RecordStore.GetShort(fileNumber, qualityPos))
        End Get
        Set(value As Short)
            RecordStore.SetShort(fileNumber, qualityPos, value)
        End Set
    End Property

    ''' <summary>
    ''' slotPos, like scorePos, has a slot only from level 16. From level 19 it sits at 2871, 4
    ''' before scorePos.
    ''' </summary>
    Public Property Slot() As Integer
        Get
            Return (RecordStore.GetInteger(fileNumber, slotPos))
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(fileNumber, slotPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Header has 21 characters, 2245 to 2266 from level 19, directly after the 4-slot Width.
    ''' </summary>
    Public Property Header() As String
        Get
            Return (RecordStore.GetString(fileNumber, headerPos, 21))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, headerPos, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' serialPos has a slot from level 10. It takes 4 slots right before titlePos, so 2616 + 4 =
    ''' 2620 from level 19 and 3137 + 4 = 3141 at level 10.
    ''' </summary>
    Public Property Serial() As Integer
        Get
            Return (RecordStore.GetInteger(fileNumber, serialPos))
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(fileNumber, serialPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Footer has 21 characters, 2830 to 2851 for levels 19 to 25, and it is -1 below level 10.
    ''' </summary>
    Public Property Footer() As String
        Get
            Return (RecordStore.GetString(fileNumber, footerPos, 21))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, footerPos, value, 21)
        End Set
    End Property

    Public Property IsReserved() As Boolean
        Get
            Return (RecordStore.GetBoolean(fileNumber, isReservedPos))
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(fileNumber, isReservedPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Stage is a 2-slot Short right after the single IsCompleted slot, at 2288 to 2290 from level
    ''' 19.
    ''' </summary>
    Public Property Stage() As Short
        Get
            Return (RecordStore.GetShort(fileNumber, stagePos))
        End Get
        Set(value As Short)
            RecordStore.SetShort(fileNumber, stagePos, value)
        End Set
    End Property

    Public Property IsCompleted() As Boolean
        Get
            Return (RecordStore.GetBoolean(fileNumber, isCompletedPos))
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(fileNumber, isCompletedPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Entry i lies at amountPos + i × rateStride, with the index first passed to Clamp with bounds
    ''' 0 and 41. At level 18, entry 10 is at 682 + 10 × 12 = 802.
    ''' </summary>
    Public Property Amount(ByVal rate_index As Short) As Double
        Get
            Dim i As Short = RecordStore.Clamp(0, 41, rate_index)
            Return (RecordStore.GetDouble(fileNumber, amountPos + (i * rateStride)))
        End Get
        Set(value As Double)
            Dim i As Short = RecordStore.Clamp(0, 41, rate_index)
            RecordStore.SetDouble(fileNumber, amountPos + (i * rateStride), value)
        End Set
    End Property

    Public Property Heading() As String
        Get
            Return (RecordStore.GetString(fileNumber, headingPos, 21))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, headingPos, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' The Value table comes first and ends where the Amount table starts: 186 + 42 × 20 = 1026
    ''' from level 19, 178 + 42 × 12 = 682 at 13 to 18, and 169 + 42 × 8 = 505 at 11 to 12.
    ''' </summary>
    Public Property Value(ByVal rate_index As Short) As Double
        Get
            Dim i As Short = RecordStore.Clamp(0, 41, rate_index)
            Return (RecordStore.GetDouble(fileNumber, valuePos + (i * rateStride)))
        End Get
        Set(value As Double)
            ' Inside this setter, value names the incoming Double, not the Value property, because
            ' Visual Basic ignores case and the parameter hides the property name.
            Dim i As Short = RecordStore.Clamp(0, 41, rate_index)
            RecordStore.SetDouble(fileNumber, valuePos + (i * rateStride), value)
        End Set
    End Property

    ''' <summary>
    ''' extraPos has a slot only below level 11. It is 21 long and sits right after the five
    ''' EntryName slots: 2559 + 205 = 2764 at levels 9 to 10.
    ''' </summary>
    Public Property Extra() As String
        Get
            Return (RecordStore.GetString(fileNumber, extraPos, 21))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, extraPos, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' From level 11, widthPos directly follows the EntryName slots, 2563 + 205 = 2768 at 11 to 12.
    ''' It is -1 below level 11.
    ''' </summary>
    Public Property Width() As Integer
        Get
            Return (RecordStore.GetInteger(fileNumber, widthPos))
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(fileNumber, widthPos, value)
        End Set
    End Property

    ''' <summary>
    ''' depthPos has a 2-slot Short only below level 13, for example at 2793 in the 11 to 12 layout,
    ''' between Header and IsCompleted.
    ''' </summary>
    Public Property Depth() As Short
        Get
            Return (RecordStore.GetShort(fileNumber, depthPos))
        End Get
        Set(value As Short)
            RecordStore.SetShort(fileNumber, depthPos, value)
        End Set
    End Property

    ''' <summary>
    ''' hintPos has a slot only from level 13. Its 21 characters lie between Header and IsCompleted,
    ''' 2266 to 2287 from level 19.
    ''' </summary>
    Public Property Hint() As String
        Get
            Return (RecordStore.GetString(fileNumber, hintPos, 21))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, hintPos, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Banner is the second of the four consecutive 21-long strings, at 51 in every layout.
    ''' </summary>
    Public Property Banner() As String
        Get
            Return (RecordStore.GetString(fileNumber, bannerPos, 21))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, bannerPos, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Badge has 21 characters right after IsFavorite, 1975 to 1996 from level 19. Below level 13,
    ''' reservedPosA follows it: 902 + 21 = 923.
    ''' </summary>
    Public Property Badge() As String
        Get
            Return (RecordStore.GetString(fileNumber, badgePos, 21))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, badgePos, value, 21)
        End Set
    End Property

    ''' <summary>
    ''' Seven one-byte flags lie at flagPos to flagPos + 6, with the index passed to Clamp with
    ''' bounds 1 and 7 before the subtraction. Flag(7) at level 21 reads 1967 + 6 = 1973, one below
    ''' isFavoritePos.
    ''' </summary>
    Public Property Flag(ByVal itemIndex As Short) As Byte
        Get
            Dim i As Short = RecordStore.Clamp(1, 7, itemIndex) - 1
            Return RecordStore.GetByte(fileNumber, flagPos + i)
        End Get
        Set(value As Byte)
            Dim i As Short = RecordStore.Clamp(1, 7, itemIndex) - 1
            RecordStore.PutByte(fileNumber, flagPos + i, value)
        End Set
    End Property

    ''' <summary>
    ''' Kind is a single byte right after Summary, at 140 from level 13 and at 135 below it.
    ''' </summary>
    Public Property Kind() As Byte
        Get
            Return RecordStore.GetByte(fileNumber, kindPos)
        End Get
        Set(value As Byte)
            RecordStore.PutByte(fileNumber, kindPos, value)
        End Set
    End Property

    ''' <summary>
    ''' totalPos is -1 below level 10. From level 13 on it takes 4 slots right before footerPos,
    ''' 2826 to 2830 for levels 19 to 25.
    ''' </summary>
    Public Property Total() As Integer
        Get
            Return RecordStore.GetInteger(fileNumber, totalPos)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(fileNumber, totalPos, value)
        End Set
    End Property

    ''' <summary>
    ''' IsArchived is the single slot right after the Kind byte in every layout, 141 from level 13.
    ''' </summary>
    Public Property IsArchived() As Boolean
        Get
            Return (RecordStore.GetBoolean(fileNumber, isArchivedPos))
        End Get
        Set(value As Boolean)
            RecordStore.SetBoolean(fileNumber, isArchivedPos, value)
        End Set
    End Property

    ''' <summary>
    ''' Body has 256 characters and ends where isActivePos starts: 2359 + 256 = 2615 from level 19.
    ''' Below level 8, bodyPos is -1.
    ''' </summary>
    Public Property Body() As String
        Get
            Return (RecordStore.GetString(fileNumber, bodyPos, 256))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, bodyPos, value, 256)
        End Set
    End Property

    ''' <summary>
    ''' Primary has a slot from level 23, and its 16 characters end at secondaryPos: 3138 + 16 =
    ''' 3154 below level 26, and 3178 + 16 = 3194 at 26.
    ''' </summary>
    Public Property Primary() As String
        Get
            Return (RecordStore.GetString(fileNumber, primaryPos, 16))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, primaryPos, value, 16)
        End Set
    End Property

    ''' <summary>
    ''' Secondary has 31 characters. Rebase sets it together with primaryPos in every branch, so
    ''' both have a slot or both are -1.
    ''' </summary>
    Public Property Secondary() As String
        Get
            Return (RecordStore.GetString(fileNumber, secondaryPos, 31))
        End Get
        Set(value As String)
            RecordStore.SetString(fileNumber, secondaryPos, value, 31)
        End Set
    End Property

    Private Sub Rebase()
        ' level marks here are used to identify which fields were added or removed from
        ' one version to the next
        ' Token, Description, Primary and Secondary have no place below level 21; from 21 on the
        ' first branch sets them.
        tokenPos = -1
        descriptionPos = -1
        primaryPos = -1
        secondaryPos = -1
        ' The level ranges are tested from the highest down, so exactly one branch runs, and a
        ' level of 21 or more never reaches the lower tests.
        If versionLevel >= 21.0 Then
            nicknamePos = 0
            shortCodePos = 21
            captionPos = 30
            bannerPos = 51
            aliasPos = 72
            headingPos = 93
            summaryPos = 114
            kindPos = 140
            isArchivedPos = 141
            groupPos = 142
            pathPos = 146
            ratioPos = 162
            modifiedPos = 182
            valuePos = 186
            amountPos = 1026
            expiresPos = 1866
            costPos = 1870
            startedPos = 1890
            progressPos = 1894
            finishedPos = 1914
            qualityPos = 1918
            rankPos = 1920
            bonusPos = 1922
            weightPos = 1942
            isLockedPos = 1962
            isHiddenPos = 1963
            isReservedPos = 1964
            isVisiblePos = 1965
            isEnabledPos = 1966
            flagPos = 1967
            isFavoritePos = 1974
            badgePos = 1975
            commentPos = 1996
            entryNamePos = 2036
            widthPos = 2241
            headerPos = 2245
            hintPos = 2266
            isCompletedPos = 2287
            stagePos = 2288
            signaturePos = 2290
            priorityPos = 2355
            bodyPos = 2359
            isActivePos = 2615
            serialPos = 2616
            titlePos = 2620
            detailPos = -1
            ' Below level 26 the fields after the title block start at 2775. Level 26 starts them
            ' at 2815, 40 later, and keeps the same spacing between them.
            If versionLevel < 26.0 Then
                remarkPos = 2775
                notesPos = 2791
                createdPos = 2822
                totalPos = 2826
                footerPos = 2830
                regionPos = 2851
                statusPos = 2855
                tierPos = 2859
                levelPos = 2863
                indexPos = 2867
                slotPos = 2871
                scorePos = 2875
                tokenPos = 2879
                descriptionPos = 2887
                zonePos = -1
                originPos = -1
                extraPos = -1
                depthPos = -1
                ' Primary and Secondary gain slots only at level 23, right after Description's 251
                ' characters: 2887 + 251 = 3138.
                If versionLevel >= 23.0 Then
                    primaryPos = 3138
                    secondaryPos = 3154
                Else
                    primaryPos = -1
                    secondaryPos = -1
                End If
            Else
                ' Level 26.00
                remarkPos = 2815
                notesPos = 2831
                createdPos = 2862
                totalPos = 2866
                footerPos = 2870
                regionPos = 2891
                statusPos = 2895
                tierPos = 2899
                levelPos = 2903
                indexPos = 2907
                slotPos = 2911
                scorePos = 2915
                tokenPos = 2919
                descriptionPos = 2927
                ' At level 26 Primary and Secondary always get slots, 40 later than at levels 23
                ' to 25, with no separate level-23 test.
                primaryPos = 3178
                secondaryPos = 3194
                zonePos = -1
                originPos = -1
                extraPos = -1
                depthPos = -1
            End If
        ElseIf versionLevel >= 19.0 Then
            ' Levels 19 and 20 use the same offsets as the level-21 layout up to scorePos at 2875,
            ' but give no slot to Token, Description, Primary or Secondary, which keep their -1.
            nicknamePos = 0
            shortCodePos = 21
            captionPos = 30
            bannerPos = 51
            aliasPos = 72
            headingPos = 93
            summaryPos = 114
            kindPos = 140
            isArchivedPos = 141
            groupPos = 142
            pathPos = 146
            ratioPos = 162
            modifiedPos = 182
            valuePos = 186
            amountPos = 1026
            expiresPos = 1866
            costPos = 1870
            startedPos = 1890
            progressPos = 1894
            finishedPos = 1914
            qualityPos = 1918
            rankPos = 1920
            bonusPos = 1922
            weightPos = 1942
            isLockedPos = 1962
            isHiddenPos = 1963
            isReservedPos = 1964
            isVisiblePos = 1965
            isEnabledPos = 1966
            flagPos = 1967
            isFavoritePos = 1974
            badgePos = 1975
            commentPos = 1996
            entryNamePos = 2036
            widthPos = 2241
            headerPos = 2245
            hintPos = 2266
            isCompletedPos = 2287
            stagePos = 2288
            signaturePos = 2290
            priorityPos = 2355
            bodyPos = 2359
            isActivePos = 2615
            serialPos = 2616
            titlePos = 2620
            detailPos = -1
            remarkPos = 2775
            notesPos = 2791
            createdPos = 2822
            totalPos = 2826
            footerPos = 2830
            regionPos = 2851
            statusPos = 2855
            tierPos = 2859
            levelPos = 2863
            indexPos = 2867
            slotPos = 2871
            scorePos = 2875
            zonePos = -1
            originPos = -1
            extraPos = -1
            depthPos = -1
        ElseIf versionLevel >= 18.0 Then
            ' Level 18 keeps the 12-wide Number fields of levels 13 to 17, so everything from
            ' modifiedPos on sits earlier than in the level-19 layout. It differs from the 13 to
            ' 17 branch only from detailPos on.
            nicknamePos = 0
            shortCodePos = 21
            captionPos = 30
            bannerPos = 51
            aliasPos = 72
            headingPos = 93
            summaryPos = 114
            kindPos = 140
            isArchivedPos = 141
            groupPos = 142
            pathPos = 146
            ratioPos = 162
            modifiedPos = 174
            valuePos = 178
            amountPos = 682
            expiresPos = 1186
            costPos = 1190
            startedPos = 1202
            progressPos = 1206
            finishedPos = 1218
            qualityPos = 1222
            rankPos = 1224
            bonusPos = 1226
            weightPos = 1238
            isLockedPos = 1250
            isHiddenPos = 1251
            isReservedPos = 1252
            isVisiblePos = 1253
            isEnabledPos = 1254
            flagPos = 1255
            isFavoritePos = 1262
            badgePos = 1263
            commentPos = 1284
            entryNamePos = 1324
            widthPos = 1529
            headerPos = 1533
            hintPos = 1554
            isCompletedPos = 1575
            stagePos = 1576
            signaturePos = 1578
            priorityPos = 1643
            bodyPos = 1647
            isActivePos = 1903
            serialPos = 1904
            titlePos = 1908
            detailPos = -1
            remarkPos = 2063
            notesPos = 2079
            createdPos = 2110
            totalPos = 2114
            footerPos = 2118
            regionPos = 2139
            statusPos = 2143
            tierPos = 2147
            levelPos = 2151
            indexPos = 2155
            slotPos = 2159
            scorePos = 2163
            zonePos = -1
            originPos = -1
            extraPos = -1
            depthPos = -1
        ElseIf versionLevel >= 13.0 Then
            ' Levels 13 to 17 put Detail at 2063, where level 18 has Remark and Notes, and give
            ' Slot and Score slots only from level 16.
            nicknamePos = 0
            shortCodePos = 21
            captionPos = 30
            bannerPos = 51
            aliasPos = 72
            headingPos = 93
            summaryPos = 114
            kindPos = 140
            isArchivedPos = 141
            groupPos = 142
            pathPos = 146
            ratioPos = 162
            modifiedPos = 174
            valuePos = 178
            amountPos = 682
            expiresPos = 1186
            costPos = 1190
            startedPos = 1202
            progressPos = 1206
            finishedPos = 1218
            qualityPos = 1222
            rankPos = 1224
            bonusPos = 1226
            weightPos = 1238
            isLockedPos = 1250
            isHiddenPos = 1251
            isReservedPos = 1252
            isVisiblePos = 1253
            isEnabledPos = 1254
            flagPos = 1255
            isFavoritePos = 1262
            badgePos = 1263
            commentPos = 1284
            entryNamePos = 1324
            widthPos = 1529
            headerPos = 1533
            hintPos = 1554
            isCompletedPos = 1575
            stagePos = 1576
            signaturePos = 1578
            priorityPos = 1643
            bodyPos = 1647
            isActivePos = 1903
            serialPos = 1904
            titlePos = 1908
            detailPos = 2063
            remarkPos = -1
            notesPos = -1
            createdPos = 2094
            totalPos = 2098
            footerPos = 2102
            regionPos = 2123
            statusPos = 2127
            tierPos = 2131
            levelPos = 2135
            indexPos = 2139
            If versionLevel >= 16.0 Then
                slotPos = 2143
                scorePos = 2147
            Else
                slotPos = -1
                scorePos = -1
            End If
            zonePos = -1
            originPos = -1
            extraPos = -1
            depthPos = -1
        ElseIf versionLevel >= 11.0 Then
            ' Levels 11 and 12 use 8-wide Number fields and the 21-long Summary, so kindPos moves
            ' to 135. reservedPosA and reservedPosB lie between badgePos and entryNamePos, which
            ' moves out to 2563.
            nicknamePos = 0
            shortCodePos = 21
            captionPos = 30
            bannerPos = 51
            aliasPos = 72
            headingPos = 93
            summaryPos = 114
            kindPos = 135
            isArchivedPos = 136
            groupPos = 137
            pathPos = 141
            ratioPos = 157
            modifiedPos = 165
            valuePos = 169
            amountPos = 505
            expiresPos = 841
            costPos = 845
            startedPos = 853
            progressPos = 857
            finishedPos = 865
            qualityPos = 869
            rankPos = 871
            bonusPos = 873
            weightPos = 881
            isLockedPos = 889
            isHiddenPos = 890
            isReservedPos = 891
            isVisiblePos = 892
            isEnabledPos = 893
            flagPos = 894
            isFavoritePos = 901
            badgePos = 902
            reservedPosA = 923
            reservedPosB = 1087
            commentPos = -1
            entryNamePos = 2563
            widthPos = 2768
            headerPos = 2772
            depthPos = 2793
            isCompletedPos = 2795
            stagePos = 2796
            signaturePos = 2798
            priorityPos = 2863
            bodyPos = 2867
            isActivePos = 3123
            serialPos = 3124
            titlePos = 3128
            detailPos = 3283
            remarkPos = 2063
            notesPos = -1
            createdPos = -1
            totalPos = 3318
            footerPos = 3322
            regionPos = 3343
            statusPos = 3447
            tierPos = 3451
            If versionLevel >= 12.0 Then
                levelPos = 3455
            Else
                levelPos = -1
            End If
            scorePos = -1
            indexPos = -1
            zonePos = -1
            slotPos = -1
            originPos = -1
            extraPos = -1
            hintPos = -1
        ElseIf versionLevel >= 9.0 Then
            ' Levels 9 and 10 put a 16-long Zone at 137, where Group and Path sit from level 11
            ' on, so ratioPos moves to 137 + 16 = 153.
            nicknamePos = 0
            shortCodePos = 21
            captionPos = 30
            bannerPos = 51
            aliasPos = 72
            headingPos = 93
            summaryPos = 114
            kindPos = 135
            isArchivedPos = 136
            zonePos = 137
            ratioPos = 153
            modifiedPos = 161
            valuePos = 165
            amountPos = 501
            expiresPos = 837
            costPos = 841
            startedPos = 849
            progressPos = 853
            finishedPos = 861
            qualityPos = 865
            rankPos = 867
            bonusPos = 869
            weightPos = 877
            isLockedPos = 885
            isHiddenPos = 886
            isReservedPos = 887
            isVisiblePos = 888
            isEnabledPos = 889
            flagPos = 890
            isFavoritePos = 897
            badgePos = 898
            reservedPosA = 919
            reservedPosB = 1083
            entryNamePos = 2559
            extraPos = 2764
            headerPos = 2785
            depthPos = 2806
            isCompletedPos = 2808
            stagePos = 2809
            signaturePos = 2811
            priorityPos = 2876
            bodyPos = 2880
            isActivePos = 3136
            ' Serial, Title, Detail, Total and Footer gain slots only from level 10 within this
            ' range.
            If versionLevel >= 10.0 Then
                serialPos = 3137
                titlePos = 3141
                detailPos = 3297
                createdPos = 3328
                totalPos = 3330
                footerPos = 3334
            Else
                serialPos = -1
                titlePos = -1
                detailPos = -1
                createdPos = -1
                totalPos = -1
                footerPos = -1
            End If
            notesPos = -1
            remarkPos = -1
            createdPos = -1
            levelPos = -1
            commentPos = -1
            scorePos = -1
            regionPos = -1
            widthPos = -1
            statusPos = -1
            indexPos = -1
            groupPos = -1
            pathPos = -1
            tierPos = -1
            slotPos = -1
            originPos = -1
            hintPos = -1
        Else
            ' Levels Before 4.00 - 1997-1998
            nicknamePos = 0
            ' This branch takes every level below 9. It matches the 9 to 10 layout up to
            ' reservedPosA, then places reservedPosB 9 earlier (1074 against 1083) and EntryName
            ' 90 earlier (2469 against 2559).
            shortCodePos = 21
            captionPos = 30
            bannerPos = 51
            aliasPos = 72
            headingPos = 93
            summaryPos = 114
            kindPos = 135
            isArchivedPos = 136
            zonePos = 137
            ratioPos = 153
            modifiedPos = 161
            valuePos = 165
            amountPos = 501
            expiresPos = 837
            costPos = 841
            startedPos = 849
            progressPos = 853
            finishedPos = 861
            qualityPos = 865
            rankPos = 867
            bonusPos = 869
            weightPos = 877
            isLockedPos = 885
            isHiddenPos = 886
            isReservedPos = 887
            isVisiblePos = 888
            isEnabledPos = 889
            flagPos = 890
            isFavoritePos = 897
            badgePos = 898
            reservedPosA = 919
            reservedPosB = 1074
            entryNamePos = 2469
            extraPos = 2674
            headerPos = 2695
            depthPos = 2716
            isCompletedPos = 2718
            stagePos = 2719
            signaturePos = 2721
            priorityPos = 2786
            ' Body has a slot only from level 8 within this branch, right after Priority's 4
            ' slots: 2786 + 4 = 2790.
            If versionLevel >= 8.0 Then
                bodyPos = 2790
            Else
                bodyPos = -1
            End If
            footerPos = -1
            isActivePos = -1
            titlePos = -1
            detailPos = -1
            notesPos = -1
            remarkPos = -1
            createdPos = -1
            createdPos = -1
            levelPos = -1
            commentPos = -1
            scorePos = -1
            regionPos = -1
            widthPos = -1
            statusPos = -1
            indexPos = -1
            groupPos = -1
            pathPos = -1
            tierPos = -1
            slotPos = -1
            originPos = -1
            serialPos = -1
            totalPos = -1
            hintPos = -1
        End If
        ' rateStride uses the same marks at 19 and 13 as the layouts, and it equals the width each
        ' layout gives its Number fields. costPos to startedPos is 20 from level 19, 12 from level
        ' 13 (1190 to 1202) and 8 below (845 to 853).
        If versionLevel >= 19.0 Then
            rateStride = 20
        ElseIf versionLevel >= 13.0 Then
            rateStride = 12
        Else
            rateStride = 8
        End If

        ' PrecalCoreCo runs only after every offset and rateStride have been set, so it is called
        ' at the end of every Open that passes the sign check.
        RecordStore.PrecalCoreCo()

    End Sub

End Class
