Module ReconciliationChecker

    Friend Function CountMismatches(ByVal createMode As Boolean) As Integer

        Dim lookup As New CacheLookup
        Dim status As Short
        Dim writer As ReportWriter
        Dim accessor As New RecordAccessor
        Dim entryLookup As New CacheLookup
        Dim adjustment As Double                   ' Calculated adjustment amount
        Dim statusCodes As ComClassExports.PrimaryComServer
        Dim processedCount As Integer
        Dim keyNumber As Integer
        Dim fileNames As ComClassExports.SecondaryComServer
        Dim reader As New EntryReader
        Dim logFilePath As String                   ' Full path of log file

        fileNames = New ComClassExports.SecondaryComServer
        statusCodes = New ComClassExports.PrimaryComServer
        processedCount = 0
        keyNumber = 0
        adjustment = 0.0
        writer = Nothing
        logFilePath = String.Empty

        ' A failed query throws ApplicationException instead of showing a message and returning 0,
        ' so callers must handle it.
        status = lookup.Open(RecordStore.DataPath & "cp_AnalyzeApPayments_MarkCheckReviewed" & fileNames.PrimaryFileSuffix(), 0)
        If status <> statusCodes.StatusOk() Then
            lookup = Nothing
            fileNames = Nothing
            statusCodes = Nothing
            Throw New ApplicationException("SELECT ERROR - cp_AnalyzeApPayments " & CStr(status))
        End If
        status = entryLookup.Open(RecordStore.DataPath & "cp_AnalyzeApPayments_MarkCheckReviewed" & fileNames.SecondaryFileSuffix(), -2)
        If status <> statusCodes.StatusOk() Then
            ' The first lookup was opened successfully, so Close() is called on it before throwing.
            lookup.Close()
            lookup = Nothing
            entryLookup = Nothing
            fileNames = Nothing
            statusCodes = Nothing
            Throw New ApplicationException("SELECT ERROR - cp_AnalyzeApPayments " & CStr(status))
        End If
        accessor.TrySelectRecord(lookup.FileHandle())
        reader.Attach(entryLookup.FileHandle())

        If Options.WriteReport Then
            writer = New ReportWriter(StringTable.GetString(1208446517), StringTable.GetString(1208446473))
            logFilePath = writer.GetFilePath()
            writer.WriteHeader()           ' write header to log file
            writer.WriteLine(String.Empty)
            If createMode = True Then
                writer.WriteLine(StringTable.GetString(1208443352))
            Else
                writer.WriteLine(StringTable.GetString(1208443276))
            End If
            writer.WriteLine(String.Empty)
        End If

        ' The same key number is used to read the entries and to save the record, so both depend
        ' on RecordStore.DataVersion.
        If RecordStore.DataVersion >= 17 Then
            keyNumber = 3
        Else
            keyNumber = 11
        End If

        lookup.SetKey(4, 0)
        lookup.SetKey(0, 2)
        lookup.SetKey("cp_AnalyzeApPayments_MarkCheckReviewed", 1, 4)

        status = lookup.GetGreaterOrEqual(7, 0)
        ' The loop stops at the first record whose JournalType() is not 4, and records with 4 after it are
        ' not visited.
        While status = statusCodes.StatusOk() And accessor.JournalType() = 4
            ' Only records whose Balance() is exactly 0.0 are checked.
            If accessor.Balance() = 0.0 Then
                adjustment = 0.0
                ' Adds up the negated reader.Amount() of every entry whose reader.DocumentKey() matches
                ' accessor.DocumentKey(), stopping at the first entry that doesn't. Entries of 40.25 and
                ' 59.75 give -100.
                entryLookup.SetKey(accessor.DocumentKey(), 0)
                status = entryLookup.GetGreaterOrEqual(keyNumber, 0)
                While status = statusCodes.StatusOk() And reader.DocumentKey() = accessor.DocumentKey()
                    adjustment = adjustment - reader.Amount()
                    status = entryLookup.GetNext(keyNumber, 0)
                End While
                ' Rounding to 5 places turns leftover floating-point residue such as 1E-17 into 0,
                ' so entries that sum to zero produce no adjustment.
                adjustment = Math.Round(adjustment, 5)
                If adjustment <> 0.0 Then
                    If Options.WriteReport Then writer.WriteLine("Cust invoice = " & CStr(accessor.DocumentKey()) & _
                                          " cs = " & accessor.AccountName() & _
                                          " apPayD = " & CStr(accessor.TransactionDate()))
                    If createMode = True Then
                        accessor.Balance = adjustment
                        status = lookup.Update(keyNumber, 0)
                        ' Only a successful save is counted in create mode, while report mode
                        ' counts every mismatch found.
                        If status = statusCodes.StatusOk() Then processedCount = processedCount + 1
                    Else
                        processedCount = processedCount + 1
                    End If
                End If
            End If
            status = lookup.GetNext(7, 0)
        End While

        entryLookup.Close()
        reader = Nothing
        entryLookup = Nothing
        lookup.Close()
        accessor = Nothing
        lookup = Nothing
        statusCodes = Nothing
        fileNames = Nothing

        If Options.WriteReport Then
            ' writer exists only if Options.WriteReport was set at the start, so this relies on it being
            ' unchanged.
            writer.WriteLine(String.Empty)
            writer.WriteLine("Successfully processed transactions: " & CStr(processedCount))
            writer.Close()
            writer = Nothing
            If processedCount <> 0 Then
                If System.IO.File.Exists(logFilePath) Then ReportWriter.OpenReport(logFilePath)
            End If
        End If

        Return processedCount

    End Function

End Module
