' Two table checks that share one pattern: open the tables by path under RecordStore.DataPath, tie
' record objects to their file handles, optionally start a report, scan one table until it returns
' the end-of-file status, then close everything, finish the report and throw if any read, delete
' or insert failed. CheckConsistency scans the view table and counts view records whose Priority
' finds no slot record or whose Flags find no summary record, deleting them when fix is set.
' ReconcileRecords scans the summary table and counts summary records with a zero Span and
' non-zero End that have no matching view record, inserting one when fix is set.
Imports System.IO

Module ConsistencyChecker
    ''' <summary>
    ''' Returns the number of view records with a missing slot or summary link. That count is the
    ''' same in both modes; fix only decides whether those records are deleted. Read and delete
    ''' failures go to errorCount, which becomes an exception only after the tables are closed and
    ''' the report is finished, so the report still shows the total.
    ''' </summary>
    Friend Function CheckConsistency(ByVal fix As Boolean) As Integer
        'Checks every record of the view table against its linked slot and summary records.
        Dim status As Short
        Dim viewTable As New CacheLookup
        Dim report As ReportWriter
        Dim slotTable As CacheLookup
        Dim statusCodes As ComClassExports.PrimaryComServer
        Dim summaryTable As CacheLookup
        Dim badCount As Integer
        Dim errorCount As Integer
        Dim view As New RecordView3
        Dim removeRecord As Boolean
        Dim fileNames As ComClassExports.SecondaryComServer
        Dim reportPath As String
        Dim summary As New SummaryRecord
        Dim slot As New SlotRecord

        summaryTable = New CacheLookup
        slotTable = New CacheLookup
        fileNames = New ComClassExports.SecondaryComServer
        statusCodes = New ComClassExports.PrimaryComServer

        status = 0
        errorCount = 0
        badCount = 0
        removeRecord = False
        report = Nothing
        reportPath = String.Empty

        'to open the tables.
        status = viewTable.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.RecordViewTable, 0)
        If status <> statusCodes.StatusOk Then
            viewTable = Nothing
            Throw New System.ApplicationException(StringTable.GetString(1208425444) & CStr(status))
        End If

        status = slotTable.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.SlotTable, -2)
        If status <> statusCodes.StatusOk Then
            viewTable.Close()
            viewTable = Nothing
            slotTable = Nothing
            Throw New System.ApplicationException(StringTable.GetString(1208420251) & CStr(status))
        End If

        status = summaryTable.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.SummaryTable, -2)
        If status <> statusCodes.StatusOk Then
            viewTable.Close()
            slotTable.Close()
            viewTable = Nothing
            slotTable = Nothing
            summaryTable = Nothing
            Throw New System.ApplicationException(StringTable.GetString(1208420296) & CStr(status))
        End If

        ' The record objects are tied to the file handles after the opens and before the scan,
        ' because the loop reads view.Priority, view.Flags, view.Label and view.Tag straight after
        ' each positioning call on viewTable.
        view.Activate(viewTable.FileHandle)
        slot.Open(slotTable.FileHandle)
        summary.Load(summaryTable.FileHandle)

        If Options.CreateReport Then
            report = New ReportWriter(StringTable.GetString(1208425399), StringTable.GetString(1208425367))
            reportPath = report.GetFilePath()
            report.WriteHeader()
            report.WriteLine(String.Empty)
            If fix Then
                report.WriteLine(StringTable.GetString(1208425307))
            Else
                report.WriteLine(StringTable.GetString(1208425205))
            End If
        End If

        status = viewTable.GetFirst(0, 0)
        ' The loop ends only on the end-of-file status. Any other non-OK status from GetFirst or
        ' GetNext is counted as an error, and the scan moves on to the next record.
        While status <> statusCodes.StatusEndOfFile
            removeRecord = False
            If status <> statusCodes.StatusOk Then
                errorCount = errorCount + 1
            Else
                'to find the linked records
                slotTable.SetKey(view.Priority, 0)
                ' The summary lookup on view.Flags runs only when the slot is found, so a record
                ' that lacks both links is counted once, not twice.
                status = slotTable.GetEqual(4, 0)
                If status <> statusCodes.StatusOk Then
                    badCount = badCount + 1
                    If fix Then
                        removeRecord = True
                    End If
                Else
                    summaryTable.SetKey(view.Flags, 0)
                    status = summaryTable.GetEqual(0, 0)
                    If status <> statusCodes.StatusOk Then
                        badCount = badCount + 1
                        If fix Then
                            removeRecord = True
                        End If
                    End If
                End If
            End If

            ' removeRecord is set only when fix is True. In check-only mode nothing is deleted and
            ' no per-record line is written, so the report holds only its header lines and the
            ' total.
            If removeRecord Then
                If Options.CreateReport Then
                    report.WriteLine(view.Label & StringTable.GetString(1208420069) & view.Tag)
                End If
                status = viewTable.Delete()
                If status <> statusCodes.StatusOk Then
                    errorCount = errorCount + 1
                End If
            End If

            ' The lookups above overwrite status, but GetNext resets it here, so the While test
            ' only ever sees viewTable's own status.
            status = viewTable.GetNext(0, 0)
        End While

        viewTable.Close()
        view = Nothing
        viewTable = Nothing
        slotTable.Close()
        slot = Nothing
        slotTable = Nothing
        summaryTable.Close()
        summary = Nothing
        summaryTable = Nothing
        fileNames = Nothing
        statusCodes = Nothing

        If Options.CreateReport Then
            report.WriteLine(String.Empty)
            report.WriteLine(StringTable.GetString(1208419908) & CStr(badCount))
            report.Close()
            report = Nothing
            If badCount <> 0 AndAlso File.Exists(reportPath) Then
                ReportWriter.OpenReport(reportPath)
            End If
        End If

        If errorCount <> 0 Then
            Throw New System.ApplicationException(CStr(errorCount) & StringTable.GetString(1208419893))
        End If

        Return badCount
    End Function
