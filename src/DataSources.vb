' Four routines scan record files through CacheLookup objects and find entries that meet a
' condition. With applyChanges False they only count the matches; with it True they also change
' the data. Each one opens its files, binds record accessors to the file handles, optionally
' starts a ReportWriter report that records whether changes are applied, walks the records with
' GetFirst and GetNext, closes the files, writes a total line, and opens the report only when that
' total is nonzero. ImportRecords and ImportPairs throw ApplicationException on open failure and
' on any counted step failure. CleanMarkedLines and SyncTable show a MsgBox on open failure and
' return a count instead. Options.WriteReport alone decides whether any report is created.
Imports System.IO

Friend Module RecordImporter

    ''' <summary>
    ''' Looks up each entry of the fileNames.QueueFileName() file in the fileNames.CodeFileName()
    ''' file and counts those whose status equals statusCodes.KeyNotFound(). With applyChanges,
    ''' queueFile.Delete() is called for each counted entry. Returns the count. Throws
    ''' ApplicationException if either open fails or any step fails.
    ''' </summary>
    Friend Function ImportRecords(ByVal applyChanges As Boolean) As Integer
        Dim status As Short
        Dim infoFile As ReportWriter
        ' queueFile is the file being scanned and, with applyChanges, deleted from. codeFile is
        ' only read, to test whether each queue entry's Note() exists as a key.
        Dim queueFile As New CacheLookup
        Dim statusCodes As ComClassExports.PrimaryComServer
        Dim codeFile As CacheLookup
        Dim fileNames As ComClassExports.SecondaryComServer
        Dim failures As Integer
        Dim queue As New RecordQueue
        codeFile = New CacheLookup
        Dim Result As Integer
        Dim InfoFilePath As String
        Dim accessor As New RecordAccessor3
        fileNames = New ComClassExports.SecondaryComServer
        statusCodes = New ComClassExports.PrimaryComServer

        status = 0
        failures = 0
        Result = 0
        infoFile = Nothing
        InfoFilePath = String.Empty
        ' Starting from an empty string means the first matching entry gets a report line unless
        ' its Note() is itself empty, in which case no line is written for it.
        Dim lastID As String = String.Empty

        ' The queue file is opened before the code file. Its failure path therefore has nothing
        ' else to close, while the code file's failure path below must close the queue file before
        ' throwing.
        status = queueFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.QueueFileName(), 0)
        ' Statuses are compared with values from statusCodes rather than literal numbers.
        If (status <> statusCodes.StatusOk()) Then
            Dim message As String = StringTable.GetString(1208419858) & fileNames.QueueFileName() & StringTable.GetString(1208424956) & CStr(status)
            queueFile = Nothing
            fileNames = Nothing
            statusCodes = Nothing
            ' All references are dropped and a collection is forced before the exception leaves,
            ' the same cleanup done on the normal exit path.
            GC.Collect()
            Throw New ApplicationException(message)
        End If
        status = codeFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.CodeFileName(), -2)
        If (status <> statusCodes.StatusOk()) Then
            Dim message As String = StringTable.GetString(1208419858) & fileNames.CodeFileName() & StringTable.GetString(1208424956) & CStr(status)
            codeFile = Nothing
            queueFile.Close()
            queueFile = Nothing
            fileNames = Nothing
            statusCodes = Nothing
            GC.Collect()
            Throw New ApplicationException(message)
        End If
        ' Binding these readers to the file handles lets queue.Note() return a field of whatever
        ' queue record the last positioning call made current.
        queue.SelectRow(queueFile.FileHandle())
        accessor.Attach(codeFile.FileHandle())

        ' The report opens with a line saying whether this is an applying run or a counting run,
        ' so the same total line at the end can be read either way.
        If Options.WriteReport Then
            infoFile = New ReportWriter(StringTable.GetString(1208424938), StringTable.GetString(1208424896))
            InfoFilePath = infoFile.GetFilePath()
            infoFile.WriteHeader()
            infoFile.WriteLine(String.Empty)
            If applyChanges Then
                infoFile.WriteLine(StringTable.GetString(1208424847))
            Else
                infoFile.WriteLine(StringTable.GetString(1208424765))
            End If
            infoFile.WriteLine(String.Empty)
        End If

        ' The status from GetFirst feeds straight into the loop test. An empty queue file that
        ' returns the end-of-file status skips the loop and returns 0.
        status = queueFile.GetFirst(0, 0)

        ' Iteration ends only at the status equal to statusCodes.StatusEndOfFile(). Any other status
        ' that is not statusCodes.StatusOk() is counted as a failure, and the scan moves on.
        Do Until (status = statusCodes.StatusEndOfFile())
            If (status <> statusCodes.StatusOk()) Then
                failures = failures + 1
            Else
                ' The queue entry's Note() becomes the lookup key. Only a KeyNotFound result
                ' counts as a match; any other non-OK status from GetEqual is neither a match nor
                ' a failure.
                codeFile.SetKey(queue.Note(), 0)
                status = codeFile.GetEqual(5, 0)
                If (status = statusCodes.KeyNotFound()) Then
                    ' The report gets one line per run of consecutive entries with the same
                    ' queue.Note() value, but Result counts every matching entry. Result can
                    ' therefore exceed the number of reported lines.
                    If Options.WriteReport AndAlso queue.Note() <> lastID Then
                        infoFile.WriteLine(StringTable.GetString(1208424715) & queue.Note())
                        lastID = queue.Note()
                    End If

                    If applyChanges Then
                        ' Delete acts on the current queue record, the one just tested. Its
                        ' failure is counted but the entry still adds to Result below.
                        status = queueFile.Delete()
                        If (status <> statusCodes.StatusOk()) Then
                            failures = failures + 1
                        End If
                    End If
                    ' For example, three consecutive entries with Note() values A, A, B, all
                    ' absent from the code file, give Result 3 and two report lines.
                    Result = Result + 1
                End If
            End If
            ' This reassignment replaces any status left by GetEqual or Delete, so only the
            ' positioning result controls whether the loop continues.
            status = queueFile.GetNext(0, 0)
        Loop

        ' Both files are closed before the report is finished. The report total therefore reflects
        ' a completed scan, and failed steps included.
        codeFile.Close()
        queueFile.Close()
        codeFile = Nothing
        queueFile = Nothing
        accessor = Nothing
        queue = Nothing
        fileNames = Nothing
        statusCodes = Nothing
        GC.Collect()

        If Options.WriteReport Then
            infoFile.WriteLine(String.Empty)
            infoFile.WriteLine(StringTable.GetString(1208419908) & CStr(Result))
            infoFile.Close()
            infoFile = Nothing
            ' A run with no matches still leaves the report file on disk but does not open it for
            ' viewing.
            If Result <> 0 AndAlso File.Exists(InfoFilePath) Then
                ReportWriter.OpenReport(InfoFilePath)
            End If
        End If

        ' The exception is raised only after the files are closed and the report is written, so a
        ' partial run still leaves a complete report. The caller then gets no count: for example,
        ' two failures give a message starting with "2" instead of a return value.
        If failures <> 0 Then
            Throw New ApplicationException(CStr(failures) & StringTable.GetString(1208419893))
        End If

        Return Result
    End Function

