''' <summary>
''' Stand-in data: the sample records of six check and repair passes (VerifyChanges,
''' CheckConsistency, ReconcileRecords, Reconcile, VerifyRecords and VerifyIndexes). Each pass finds
''' some records in order and some at fault; the faults are listed beside each maker. Records are
''' added to the files that SampleCompany.Make has created, through the program's own classes.
''' </summary>
Public Module SamplePassesB

    ''' <summary>
    ''' Adds the records of all six passes to the selected sample company.
    ''' </summary>
    Public Sub Make(ByVal names As ComClassExports.SecondaryComServer)
        AddChangeRecords(names)
        AddViewRecords(names)
        AddAccountRecords()
        AddBalanceRecords(names)
    End Sub

    ''' <summary>
    ''' VerifyChanges: the lookup file holds two records, found by their number (key 1) and carrying
    ''' that number as their Code and Key. Main item 1 agrees with both; item 2 has another primary
    ''' Title and secondary Remark, item 3 another secondary Caption: 2 faults.
    ''' </summary>
    Private Sub AddChangeRecords(ByVal names As ComClassExports.SecondaryComServer)
        Dim lookupFile As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.LookupFileName()))
        Dim lookup As New RecordAccessor
        lookup.TrySelectRecord(lookupFile.FileHandle())
        For Each entry As String() In {New String() {"1001", "Office Supplies", "Supplies", "Stationery"},
                                       New String() {"2002", "Travel", "Travel", "Mileage"}}
            lookup.Reset()
            lookup.Sequence = CInt(entry(0))
            lookup.DocumentKey = CInt(entry(0))
            lookup.Code = entry(0)
            lookup.Key = entry(0)
            lookup.Title = entry(1)
            lookup.Caption = entry(2)
            lookup.Remark = entry(3)
            Insert(lookupFile, 1)
        Next
        lookupFile.Close()

        Dim mainFile As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.MainFileName()))
        Dim item As New RecordAccessor2
        item.TrySelectRecord(mainFile.FileHandle())
        For id As Short = 1 To 3
            item.Clear()
            ' No property of the record class writes the record id that key 0 reads.
            RecordStore.SetShort(mainFile.FileHandle(), 0, id)
            item.PrimaryTitle = If(id = 2, "Office Supply", "Office Supplies")
            item.PrimaryCaption = "Supplies"
            item.PrimaryCode = "1001"
            item.PrimaryKey = "1001"
            item.PrimaryRemark = "Stationery"
            item.SecondaryTitle = "Travel"
            item.SecondaryCaption = If(id = 3, "Journeys", "Travel")
            item.SecondaryCode = "2002"
            item.SecondaryKey = "2002"
            item.SecondaryRemark = If(id = 2, "Fares", "Mileage")
            Insert(mainFile, 0)
        Next
        mainFile.Close()
    End Sub

    ''' <summary>
    ''' CheckConsistency and ReconcileRecords: slots of priority 500 and 600; summaries 10 (end 500,
    ''' span 0), 20 (end 600, span 0), 30 (span 2) and 40 (end 0). View 1 links slot 500 and summary
    ''' 10. View 2 names no slot and view 3 no summary: 2 faults for CheckConsistency. Summary 20
    ''' has no enabled view of priority 600: 1 fault for ReconcileRecords.
    ''' </summary>
    Private Sub AddViewRecords(ByVal names As ComClassExports.SecondaryComServer)
        Dim slotFile As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.SlotTable()))
        Dim slot As New SlotRecord
        slot.Open(slotFile.FileHandle())
        For Each priority As Integer In {500, 600}
            slot.CreateNew()
            slot.Nickname = "SLOT" & priority
            slot.Priority = priority
            Insert(slotFile, 0)
        Next
        slotFile.Close()

        Dim summaryFile As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.SummaryTable()))
        Dim summary As New SummaryRecord
        summary.Load(summaryFile.FileHandle())
        For Each row As Integer() In {New Integer() {10, 500, 0}, New Integer() {20, 600, 0}, New Integer() {30, 700, 2}, New Integer() {40, 0, 0}}
            summary.ClearRecord()
            summary.Start = row(0)
            summary.[End] = row(1)
            summary.Span = row(2)
            summary.Title = "Summary " & row(0)
            Insert(summaryFile, 0)
        Next
        summaryFile.Close()

        Dim viewFile As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.RecordViewTable()))
        Dim view As New RecordView3
        view.Activate(viewFile.FileHandle())
        For Each row As Integer() In {New Integer() {1, 10, 500}, New Integer() {2, 10, 999}, New Integer() {3, 77, 500}}
            view.OpenCheckIndex()
            view.Offset = row(0)
            view.Flags = row(1)
            view.Priority = row(2)
            view.Label = "VIEW" & row(0)
            view.Tag = "Sample"
            view.Enabled = True
            view.Level = 1
            Insert(viewFile, 0)
        Next
        viewFile.Close()
    End Sub

    ''' <summary>
    ''' Reconcile: in account RECON-OK every slot's stored value is its total plus its period value;
    ''' in account RECON-BAD slots 3 and 41 are not: 2 faults.
    ''' </summary>
    Private Sub AddAccountRecords()
        Dim accountFile As CacheLookup = SampleCompany.OpenData(SampleCompany.TableFile(1208424694))
        Dim account As New RecordAccessor3
        account.Attach(accountFile.FileHandle())
        For Each code As String In {"RECON-OK", "RECON-BAD"}
            account.ClearRecord()
            account.Code = code
            account.Name = "Sample account " & code
            For slot As Short = 0 To 41
                account.TotalValue(slot) = 100 + slot
                account.PeriodValue(slot) = 0.25
                account.PrimaryValue(slot) = 100.25 + slot
            Next
            If code = "RECON-BAD" Then
                account.PrimaryValue(3) = 100
                account.PrimaryValue(41) = 0
            End If
            Insert(accountFile, 0)
        Next
        accountFile.Close()
    End Sub

    ''' <summary>
    ''' VerifyRecords and VerifyIndexes: balance rows 1 (end 300, for history priority 300) and 2
    ''' (step 7001, for payment 7001). History rows of priority 301 and 302 and payments 7002 and
    ''' 7003 have none: 2 faults for each pass.
    ''' </summary>
    Private Sub AddBalanceRecords(ByVal names As ComClassExports.SecondaryComServer)
        Dim balanceFile As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.BalanceInfoFile()))
        Dim balance As New SummaryRecord
        balance.Load(balanceFile.FileHandle())
        For Each row As Integer() In {New Integer() {1, 300, 0}, New Integer() {2, 0, 7001}}
            balance.ClearRecord()
            balance.Start = row(0)
            balance.[End] = row(1)
            balance.[Step] = row(2)
            balance.Title = "Balance " & row(0)
            Insert(balanceFile, 0)
        Next
        balanceFile.Close()

        Dim historyFile As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.HistoryFile()))
        Dim history As New SlotRecord
        history.Open(historyFile.FileHandle())
        For Each priority As Integer In {300, 301, 302}
            history.CreateNew()
            history.Nickname = "HIST" & priority
            history.Priority = priority
            history.Comment = If(priority = 302, "Kept", String.Empty)
            Insert(historyFile, 0)
        Next
        historyFile.Close()

        Dim paymentFile As CacheLookup = SampleCompany.OpenData(SampleCompany.NamedFile(names.PaymentFile()))
        Dim payment As New BtrieveRecord
        payment.Initialize(paymentFile.FileHandle())
        For Each number As Integer In {7001, 7002, 7003}
            payment.Reset()
            payment.Category = "PAY"
            payment.Number = number
            Insert(paymentFile, 0)
        Next
        paymentFile.Close()
    End Sub

End Module
