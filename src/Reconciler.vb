' Checks every record of a data file across 42 value slots, numbered 0 to 41. A slot is flagged
' when PrimaryValue differs from TotalValue plus PeriodValue by more than 0.000001. Flagged slots
' are counted and, when reporting is on, written to a report. When applyChanges is True,
' PrimaryValue is set to that sum and the record is written back. The count is returned, and the
' report opens only when it is not zero.
Imports System.Diagnostics.Process
Imports System.IO

Module Reconciler

    Friend Function Reconcile(ByVal applyChanges As Boolean) As Integer
        Const LastSlot As Short = 41
        Dim dataFile As New CacheLookup()
        Dim classRecord As New RecordAccessor3()
        Dim count As Integer = 0
        Dim report As ReportWriter = Nothing
        Dim status As Short
        Dim reportPath As String = String.Empty

        ' When the open fails, nothing is read, the user sees the status in a message box, and 0
        ' is returned.
        status = dataFile.Open(RecordStore.DataPath & StringTable.GetString(1208424694), 0)
        If status = 0 Then
            classRecord.Attach(dataFile.FileHandle())
            If Options.WriteReport Then
                ' Create a Version Check File
                report = New ReportWriter(StringTable.GetString(1208424677), StringTable.GetString(1208424651))
                reportPath = report.GetFilePath()
                report.WriteHeader()
                report.WriteLine(String.Empty)
                If applyChanges = True Then
                    report.WriteLine(StringTable.GetString(1208424612))
                Else
                    report.WriteLine(StringTable.GetString(1208424543))
                End If
                report.WriteLine(String.Empty)
            End If


            status = dataFile.GetFirst(0, 0)
            Do While status = 0
                Dim slot As Short = 0
                Do
                    ' The tolerance ignores rounding noise. Total 100.0 plus Period 5.5 against
                    ' Primary 105.5000001 differs by 1e-7 and is not flagged. Against Primary
                    ' 105.4 it differs by 0.1 and is flagged.
                    If Math.Abs(classRecord.TotalValue(slot) + classRecord.PeriodValue(slot) - classRecord.PrimaryValue(slot)) > 0.000001 Then
                        '######################################################################
                        '!!!!!!!!! Negative Balance Information - If Exists 
                        '######################################################################
                        If Options.WriteReport = True Then
                            report.WriteLine(classRecord.Code() & StringTable.GetString(1208424496) & CStr(classRecord.Name()) & StringTable.GetString(1208424481) & CStr(slot))
                        End If
                        If applyChanges = True Then

                            '--------------------------------------------------------
                            'Change class vendor net balance information 
                            '     Normal :  [PstBal] = [PstBal] + [CurBal] 
                            '--------------------------------------------------------
                            classRecord.PrimaryValue(slot) = classRecord.TotalValue(slot) + classRecord.PeriodValue(slot)
                            ' Update runs once for each flagged slot, not once for each record. A
                            ' record with three bad slots is written three times and adds 3 to
                            ' count.
                            status = dataFile.Update(0, 0)
                            If status = 0 Then
                                ' In apply mode only successful writes are counted. In preview
                                ' mode every flagged slot counts.
                                count = count + 1
                            End If
                        Else
                            '---------------------------------------------------
                            ' set stat counter
                            '---------------------------------------------------
                            count += 1

                        End If
                    End If

                    '*************************************************************
                    'Procees Next class vendor
                    '***************************************************************^
                    slot = CShort(slot + 1)
                Loop While slot <= LastSlot

                '*************************************************************
                ' Proces Next A/P history record 
                '***************************************************************^
                status = dataFile.GetNext(0, 0)

            Loop

            '*************************************************************
            'Close table files
            '***************************************************************^
            dataFile.Close()
            classRecord = Nothing
        Else
            MsgBox(StringTable.GetString(1208424465) + CStr(status))
        End If

        dataFile = Nothing


        ' Updates are done, update the version check file to show the task is completed.
        If Options.WriteReport = True AndAlso report IsNot Nothing Then
            report.WriteLine(String.Empty)
            report.WriteLine(String.Concat(StringTable.GetString(1208419908), CStr(count)))
            report.Close()
            report = Nothing
            ' With nothing found, the report stays on disk but is not opened for the user.
            If count <> 0 Then
                If System.IO.File.Exists(reportPath) Then
                    ReportWriter.OpenReport(reportPath)
                End If
            End If
        End If

        Return count

    End Function
End Module
