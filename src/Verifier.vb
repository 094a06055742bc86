' Finds history records and payment records that have no matching entry in the balance-info file.
' VerifyRecords looks up each history record's Priority on key 2, and VerifyIndexes looks up each
' payment record's Number on key 1. Each missing entry is counted. In apply mode a new
' balance-info record is inserted, numbered on from the Start of the balance file's last record.
' VerifyRecords also writes a report when reporting is on. Both functions throw
' ApplicationException when a file cannot be opened, and again after closing everything if any
' read, update or insert failed. In that case the count is not returned.
Imports System.IO
Imports System.Diagnostics.Process

Module Verifier

    Friend Function VerifyRecords(ByVal applyChanges As Boolean) As Integer
        Dim status As Short
        Dim balanceFile As New CacheLookup()
        Dim report As ReportWriter
        Dim balanceRecord As New SummaryRecord()
        Dim historyFile As New CacheLookup()
        Dim historyRecord As New SlotRecord()
        Dim statusCodes As ComClassExports.PrimaryComServer

        Dim errorCount, lastId As Integer
        Dim fixedCount As Integer
        Dim reportPath As String = String.Empty

        Dim fileNames As New ComClassExports.SecondaryComServer()
        statusCodes = New ComClassExports.PrimaryComServer()

        status = 0
        errorCount = 0
        fixedCount = 0
        lastId = 0
        report = Nothing

        status = balanceFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.BalanceInfoFile(), 0)
        If status <> statusCodes.StatusOk() Then
            'Error
            balanceFile = Nothing
            Throw New System.ApplicationException(StringTable.GetString(1208420296) + CStr(status))
        End If

        status = historyFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.HistoryFile(), 0)
        If status <> statusCodes.StatusOk() Then
            'Error

            balanceFile.Close()
            balanceFile = Nothing
            historyFile = Nothing
            Throw New System.ApplicationException(StringTable.GetString(1208420251) + CStr(status))
        End If

        ' Binds the record objects to the open handles. Their properties then read the buffers
        ' that GetFirst, GetLast, GetEqual and GetNext fill.
        balanceRecord.Load(balanceFile.FileHandle())
        historyRecord.Open(historyFile.FileHandle())

        '##################################################
        ' Print Version Report Header
        '##################################################
        If Options.WriteReport Then
            ' Create a Version Check File
            report = New ReportWriter(StringTable.GetString(1208423183), StringTable.GetString(1208423152))
            reportPath = report.GetFilePath()

            report.WriteHeader()
            report.WriteLine(String.Empty)
            If applyChanges = True Then
                report.WriteLine(String.Empty)
            End If
            If applyChanges = True Then
                report.WriteLine(StringTable.GetString(1208423119))
            Else
                report.WriteLine(StringTable.GetString(1208423049))
            End If
        End If

        '*************************************************************
        ' Process Open History
        '*************************************************************

        'Position to the first record

        status = historyFile.GetFirst(0, 0)


        balanceFile.GetLast(0, 0)

        ' Takes the Start of the last balance record in key 0 order as the numbering base. If it
        ' is 57, the inserts get 58, 59 and so on.
        lastId = balanceRecord.Start

        ' Only end-of-file ends the loop. Any other bad status is counted as an error, and the
        ' next record is still requested.
        Do While status <> statusCodes.StatusEndOfFile()
            If status <> statusCodes.StatusOk() Then
                errorCount += 1
            Else

                '*************************************************************
                ' Search if open or payment info is in history
                '***************************************************************
                balanceFile.SetKey(historyRecord.Priority(), 0)
                balanceFile.SetKey(0, 4)
                ' Exact lookup on key 2, using the history Priority at offset 0 and zero at offset
                ' 4. Any status other than OK counts as a missing entry.
                status = balanceFile.GetEqual(2, 0)

                If status <> statusCodes.StatusOk() Then
                    If Options.WriteReport Then
                        '#########################################################################
                        ' Print Version Check File
                        '#########################################################################
                        report.WriteLine(StringTable.GetString(1208423003) + historyRecord.Nickname() & StringTable.GetString(1208422987) & CStr(lastId))
                    End If

                    If applyChanges = True Then
                        '###########################################################
                        ' INSERT Balance Info into the Balance Info Table
                        '############################################################
                        If historyRecord.Comment() = String.Empty Then
                            historyRecord.Comment = StringTable.GetString(1208422952)
                            status = historyFile.Update(0, 0)
                            If status <> statusCodes.StatusOk() Then
                                errorCount += 1
                            End If
                        End If

                        ' The number is taken before the insert, so a failed insert still uses it
                        ' up, and the next insert gets the number after it.
                        lastId += 1

                        ' Clears the buffer, which still holds the last record read. Fields that
                        ' are not set below then do not carry over into the new record.
                        balanceRecord.ClearRecord()

                        balanceRecord.Start = lastId
                        balanceRecord.Span = 0
                        balanceRecord.Description = historyRecord.Comment()
                        balanceRecord.Title = StringTable.GetString(1208422936)
                        ' In this file the history Priority goes into End and Step is 0.
                        ' VerifyIndexes does the reverse, storing the payment Number in Step with
                        ' End 0.
                        balanceRecord.[End] = historyRecord.Priority()
                        balanceRecord.[Step] = 0
                        balanceRecord.Footer = balanceFile.GetStamp()
                        status = balanceFile.Insert(2)


                        If status <> statusCodes.StatusOk() Then
                            errorCount += 1
                        End If
                    End If
                    ' Counts every missing entry in both modes, even when the update or insert
                    ' above failed.
                    fixedCount += 1
                End If

            End If
            status = historyFile.GetNext(0, 0)
        Loop

        '*****************************************************
        ' Close Files
        '******************************************************
        historyFile.Close()
        historyRecord = Nothing
        historyFile = Nothing
        balanceFile.Close()
        balanceRecord = Nothing
        balanceFile = Nothing
        fileNames = Nothing
        statusCodes = Nothing

        ' report was created whenever WriteReport is on, so it is not Nothing here.
        If Options.WriteReport Then
            report.WriteLine(String.Empty)

            report.WriteLine(StringTable.GetString(1208419908) & CStr(fixedCount))
            report.Close()
            report = Nothing

            If fixedCount <> 0 Then
                If System.IO.File.Exists(reportPath) Then
                    ReportWriter.OpenReport(reportPath)
                End If
            End If

        End If

        ' Thrown after the files and report are closed. A caller gets the error count in the
        ' message instead of fixedCount.
        If errorCount > 0 Then
            Throw New System.ApplicationException((CStr(errorCount) + StringTable.GetString(1208419893)))
        End If

        Return fixedCount

    End Function

    Friend Function VerifyIndexes(ByVal applyChanges As Boolean) As Integer
        Dim status As Short
        Dim balanceFile As New CacheLookup()
        Dim balanceRecord As New SummaryRecord()
        Dim paymentFile As New CacheLookup()
        Dim statusCodes As ComClassExports.PrimaryComServer
        Dim paymentRecord As New BtrieveRecord()
        Dim errorCount, lastId, fixedCount As Integer
        Dim fileNames As ComClassExports.SecondaryComServer


        fileNames = New ComClassExports.SecondaryComServer()
        statusCodes = New ComClassExports.PrimaryComServer()
        status = 0
        errorCount = 0
        fixedCount = 0
        lastId = 0

        status = balanceFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.BalanceInfoFile(), 0)
        If status <> statusCodes.StatusOk() Then
            'Error
            balanceFile = Nothing
            ' Same open-failure handling as VerifyRecords. This function writes no report, so only
            ' the exception shows problems.
            Throw New System.ApplicationException(StringTable.GetString(1208420296) + CStr(status))
        End If

        ' Open File
        status = paymentFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.PaymentFile(), 0)
        If status <> statusCodes.StatusOk() Then
            'Error
            balanceFile.Close()
            balanceFile = Nothing
            paymentFile = Nothing
            Throw New System.ApplicationException(StringTable.GetString(1208420205) + CStr(status))
        End If

        balanceRecord.Load(balanceFile.FileHandle())
        paymentRecord.Initialize(paymentFile.FileHandle())

        '*************************************************************
        ' Process Open History
        '*************************************************************

        'Position to the first record

        status = paymentFile.GetFirst(0, 0)
        balanceFile.GetLast(0, 0)

        ' The same numbering base as VerifyRecords. If both functions run with apply on, the
        ' second one reads the Start left by the first one's inserts.
        lastId = balanceRecord.Start


        Do While status <> statusCodes.StatusEndOfFile()
            If status <> statusCodes.StatusOk() Then
                errorCount += 1
            Else

                '*************************************************************
                ' Search if open or payment info is in history
                '***************************************************************
                balanceFile.SetKey(paymentRecord.Number(), 0)
                balanceFile.SetKey(0, 4)
                ' Exact lookup on key 1, using the payment Number at offset 0 and zero at offset
                ' 4. Any status other than OK counts as missing.
                status = balanceFile.GetEqual(1, 0)

                If status <> statusCodes.StatusOk() Then

                    If applyChanges = True Then
                        '###########################################################
                        ' INSERT Balance Info into the Balance Info Table
                        '############################################################
                        If paymentRecord.Comment() = String.Empty Then
                            ' The default comment is saved back to the payment record first, so
                            ' the new balance entry's Description is never empty.
                            paymentRecord.Comment = StringTable.GetString(1208422952)
                            status = paymentFile.Update(0, 0)
                            If status <> statusCodes.StatusOk() Then
                                errorCount += 1
                            End If
                        End If

                        lastId += 1
                        balanceRecord.ClearRecord()

                        balanceRecord.Start = lastId
                        balanceRecord.Span = 0
                        balanceRecord.Title = StringTable.GetString(1208422922)
                        balanceRecord.Description = paymentRecord.Comment()
                        balanceRecord.[End] = 0
                        ' The payment Number goes into Step, while End stays 0.
                        balanceRecord.[Step] = paymentRecord.Number()

                        balanceRecord.Footer = balanceFile.GetStamp()
                        status = balanceFile.Insert(1)
                        If status <> statusCodes.StatusOk() Then
                            errorCount += 1
                        End If
                    End If
                    ' Counted in both modes, whether or not the insert succeeded.
                    fixedCount += 1
                End If
            End If
            status = paymentFile.GetNext(0, 0)
        Loop

        ' Close Files

        paymentFile.Close()
        paymentRecord = Nothing
        paymentFile = Nothing
        balanceFile.Close()
        balanceRecord = Nothing
        balanceFile = Nothing
        fileNames = Nothing
        statusCodes = Nothing

        If errorCount > 0 Then
            ' Raised after both files are closed. It replaces the return value whenever any record
            ' read, update or insert failed.
            Throw New System.ApplicationException((CStr(errorCount) + StringTable.GetString(1208419893)))
        End If

        Return fixedCount

    End Function

End Module
