' Walks the entries of type 11 for periods 0 through 13 and counts those whose IsProcessed flag is
' false, optionally listing them in a report. When fix is set, it sets the flag and updates each
' such entry. The return is the number found in check mode, but only the number successfully
' updated in fix mode.
Imports System.IO

Module SlotScanner
    Friend Function ScanSlots(ByVal fix As Boolean) As Integer
        'Lists the entries of each period that are not yet marked, and marks them when fixing.
        Dim report As ReportWriter
        Dim table As New CacheLookup
        Dim entry As New RecordAccessor
        Dim count As Integer = 0
        report = Nothing
        Dim status As Short
        Dim periodNumber As Short
        Dim reportPath As String = String.Empty

        ' If the table fails to open, a message box shows the status and the function returns 0
        ' with no report, since report stays Nothing.
        status = table.Open(RecordStore.DataPath & StringTable.GetString(1208422750), 0)
        If status = 0 Then
            entry.TrySelectRecord(table.FileHandle)
            If Options.CreateReport Then
                report = New ReportWriter(StringTable.GetString(1208446680), StringTable.GetString(1208446666))
                reportPath = report.GetFilePath()
                report.WriteHeader()
                report.WriteLine(String.Empty)
                If fix Then
                    report.WriteLine(StringTable.GetString(1208446635))
                Else
                    report.WriteLine(StringTable.GetString(1208446562))
                End If
                report.WriteLine(String.Empty)
            End If

            For periodNumber = 0 To 13
                ' The key is type 11, the period, and a fixed text at position 4.
                ' GetGreaterOrEqual on key 7 lands on the first entry at or past it, and the test
                ' below ends the period once the entry's Period is higher or its type is not 11.
                table.SetKey(11S, 0)
                table.SetKey(periodNumber, 2)
                table.SetKey(StringTable.GetString(1208425602), 1, 4)
                status = table.GetGreaterOrEqual(7, 0)
                While status = 0
                    If entry.Period > periodNumber Or Not (entry.JournalType = 11) Then
                        Exit While
                    End If
                    If Not entry.IsProcessed Then
                        If Options.CreateReport Then
                            report.WriteLine(StringTable.GetString(1208425594) & CStr(entry.DocumentKey) & StringTable.GetString(1208446530) & entry.Reference & StringTable.GetString(1208446694) & CStr(entry.Total))
                        End If
                        If fix Then
                            entry.IsProcessed = True
                            status = table.Update(7, 0)
                            If status = 0 Then
                                count = count + 1
                            End If
                        Else
                            count = count + 1
                        End If
                    End If
                    ' A failed update does not stop the scan, since GetNext replaces its status.
                    status = table.GetNext(7, 0)
                End While
            Next

            table.Close()
            entry = Nothing
        Else
            MsgBox(StringTable.GetString(1208424465) & CStr(status), MsgBoxStyle.OkOnly)
        End If

        table = Nothing

        If Options.CreateReport AndAlso report IsNot Nothing Then
            report.WriteLine(String.Empty)
            report.WriteLine(StringTable.GetString(1208419908) & CStr(count))
            report.Close()
            report = Nothing
            If count <> 0 AndAlso File.Exists(reportPath) Then
                ReportWriter.OpenReport(reportPath)
            End If
        End If

        Return count
    End Function
End Module
