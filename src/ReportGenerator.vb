''' <summary>
''' Builds journal records for entry-file records that have no journal counterpart yet, pairs
''' related rows, and then either shows them for review or writes them to the journal file.
''' GenerateReport scans every entry into a DataTable with one row per new entry id and counts
''' repeats in ty. Two matching passes then link type 3 and 4 rows to type 1 and 2 rows that share
''' date, account, amount and ty. The Load helpers each open their own lookup file and copy fields
''' into the shared RecordAccessor before InsertRecord calls Insert on the journal file. The entry
''' and journal files stay open from the start of GenerateReport to its end.
''' </summary>
Module ReportGenerator

  ''' <summary>
  ''' Needs RecordStore.DataPath to name a folder holding both data files. If either open fails, it
  ''' shows the status code and returns before any row is built; when only the journal open fails,
  ''' the entry file is closed first.
  ''' </summary>
  Friend Sub GenerateReport()

    Dim table As New DataTable
    Dim progress As New ProgressForm
    Dim entryFile As New CacheLookup
    Dim reader As New EntryReader
    Dim journalFile As New CacheLookup
    Dim record As New RecordAccessor
    ' statusCodes only supplies StatusOk for comparison; the helpers below other than
    ' LoadLineDetails compare against a literal 0 instead.
    Dim statusCodes As New PrimaryComServer
    Dim index As Integer
    Dim columns As DataColumnCollection
    Dim status As Short
    Dim entryId As Integer
    Dim existingId As Integer
    Dim found As Boolean
    Dim entryDate As Date
    Dim lineType As Short
    Dim otherType As Short
    Dim innerIndex As Integer
    Dim pairType As Short
    Dim candidateType As Short
    Dim matchIndex As Integer
    Dim row As DataRow
    Dim period As Short
    Dim lastIndex As Integer

    index = 0

    Dim count As Integer
    count = 0

    status = entryFile.Open(RecordStore.DataPath & "pjmp", -2)
    If status <> statusCodes.StatusOk Then
      entryFile = Nothing
      statusCodes = Nothing
      MsgBox("Error bjx-204523>>>" & status)
      Exit Sub
    End If

    status = journalFile.Open(RecordStore.DataPath & "jpac", 0)
    If status <> statusCodes.StatusOk Then
      entryFile.Close()
      entryFile = Nothing
      journalFile = Nothing
      statusCodes = Nothing
      MsgBox("Error bjx-204524>>>" & status)
      Exit Sub
    End If
    ' The scan reads reader's properties right after each GetFirst or GetNext, so reader is
    ' attached to the entry file's handle before the scan starts.
    reader.Attach(entryFile.FileHandle)
    record.TrySelectRecord(journalFile.FileHandle)
    ' rows.Add in the scan fills these columns by position, so its values array must keep this
    ' order. t holds the entry id, tp its journal type, ty how often the id was met and ta the
    ' account id.
    columns = table.Columns
    columns.Add("t", GetType(Integer))
    columns.Add("Bill", GetType(Integer))
    columns.Add("tp", GetType(Short))
    columns.Add("dt", GetType(Date))
    columns.Add("ty", GetType(Short))
    columns.Add("ta", GetType(Short))
    columns.Add("cm", GetType(String))
    columns.Add("POP", GetType(Double))
    columns.Add("Quantity", GetType(Integer))
    columns.Add("PD", GetType(Integer))
    columns.Add("ds", GetType(String))
    columns.Add("ELTEVEL", GetType(Boolean))
    columns.Add("Son Sold To", GetType(Boolean))
    columns.Add("Canceled", GetType(Boolean))
    columns.Add("ELTEVEL BACK", GetType(Boolean))
    columns = Nothing

    progress.Show()
    progress.Title = StringTable.GetString(1208448381)
    progress.MessageText = entryFile.RecordCount

    ' Entries are walked by key 1. The loop ends at the first GetFirst or GetNext status other
    ' than StatusOk.
    status = entryFile.GetFirst(1, 0)
    Do While status = statusCodes.StatusOk
      ' count replaces the title set just above, so the form shows how many entries have been read
      ' so far.
      count += 1
      progress.Title = count
      entryId = reader.EntryId
      found = False
      ' An entry id of -2 gets no journal lookup and no row.
      If entryId <> -2 Then
        ' If SetKey or GetEqual throws, status keeps the StatusOk value from GetFirst or GetNext,
        ' so the entry counts as already journaled and adds no row.
        Try
          journalFile.SetKey(entryId, 0)
          status = journalFile.GetEqual(1, 0)
        Catch ex As Exception
          MsgBox("Error>>>" & entryId & StringTable.GetString(1208418847) & ex.Message, MsgBoxStyle.OkOnly, "bjx-204525")
        End Try
        ' An id already in the journal adds nothing. A repeat of an id met earlier in this scan
        ' only raises that row's ty, so ty 2 means the id appeared twice; the pairing passes
        ' accept only ty 2.
        If status = statusCodes.StatusOk Then
          found = True
        Else
          If table.Rows.Count > 0 Then
            ' This search is linear over the table for every entry not in the journal, so its cost
            ' grows with the square of the number of new entries.
            For index = 0 To table.Rows.Count - 1 Step 1
              existingId = CInt(table.Rows(index).Item("t"))
              If existingId = entryId Then
                found = True
                table.Rows(index).Item("ty") = CInt(table.Rows(index).Item("ty")) + 1
                Exit For
              End If
            Next
          End If
        End If

        If found = False Then
          entryDate = reader.EntryDate
          Dim rows As DataRowCollection
          rows = table.Rows
          ' The fifteen values follow the column order above. ty starts at 1, and Bill starts at 0
          ' and stays 0 unless a pairing pass sets it.
          Dim values(14) As Object
          values(0) = entryId
          values(1) = 0
          values(2) = reader.JournalType
          values(3) = entryDate
          values(4) = CShort(1)
          values(5) = CShort(0)
          values(6) = String.Empty
          values(7) = 0.0
          values(8) = 0
          values(9) = 0
          values(10) = String.Empty
          values(11) = False
          values(12) = False
          values(13) = False
          values(14) = False
          rows.Add(values)
          ' index briefly holds the new row's position for the fill below; the later loops reset
          ' it.
          index = table.Rows.Count - 1
          progress.MessageText = "Row Number " & index & " OK"
          ' DoEvents lets the progress form repaint during a long scan.
          Application.DoEvents()
          ' On a nonzero ErrorCode the row keeps the defaults above: ta 0, POP 0, ELTEVEL False.
          ' Such rows cannot meet the pairing tests against rows with real values.
          If reader.ErrorCode = 0 Then
            With table.Rows(index)
              ' ELTEVEL is a Boolean column, so a nonzero LinkId is stored as True. Only type 3
              ' and 4 rows stored False can start a match in the pairing passes.
              .Item("ELTEVEL") = reader.LinkId
              ' GetAccountId picks the customer, vendor, employee or link id by journal type, so
              ' rows of different types can share ta.
              .Item("ta") = GetAccountId(reader)
              ' PD gets the journal type, the same value as tp. Type 5 rows later use it as their
              ' account id and payment lookup key.
              .Item("PD") = reader.JournalType
              .Item("ds") = reader.Reference
              .Item("cm") = reader.Description
              .Item("Quantity") = reader.Quantity
              .Item("POP") = reader.Amount
            End With
          End If
        End If
      End If
      status = entryFile.GetNext(1, 0)
    Loop

    progress.Close()
    progress = Nothing

    Application.DoEvents()

    ' First pass: each type 3 or 4 row not flagged ELTEVEL looks for a row of its type minus 2,
    ' with the same date, account and amount, ty 2 on both, and a t exactly one higher. For
    ' example, a type 3 row with t 100 matches a type 1 row with t 101.
    For index = 0 To table.Rows.Count - 1 Step 1
      With table.Rows(index)
        lineType = CShort(.Item("tp"))
        If (lineType = 3 Or lineType = 4) And Not CBool(.Item("ELTEVEL")) Then
          For innerIndex = 0 To table.Rows.Count - 1 Step 1
            otherType = CShort(table.Rows(innerIndex).Item("tp"))
            If otherType = lineType - 2 And Not index = innerIndex Then
              If CDate(.Item("dt")) = CDate(table.Rows(innerIndex).Item("dt")) And CInt(.Item("ty")) = 2 And CInt(table.Rows(innerIndex).Item("ty")) = 2 And CInt(.Item("ta")) = CInt(table.Rows(innerIndex).Item("ta")) And CDbl(.Item("POP")) = CDbl(table.Rows(innerIndex).Item("POP")) And CInt(.Item("t")) = CInt(table.Rows(innerIndex).Item("t")) - 1 Then
                ' The partner becomes Canceled, Bill points back at this row's t and it takes this
                ' row's ds. Losing ELTEVEL gives it the Order status when written unless the
                ' second pass flags it again.
                table.Rows(innerIndex).Item("Canceled") = True
                table.Rows(innerIndex).Item("ELTEVEL") = False
                table.Rows(innerIndex).Item("Bill") = .Item("t")
                table.Rows(innerIndex).Item("ds") = .Item("ds")
                ' Son Sold To marks this row as matched; a type 4 row so marked is not written on
                ' its own.
                .Item("Son Sold To") = True
                ' t is unique per row, so at most one row can meet the t condition; Exit For just
                ' ends the search there.
                Exit For
              End If
            End If
          Next
        End If
      End With
    Next

    ' Second pass: same date, account, amount and ty 2 tests as before, but with no condition on
    ' t. Rows that can start a match are the same as in the first pass, since that pass only
    ' changes ELTEVEL on type 1 and 2 rows.
    For index = 0 To table.Rows.Count - 1 Step 1
      With table.Rows(index)
        pairType = CShort(.Item("tp"))
        If (pairType = 3 Or pairType = 4) And Not CBool(.Item("ELTEVEL")) Then
          For matchIndex = 0 To table.Rows.Count - 1 Step 1
            candidateType = CShort(table.Rows(matchIndex).Item("tp"))
            ' And binds tighter than Or, so this reads as candidate 2 with pair 3, or candidate 1
            ' with pair 4.
            If candidateType = 2 And pairType = 3 Or candidateType = 1 And pairType = 4 Then
              ' Unlike the first pass, this pass needs no adjacent t. The matched row is set
              ' ELTEVEL, which later gives it the "Shipped" or "Back" status text. A row can be
              ' flagged by both passes, and it then gets both follow-up records.
              If CDate(.Item("dt")) = CDate(table.Rows(matchIndex).Item("dt")) And CShort(.Item("ty")) = 2 And CInt(table.Rows(matchIndex).Item("ty")) = 2 And CInt(.Item("ta")) = CInt(table.Rows(matchIndex).Item("ta")) And CDbl(.Item("POP")) = CDbl(table.Rows(matchIndex).Item("POP")) Then
                ' ELTEVEL BACK makes the partner emit a LinkType 2 follow-up keyed by Bill. With
                ' no t condition, several rows can match one partner, and the last one in table
                ' order leaves its t and ds there.
                table.Rows(matchIndex).Item("ELTEVEL BACK") = True
                table.Rows(matchIndex).Item("ELTEVEL") = True
                table.Rows(matchIndex).Item("Bill") = .Item("t")
                table.Rows(matchIndex).Item("ds") = .Item("ds")
                .Item("Son Sold To") = True
                Exit For
              End If
            End If
          Next
        End If
      End With
    Next

    Dim answer As DialogResult

    ' Yes only opens a review window on the table; nothing is written in that branch, and both
    ' files are closed right after the form is shown.
    answer = MessageBox.Show("DO you Want to Review the process before Save" & vbCrLf & "Eltevel ZENRETIX", "ZENRETIX HAS BINDED THE ENTROPY", MessageBoxButtons.YesNo)

    If answer = DialogResult.Yes Then
      Dim reviewForm As New DataTableForm(table)

      reviewForm.Show()

    Else

      ' Each row becomes one base record plus follow-ups for Canceled or ELTEVEL BACK. The same
      ' accessor is reused, so a follow-up keeps every field of the base record it does not set
      ' again.
      For index = 0 To table.Rows.Count - 1 Step 1

        row = table.Rows(index)

        period = NameList.FindDateColumn(row.Item("dt"))
        ' Sequence starts one above the value FindLatestIndex returns for this period and type;
        ' InsertRecord raises it further when an insert fails.
        lastIndex = NameList.FindLatestIndex(period, CShort(row.Item("tp")))

        record.Reset()
        record.Posted = False
        record.Printed = False
        record.EntryDate = CDate(row.Item("dt"))
        record.SourceCount = journalFile.RecordCount
        record.Cleared = False
        record.JournalType = CShort(row.Item("tp"))
        record.Voided = False
        record.DocumentKey = CInt(row.Item("t"))
        record.Reconciled = False
        record.TaxAmount = 0.0
        record.Period = period
        ' A row marked Canceled by the first pass already has its base record flagged Reversed.
        record.Reversed = CBool(row.Item("Canceled"))
        record.Recurring = False
        record.PostDate = CDate(row.Item("dt"))
        record.Imported = False
        record.TransactionDate = CDate(row.Item("dt"))
        record.Sequence = lastIndex + 1
        record.Exported = False
        record.Active = True

        ' The fields set above are shared by every branch below.
        Select Case CShort(row.Item("tp"))
          Case 0
            record.StatusText = StringTable.GetString(1208448138)
            ' Type 0 builds its description from the row's position in the table, not from ds.
            record.Description = StringTable.GetString(1208448130) & Format(index, StringTable.GetString(1208449431))
            InsertRecord(journalFile, record, StringTable.GetString(1208449958))

          Case 1
            Dim orderText As String
            orderText = String.Empty
            ' An empty ds falls back to a text built from the row's position in the table.
            If CStr(row.Item("ds")) = String.Empty Then
              orderText = StringTable.GetString(1208448118) & Format(index, StringTable.GetString(1208449431))
            Else
              orderText = CStr(row.Item("ds"))
            End If

            If CBool(row.Item("ELTEVEL")) Then
              record.StatusText = "Shipped"
            Else
              record.StatusText = "Order"
            End If
            record.JournalType = CShort(row.Item("tp"))
            record.AccountId = CInt(row.Item("ta"))
            record.Comment = CStr(row.Item("cm"))
            record.Amount = CDbl(row.Item("POP"))
            record.Description = orderText
            record.ShipVia = "Site."
            ' LookupName opens its own file for every type 1 row and gives an empty name when its
            ' lookup fails.
            record.Salesperson = LookupName(1)
            ' Balance is the negated amount: POP 250 gives -250.
            record.Balance = -CDbl(row.Item("POP"))
            record.InvoiceDate = CDate(row.Item("dt"))
            record.Quantity = CInt(row.Item("Quantity"))
            LoadAddress(record, CInt(row.Item("ta")))
            record.EntryKind = 3
            InsertRecord(journalFile, record, StringTable.GetString(1208444097))

            ' Set by the first pass from a type 3 row one t lower, whose t is in Bill. The
            ' follow-up carries the negated amount and keeps Comment, AccountId, Quantity,
            ' Description and PostalCode from the base record.
            If CBool(row.Item("Canceled")) Then
              record.LinkType = 1
              record.JournalType = 3
              record.StatusText = "Shipped"
              record.Amount = -CDbl(row.Item("POP"))
              record.ShipVia = String.Empty
              record.AddressName = String.Empty
              record.AddressLine1 = String.Empty
              record.AddressLine2 = String.Empty
              record.City = String.Empty
              record.State = String.Empty
              record.Country = String.Empty
              record.Salesperson = String.Empty
              record.Reversed = True
              record.PaidDate = CDate(row.Item("dt"))
              record.DueDate = CDate(row.Item("dt"))
              record.StatusCode = 1
              record.ClosedDate = CDate(row.Item("dt"))
              record.DocumentKey = CInt(row.Item("Bill"))
              record.EntryKind = 8
              InsertRecord(journalFile, record, StringTable.GetString(1208444077))
            End If

            ' Set by the second pass from a type 4 row, so this follow-up takes journal type 4 and
            ' the Back status. Reversed is not set here, so it keeps the value from the row's
            ' Canceled flag.
            If CBool(row.Item("ELTEVEL BACK")) Then
              record.LinkType = 2
              record.JournalType = 4
              record.StatusText = "Back"
              record.Amount = -CDbl(row.Item("POP"))
              record.ShipVia = String.Empty
              record.AddressName = String.Empty
              record.AddressLine1 = String.Empty
              record.AddressLine2 = String.Empty
              record.City = String.Empty
              record.State = String.Empty
              record.Country = String.Empty
              record.Salesperson = String.Empty
              record.Memo = StringTable.GetString(1208448090)
              record.PaidDate = CDate(row.Item("dt"))
              record.DueDate = CDate(row.Item("dt"))
              record.StatusCode = 1
              record.ClosedDate = CDate(row.Item("dt"))
              record.DocumentKey = CInt(row.Item("Bill"))
              record.EntryKind = 11
              InsertRecord(journalFile, record, StringTable.GetString(1208444068))
            End If

          ' Type 2 mirrors type 1 with journal types 3 and 4 swapped: its Canceled partner came
          ' from a type 4 row and its ELTEVEL BACK partner from a type 3 row. The address comes
          ' from LoadAlternateAddress.
          Case 2
            Dim returnText As String
            returnText = String.Empty
            If CStr(row.Item("ds")) = String.Empty Then
              returnText = StringTable.GetString(1208448076) & Format(index, StringTable.GetString(1208449431))
            Else
              returnText = CStr(row.Item("ds"))
            End If

            If CBool(row.Item("ELTEVEL")) Then
              record.StatusText = "Back"
            Else
              record.StatusText = "Order"
            End If
            record.JournalType = CShort(row.Item("tp"))
            record.AccountId = CInt(row.Item("ta"))
            record.Comment = CStr(row.Item("cm"))
            record.Amount = CDbl(row.Item("POP"))
            record.Description = returnText
            record.ShipVia = String.Empty
            record.Balance = -CDbl(row.Item("POP"))
            record.Quantity = CInt(row.Item("Quantity"))
            LoadAlternateAddress(record, CInt(row.Item("ta")))
            record.EntryKind = 5
            InsertRecord(journalFile, record, StringTable.GetString(1208444087))

            If CBool(row.Item("Canceled")) Then
              record.LinkType = 1
              record.JournalType = 4
              record.StatusText = "Back"
              record.Amount = -CDbl(row.Item("POP"))
              record.ShipVia = String.Empty
              record.AddressName = String.Empty
              record.AddressLine1 = String.Empty
              record.AddressLine2 = String.Empty
              record.City = String.Empty
              record.State = String.Empty
              record.Country = String.Empty
              record.Salesperson = String.Empty
              record.Reversed = True
              record.PaidDate = CDate(row.Item("dt"))
              record.DueDate = CDate(row.Item("dt"))
              record.StatusCode = 1
              record.ClosedDate = CDate(row.Item("dt"))
              record.DocumentKey = CInt(row.Item("Bill"))
              record.EntryKind = 11
              InsertRecord(journalFile, record, StringTable.GetString(1208444068))
            End If

            If CBool(row.Item("ELTEVEL BACK")) Then
              record.LinkType = 2
              record.JournalType = 3
              record.StatusText = "Shipped"
              record.Amount = -CDbl(row.Item("POP"))
              record.ShipVia = String.Empty
              record.AddressName = String.Empty
              record.AddressLine1 = String.Empty
              record.AddressLine2 = String.Empty
              record.City = String.Empty
              record.State = String.Empty
              record.Country = String.Empty
              record.Salesperson = String.Empty
              record.Memo = StringTable.GetString(1208448064)
              record.PaidDate = CDate(row.Item("dt"))
              record.DueDate = CDate(row.Item("dt"))
              record.StatusCode = 1
              record.ClosedDate = CDate(row.Item("dt"))
              record.DocumentKey = CInt(row.Item("Bill"))
              record.EntryKind = 8
              InsertRecord(journalFile, record, StringTable.GetString(1208444077))
            End If

          ' Types 7 and 8 write nothing, as does any type with no Case here.
          Case 7

          Case 8

          Case 5
            record.JournalType = CShort(row.Item("tp"))
            ' AccountId and the payment lookup both use PD, which the scan filled with the entry's
            ' journal type.
            record.AccountId = CInt(row.Item("PD"))
            record.Comment = CStr(row.Item("cm"))
            If record.Reference = StringTable.GetString(1208448050) Then
              record.StatusText = "Order"
            Else
              record.StatusText = StringTable.GetString(1208448039)
              record.DiscountDate = CDate(row.Item("dt"))
              ' DiscountDate ends 8 days before the row date.
              record.DiscountDate = record.DiscountDate.AddDays(-8)
              record.PostDate = CDate(row.Item("dt"))
            End If
            record.Amount = CDbl(row.Item("POP"))
            record.Description = StringTable.GetString(1208448031) & Format(index, StringTable.GetString(1208449431))
            record.Quantity = CInt(row.Item("Quantity"))
            LoadPaymentMethod(record, CInt(row.Item("PD")))
            record.EntryKind = 13
            InsertRecord(journalFile, record, StringTable.GetString(1208448018))

          ' No JournalType is set here, so the tp value assigned before the Select stays. ELTEVEL
          ' here comes only from the entry's LinkId, since the passes change it only on type 1 and
          ' 2 rows.
          Case 3, 12
            Dim invoiceText As String
            invoiceText = String.Empty
            If CStr(row.Item("ds")) = String.Empty Then
              invoiceText = StringTable.GetString(1208448008) & Format(index, StringTable.GetString(1208449431))
            Else
              invoiceText = CStr(row.Item("ds"))
            End If

            If CBool(row.Item("ELTEVEL")) Then
              record.StatusText = "Shipped"
            Else
              record.StatusText = "Order"
            End If
            record.Category = StringTable.GetString(1208449016)
            record.AccountId = CInt(row.Item("ta"))
            record.Comment = CStr(row.Item("cm"))
            record.Amount = CDbl(row.Item("POP"))
            record.Description = invoiceText
            record.ShipVia = String.Empty
            record.Salesperson = String.Empty
            record.Balance = 0.0
            record.Quantity = CInt(row.Item("Quantity"))
            ' LoadLineDetails derives due and paid dates from TransactionDate, so it must run
            ' after TransactionDate is set to dt above.
            LoadLineDetails(record, CInt(row.Item("ta")))
            LoadAddress(record, CInt(row.Item("ta")))
            record.EntryKind = 8
            InsertRecord(journalFile, record, StringTable.GetString(1208444077))

            If CBool(row.Item("Canceled")) Then
              record.LinkType = 1
              record.JournalType = 3
              record.StatusText = "Shipped"
              record.Amount = -CDbl(row.Item("POP"))
              record.ShipVia = String.Empty
              record.AddressName = String.Empty
              record.AddressLine1 = String.Empty
              record.AddressLine2 = String.Empty
              record.City = String.Empty
              record.State = String.Empty
              record.Country = String.Empty
              record.Salesperson = String.Empty
              record.Reversed = True
              record.PaidDate = CDate(row.Item("dt"))
              record.DueDate = CDate(row.Item("dt"))
              record.StatusCode = 1
              record.ClosedDate = CDate(row.Item("dt"))
              record.DocumentKey = CInt(row.Item("Bill"))
              record.EntryKind = 8
              InsertRecord(journalFile, record, StringTable.GetString(1208444077))
            End If

          Case 4
            ' A type 4 row matched in either pass is not written; its partner's follow-up record
            ' is written instead. Type 3 rows have no such check.
            If Not CBool(row.Item("Son Sold To")) Then

              record.StatusText = "Back"
              record.JournalType = CShort(row.Item("tp"))
              record.AccountId = CInt(row.Item("ta"))
              record.Comment = CStr(row.Item("cm"))
              record.Amount = CDbl(row.Item("POP"))
              record.Description = CStr(row.Item("ds"))
              record.ShipVia = String.Empty
              record.ClosedDate = CDate(row.Item("dt"))
              record.Balance = -CDbl(row.Item("POP"))
              record.Quantity = CInt(row.Item("Quantity"))
              record.Terms = "+Discount Of 8%"
              record.PaidDate = CDate(row.Item("dt"))
              record.DueDate = CDate(row.Item("dt"))
              ' StatusCode is ty minus one, so an id met twice gives 1.
              record.StatusCode = CShort(row.Item("ty")) - 1
              LoadAddress(record, CInt(row.Item("ta")))
              record.EntryKind = 11
              InsertRecord(journalFile, record, StringTable.GetString(1208444068))

            End If

        End Select

        row = Nothing
      Next

      MessageBox.Show("Final", "Has Bindear Los Journals", MessageBoxButtons.OK)
    End If

    record = Nothing

    ' Both files are closed on the review path and the save path alike.
    status = journalFile.Close()

    journalFile = Nothing

    reader = Nothing

    status = entryFile.Close()
    entryFile = Nothing
    statusCodes = Nothing
    GC.Collect()
  End Sub

  ''' <summary>
  ''' Type 3, 11 or 12 gives the customer id, 4 or 10 the vendor id, 8 the employee id and 5 the
  ''' link id. Types 1 and 2 give customer plus vendor, and any other type gives 0. For example,
  ''' type 4 with VendorId 57 gives 57.
  ''' </summary>
  Private Function GetAccountId(ByVal reader As EntryReader) As Integer
    With reader
      Select Case CShort(.JournalType)
        Case 1
          GetAccountId = .CustomerId + .VendorId
        Case 2
          GetAccountId = .CustomerId + .VendorId
        Case 8
          GetAccountId = .EmployeeId
        Case 5
          GetAccountId = .LinkId
        Case 3
          GetAccountId = .CustomerId
        Case 4
          GetAccountId = .VendorId
        Case 11
          GetAccountId = .CustomerId
        Case 10
          GetAccountId = .VendorId
        Case 12
          GetAccountId = .CustomerId
        Case Else
          GetAccountId = 0
      End Select
    End With
  End Function

  ''' <summary>
  ''' Opens its own handle on the gap file and reads the record whose key 1 value is 1. It returns
  ''' that record's title at nameIndex, or an empty string when the open or the read fails.
  ''' </summary>
  Private Function LookupName(ByVal nameIndex As Short) As String
    Dim lookup As New CacheLookup
    Dim view As New RecordView
    LookupName = String.Empty

    Dim status As Short
    status = lookup.Open(RecordStore.DataPath & "gap", -2)
    If status = 0 Then
      view.Load(lookup.FileHandle)
      lookup.SetKey(CShort(1), 0)
      status = lookup.GetEqual(1, 0)
      If status = 0 Then
        LookupName = view.GetTitle(nameIndex)
      End If
    End If

    view = Nothing
    lookup.Close()
    lookup = Nothing

  End Function

#Region "LoadLineDetails"
  ''' <summary>
  ''' Looks up accountId by key 4 in the jag file and sets terms, due date and paid date from the
  ''' match; without a match the record is left as it was. Errors, such as an accountId out of
  ''' Integer range when CInt narrows it, are logged, not raised.
  ''' </summary>
  Public Sub LoadLineDetails(ByRef record As RecordAccessor, ByVal accountId As Long)
    Dim target As RecordAccessor
    Dim lookup As New CacheLookup
    Dim slot As New SlotRecord
    Dim status As Integer
    Dim statusCodes As New PrimaryComServer
    Dim fileNames As New SecondaryComServer
    Try
      status = lookup.Open(RecordStore.DataPath & "jag" & fileNames.FileExtension, 0)
      If status = statusCodes.StatusOk Then
        slot.Open(lookup.FileHandle)
        lookup.SetKey(CInt(accountId), 0)
        status = lookup.GetEqual(4, 0)
        If status = statusCodes.StatusOk Then
          target = record
          target.PaidInFull = slot.IsHidden
          ' DueDate is TransactionDate plus slot.Score days, so a Score of 30 puts it 30 days
          ' later.
          target.DueDate = DateAdd(DateInterval.Day, slot.Score, target.TransactionDate)
          target.TermsCode = slot.Hint
          ' IsHidden means paid in full, with PaidDate equal to TransactionDate. Otherwise
          ' PaidDate is TransactionDate plus slot.Mode days, and the terms text shows Mode.
          If slot.IsHidden Then
            target.Terms = "Invoice Paid In Full"
            target.PaidDate = target.TransactionDate
          Else
            target.Terms = "Invoice Partialy Paid For " & slot.Mode.ToString() & "$"
            target.PaidDate = DateAdd(DateInterval.Day, slot.Mode, target.TransactionDate)
          End If
          target = Nothing
        End If
        lookup.Close()
        ' Clearing slot after this Close tells Finally that the file is already closed. If the
        ' open failed or an exception came first, slot is still set and Finally calls Close.
        slot = Nothing
      End If
    Catch ex As Exception
      ErrorLogger.WriteLogEntry("Error", ex.Message, My.Settings.bDisplayMessages, "bjx-770525" & accountId, ex.ToString)
    Finally
      If slot IsNot Nothing Then
        lookup.Close()
      End If
      slot = Nothing
      lookup = Nothing
    End Try
  End Sub