End Module

Friend Module MarkedLineCleaner

    ''' <summary>
    ''' Counts lines of one data file that start or end with a marker text from StringTable and
    ''' returns that count. With applyChanges, each counted line is replaced by its Trim() result
    ''' and written back. String.Trim() without arguments strips white space only. An open failure
    ''' shows a MsgBox and returns 0 without creating a report.
    ''' </summary>
    Friend Function CleanMarkedLines(ByVal applyChanges As Boolean) As Integer
        Dim infoFile As ReportWriter
        Dim dataFile As New CacheLookup
        Dim status As Short
        Dim Result As Integer
        Dim lineReader As New LineReader

        Result = 0
        infoFile = Nothing
        Dim InfoFilePath As String = String.Empty

        status = dataFile.Open(RecordStore.DataPath & StringTable.GetString(1208422469), 0)
        ' Unlike the other importers, success here is tested against the literal 0 rather than a
        ' statusCodes value.
        If (status = 0) Then
            lineReader.Attach(dataFile.FileHandle())

            If Options.WriteReport Then
                infoFile = New ReportWriter(StringTable.GetString(1208422449), StringTable.GetString(1208422418))
                InfoFilePath = infoFile.GetFilePath()
                infoFile.WriteHeader()
                infoFile.WriteLine(String.Empty)
                If applyChanges Then
                    infoFile.WriteLine(StringTable.GetString(1208423396))
                Else
                    infoFile.WriteLine(StringTable.GetString(1208423311))
                End If
                infoFile.WriteLine(String.Empty)
            End If

            status = dataFile.GetFirst(0)

            ' Any nonzero status ends the scan, not only the end-of-file status, and nothing is
            ' counted as a failure.
            Do While (status = 0)
                Dim lineText As String = lineReader.LineText()
                ' A line that both starts and ends with the marker is still counted once, because
                ' one If covers both tests.
                If lineText.StartsWith(StringTable.GetString(1208420069)) Or lineText.EndsWith(StringTable.GetString(1208420069)) Then
                    Result = Result + 1
                    If Options.WriteReport Then
                        ' This reads LineText() before any assignment, so the report shows the
                        ' line as it was before trimming.
                        infoFile.WriteLine(StringTable.GetString(1208423257) & lineReader.LineText() & StringTable.GetString(1208422477))
                    End If
                    If applyChanges Then
                        ' The new text must be assigned into the bound record first, because
                        ' Update writes the current record buffer. Update's status is then
                        ' overwritten by GetNext before the loop test.
                        lineReader.LineText = lineText.Trim()
                        status = dataFile.Update(0, 0)
                    End If
                End If
                status = dataFile.GetNext(0)
            Loop
            dataFile.Close()
            lineReader = Nothing
        Else
            MsgBox(StringTable.GetString(1208423229) & CStr(status))
        End If
        dataFile = Nothing

        ' The IsNot Nothing test covers the open-failure path, where the report was never created
        ' even though Options.WriteReport is set.
        If Options.WriteReport AndAlso infoFile IsNot Nothing Then
            infoFile.WriteLine(String.Empty)
            infoFile.WriteLine(StringTable.GetString(1208419908) & CStr(Result))
            infoFile.Close()
            infoFile = Nothing
            If Result <> 0 AndAlso File.Exists(InfoFilePath) Then
                ReportWriter.OpenReport(InfoFilePath)
            End If
        End If

        Return Result
    End Function

