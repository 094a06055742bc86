''' <summary>
''' Builds adjustment records for document keys that appear in the cp_AnalyzeApPayments data but
''' have no matching record in the cp_AnalyzeApPayments_CreateRevPosting file. A first pass reads
''' every source record and merges records of types 1, 3 and 11 into an in-memory DataTable, one row
''' per document key. A second pass looks up each row in the posting file by key 4. For each row
''' with no match it writes a report line and, in create mode, inserts a new SlotRecord filled from
''' the row and from one run record. The count returned is also written to the report, which is
''' opened when the count is above zero.
''' </summary>
Module RecordImporter2

    ''' <summary>
    ''' Returns 0 when any file fails to open or no usable records exist. Otherwise, in report mode
    ''' it returns the number of keys with no posting, and in create mode the number of successful
    ''' inserts.
    ''' </summary>
    Friend Function ImportRecords(ByVal createMode As Boolean) As Integer

        Dim lookup As New CacheLookup
        Dim accessor As New RecordAccessor
        Dim transactions As System.Data.DataTable     ' to contain validated transactions
        Dim processedCount As Integer = 0    ' Counter for processed records
        Dim writer As ReportWriter = Nothing
        Dim recordType As Short
        Dim status As Short
        Dim slot As SlotRecord
        Dim logFilePath As String = String.Empty    ' Full path of log file
        Dim postingLookup As CacheLookup
        Dim runView As RecordView
        Dim runLookup As CacheLookup
        Dim rowIndex As Integer
        Dim found As Boolean
        Dim index As Integer
        Dim columns As System.Data.DataColumnCollection
        Dim paidDateText As String
        Dim appliedDateText As String

        ' One row per distinct accessor.DocumentKey() value. PaidDate and AppliedDate hold dates as
        ' text, and an empty string means no record of that type has been seen yet. PaidAmount and
        ' AppliedAmount hold the amount from the same record as the date beside them.
        transactions = New System.Data.DataTable
        columns = transactions.Columns
        columns.Add("cId", GetType(Integer))
        columns.Add("Customer", GetType(String))
        columns.Add("apPayD", GetType(System.DateTime))
        columns.Add("PaidDate", GetType(String))
        columns.Add("PaidAmount", GetType(Double))
        columns.Add("AppliedDate", GetType(String))
        columns.Add("AppliedAmount", GetType(Double))
        columns = Nothing

        ' writer exists only when Options.WriteReport is set here, so the later writer calls rely on
        ' Options.WriteReport not changing during the run.
        If Options.WriteReport Then
            writer = New ReportWriter(StringTable.GetString(1208423544), "36")
            logFilePath = writer.GetFilePath()
            writer.WriteHeader()           ' write header to log file
            writer.WriteLine(StringTable.GetString(1208420069))
            If createMode = True Then
                writer.WriteLine("Create appropriate adjustments in batches")
            Else
                writer.WriteLine("Report appropriate adjustments (performed only in create mode)")
            End If
            writer.WriteLine(String.Empty)
        End If

        ' Opens the source file with mode -2. A nonzero status shows a message box and returns 0
        ' before any row is built.
        status = lookup.Open(RecordStore.DataPath & "cp_AnalyzeApPayments", -2)
        If status = 0 Then
            accessor.TrySelectRecord(lookup.FileHandle())
            ' GetFirst and GetNext on key 1 walk the whole file. Records of any type other than 1,
            ' 3 or 11 are read but ignored.
            status = lookup.GetFirst(1, 0)
            While status = 0
                recordType = accessor.JournalType()
                If recordType = 1 Or recordType = 3 Or recordType = 11 Then
                    found = False
                    If transactions.Rows.Count <> 0 Then
                        ' Each record scans the rows linearly for its DocumentKey. Rows are unique
                        ' per key because a new row is added only when no match is found.
                        For rowIndex = 0 To transactions.Rows.Count - 1
                            If CInt(transactions.Rows(rowIndex).Item("cId")) = accessor.DocumentKey() Then
                                found = True
                                ' apPayD keeps the earliest TransactionDate over all three types
                                ' for the key. For example, records dated 5 March and then 2 March
                                ' leave 2 March.
                                If accessor.TransactionDate() < CDate(transactions.Rows(rowIndex).Item("apPayD")) Then transactions.Rows(rowIndex).Item("apPayD") = accessor.TransactionDate()
                                ' For type 3 records PaidDate keeps the latest date and PaidAmount the
                                ' amount from that same record. With equal dates the first record read
                                ' wins because the test is strictly greater.
                                If recordType = 3 Then
                                    ' Dates are stored in the String columns as text and converted
                                    ' back with CDate, so the comparison below is on dates, not
                                    ' strings.
                                    paidDateText = CStr(transactions.Rows(rowIndex).Item("PaidDate"))
                                    If paidDateText = String.Empty Then
                                        transactions.Rows(rowIndex).Item("PaidDate") = accessor.TransactionDate()
                                        transactions.Rows(rowIndex).Item("PaidAmount") = accessor.Amount()
                                    Else
                                        If accessor.TransactionDate() > CDate(transactions.Rows(rowIndex).Item("PaidDate")) Then
                                            transactions.Rows(rowIndex).Item("PaidDate") = accessor.TransactionDate()
                                            transactions.Rows(rowIndex).Item("PaidAmount") = accessor.Amount()
                                        End If
                                    End If
                                End If
                                ' Same rule as above for type 1 records, using AppliedDate and AppliedAmount.
                                If recordType = 1 Then
                                    appliedDateText = CStr(transactions.Rows(rowIndex).Item("AppliedDate"))
                                    If appliedDateText = String.Empty Then
                                        transactions.Rows(rowIndex).Item("AppliedDate") = accessor.TransactionDate()
                                        transactions.Rows(rowIndex).Item("AppliedAmount") = accessor.Amount()
                                    Else
                                        If accessor.TransactionDate() > CDate(transactions.Rows(rowIndex).Item("AppliedDate")) Then
                                            transactions.Rows(rowIndex).Item("AppliedDate") = accessor.TransactionDate()
                                            transactions.Rows(rowIndex).Item("AppliedAmount") = accessor.Amount()
                                        End If
                                    End If
                                End If
                                ' Stops at the first matching row, since at most one row exists
                                ' per key.
                                Exit For
                            End If
                        Next
                    End If
                    ' A key of 0 never gets a row. For type 11 both date columns stay empty. For
                    ' type 3 the paid pair is filled, and otherwise (type 1) the applied pair is
                    ' filled.
                    If Not found And accessor.DocumentKey() <> 0 Then
                        If recordType = 11 Then
                            transactions.Rows.Add(accessor.DocumentKey(), accessor.AccountName(), accessor.TransactionDate(), String.Empty, Decimal.Zero, String.Empty, Decimal.Zero)
                        ElseIf recordType = 3 Then
                            transactions.Rows.Add(accessor.DocumentKey(), accessor.AccountName(), accessor.TransactionDate(), accessor.TransactionDate().ToString, accessor.Amount(), String.Empty, Decimal.Zero)
                        Else
                            transactions.Rows.Add(accessor.DocumentKey(), accessor.AccountName(), accessor.TransactionDate(), String.Empty, Decimal.Zero, accessor.TransactionDate().ToString, accessor.Amount())
                        End If
                    End If
                End If
                status = lookup.GetNext(1, 0)
            End While
            lookup.Close()
            accessor = Nothing
            lookup = Nothing
        Else
            lookup = Nothing
            MsgBox("SELECT ERROR - cp_AnalyzeApPayments " & CStr(status))
            Return 0
        End If

        ' With no rows, the report is closed without a summary and is not opened, and 0 is
        ' returned.
        If transactions.Rows.Count = 0 Then
            If Options.WriteReport Then
                writer.Close()
                writer = Nothing
            End If
            Return 0
        End If

        'Use validated transactions
        postingLookup = New CacheLookup
        slot = New SlotRecord
        runLookup = New CacheLookup
        runView = New RecordView
        status = postingLookup.Open(RecordStore.DataPath & "cp_AnalyzeApPayments_CreateRevPosting", 0)
        If status = 0 Then
            ' The run file is opened only after the posting file opens. On failure the posting
            ' lookup is closed before returning 0.
            status = runLookup.Open(RecordStore.DataPath & "cp_AnalyzeApPayments_CheckRevRunNo", -2)
            If status <> 0 Then
                MsgBox("VIEW ERROR - cp_AnalyzeApPayments_CheckRevRunNo " & CStr(status))
                runLookup = Nothing
                postingLookup.Close()
                postingLookup = Nothing
                If Options.WriteReport Then writer.Close()
                Return 0
            End If
            slot.Open(postingLookup.FileHandle())
            runView.Load(runLookup.FileHandle())
            ' Reads the run record keyed by 1 once. runView then supplies the same field values to
            ' every slot created below.
            runLookup.SetKey(1, 0)
            status = runLookup.GetEqual(0, 0)

            For index = 0 To transactions.Rows.Count - 1
                postingLookup.SetKey(CInt(transactions.Rows(index).Item("cId")), 0)
                ' A nonzero status means the key has no posting under key 4. Only those rows are
                ' reported and counted, and rows that already have a posting are skipped.
                status = postingLookup.GetEqual(4, 0)
                If status <> 0 Then
                    If Options.WriteReport Then writer.WriteLine("Cannot create Adjustment (Revenue Posting): Applying Invoice " & CStr(CInt(transactions.Rows(index).Item("cId"))) & _
                                   " from Customer " & CStr(transactions.Rows(index).Item("Customer")))
                    ' In report mode every missing key is counted. For example, 3 rows where 1
                    ' already has a posting give 2. In create mode a key counts only when Insert
                    ' succeeds.
                    If createMode = True Then
                        slot.CreateNew()
                        With transactions.Rows(index)
                            slot.Priority = CInt(.Item("cId"))
                            ' Nickname is "XX" followed by the key, so key 1502 gives "XX1502".
                            slot.Nickname = "XX" & CStr(slot.Priority())
                            slot.Comment = CStr(.Item("Customer"))
                            slot.Modified = CDate(.Item("apPayD"))
                            ' Expires and Started are set only when the matching date text is
                            ' non-empty. Cost and Progress are always set, and they are 0 for a
                            ' type that was never seen.
                            If CStr(.Item("PaidDate")) <> String.Empty Then slot.Expires = CDate(.Item("PaidDate"))
                            slot.Cost = CDbl(.Item("PaidAmount"))
                            If CStr(.Item("AppliedDate")) <> String.Empty Then slot.Started = CDate(.Item("AppliedDate"))
                            slot.Progress = CDbl(.Item("AppliedAmount"))
                            slot.IsArchived = True
                            slot.Group = runView.IntegerField10
                            slot.Subtitle = runView.StringField6
                            slot.Title = runView.StringField3
                            slot.Owner = runView.StringField4
                            slot.Level = runView.IntegerField1
                            slot.Mode = runView.IntegerField12
                            slot.Tier = runView.IntegerField2
                            slot.Label = runView.StringField15
                            slot.Code = runView.StringField18
                            slot.IsFavorite = False
                            slot.Hint = String.Empty
                            ' Path is taken from the posting lookup's GetStamp before the insert.
                            ' Insert uses key number 4, the same key used by the lookup above.
                            slot.Path = postingLookup.GetStamp()
                            status = postingLookup.Insert(4)
                            If status = 0 Then processedCount = processedCount + 1 'successful save
                        End With
                    Else
                        processedCount = processedCount + 1
                    End If
                End If
            Next
            slot = Nothing
            postingLookup.Close()
            postingLookup = Nothing
            runLookup.Close()
        Else
            ' On this path 0 is returned after a message box, and the report summary below is not
            ' written.
            postingLookup = Nothing
            MsgBox("SELECT ERROR - cp_AnalyzeApPayments_CreateRevPosting " & CStr(status))
            Return 0
        End If
        'End of Use validated transactions

        If Options.WriteReport Then
            writer.WriteLine(String.Empty)
            writer.WriteLine("Successfully processed transactions: " & CStr(processedCount))
            ' The extra report lines are written only when at least one transaction was processed.
            If processedCount > 0 Then
                writer.WriteLine(String.Empty)
                writer.WriteLine(StringTable.GetString(1208424332))
                writer.WriteLine(StringTable.GetString(1208424257))
                writer.WriteLine(StringTable.GetString(1208424185))
                writer.WriteLine(StringTable.GetString(1208424112))
                writer.WriteLine(StringTable.GetString(1208424045))
                writer.WriteLine(StringTable.GetString(1208423975))
                writer.WriteLine(StringTable.GetString(1208445409))
                writer.WriteLine(StringTable.GetString(1208445339))
            End If
            writer.Close()
            writer = Nothing
            ' The report is opened only when something was processed and the log file exists on
            ' disk.
            If processedCount > 0 Then
                If System.IO.File.Exists(logFilePath) Then ReportWriter.OpenReport(logFilePath)
            End If
        End If

        Return processedCount

    End Function

End Module
