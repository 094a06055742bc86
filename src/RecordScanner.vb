' Walks periods 0 through 13 and, for each one, seeks the records of journal type 10 through key
' 7. Each record not already marked for deletion is reported when reporting is on. In apply mode
' it is then marked for deletion and written back. The number of such records is returned, and the
' report is opened only when that number is not zero. Because marked records are skipped, a second
' apply run finds none of the records the first run marked.
Imports System.IO
Imports System.Diagnostics.Process

Module RecordScanner

    Friend Function ScanRecords(ByVal applyChanges As Boolean) As Integer
        Dim report As ReportWriter
        Dim dataFile As New CacheLookup()
        Dim itemRecord As New RecordAccessor()
        Dim count As Integer = 0
        report = Nothing
        Dim status As Short
        Dim period As Short
        Dim reportPath As String = String.Empty

        status = dataFile.Open(RecordStore.DataPath & StringTable.GetString(1208422750), 0)
        If status = 0 Then
            itemRecord.TrySelectRecord(dataFile.FileHandle())
            If Options.WriteReport Then
                ' Create a Version Check File
                report = New ReportWriter(StringTable.GetString(1208446857), StringTable.GetString(1208446843))

                reportPath = report.GetFilePath()
                report.WriteHeader()
                report.WriteLine(String.Empty)
                If applyChanges = True Then
                    report.WriteLine(StringTable.GetString(1208446812))
                Else
                    report.WriteLine(StringTable.GetString(1208446739))
                End If
                report.WriteLine(String.Empty)
            End If
            '##################################################
            'Process Serial Number Inventory records
            '##################################################


            period = 0
            Do

                ' Rebuilds the seek key for each period from type 10, the current period and a
                ' string-table value. Each period then starts from its own first candidate.
                dataFile.SetKey(CShort(10), 0)
                dataFile.SetKey(period, 2)
                dataFile.SetKey(StringTable.GetString(1208425602), 1, 4)
                status = dataFile.GetGreaterOrEqual(7, 0)
                Do While status = 0

                    ' Ends this period's scan as soon as the records move past the current period
                    ' or leave type 10. The outer loop then re-seeks for the next period.
                    If itemRecord.Period() > period Or itemRecord.JournalType() <> 10 Then
                        Exit Do
                    End If

                    If Not itemRecord.MarkedForDeletion() Then
                        If Options.WriteReport = True Then
                            '#########################################################################
                            '!!!!!!!!! Inventory Information - If Exists 
                            '#########################################################################
                            report.WriteLine(StringTable.GetString(1208425594) & CStr(itemRecord.ItemId()) & StringTable.GetString(1208446707) & itemRecord.SerialNumber() & StringTable.GetString(1208446694) & CStr(itemRecord.Quantity()))
                        End If
                        If applyChanges = True Then
                            '--------------------------------------------------------
                            'mark for deletion if empty
                            '--------------------------------------------------------
                            itemRecord.MarkedForDeletion = True
                            ' Writes the marked record back through key 7, the same key the scan
                            ' is walking, before GetNext continues from it.
                            status = dataFile.Update(7, 0)
                            If status = 0 Then
                                ' A failed write is not counted, while in preview mode every
                                ' unmarked record counts.
                                count = count + 1
                            End If
                        Else
                            '---------------------------------------------------
                            ' set stat counter
                            '---------------------------------------------------
                            count += 1

                        End If
                    End If
                    status = dataFile.GetNext(7, 0)

                Loop

                ' The period runs from 0 to 13, so there are 14 seeks in all.
                period += CShort(1)

            Loop While period <= 13


            '##################################################
            'Close table files
            '##################################################
            dataFile.Close()
            itemRecord = Nothing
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
            If count <> 0 Then
                If System.IO.File.Exists(reportPath) Then
                    ReportWriter.OpenReport(reportPath)
                End If
            End If
        End If

        Return count


    End Function
End Module