#End Region

#Region "LoadAddress"
  ''' <summary>
  ''' Fills the record's address fields from the uo entry keyed by accountId and 0, read by key 2.
  ''' With no match, the fields keep their values.
  ''' </summary>
  Private Sub LoadAddress(ByRef record As RecordAccessor, ByVal accountId As Integer)
    Dim lookup As New CacheLookup
    Dim summary As New SummaryRecord
    Dim status As Short
    status = lookup.Open(RecordStore.DataPath & "uo", -2)
    If status = 0 Then
      summary.Load(lookup.FileHandle)
      lookup.SetKey(accountId, 0)
      lookup.SetKey(0, 4)
      status = lookup.GetEqual(2, 0)
      If status = 0 Then
        record.AddressName = summary.Description
        record.AddressLine1 = summary.Comment
        record.AddressLine2 = summary.Note
        record.City = summary.Label
        record.State = summary.Code
        record.PostalCode = summary.Prefix
        record.Country = summary.Suffix
      End If
      summary = Nothing
      lookup.Close()
    End If
    lookup = Nothing
  End Sub
  ''' <summary>
  ''' Same as LoadAddress except that the read uses key 1, which can return a different entry for
  ''' the same key values.
  ''' </summary>
  Private Sub LoadAlternateAddress(ByRef record As RecordAccessor, ByVal accountId As Integer)
    Dim lookup As New CacheLookup
    Dim summary As New SummaryRecord
    Dim status As Short
    status = lookup.Open(RecordStore.DataPath & "uo", -2)
    If status = 0 Then
      summary.Load(lookup.FileHandle)
      lookup.SetKey(accountId, 0)
      lookup.SetKey(0, 4)
      status = lookup.GetEqual(1, 0)
      If status = 0 Then
        record.AddressName = summary.Description
        record.AddressLine1 = summary.Comment
        record.AddressLine2 = summary.Note
        record.City = summary.Label
        record.State = summary.Code
        record.PostalCode = summary.Prefix
        record.Country = summary.Suffix
      End If
      summary = Nothing
      lookup.Close()
    End If
    lookup = Nothing
  End Sub
