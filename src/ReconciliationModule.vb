''' <summary>
''' Checks, for each journal of type 3 or 4 in the transaction file, that its ledger amounts are
''' offset by its analysis entries in the header file, and can correct the ledger amount where they
''' are not. ReconcileOpenItems opens both files and scans the transaction file into a DataTable
''' with one row per journal. It then scans the header file, adding qualifying analysis amounts into
''' the matching rows. Rows whose two totals do not cancel go to an optional report and, when fixes
''' are applied, to an update of the journal's record. Read or update errors are counted, and after
''' the report is finished a nonzero count raises an exception instead of returning.
''' </summary>
Module ReconciliationModule

  Friend Function ReconcileOpenItems(ByVal applyFixes As Boolean) As Integer
    Dim GLAudTable As RecordAccessor, GLAnalTable As EntryReader
    Dim transFile As New CacheLookup()
    GLAudTable = New RecordAccessor()
    Dim transHeaderFile As New CacheLookup()
    GLAnalTable = New EntryReader()
    Dim fileNames As New ComClassExports.SecondaryComServer()
    Dim statusCodes As New ComClassExports.PrimaryComServer()
    Dim status As Short = 0
    Dim errorCount As Integer = 0
    Dim fixedCount As Integer = 0
    Dim output As ReportWriter = Nothing
    Dim fileName As String = String.Empty

    ' Holds the ledger total (GLAlloc) and analysis total (GLAnal) per journal; GLAnal starts at
    ' zero and is only filled by the second scan.
    Dim dt = New DataTable()
    dt.TableName = "AnalysisVAlidation"
    Dim cols = dt.Columns
    cols.Add("TransRecNr", GetType(Integer))
    cols.Add("JournalNr", GetType(Integer))
    cols.Add("Description", GetType(String))
    cols.Add("GLAlloc", GetType(Double))
    cols.Add("GLAnal", GetType(Double))
    cols = Nothing

    status = transFile.Open(RecordStore.DataPath + StringTable.GetString(1208429051) + fileNames.GetTransFileName(), 0)
    If Not (status = statusCodes.StatusOk()) Then
      transFile = Nothing
      Throw New ApplicationException("An error occurred while Opening  GLTRANS file, Error Code:" & status)
    End If

    status = transHeaderFile.Open(RecordStore.DataPath + StringTable.GetString(1208429051) + fileNames.GetTransHeaderFileName(), -2)
    If Not (status = statusCodes.StatusOk()) Then
      ' The transaction file is already open here, so it is closed before throwing.
      transHeaderFile = Nothing
      transFile.Close()
      transFile = Nothing
      Throw New ApplicationException("An error occurred while Opening  GLTRANSHDR file, Error Code:" & status)
    End If

    ' Binds the two accessors to the open handles, so their getters read the records that the
    ' later GetFirst/GetNext calls position.
    GLAudTable.TrySelectRecord(transFile.FileHandle())
    GLAnalTable.Attach(transHeaderFile.FileHandle())

    ' output stays Nothing unless this option is set, so every later write checks the same flag.
    If Options.WriteToOutFile Then
      output = New ReportWriter("Properties for GLTRANS has problems", "Analysis Code Table - Transactions with no related GLAnalysis trans")
      fileName = output.GetFilePath()
      output.WriteHeader()

      output.WriteLine(String.Empty)

      If applyFixes Then
        output.WriteLine("Rows Fixed = ")
      Else
        output.WriteLine("Rows to Be Fixed = ")
      End If
      output.WriteLine(String.Empty)
    End If

    status = transFile.GetFirst(1, 0)
    Do While status <> statusCodes.StatusEndOfFile()
      ' A failed read is counted and skipped; only end of file stops this scan.
      If status <> statusCodes.StatusOk() Then
        errorCount += 1
      ElseIf GLAudTable.JournalType() = 3 Or GLAudTable.JournalType() = 4 Or (GLAudTable.JournalType() = 3 And GLAudTable.Balance() = 2) Or (GLAudTable.JournalType() = 4 And GLAudTable.Balance() = 3) Then
        If Not (GLAudTable.JournalType() = 9 Or GLAudTable.JournalType() = 12) Then
          ' Key 1 reads the rows of one journal together; a later row of the same journal adds its
          ' amount to the journal's row, which its analysis entries are compared with.
          If dt.Rows.Count > 0 AndAlso CInt(dt.Rows(dt.Rows.Count - 1).Item("JournalNr")) = GLAudTable.DocumentKey() Then
            dt.Rows(dt.Rows.Count - 1).Item("GLAlloc") = CDbl(dt.Rows(dt.Rows.Count - 1).Item("GLAlloc")) + GLAudTable.Balance()
          Else
            dt.Rows.Add(GLAudTable.JournalType(), GLAudTable.DocumentKey(), GLAudTable.Description(), GLAudTable.Balance(), 0D)
          End If
        End If

      End If
      status = transFile.GetNext(1, 0)

    Loop
    ' Starting at -1 forces a row search on the first qualifying entry, unless its journal number
    ' is itself -1.
    Dim currJournaNr = -1
    Dim rowIndex = 0
    status = transHeaderFile.GetFirst(1, 0)
    ' Unlike the first scan, this one ends at the first status other than OK, without counting it
    ' as an error.
    Do While status = statusCodes.StatusOk()
      GLAnalTable.ReadCurrent()
      ' Cash management entries are module 3 with source 13 to 15 (or source 0 with status -1), or
      ' module 4 with source 19 to 21; their amounts are subtracted below rather than added.
      Dim isCASHMGMT As Boolean = (GLAnalTable.ModuleType() = 3 And (GLAnalTable.SourceType() >= 13 And GLAnalTable.SourceType() <= 15 Or (GLAnalTable.SourceType() = 0 And GLAnalTable.Status() = -1))) Or (GLAnalTable.ModuleType() = 4 And GLAnalTable.SourceType() >= 19 And GLAnalTable.SourceType() <= 21)
      'header type cash management 
      If GLAnalTable.DocumentKey() <> 0 And (GLAnalTable.ModuleType() = 1 Or GLAnalTable.ModuleType() = 2 Or isCASHMGMT) _
          And (GLAnalTable.AllocationType() = 0 Or GLAnalTable.AllocationType() = 5 Or GLAnalTable.AllocationType() = 6) Then
        Dim tmpJournaNr = GLAnalTable.DocumentKey()
        ' The row is looked up only when the journal number changes, so consecutive entries of one
        ' journal reuse the last match. Each journal number has one row.
        If (Not currJournaNr = tmpJournaNr) Then
          For index = 0 To dt.Rows.Count - 1
            If CInt(dt.Rows(index).Item("JournalNr")) = tmpJournaNr Then
              currJournaNr = tmpJournaNr
              rowIndex = index
              Exit For
            End If
          Next
        End If
        ' An entry whose journal has no row leaves currJournaNr unchanged and adds nothing.
        If currJournaNr = tmpJournaNr Then
          If isCASHMGMT Then
            dt.Rows(rowIndex).Item("GLAnal") = CDbl(dt.Rows(rowIndex).Item("GLAnal")) - GLAnalTable.Amount()
          Else
            dt.Rows(rowIndex).Item("GLAnal") = CDbl(dt.Rows(rowIndex).Item("GLAnal")) + GLAnalTable.Amount()
          End If
        End If
      End If
      status = transHeaderFile.GetNext(1, 0)
    Loop
    Dim row As DataRow
    Dim diff As Double
    For index As Integer = 0 To dt.Rows.Count - 1
      row = dt.Rows(index)
      ' The totals balance when they are opposite: GLAlloc 100 and GLAnal -100 give 0, while
      ' GLAlloc 100 and GLAnal -90 give 10 and are reported.
      diff = System.Math.Abs(CDbl(row.Item("GLAlloc")) + CDbl(row.Item("GLAnal")))

      ' The tolerance absorbs rounding in the Double sums.
      If diff > 0.00001 Then
        If Options.WriteToOutFile Then
          output.WriteLine("Rec Nr: " & CInt(row.Item("TransRecNr")) & " Journal Nr: " _
                           & CInt(row.Item("JournalNr")) & " Description: " & row.Item("Description").ToString() _
                           & " Alloc Amount : " & CDbl(row.Item("GLAlloc")) & " Anal Amount : " & CDbl(row.Item("GLAnal")))
        End If
        If (applyFixes) Then
          ' Key 1 is positioned on the journal number, and GetEqual loads that journal's record
          ' into GLAudTable.
          transFile.SetKey(CInt(row.Item("JournalNr").ToString()), 0)
          status = transFile.GetEqual(1, 0)
          If status = statusCodes.StatusOk() Then
            ' Taking the difference off the journal's first ledger amount makes the check above
            ' come out zero; a journal of one row gets the negated analysis total.
            GLAudTable.Balance = GLAudTable.Balance() - CDbl(row.Item("GLAlloc")) - CDbl(row.Item("GLAnal"))

            status = transFile.Update(1, 0)
            If status = statusCodes.StatusOk() Then
              fixedCount += 1
            Else
              errorCount += 1
            End If
          Else
            errorCount += 1
          End If
        Else
          ' Without fixes, fixedCount counts the rows that need fixing, which is what the report
          ' total shows.
          fixedCount += 1
        End If
      End If
      row = Nothing
    Next
    ' Both files are released here, before the error check can throw.
    transHeaderFile.Close()
    GLAnalTable = Nothing
    transHeaderFile = Nothing
    transFile.Close()
    GLAudTable = Nothing
    transFile = Nothing
    fileNames = Nothing
    statusCodes = Nothing

    If Options.WriteToOutFile Then
      output.WriteLine("")
      output.WriteLine("Total Rows Fix/nedd to be fixed: " & fixedCount)
      output.Close()
      output = Nothing
      ' The report is opened only when at least one row was out of balance.
      If (fixedCount <> 0 AndAlso System.IO.File.Exists(fileName)) Then
        ReportWriter.OpenReport(fileName)
      End If

    End If
    ' Errors from reads, lookups and updates are raised only after the report is closed, so the
    ' report is still written.
    If Not errorCount = 0 Then
      Throw New ApplicationException(errorCount & " Errors Found Check Log File")

    End If
    Return fixedCount
  End Function
End Module
