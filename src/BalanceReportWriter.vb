Imports System.IO

Module BalanceReportWriter
    Friend Function WriteBalanceReport(ApplyChanges As Boolean) As Integer
        Dim Ledger_File As CacheLookup = New CacheLookup
        Dim Status As Short
        Dim Audit_File As ReportWriter
        Dim Account_Info As RecordAccessor = New RecordAccessor
        Dim RunningTotal As Double
        Dim Entry_File As CacheLookup = New CacheLookup
        Dim StatusCodes As ComClassExports.PrimaryComServer
        Dim CorrectedCount, KeyNumber As Integer
        Dim FileNames As ComClassExports.SecondaryComServer
        Dim Entry_Reader As EntryReader = New EntryReader
        FileNames = New ComClassExports.SecondaryComServer
        StatusCodes = New ComClassExports.PrimaryComServer
        CorrectedCount = 0
        KeyNumber = 0
        RunningTotal = 0
        Audit_File = Nothing
        Dim AuditFileName As String = String.Empty

        Status = Ledger_File.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & FileNames.PrimaryFileSuffix(), 0)
        ' Failures here throw instead of showing a message, so the caller must catch
        ' ApplicationException.
        If Status <> StatusCodes.StatusOk() Then
            Ledger_File = Nothing
            FileNames = Nothing
            StatusCodes = Nothing
            Throw New ApplicationException(StringTable.GetString(1208424465) & CStr(Status))
        End If
        Status = Entry_File.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & FileNames.SecondaryFileSuffix(), -2)
        If Status <> StatusCodes.StatusOk() Then
            ' The ledger is already open, so it is closed before throwing.
            Ledger_File.Close()
            Ledger_File = Nothing
            Entry_File = Nothing
            FileNames = Nothing
            StatusCodes = Nothing
            Throw New ApplicationException(StringTable.GetString(1208424465) & CStr(Status))
        End If
        Account_Info.TrySelectRecord(Ledger_File.FileHandle())
        Entry_Reader.Attach(Entry_File.FileHandle())

        If Options.AuditTrail Then
            'Here we set up the Audit File
            Audit_File = New ReportWriter(StringTable.GetString(1208443205), StringTable.GetString(1208443164))
            AuditFileName = Audit_File.GetFilePath()
            Audit_File.WriteHeader()
            Audit_File.WriteLine("")
            If ApplyChanges Then
                Audit_File.WriteLine(StringTable.GetString(1208443118))
            Else
                Audit_File.WriteLine(StringTable.GetString(1208443045))
            End If
            Audit_File.WriteLine("")
        End If

        ' This one key number drives both the entry reads and the ledger write below.
        If RecordStore.DataVersion >= 17 Then
            KeyNumber = 3
        Else
            KeyNumber = 11
        End If

        Ledger_File.SetKey(3, 0)
        Ledger_File.SetKey(0, 2)
        Ledger_File.SetKey(StringTable.GetString(1208425602), 1, 4)
        Status = Ledger_File.GetGreaterOrEqual(7, 0)
        ' The scan ends at end of file or at the first record that is not type 3. Only the run of
        ' type-3 records reached from the start position under key 7 is visited.
        Do Until Status <> StatusCodes.StatusOk() Or Account_Info.JournalType() <> 3
            ' Only accounts showing a zero balance are recalculated. Non-zero balances are never
            ' touched.
            If Account_Info.Balance() = 0 Then
                RunningTotal = 0
                Entry_File.SetKey(Account_Info.DocumentKey(), 0)
                Status = Entry_File.GetGreaterOrEqual(KeyNumber, 0)
                ' Entries are read from the first key at or above the account number until another
                ' account's entry appears. This needs one account's entries to sit together in
                ' this order.
                Do Until Status <> StatusCodes.StatusOk() Or Entry_Reader.DocumentKey() <> Account_Info.DocumentKey()
                    ' Amounts are subtracted, so entries of 100 and -25.5 give a balance of -74.5.
                    RunningTotal -= Entry_Reader.Amount()
                    Status = Entry_File.GetNext(KeyNumber, 0)
                Loop
                ' Rounding to 5 places turns tiny floating remainders such as 1E-12 into 0, so
                ' those accounts are skipped.
                RunningTotal = Math.Round(RunningTotal, 5)
                If RunningTotal <> 0 Then
                    If Options.AuditTrail Then
                        Audit_File.WriteLine(StringTable.GetString(1208425594) & CStr(Account_Info.DocumentKey()) &
                                             StringTable.GetString(1208443224) & Account_Info.AccountName() &
                                             StringTable.GetString(1208446694) & CStr(Account_Info.TransactionDate()) &
                                             StringTable.GetString(1208442996) & CStr(RunningTotal))
                    End If
                    If ApplyChanges Then
                        Account_Info.Balance = RunningTotal
                        Status = Ledger_File.Update(KeyNumber, 0)
                        If Status = StatusCodes.StatusOk() Then
                            CorrectedCount = CorrectedCount + 1
                        End If
                    Else
                        ' In preview the count is the number of balances that would be written.
                        CorrectedCount = CorrectedCount + 1
                    End If
                End If
            End If
            Status = Ledger_File.GetNext(7, 0)
        Loop
        Entry_File.Close()
        Entry_Reader = Nothing
        Entry_File = Nothing
        Ledger_File.Close()
        Account_Info = Nothing
        Ledger_File = Nothing
        StatusCodes = Nothing
        FileNames = Nothing

        If Options.AuditTrail Then
            Audit_File.WriteLine("")
            Audit_File.WriteLine(StringTable.GetString(1208419908) & CStr(CorrectedCount))
            Audit_File.Close()
            Audit_File = Nothing
            If CorrectedCount <> 0 AndAlso File.Exists(AuditFileName) Then
                ReportWriter.OpenReport(AuditFileName)
            End If
        End If
        Return CorrectedCount
    End Function
End Module