#End Region

#Region "LoadPaymentMethod"
  Private Sub LoadPaymentMethod(ByRef record As RecordAccessor, ByVal accountId As Integer)
    Dim lookup As New CacheLookup
    Dim view As New RecordView2
    Dim status As Short
    status = lookup.Open(RecordStore.DataPath & "agu", -2)
    If status = 0 Then
      view.SetFileNumber(lookup.FileHandle)
      lookup.SetKey(accountId, 0)
      status = lookup.GetEqual(4, 0)
      If status = 0 Then
        ' 0 gives 1; Is <= 2 then catches 1, 2 and any negative value and gives 2; 3 gives 4 and 7
        ' gives 52. Any other value, such as 5, leaves PaymentMethod unchanged.
        Select Case view.Choice1
          Case 0
            record.PaymentMethod = 1
          Case Is <= 2
            record.PaymentMethod = 2
          Case 3
            record.PaymentMethod = 4
          Case 7
            record.PaymentMethod = 52
        End Select
      End If
      view = Nothing
      lookup.Close()
    End If
    lookup = Nothing
  End Sub
#End Region

#Region "InsertRecord"
  ''' <summary>
  ''' Tries lookup.Insert up to 1000 times, raising record.Sequence by one after each failure. If
  ''' every attempt fails, Sequence ends 1000 above its start, and the message shows the customer
  ''' text, DocumentKey and the last status.
  ''' </summary>
  Private Sub InsertRecord(ByRef lookup As CacheLookup, ByVal record As RecordAccessor, ByVal customer As String)
    Dim status As Short = 0
    Dim attempt As Integer = 1
    Do
      status = lookup.Insert(0)
      If status = 0 Then Exit Sub
      record.Sequence += 1
      attempt += 1
    Loop While attempt <= 1000
    MsgBox("bjx-7705525: Error In Customer>>>" & customer & " In Bill:>" & record.DocumentKey & " With Seq>>>" & CStr(status))
  End Sub
#End Region

End Module