End Module

Friend Module TableSyncer

    ''' <summary>
    ''' First builds one summary row per DocumentKey() from the source file. Then, for each summary
    ''' key with no match in the target file, inserts a new target record filled from that row plus
    ''' fixed fields from one template record. Result counts successful inserts when applying, or
    ''' missing keys on a dry run. Any open failure, or an empty summary, returns 0 with no report.
    ''' </summary>
    Friend Function SyncTable(ByVal applyChanges As Boolean) As Integer
        Dim sourceRecord As RecordAccessor
        Dim summaryTable As DataTable
        Dim targetRecord As BtrieveRecord
        Dim infoFile As ReportWriter
        Dim rowIndex As Integer
        Dim status As Short
        Dim targetFile As CacheLookup
        Dim templateRecord As VersionedRecord
        Dim row As DataRow
        Dim Result As Integer
        Dim sourceFile As New CacheLookup
        sourceRecord = New RecordAccessor
        Result = 0
        infoFile = Nothing
        Dim recordType As Short
        Dim i As Integer
        Dim templateFile As CacheLookup
        Dim InfoFilePath As String = Nothing

        ' One row per key: key, AccountName(), earliest date, then the latest type 4 date text and its Amount()
        ' value, then the latest type 2 date text and its Amount() value.
        summaryTable = New DataTable
        ' The column order matters, because the Rows.Add arrays below fill these columns by
        ' position.
        With summaryTable.Columns
            .Add(StringTable.GetString(1208446168), GetType(Integer))
            .Add(StringTable.GetString(1208446150), GetType(String))
            .Add(StringTable.GetString(1208446133), GetType(DateTime))
            .Add(StringTable.GetString(1208423636), GetType(String))
            .Add(StringTable.GetString(1208423614), GetType(Double))
            .Add(StringTable.GetString(1208423590), GetType(String))
            .Add(StringTable.GetString(1208423568), GetType(Double))
        End With

        status = sourceFile.Open(RecordStore.DataPath & StringTable.GetString(1208422750), -2)
        If status = 0 Then
            sourceRecord.TrySelectRecord(sourceFile.FileHandle())
            status = sourceFile.GetFirst(1, 0)
            Do While status = 0
                recordType = sourceRecord.JournalType()
                ' Only record types 2, 4 and 10 feed the summary. Type 10 contributes key, AccountName()
                ' and date but no value.
                If recordType = 2 Or recordType = 4 Or recordType = 10 Then
                    Dim found As Boolean = False
                    ' Each relevant source record is matched against every existing row in turn,
                    ' so the cost grows with records times keys.
                    If summaryTable.Rows.Count <> 0 Then
                        For rowIndex = 0 To summaryTable.Rows.Count - 1
                            Dim firstDateText As String
                            Dim secondDateText As String
                            If CInt(summaryTable.Rows(rowIndex)(StringTable.GetString(1208446168))) = sourceRecord.DocumentKey() Then
                                found = True
                                ' The third column keeps the earliest TransactionDate() of any type 2, 4 or 10
                                ' record with this key. The type 4 and type 2 columns keep the
                                ' value from the latest record of that type. For example, type 4
                                ' records on day 3 and day 9 leave day 9's Amount() value.
                                If sourceRecord.TransactionDate() < CDate(summaryTable.Rows(rowIndex)(StringTable.GetString(1208446133))) Then
                                    summaryTable.Rows(rowIndex)(StringTable.GetString(1208446133)) = sourceRecord.TransactionDate()
                                End If
                                If recordType = 4 Then
                                    ' An empty date text means no type 4 record has been seen for
                                    ' this key yet. That happens when the row was created by a
                                    ' type 10 or type 2 record.
                                    firstDateText = CStr(summaryTable.Rows(rowIndex)(StringTable.GetString(1208423636)))
                                    If firstDateText = String.Empty Then
                                        ' The DateTime is stored as text in the String column and
                                        ' parsed back with CDate for the comparison below. For
                                        ' example, a row created by a type 10 record on day 5,
                                        ' followed by a type 4 record on day 3, ends with day 3 in
                                        ' both the earliest-date column and the type 4 date
                                        ' column.
                                        summaryTable.Rows(rowIndex)(StringTable.GetString(1208423636)) = sourceRecord.TransactionDate()
                                        summaryTable.Rows(rowIndex)(StringTable.GetString(1208423614)) = sourceRecord.Amount()
                                    ElseIf sourceRecord.TransactionDate() > CDate(summaryTable.Rows(rowIndex)(StringTable.GetString(1208423636))) Then
                                        summaryTable.Rows(rowIndex)(StringTable.GetString(1208423636)) = sourceRecord.TransactionDate()
                                        summaryTable.Rows(rowIndex)(StringTable.GetString(1208423614)) = sourceRecord.Amount()
                                    End If
                                End If
                                If recordType = 2 Then
                                    secondDateText = CStr(summaryTable.Rows(rowIndex)(StringTable.GetString(1208423590)))
                                    If secondDateText = String.Empty Then
                                        summaryTable.Rows(rowIndex)(StringTable.GetString(1208423590)) = sourceRecord.TransactionDate()
                                        summaryTable.Rows(rowIndex)(StringTable.GetString(1208423568)) = sourceRecord.Amount()
                                    ElseIf sourceRecord.TransactionDate() > CDate(summaryTable.Rows(rowIndex)(StringTable.GetString(1208423590))) Then
                                        summaryTable.Rows(rowIndex)(StringTable.GetString(1208423590)) = sourceRecord.TransactionDate()
                                        summaryTable.Rows(rowIndex)(StringTable.GetString(1208423568)) = sourceRecord.Amount()
                                    End If
                                End If
                                ' Rows are only added when no row has the key, so keys are unique
                                ' and the first match is the only one.
                                Exit For
                            End If
                        Next
                    End If
                    ' Not binds looser than =, so this reads Not (DocumentKey() = 0). A key of 0 never gets
                    ' a summary row.
                    If Not found And Not sourceRecord.DocumentKey() = 0 Then
                        ' The first record seen for a key decides which date and value pair starts
                        ' filled. Type 10 leaves both pairs empty with 0, and any type other than
                        ' 10 and 4 reaching here is type 2.
                        If recordType = 10 Then
                            ' The row is created by the first record seen for a key, so AccountName()
                            ' always comes from that record. Later records only update dates and
                            ' values.
                            summaryTable.Rows.Add(New Object() {sourceRecord.DocumentKey(), sourceRecord.AccountName(), sourceRecord.TransactionDate(), String.Empty, 0D, String.Empty, 0D})
                        ElseIf recordType = 4 Then
                            summaryTable.Rows.Add(New Object() {sourceRecord.DocumentKey(), sourceRecord.AccountName(), sourceRecord.TransactionDate(), sourceRecord.TransactionDate().ToString(), sourceRecord.Amount(), String.Empty, 0D})
                        Else
                            summaryTable.Rows.Add(New Object() {sourceRecord.DocumentKey(), sourceRecord.AccountName(), sourceRecord.TransactionDate(), String.Empty, 0D, sourceRecord.TransactionDate().ToString(), sourceRecord.Amount()})
                        End If
                    End If
                End If
                status = sourceFile.GetNext(1, 0)
            Loop
            sourceFile.Close()
            sourceRecord = Nothing
            sourceFile = Nothing
        Else
            sourceFile = Nothing
            MsgBox(StringTable.GetString(1208424465) & CStr(status))
            ' Returning here happens before any report is created, so nothing is written or
            ' opened.
            Return 0
        End If

        ' An empty summary returns before the target file is opened, so no report is created.
        If summaryTable.Rows.Count = 0 Then
            Return 0
        End If

        targetFile = New CacheLookup
        targetRecord = New BtrieveRecord
        templateFile = New CacheLookup
        templateRecord = New VersionedRecord

        status = targetFile.Open(RecordStore.DataPath & StringTable.GetString(1208446107), 0)
        If status = 0 Then
            ' If the template open fails, the already-open target file is closed before returning
            ' 0.
            status = templateFile.Open(RecordStore.DataPath & StringTable.GetString(1208424404), -2)
            If status <> 0 Then
                MsgBox(StringTable.GetString(1208418448) & CStr(status))
                templateFile = Nothing
                targetFile.Close()
                targetFile = Nothing
                Return 0
            End If
            targetRecord.Initialize(targetFile.FileHandle())
            templateRecord.TrySelectRecord(templateFile.FileHandle())

            If Options.WriteReport Then
                infoFile = New ReportWriter(StringTable.GetString(1208446089), StringTable.GetString(1208446068))
                InfoFilePath = infoFile.GetFilePath()
                infoFile.WriteHeader()
                infoFile.WriteLine(String.Empty)
                If applyChanges Then
                    infoFile.WriteLine(StringTable.GetString(1208446046))
                Else
                    infoFile.WriteLine(StringTable.GetString(1208446973))
                End If
                infoFile.WriteLine(String.Empty)
            End If

            ' The template record is looked up once, before the loop. Whatever record this leaves
            ' in templateRecord supplies the same Slot through Code values for every insert.
            templateFile.SetKey(2, 0)
            status = templateFile.GetEqual(0, 0)

            For i = 0 To summaryTable.Rows.Count - 1
                ' Any nonzero status from this lookup counts the key as missing from the target
                ' file.
                targetFile.SetKey(CInt(summaryTable.Rows(i)(StringTable.GetString(1208446168))), 0)
                status = targetFile.GetEqual(5, 0)
                If status <> 0 Then
                    If Options.WriteReport Then
                        infoFile.WriteLine(StringTable.GetString(1208424348) & CStr(targetRecord.Number()) & StringTable.GetString(1208446888) & CStr(CInt(summaryTable.Rows(i)(StringTable.GetString(1208446168)))) & StringTable.GetString(1208446873) & CStr(summaryTable.Rows(i)(StringTable.GetString(1208446150))))
                    End If
                    If applyChanges Then
                        ' Reset clears values left in the shared buffer by the previous insert or
                        ' lookup before new fields are assigned.
                        targetRecord.Reset()
                        row = summaryTable.Rows(i)
                        targetRecord.Number = CInt(row(StringTable.GetString(1208446168)))
                        ' Category is built from the Number assigned on the previous line, so that
                        ' assignment must come first.
                        targetRecord.Category = StringTable.GetString(1208424348) & CStr(targetRecord.Number())
                        targetRecord.Comment = CStr(row(StringTable.GetString(1208446150)))
                        targetRecord.Timestamp = CDate(row(StringTable.GetString(1208446133)))
                        ' The dates are copied only when a record of that type was seen for the
                        ' key; otherwise they keep their Reset value. Total and Rate are always
                        ' set, and are 0 when no such record was seen.
                        If CStr(row(StringTable.GetString(1208423636))) <> String.Empty Then
                            targetRecord.CreatedDate = CDate(row(StringTable.GetString(1208423636)))
                        End If
                        targetRecord.Total = CDbl(row(StringTable.GetString(1208423614)))
                        If CStr(row(StringTable.GetString(1208423590))) <> String.Empty Then
                            targetRecord.ModifiedDate = CDate(row(StringTable.GetString(1208423590)))
                        End If
                        targetRecord.Rate = CDbl(row(StringTable.GetString(1208423568)))
                        targetRecord.IsEnabled = True
                        targetRecord.Slot = templateRecord.Header()
                        targetRecord.Subtitle = templateRecord.Name()
                        targetRecord.Title = templateRecord.Title()
                        targetRecord.Owner = templateRecord.Description()
                        targetRecord.Level = templateRecord.Count()
                        targetRecord.Ordinal = templateRecord.Offset()
                        targetRecord.Index = templateRecord.Index()
                        targetRecord.Tag = templateRecord.Label()
                        targetRecord.Code = templateRecord.Note()
                        targetRecord.IsPosted = False
                        targetRecord.Label = String.Empty
                        targetRecord.Memo = targetFile.GetStamp()
                        ' Only a successful insert raises Result. A failed insert is neither
                        ' counted nor reported beyond the line already written.
                        status = targetFile.Insert(5)
                        If status = 0 Then
                            Result = Result + 1
                        End If
                        row = Nothing
                    Else
                        ' A dry run counts every key missing from the target file, so its total
                        ' can exceed what an applying run inserts.
                        Result = Result + 1
                    End If
                End If
            Next
            targetRecord = Nothing
            targetFile.Close()
            targetFile = Nothing
            templateFile.Close()
        Else
            targetFile = Nothing
            MsgBox(StringTable.GetString(1208420205) & CStr(status))
            Return 0
        End If

        If Options.WriteReport Then
            infoFile.WriteLine(String.Empty)
            infoFile.WriteLine(StringTable.GetString(1208419908) & CStr(Result))
            ' The extra report lines are written only when something was inserted or would be
            ' inserted.
            If Result > 0 Then
                infoFile.WriteLine(String.Empty)
                infoFile.WriteLine(StringTable.GetString(1208424332))
                infoFile.WriteLine(StringTable.GetString(1208424257))
                infoFile.WriteLine(StringTable.GetString(1208424185))
                infoFile.WriteLine(StringTable.GetString(1208424112))
                infoFile.WriteLine(StringTable.GetString(1208424045))
                infoFile.WriteLine(StringTable.GetString(1208423975))
                infoFile.WriteLine(StringTable.GetString(1208445409))
                infoFile.WriteLine(StringTable.GetString(1208445339))
            End If
            infoFile.Close()
            infoFile = Nothing
            If Result <> 0 AndAlso File.Exists(InfoFilePath) Then
                ReportWriter.OpenReport(InfoFilePath)
            End If
        End If

        Return Result
    End Function

