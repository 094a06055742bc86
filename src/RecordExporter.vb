Imports System.IO

Module RecordExporter
    Friend Function ExportRecords(ApplyChanges As Boolean) As Integer
        Dim Audit_File As ReportWriter
        Dim Status As Short
        Dim TblData As System.Data.DataTable
        Dim StkCode_File As CacheLookup
        Dim AddedCount As Integer
        Dim StkCode_Record As RecordView2
        Dim Customer_File As CacheLookup = New CacheLookup
        Dim Customer_Info As RecordAccessor = New RecordAccessor
        AddedCount = 0
        Audit_File = Nothing
        Dim RowIndex As Integer
        Dim AuditFileName As String = String.Empty
        ' We maintain a table of processed invoice keys
        TblData = New System.Data.DataTable
        With TblData.Columns
            ' The table keeps one row per record to copy, holding its number and reference. Rows
            ' are added in scan order, which is the order they are later looked up and written.
            .Add(StringTable.GetString(1208445266), GetType(Integer))
            .Add(StringTable.GetString(1208445246), GetType(String))
        End With
        ' The report is set up before any file is opened, so the preview or write banner heads
        ' every report, even one for a run that ends early.
        If Options.AuditTrail Then
            'Here we set up the Audit File
            Audit_File = New ReportWriter(StringTable.GetString(1208445227), StringTable.GetString(1208445204))
            AuditFileName = Audit_File.GetFilePath()
            Audit_File.WriteHeader()
            Audit_File.WriteLine(StringTable.GetString(1208420069))
            If ApplyChanges Then
                Audit_File.WriteLine(StringTable.GetString(1208445174))
            Else
                Audit_File.WriteLine(StringTable.GetString(1208445101))
            End If
            Audit_File.WriteLine("")
        End If
        ' If the open fails, a message is shown and 0 is returned, so the caller cannot tell this
        ' from "nothing to copy".
        Status = Customer_File.Open(RecordStore.DataPath & StringTable.GetString(1208422750), -2)
        Dim LokDataRow As System.Data.DataRow
        If Status = 0 Then
            Customer_Info.TrySelectRecord(Customer_File.FileHandle())
            Status = Customer_File.GetFirst(1, 0)
            Do Until Not Status = 0
                If Customer_Info.JournalType() = 5 Then
                    'if we already have it - skip..
                    'Check our track array 
                    Dim FoundPrevious As Boolean = False
                    If TblData.Rows.Count <> 0 Then
                        For RowIndex = 0 To TblData.Rows.Count - 1
                            If CInt(TblData.Rows.Item(RowIndex).Item(StringTable.GetString(1208445266))) = Customer_Info.DocumentKey() Then
                                FoundPrevious = True
                                Exit For
                            End If
                        Next
                    End If
                    ' Only non-zero values are kept, so the second pass never looks up key 0.
                    If FoundPrevious = False And Customer_Info.DocumentKey() <> 0 Then
                        TblData.Rows.Add(Customer_Info.DocumentKey(), Customer_Info.Reference())
                    End If
                End If
                Status = Customer_File.GetNext(1, 0)
            Loop
            Customer_File.Close()
            Customer_Info = Nothing
            Customer_File = Nothing
        Else
            Customer_File = Nothing
            MsgBox(StringTable.GetString(1208424465) & CStr(Status))
            Return 0
        End If

        'Count down our tracking table - If no records get out now.
        If TblData.Rows.Count = 0 Then
            If Options.AuditTrail Then Audit_File = Nothing
            Return 0
        End If

        StkCode_File = New CacheLookup
        StkCode_Record = New RecordView2
        Status = StkCode_File.Open(RecordStore.DataPath & StringTable.GetString(1208445051), 0)
        If Status = 0 Then
            StkCode_Record.SetFileNumber(StkCode_File.FileHandle())
            For RowIndex = 0 To TblData.Rows.Count - 1
                StkCode_File.SetKey(CInt(TblData.Rows(RowIndex).Item(StringTable.GetString(1208445266))), 0)
                ' The key number is chosen by data version and reused for the insert below, so the
                ' lookup and the write use the same key.
                Dim KeyNumber As Short = 4
                If RecordStore.DataVersion >= 26 Then
                    KeyNumber = 3
                End If
                Status = StkCode_File.GetEqual(KeyNumber, 0)
                ' Only a failed exact lookup counts as missing. Records already in the second file
                ' are left alone.
                If Status <> 0 Then
                    ' Missing records are logged before the write branch, so a preview report
                    ' lists the same records a real run would try to write.
                    If Options.AuditTrail Then
                        Audit_File.WriteLine(StringTable.GetString(1208424385) & CStr(CInt(TblData.Rows(RowIndex).Item(StringTable.GetString(1208445266)))) &
                                             StringTable.GetString(1208424364) & CStr(TblData.Rows(RowIndex).Item(StringTable.GetString(1208445246))))
                    End If
                    If ApplyChanges Then
                        StkCode_Record.ClearFields()
                        LokDataRow = TblData.Rows(RowIndex)
                        StkCode_Record.Number5 = CInt(LokDataRow.Item(StringTable.GetString(1208445266)))
                        StkCode_Record.Text11 = StringTable.GetString(1208424348) & CStr(StkCode_Record.Number5())
                        StkCode_Record.Text15 = CStr(LokDataRow.Item(StringTable.GetString(1208445246)))
                        ' The new record takes the file's current position as left by the failed
                        ' lookup.
                        StkCode_Record.Text24 = StkCode_File.GetStamp()
                        Status = StkCode_File.Insert(KeyNumber)
                        ' In write mode only successful updates are counted. A failed update is
                        ' still in the report but not in the total.
                        If Status = 0 Then
                            AddedCount = AddedCount + 1
                        End If
                        LokDataRow = Nothing
                    Else
                        ' In preview every missing record counts, so the total is what a real run
                        ' would attempt.
                        AddedCount = AddedCount + 1
                    End If
                End If
            Next
            StkCode_Record = Nothing
            StkCode_File.Close()
            StkCode_File = Nothing
        Else
            StkCode_File = Nothing
            MsgBox(StringTable.GetString(1208445031) & CStr(Status))
            Return 0
        End If
        'Got the Data - Now write it
        If Options.AuditTrail Then
            Audit_File.WriteLine("")
            Audit_File.WriteLine(StringTable.GetString(1208419908) & CStr(AddedCount))
            If AddedCount > 0 Then
                'Finally - write the closing message
                Audit_File.WriteLine("")
                Audit_File.WriteLine("")
                Audit_File.WriteLine(StringTable.GetString(1208424332))
                Audit_File.WriteLine(StringTable.GetString(1208424257))
                Audit_File.WriteLine(StringTable.GetString(1208424185))
                Audit_File.WriteLine(StringTable.GetString(1208424112))
                Audit_File.WriteLine(StringTable.GetString(1208424045))
                Audit_File.WriteLine(StringTable.GetString(1208423975))
                Audit_File.WriteLine(StringTable.GetString(1208445409))
                Audit_File.WriteLine(StringTable.GetString(1208445339))
            End If
            Audit_File.Close()
            Audit_File = Nothing
            ' The report is opened in its associated program only when something was counted and
            ' the file exists. Process.Start would throw on a missing path.
            If AddedCount > 0 AndAlso File.Exists(AuditFileName) Then
                ReportWriter.OpenReport(AuditFileName)
            End If
        End If
        ' Returns the count from the preview or write branch, or 0 on any early exit.
        Return AddedCount
    End Function
End Module
