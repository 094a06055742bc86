' Loads a list of names from a data file under the company path into the shared 1-based Names
' array, which Contains then searches. The other functions read data files on their own. GetLabel
' maps a small index to string-table text. FindLatestIndex seeks detail records by period and
' type. FindDateColumn finds the first used date column on or after a given date. LoadNames must
' run before Contains, because Contains reads only the NameCount and Names that LoadNames fills.
Imports System.Diagnostics.Process

Module NameList
    Public NameCount As Integer
    Public Names() As String

    Public Sub LoadNames()

        Dim dataFile As New CacheLookup()
        Dim name As String = String.Empty
        Dim status As Integer

        NameCount = 0
        ' Slot 0 is never filled, so loaded names sit at indexes 1 through NameCount. Contains
        ' starts its search at index 1.
        ReDim Names(0)

        status = dataFile.Open(My.Forms.MainForm.CompanyPathLabel.Text & StringTable.GetString(1208444244), -2)

        If status = 0 Then

            status = dataFile.GetFirst(0, 0)
            Do While status = 0
                ' Records whose short value at offset 86 equals 16 are skipped and add nothing to
                ' the list.
                If RecordStore.GetShort(dataFile.FileHandle(), 86) <> 16 Then
                    name = RecordStore.GetString(dataFile.FileHandle(), 22, 64)
                    ' When the name starts with the string-table prefix, its first two characters
                    ' are dropped before it is stored.
                    If name.StartsWith(StringTable.GetString(1208444228)) Then
                        name = name.Substring(2)
                    End If
                    NameCount += 1
                    ' The array grows by one slot for each accepted record, so after three names
                    ' its bounds are 0 to 3 and NameCount is 3.
                    ReDim Preserve Names(NameCount)
                    Names(NameCount) = name.ToUpper.Trim
                End If
                status = dataFile.GetNext(0, 0)
            Loop
            dataFile.Close()
        Else
            MsgBox(StringTable.GetString(1208444219) + CStr(status))
        End If

        '###########################################################################
        'Cleanup 
        '############################################################################
        dataFile = Nothing
        ' This message also shows after a failed open, because NameCount is still 0 then, so the
        ' user sees two messages.
        If NameCount = 0 Then
            MsgBox(StringTable.GetString(1208444159))
        End If

    End Sub

    ''' <summary>
    ''' Only the argument is upper-cased here; it is not trimmed. " ABC" therefore misses a stored
    ''' "ABC". Passing Nothing throws, because ToUpper is called on it.
    ''' </summary>
    Public Function Contains(ByVal value As String) As Boolean
        Dim upperValue As String = value.ToUpper
        Dim index As Integer = 1

        Do While index <= NameList.NameCount
            If upperValue = NameList.Names(index) Then
                Contains = True
                Exit Function
            End If
            index += 1
        Loop

        Contains = False

    End Function

    Public Function GetLabel(ByVal index As Short) As String
        ' Index 6, index 9 (which has no case) and any value outside 0 to 12 all return an empty
        ' string.
        Select Case index
            Case 0 : Return StringTable.GetString(1208444108)
            Case 1 : Return StringTable.GetString(1208444097)
            Case 2 : Return StringTable.GetString(1208444087)
            Case 3 : Return StringTable.GetString(1208444077)
            Case 4 : Return StringTable.GetString(1208444068)
            Case 5 : Return StringTable.GetString(1208444059)
            Case 6 : Return String.Empty
            Case 7 : Return StringTable.GetString(1208444048)
            Case 8 : Return StringTable.GetString(1208444038)
            Case 10 : Return StringTable.GetString(1208444028)
            Case 11 : Return StringTable.GetString(1208444018)
            Case 12 : Return StringTable.GetString(1208444008)
            Case Else : Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Returns the highest Sequence among detail records with this period and type. Returns 0
    ''' when none exist and -1 when the file fails to open.
    ''' </summary>
    Public Function FindLatestIndex(ByVal period As Short, ByVal recordType As Short) As Integer
        Dim dataFile As New CacheLookup()
        Dim record As New RecordAccessor()
        Dim latest As Integer = 0
        Dim status As Short
        Dim done As Boolean = False
        Dim statusCodes As New ComClassExports.PrimaryComServer()
        Dim typeKey As Short
        Dim fileNames As New ComClassExports.SecondaryComServer()

        typeKey = recordType
        status = dataFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.DetailFile(), -2)
        If status = statusCodes.StatusOk() Then
            record.TrySelectRecord(dataFile.FileHandle())
            ' Builds the composite seek key from five parts at offsets 0, 1, 5, 7 and 9. Only the
            ' period at offset 5 and the type at offset 7 come from the caller.
            dataFile.SetKey(CByte(0), 0)
            dataFile.SetKey(CInt(1), 1)
            dataFile.SetKey(period, 5)
            dataFile.SetKey(typeKey, 7)
            dataFile.SetKey(CByte(0), 9)
            ' Seeks the first record at or after the key, then steps forward while both period and
            ' type still match. The first mismatch or non-OK status ends the scan, so latest stays
            ' 0 when the first record found does not match.
            status = dataFile.GetGreaterOrEqual(0, 0)
            While Not done
                If status <> statusCodes.StatusOk() Then
                    done = True
                Else
                    If period = record.Period() And typeKey = record.JournalType() Then
                        If record.Sequence() > latest Then
                            latest = record.Sequence()
                        End If
                        status = dataFile.GetNext(0, 0)
                    Else
                        done = True
                    End If
                End If
            End While

        Else
            latest = -1
        End If

        record = Nothing
        dataFile.Close()
        dataFile = Nothing

        Return latest

    End Function

    Public Function FindDateColumn(ByVal fromDate As Object) As Short
        Dim index As Short
        Dim dataFile As New CacheLookup()
        Dim record As New RecordAccessor2()
        Dim status As Short
        Dim statusCodes As New ComClassExports.PrimaryComServer()
        Dim usedCount As Short
        Dim found As Boolean

        Dim fileNames As New ComClassExports.SecondaryComServer()

        status = dataFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.DateFile(), -2)
        If status <> statusCodes.StatusOk() Then
            dataFile = Nothing
            Return -1
        End If

        '###################################################
        'Check top 41 text fields
        '###################################################
        record.TrySelectRecord(dataFile.FileHandle())
        ' Looks up exactly the record whose key at offset 0 is 4. Any other status returns -1.
        dataFile.SetKey(CShort(4), 0)

        status = dataFile.GetEqual(0, 0)


        If status <> statusCodes.StatusOk() Then
            status = dataFile.Close()
            dataFile = Nothing : record = Nothing
            Return (-1)
        End If

        usedCount = record.SetCount()

        found = False
        index = 0

        Do
            '###################################################
            'Check only the used date fields within the top 41
            '###################################################
            If (index <= usedCount Or (index >= 15 And index <= 14 + usedCount) Or (index >= 29 And index <= 28 + usedCount)) AndAlso record.SetDateColumn(index) > #1/1/1900# Then
                Dim columnDate As Object = record.SetDateColumn(index)
                ' A DateDiff of 0 or more, in the string-table interval, means the column date is
                ' not earlier than fromDate. The index of the first such column is returned.
                If DateDiff(StringTable.GetString(1208443999), fromDate, columnDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0 Then
                    found = True
                    Exit Do
                End If
            End If
            index += CShort(1)
        Loop Until index > 41


        status = dataFile.Close()

        dataFile = Nothing : record = Nothing : statusCodes = Nothing : fileNames = Nothing

        If found = True Then
            Return index
        End If
        Return CShort(-1)
    End Function

End Module