End Module

Friend Module PairImporter

    ''' <summary>
    ''' For each source entry with a nonempty Text19(), finds its first linked target and counts targets
    ''' whose Text19() differs. With applyChanges the source value is copied over. Throws when the
    ''' source or link open fails, or when any step failed.
    ''' </summary>
    Friend Function ImportPairs(ByVal applyChanges As Boolean) As Integer
        Dim status As Short
        Dim infoFile As ReportWriter
        Dim sourceFile As New CacheLookup
        Dim linkFile As CacheLookup
        Dim statusCodes As ComClassExports.PrimaryComServer
        Dim sourceRecord As New RecordAccessor
        Dim failures As Integer
        Dim targetFile As New CacheLookup
        Dim Result As Integer
        Dim targetRecord As New RecordAccessor
        linkFile = New CacheLookup
        Dim linkRecord As New EntryReader
        Dim fileNames As New ComClassExports.SecondaryComServer
        statusCodes = New ComClassExports.PrimaryComServer

        status = 0
        Result = 0
        failures = 0
        infoFile = Nothing
        Dim InfoFilePath As String = String.Empty

        ' The same file is opened twice, as sourceFile for the scan and as targetFile for lookups
        ' and updates, each with its own FileHandle() and record accessor.
        status = sourceFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.PrimaryFileSuffix(), -2)
        If (status <> statusCodes.StatusOk()) Then
            sourceFile = Nothing
            Throw New ApplicationException(StringTable.GetString(1208424465) & CStr(status))
        End If
        status = linkFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.SecondaryFileSuffix(), -2)
        If (status <> statusCodes.StatusOk()) Then
            linkFile = Nothing
            sourceFile.Close()
            sourceFile = Nothing
            Throw New ApplicationException(StringTable.GetString(1208425895) & CStr(status))
        End If
        status = targetFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.PrimaryFileSuffix(), 0)
        sourceRecord.TrySelectRecord(sourceFile.FileHandle())
        linkRecord.Attach(linkFile.FileHandle())
        targetRecord.TrySelectRecord(targetFile.FileHandle())

        If Options.WriteReport Then
            infoFile = New ReportWriter(StringTable.GetString(1208443460), StringTable.GetString(1208443432))
            InfoFilePath = infoFile.GetFilePath()
            infoFile.WriteHeader()
            infoFile.WriteLine(String.Empty)
            If applyChanges Then
                infoFile.WriteLine(StringTable.GetString(1208443402))
            Else
                infoFile.WriteLine(StringTable.GetString(1208444347))
            End If
            infoFile.WriteLine(String.Empty)
        End If

        ' The scan reads the source through GetFirst and GetNext with the same arguments. Statuses
        ' from the link and target steps inside the loop do not move it.
        status = sourceFile.GetFirst(1, 0)

        ' Only the status equal to statusCodes.StatusEndOfFile() ends the scan. Other statuses that
        ' are not statusCodes.StatusOk() add a failure and the scan continues.
        Do Until (status = statusCodes.StatusEndOfFile())
            If (status <> statusCodes.StatusOk()) Then
                failures = failures + 1
            ElseIf sourceRecord.Text19().Length > 0 Then
                ' The link lookup key gets two parts: the source's DocumentKey() at position 0 and
                ' the literal 1 at position 4. Both are set before GetEqual.
                linkFile.SetKey(sourceRecord.DocumentKey(), 0)
                linkFile.SetKey(1, 4)
                status = linkFile.GetEqual(1, 0)
                ' Steps through the run of link entries until one has a nonzero ReferenceKey(), the
                ' status stops matching statusCodes.StatusOk(), or DocumentKey() no longer equals the
                ' source key. Only the first entry with a nonzero ReferenceKey() is used.
                Do Until linkRecord.ReferenceKey() <> 0 Or status <> statusCodes.StatusOk() Or linkRecord.DocumentKey() <> sourceRecord.DocumentKey()
                    status = linkFile.GetNext(1, 0)
                Loop
                ' All three conditions are tested again because the inner loop may have stopped on
                ' any one of them. A source entry with no usable link is skipped without counting
                ' a failure.
                If linkRecord.ReferenceKey() <> 0 And status = statusCodes.StatusOk() And linkRecord.DocumentKey() = sourceRecord.DocumentKey() Then
                    targetFile.SetKey(linkRecord.ReferenceKey(), 0)
                    ' The link's ReferenceKey() selects the target record. A failed lookup counts
                    ' as a failure rather than being skipped.
                    status = targetFile.GetEqual(1, 0)
                    If (status = statusCodes.StatusOk()) Then
                        ' The target's Text19() is replaced by the source's Text19() whenever the two
                        ' differ. A dry run counts the difference without writing.
                        If sourceRecord.Text19() <> targetRecord.Text19() Then
                            If Options.WriteReport Then
                                ' The report line is written before any change, so it shows the
                                ' target's old Text19() beside the source value that replaces it.
                                infoFile.WriteLine(StringTable.GetString(1208425594) & CStr(targetRecord.DocumentKey()) & StringTable.GetString(1208446694) & CStr(targetRecord.TransactionDate()) & StringTable.GetString(1208444292) & targetRecord.Text19() & StringTable.GetString(1208444255) & sourceRecord.Text19())
                            End If
                            If applyChanges Then
                                targetRecord.Text19 = sourceRecord.Text19()
                                ' Update writes the target record that GetEqual just made current,
                                ' now holding the copied Text19() value.
                                status = targetFile.Update(1, 0)
                                If (status = statusCodes.StatusOk()) Then
                                    Result = Result + 1
                                Else
                                    failures = failures + 1
                                End If
                            Else
                                Result = Result + 1
                            End If
                        End If
                    Else
                        failures = failures + 1
                    End If
                End If
            End If
            ' This replaces any status from the link or target steps, so only source positioning
            ' decides whether the scan ends.
            status = sourceFile.GetNext(1, 0)
        Loop

        ' All three files are closed before the report is finished and before any failure
        ' exception is raised.
        targetFile.Close()
        targetRecord = Nothing
        targetFile = Nothing
        linkFile.Close()
        linkRecord = Nothing
        linkFile = Nothing
        sourceFile.Close()
        sourceRecord = Nothing
        sourceFile = Nothing
        fileNames = Nothing
        statusCodes = Nothing

        If Options.WriteReport Then
            infoFile.WriteLine(String.Empty)
            infoFile.WriteLine(StringTable.GetString(1208419908) & CStr(Result))
            infoFile.Close()
            infoFile = Nothing
            If Result <> 0 AndAlso File.Exists(InfoFilePath) Then
                ReportWriter.OpenReport(InfoFilePath)
            End If
        End If

        ' As in ImportRecords, failures turn a finished run into an exception after the report is
        ' complete, so the caller gets a message instead of the count.
        If failures <> 0 Then
            Throw New ApplicationException(CStr(failures) & StringTable.GetString(1208419893))
        End If

        Return Result
    End Function

End Module
