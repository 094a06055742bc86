Imports System.IO

Module RecordExporter
    Friend Function ExportRecords(bIssueWriteLinesWOF As Boolean) As Integer
        Dim Audit_File As ReportWriter
        Dim RStatus As Short
        Dim TblData As System.Data.DataTable
        Dim StkCode_File As CacheLookup
        Dim HasData As Integer
        Dim FsoDataRow As RecordView2
        Dim Customer_File As CacheLookup = New CacheLookup
        Dim Company_Info As RecordAccessor = New RecordAccessor
        HasData = 0
        Audit_File = Nothing
        Dim MyCount As Integer
        Dim SIntRateDesc As String = String.Empty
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
            SIntRateDesc = Audit_File.GetFilePath()
            Audit_File.WriteHeader()
            Audit_File.WriteLine(StringTable.GetString(1208420069))
            If bIssueWriteLinesWOF Then
                Audit_File.WriteLine(StringTable.GetString(1208445174))
            Else
                Audit_File.WriteLine(StringTable.GetString(1208445101))
            End If
            Audit_File.WriteLine("")
        End If
        ' If the open fails, a message is shown and 0 is returned, so the caller cannot tell this
        ' from "nothing to copy".
        RStatus = Customer_File.Open(RecordStore.DataPath & StringTable.GetString(1208422750), -2)
        Dim LokDataRow As System.Data.DataRow
        If RStatus = 0 Then
            Company_Info.TrySelectRecord(Customer_File.FileHandle())
            RStatus = Customer_File.GetFirst(1, 0)
            Do Until Not RStatus = 0
                If Company_Info.JournalType() = 5 Then
                    'if we already have it - skip..
                    'Check our track array 
                    Dim FoundPrevious As Boolean = False
                    If TblData.Rows.Count <> 0 Then
                        For MyCount = 0 To TblData.Rows.Count - 1
                            If CInt(TblData.Rows.Item(MyCount).Item(StringTable.GetString(1208445266))) = Company_Info.DocumentKey() Then
                                FoundPrevious = True
                                Exit For
                            End If
                        Next
                    End If
                    ' Only non-zero values are kept, so the second pass never looks up key 0.
                    If FoundPrevious = False And Company_Info.DocumentKey() <> 0 Then
                        TblData.Rows.Add(Company_Info.DocumentKey(), Company_Info.Reference())
                    End If
                End If
                RStatus = Customer_File.GetNext(1, 0)
            Loop
            Customer_File.Close()
            Company_Info = Nothing
            Customer_File = Nothing
        Else
            Customer_File = Nothing
            MsgBox(StringTable.GetString(1208424465) & CStr(RStatus))
            Return 0
        End If

        'Count down our tracking table - If no records get out now.
        If TblData.Rows.Count = 0 Then
            If Options.AuditTrail Then Audit_File = Nothing
            Return 0
        End If

        StkCode_File = New CacheLookup
        FsoDataRow = New RecordView2
        RStatus = StkCode_File.Open(RecordStore.DataPath & StringTable.GetString(1208445051), 0)
        If RStatus = 0 Then
            FsoDataRow.SetFileNumber(StkCode_File.FileHandle())
            For MyCount = 0 To TblData.Rows.Count - 1
                StkCode_File.SetKey(CInt(TblData.Rows(MyCount).Item(StringTable.GetString(1208445266))), 0)
                ' The mode is chosen by data version and reused for the update below, so the
                ' lookup and the write use the same mode.
                Dim SearchMode As Short = 4
                If RecordStore.DataVersion >= 26 Then
                    SearchMode = 3
                End If
                RStatus = StkCode_File.GetEqual(SearchMode, 0)
                ' Only a failed exact lookup counts as missing. Records already in the second file
                ' are left alone.
                If RStatus <> 0 Then
                    ' Missing records are logged before the write branch, so a preview report
                    ' lists the same records a real run would try to write.
                    If Options.AuditTrail Then
                        Audit_File.WriteLine(StringTable.GetString(1208424385) & CStr(CInt(TblData.Rows(MyCount).Item(StringTable.GetString(1208445266)))) &
                                             StringTable.GetString(1208424364) & CStr(TblData.Rows(MyCount).Item(StringTable.GetString(1208445246))))
                    End If
                    If bIssueWriteLinesWOF Then
                        FsoDataRow.ClearFields()
                        LokDataRow = TblData.Rows(MyCount)
                        FsoDataRow.Number5 = CInt(LokDataRow.Item(StringTable.GetString(1208445266)))
                        FsoDataRow.Text11 = StringTable.GetString(1208424348) & CStr(FsoDataRow.Number5())
                        FsoDataRow.Text15 = CStr(LokDataRow.Item(StringTable.GetString(1208445246)))
                        ' The new record takes the file's current position as left by the failed
                        ' lookup.
                        FsoDataRow.Text24 = StkCode_File.CurrentPosition()
                        RStatus = StkCode_File.Insert(SearchMode)
                        ' In write mode only successful updates are counted. A failed update is
                        ' still in the report but not in the total.
                        If RStatus = 0 Then
                            HasData = HasData + 1
                        End If
                        LokDataRow = Nothing
                    Else
                        ' In preview every missing record counts, so the total is what a real run
                        ' would attempt.
                        HasData = HasData + 1
                    End If
                End If
            Next
            FsoDataRow = Nothing
            StkCode_File.Close()
            StkCode_File = Nothing
        Else
            StkCode_File = Nothing
            MsgBox(StringTable.GetString(1208445031) & CStr(RStatus))
            Return 0
        End If
        'Got the Data - Now write it
        If Options.AuditTrail Then
            Audit_File.WriteLine("")
            Audit_File.WriteLine(StringTable.GetString(1208419908) & CStr(HasData))
            If HasData > 0 Then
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
            If HasData > 0 AndAlso File.Exists(SIntRateDesc) Then
                ReportWriter.OpenReport(SIntRateDesc)
            End If
        End If
        ' Returns the count from the preview or write branch, or 0 on any early exit.
        Return HasData
    End Function
End Module
