''' <summary>
''' Finds type-7 journal entries that have no link number and either reports them or repairs them
''' using the journal detail file. ProcessRecords opens both files, optionally starts a report,
''' moves the journal to the first type-7 key and walks forward until the type changes or the file
''' ends. Each unlinked entry is looked up by its document key in the detail file: a match supplies
''' the missing link, and a missing key leads to deletion of the entry. A failed open throws at
''' once. Per-record errors are thrown as one ApplicationException only after both files are closed
''' and the report is finished.
''' </summary>
Friend Module RecordProcessor

    ''' <summary>
    ''' With fixErrors False nothing is written, and the result counts entries that have a matching
    ''' detail record; entries whose key is missing are reported but not counted. With fixErrors
    ''' True the result counts successful updates plus successful deletes. For example, two matches
    ''' and one missing key give 2 in report mode and 3 in fix mode when every write succeeds.
    ''' </summary>
    Friend Function ProcessRecords(ByVal fixErrors As Boolean) As Integer
        Dim status As Short
        Dim report As ReportWriter
        Dim entryFile As New CacheLookup
        Dim entry As New RecordAccessor
        Dim statusCodes As PrimaryComServer
        Dim fixedCount As Integer
        Dim detailFile As New CacheLookup
        Dim errorCount As Integer
        Dim reportPath As String
        Dim detail As New EntryReader
        Dim fileNames As New SecondaryComServer

        statusCodes = New PrimaryComServer
        status = 0
        fixedCount = 0
        errorCount = 0
        report = Nothing
        reportPath = String.Empty

        ' A failure here throws before the detail file or the report exists, so only this object
        ' needs releasing.
        status = entryFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.JournalFileName(), 0)
        If status <> statusCodes.StatusOk() Then
            entryFile = Nothing
            Throw New ApplicationException(StringTable.GetString(1208424465) & CStr(status))
        End If

        ' The journal is already open at this point, so it is closed before the exception is
        ' thrown.
        status = detailFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.JournalDetailFileName(), -2)
        If status <> statusCodes.StatusOk() Then
            detailFile = Nothing
            entryFile.Close()
            entryFile = Nothing
            Throw New ApplicationException(StringTable.GetString(1208425895) & CStr(status))
        End If

        ' entry and detail are bound to the file handles, so their properties show whatever record
        ' each file last read.
        entry.TrySelectRecord(entryFile.FileHandle())
        detail.Attach(detailFile.FileHandle())

        ' Every later use of report is guarded by the same Options.WriteReport test, because
        ' report stays Nothing when the flag is off.
        If Options.WriteReport Then
            report = New ReportWriter(StringTable.GetString(1208425850), StringTable.GetString(1208425821))
            reportPath = report.GetFilePath()
            report.WriteHeader()
            report.WriteLine(String.Empty)
            If fixErrors Then
                report.WriteLine(StringTable.GetString(1208425769))
            Else
                report.WriteLine(StringTable.GetString(1208425662))
            End If
            report.WriteLine(String.Empty)
        End If

        ' The three SetKey calls build the search key. GetGreaterOrEqual then lands on the first
        ' journal record at or after that key.
        entryFile.SetKey(7, 0)
        entryFile.SetKey(0, 2)
        entryFile.SetKey(StringTable.GetString(1208425602), 1, 4)

        status = entryFile.GetGreaterOrEqual(7, 0)

        ' The scan covers only the run of records that the key-7 search reaches, and it stops at
        ' the first record of another journal type.
        While Not (status = statusCodes.StatusEndOfFile()) And entry.JournalType() = 7

            ' A failed read counts as an error, but the loop still moves on with GetNext.
            If status <> statusCodes.StatusOk() Then
                errorCount += 1
            ElseIf entry.LinkNumber() = 0 Then
                ' The detail key is built from the entry's document key and a zero segment.
                ' GetEqual then loads the exact match into detail.
                detailFile.SetKey(entry.DocumentKey(), 0)
                detailFile.SetKey(0, 4)
                status = detailFile.GetEqual(1, 0)

                If status = statusCodes.StatusOk() Then
                    If Options.WriteReport Then
                        If fixErrors Then
                            report.WriteLine(StringTable.GetString(1208425594) & CStr(entry.DocumentKey()) & StringTable.GetString(1208425579))
                        Else
                            report.WriteLine(StringTable.GetString(1208425594) & CStr(entry.DocumentKey()))
                        End If
                    End If

                    ' A failed update is counted as an error, not as fixed.
                    If fixErrors Then
                        ' detail.EntryId holds the record that GetEqual just loaded. Update writes
                        ' the journal's current record back with the new link.
                        entry.LinkNumber = detail.EntryId()
                        status = entryFile.Update(7, 0)
                        If status = statusCodes.StatusOk() Then
                            fixedCount += 1
                        Else
                            errorCount += 1
                        End If
                    Else
                        ' In report-only mode, each matched entry is counted as one that a fix run
                        ' would repair.
                        fixedCount += 1
                    End If

                ElseIf status = statusCodes.KeyNotFound() Then
                    If Options.WriteReport Then
                        If fixErrors Then
                            report.WriteLine(StringTable.GetString(1208425594) & CStr(entry.DocumentKey()) & StringTable.GetString(1208425564))
                        Else
                            report.WriteLine(StringTable.GetString(1208425594) & CStr(entry.DocumentKey()))
                        End If
                    End If

                    If fixErrors Then
                        status = entryFile.Delete()
                        If status = statusCodes.StatusOk() Then
                            fixedCount += 1
                        Else
                            errorCount += 1
                        End If
                    End If

                Else
                    ' Any other lookup status counts as an error, and the entry is left unchanged.
                    errorCount += 1
                End If
            End If

            ' status is overwritten here, so results from the detail lookup, the update or the
            ' delete never reach the loop test.
            status = entryFile.GetNext(7, 0)
        End While

        ' Both files are closed before the summary is written and before any error exception, so
        ' an error does not leave them open.
        detailFile.Close()
        detail = Nothing
        detailFile = Nothing
        entryFile.Close()
        entry = Nothing
        entryFile = Nothing
        fileNames = Nothing
        statusCodes = Nothing

        If Options.WriteReport Then
            report.WriteLine(String.Empty)
            report.WriteLine(StringTable.GetString(1208419908) & CStr(fixedCount))
            report.Close()
            report = Nothing
            ' The report is opened for viewing only when something was counted and the file still
            ' exists at the path captured when the report was created.
            If fixedCount <> 0 AndAlso System.IO.File.Exists(reportPath) Then
                ReportWriter.OpenReport(reportPath)
            End If
        End If

        ' This is thrown after cleanup and after the report is closed, so the caller receives no
        ' fixed count, although the report already contains it.
        If errorCount <> 0 Then
            Throw New ApplicationException(CStr(errorCount) & StringTable.GetString(1208419893))
        End If

        Return fixedCount
    End Function

End Module