End Module

Module RecordReconciler
    ''' <summary>
    ''' Returns the number of summary records that have a zero Span, a non-zero End and no matching
    ''' view record. The count is the same whether or not fix is set; with fix, each such record
    ''' also gets a new view record.
    ''' </summary>
    Friend Function ReconcileRecords(ByVal fix As Boolean) As Integer
        'Adds the view records that are missing for summary records.
        Dim report As ReportWriter
        Dim viewTable As CacheLookup
        Dim status As Short
        Dim view As RecordView3
        Dim summary As SummaryRecord
        Dim summaryTable As New CacheLookup
        Dim statusCodes As ComClassExports.PrimaryComServer
        Dim errorCount As Integer
        Dim addedCount As Integer
        Dim reportPath As String
        Dim fileNames As New ComClassExports.SecondaryComServer
        Dim nextNumber As Integer
        Dim checkedCount As Integer = 0

        summary = New SummaryRecord
        viewTable = New CacheLookup
        view = New RecordView3
        statusCodes = New ComClassExports.PrimaryComServer

        status = 0
        errorCount = 0
        addedCount = 0
        report = Nothing
        reportPath = String.Empty

        ' Unlike CheckConsistency, this opens the summary table first. If the view table then
        ' fails to open, the summary table is closed before the function throws.
        status = summaryTable.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.SummaryTable, -2)
        If status <> statusCodes.StatusOk Then
            summaryTable = Nothing
            Throw New System.ApplicationException(StringTable.GetString(1208420296) & CStr(status))
        End If

        status = viewTable.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.RecordViewTable, 0)
        If status <> statusCodes.StatusOk Then
            summaryTable.Close()
            summaryTable = Nothing
            viewTable = Nothing
            Throw New System.ApplicationException(StringTable.GetString(1208425444) & CStr(status))
        End If

        summary.Load(summaryTable.FileHandle)
        view.Activate(viewTable.FileHandle)

        If Options.CreateReport Then
            report = New ReportWriter(StringTable.GetString(1208423932), StringTable.GetString(1208423910))
            reportPath = report.GetFilePath()
            report.WriteHeader()
            report.WriteLine(String.Empty)
            If fix Then
                report.WriteLine(StringTable.GetString(1208423887))
            Else
                report.WriteLine(StringTable.GetString(1208423806))
            End If
            report.WriteLine(String.Empty)
        End If

        status = summaryTable.GetFirst(0)
        While status <> statusCodes.StatusEndOfFile
            If status <> statusCodes.StatusOk Then
                errorCount = errorCount + 1
            ElseIf summary.Span = 0 And Not (summary.[End] = 0) Then
                checkedCount = checkedCount + 1
                If Options.CreateReport Then
                    report.WriteLine(StringTable.GetString(1208423752) & CStr(summary.[End]) & StringTable.GetString(1208423730) & CStr(summary.Start))
                End If

                ' GetLast on key 0 fills the view buffer, and its Offset becomes the base for the
                ' next record number. This is reread for each qualifying summary record.
                status = viewTable.GetLast(0, 0)
                nextNumber = view.Offset
                ' The lookup key is End at position 0 and the byte 1 at position 4, searched with
                ' GetEqual on key 2. Its status goes straight into the test and does not touch
                ' status, which drives the loop.
                viewTable.SetKey(summary.[End], 0)
                viewTable.SetKey(CByte(1), 4)
                If viewTable.GetEqual(2, 0) <> statusCodes.StatusOk Then
                    If fix Then
                        ' The view buffer still holds the record read by GetLast or GetEqual. Without
                        ' Clear, its other fields would be carried into the new record.
                        view.OpenCheckIndex()
                        ' Example: if the GetLast record has Offset 41 and the summary record has
                        ' Start 7 and End 12, the new view record gets Offset 42, Flags 7 and
                        ' Priority 12. Flags and Priority are the two fields CheckConsistency uses
                        ' to find the summary and slot records.
                        nextNumber = nextNumber + 1
                        view.Offset = nextNumber
                        view.Flags = summary.Start
                        view.Priority = summary.[End]
                        view.[Alias] = viewTable.GetStamp
                        view.Enabled = True
                        view.Level = 1
                        ' A failed insert adds to errorCount, but the summary record is still
                        ' counted in addedCount below.
                        If viewTable.Insert(0) <> statusCodes.StatusOk Then
                            errorCount = errorCount + 1
                        End If
                    End If
                    addedCount = addedCount + 1
                End If
            End If

            status = summaryTable.GetNext(0)
        End While

        viewTable.Close()
        view = Nothing
        viewTable = Nothing
        summaryTable.Close()
        summary = Nothing
        summaryTable = Nothing
        fileNames = Nothing
        statusCodes = Nothing

        If Options.CreateReport Then
            report.WriteLine(String.Empty)
            report.WriteLine(StringTable.GetString(1208419908) & CStr(addedCount))
            report.Close()
            report = Nothing
            If addedCount <> 0 AndAlso File.Exists(reportPath) Then
                ReportWriter.OpenReport(reportPath)
            End If
        End If

        If errorCount <> 0 Then
            Throw New System.ApplicationException(CStr(errorCount) & StringTable.GetString(1208419893))
        End If

        Return addedCount
    End Function
End Module
