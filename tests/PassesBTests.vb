''' <summary>
''' Six check and repair passes on a sample company (VerifyChanges, CheckConsistency,
''' ReconcileRecords, Reconcile, VerifyRecords, VerifyIndexes): the check counts the faults that
''' SamplePassesB plants and writes its report, the repair mends them, and a second check finds
''' none.
''' </summary>
Public Class PassesBTests
    Inherits SampleCompanyTest

    Private ReadOnly names As New ComClassExports.SecondaryComServer

    ''' <summary>
    ''' Runs pass with the report setting as given and returns its count; report is the text of the
    ''' file the run wrote, Nothing when it wrote none.
    ''' </summary>
    Private Function Run(ByVal pass As Func(Of Boolean, Integer), ByVal repair As Boolean, ByVal withReport As Boolean, ByRef report As String) As Integer
        Dim before As String() = Directory.GetFiles(company, "*", SearchOption.AllDirectories)
        Options.WriteReport = withReport
        Run = pass(repair)
        Options.WriteReport = False
        Dim written As String() = Directory.GetFiles(company, "*", SearchOption.AllDirectories).Except(before).ToArray()
        report = If(written.Length = 0, Nothing, File.ReadAllText(written.Single()))
    End Function

    ''' <summary>
    ''' Checks with the report written, which must close with the count after total; repairs with
    ''' the report written; checks again without a report, which must find nothing. Returns the
    ''' repair's report.
    ''' </summary>
    Private Function CheckRepairCheck(ByVal pass As Func(Of Boolean, Integer), ByVal faults As Integer, Optional ByVal total As String = Nothing) As String
        Dim report As String = Nothing
        If total Is Nothing Then total = StringTable.GetString(1208419908)
        Assert.Equal(faults, Run(pass, False, True, report))
        Assert.Contains(SampleCompany.CompanyName, report)
        Assert.EndsWith(total & CStr(faults), report.TrimEnd())
        Dim repairReport As String = Nothing
        Assert.Equal(faults, Run(pass, True, True, repairReport))
        Assert.EndsWith(total & CStr(faults), repairReport.TrimEnd())
        Assert.Equal(0, Run(pass, False, False, report))
        Assert.Null(report)
        Return repairReport
    End Function

    ''' <summary>
    ''' Reads every record of a data file in the order of key 0: attach binds a record class to the
    ''' file's buffer, read takes what the test needs from each record.
    ''' </summary>
    Private Shared Function ReadAll(Of T)(ByVal fileName As String, ByVal attach As Action(Of Short), ByVal read As Func(Of T)) As List(Of T)
        Dim file As New CacheLookup
        Assert.Equal(0S, file.Open(fileName, -2))
        attach(file.FileHandle())
        ReadAll = New List(Of T)
        Dim status As Short = file.GetFirst(0)
        While status = 0
            ReadAll.Add(read())
            status = file.GetNext(0)
        End While
        file.Close()
    End Function

    <Fact>
    Public Sub VerifyChangesCopiesTheLookupFieldsIntoEachItemThatDiffers()
        Dim report As String = CheckRepairCheck(AddressOf ChangeVerifier.VerifyChanges, 2, "Items found and replaced : ")
        Assert.Contains("Repair mode", report)
        Dim item As New RecordAccessor2
        Dim items As List(Of String) = ReadAll(SampleCompany.NamedFile(names.MainFileName()), Sub(h) item.TrySelectRecord(h),
            Function() String.Join("|", item.PrimaryTitle, item.PrimaryCaption, item.PrimaryCode, item.PrimaryKey, item.PrimaryRemark,
                                   item.SecondaryTitle, item.SecondaryCaption, item.SecondaryCode, item.SecondaryKey, item.SecondaryRemark))
        Assert.Equal(Enumerable.Repeat("Office Supplies|Supplies|1001|1001|Stationery|Travel|Travel|2002|2002|Mileage", 3), items)
    End Sub

    <Fact>
    Public Sub CheckConsistencyDeletesTheViewsWithoutSlotOrSummary()
        Dim report As String = CheckRepairCheck(AddressOf ConsistencyChecker.CheckConsistency, 2)
        Assert.Contains("VIEW2" & StringTable.GetString(1208420069) & "Sample", report)
        Assert.Contains("VIEW3" & StringTable.GetString(1208420069) & "Sample", report)
        Dim view As New RecordView3
        Assert.Equal({1}, ReadAll(SampleCompany.NamedFile(names.RecordViewTable()), Sub(h) view.Activate(h), Function() view.Offset))
    End Sub

    <Fact>
    Public Sub ReconcileRecordsAddsAnEnabledViewForTheSummaryThatHasNone()
        CheckRepairCheck(AddressOf RecordReconciler.ReconcileRecords, 1)
        Dim view As New RecordView3
        Dim views As List(Of String) = ReadAll(SampleCompany.NamedFile(names.RecordViewTable()), Sub(h) view.Activate(h),
            Function() String.Join("|", view.Offset, view.Flags, view.Priority, view.Enabled, view.Level))
        Assert.Equal("4|20|600|True|1", views.Last())
        Assert.Equal(4, views.Count)
    End Sub

    <Fact>
    Public Sub ReconcileSetsEachBadSlotToItsTotalPlusPeriod()
        Dim report As String = CheckRepairCheck(AddressOf Reconciler.Reconcile, 2)
        Assert.Contains("RECON-BAD" & StringTable.GetString(1208424496) & "Sample account RECON-BAD" & StringTable.GetString(1208424481) & "41", report)
        Dim account As New RecordAccessor3
        Dim values As List(Of Double()) = ReadAll(SampleCompany.TableFile(1208424694), Sub(h) account.Attach(h),
            Function() Enumerable.Range(0, 42).Select(Function(slot) account.PrimaryValue(CShort(slot))).ToArray())
        Dim expected As Double() = Enumerable.Range(0, 42).Select(Function(slot) 100.25 + slot).ToArray()
        Assert.All(values, Sub(v) Assert.Equal(expected, v))
    End Sub

    <Fact>
    Public Sub VerifyRecordsAddsABalanceRowForEachHistoryRowWithoutOne()
        Dim report As String = CheckRepairCheck(AddressOf Verifier.VerifyRecords, 2)
        Assert.Contains("HIST302" & StringTable.GetString(1208422987) & "3", report)
        Dim balance As New SummaryRecord
        Dim rows As List(Of String) = ReadAll(SampleCompany.NamedFile(names.BalanceInfoFile()), Sub(h) balance.Load(h),
            Function() String.Join("|", balance.Start, balance.[End], balance.[Step], balance.Span, balance.Description))
        Assert.Equal({"3|301|0|0|" & StringTable.GetString(1208422952), "4|302|0|0|Kept"}, rows.Skip(2))
        Dim history As New SlotRecord
        Assert.Equal({String.Empty, StringTable.GetString(1208422952), "Kept"},
                     ReadAll(SampleCompany.NamedFile(names.HistoryFile()), Sub(h) history.Open(h), Function() history.Comment))
    End Sub

    <Fact>
    Public Sub VerifyIndexesAddsABalanceRowForEachPaymentWithoutOneAndWritesNoReport()
        Dim report As String = Nothing
        Assert.Equal(2, Run(AddressOf Verifier.VerifyIndexes, False, True, report))
        Assert.Null(report)
        Assert.Equal(2, Run(AddressOf Verifier.VerifyIndexes, True, True, report))
        Assert.Equal(0, Run(AddressOf Verifier.VerifyIndexes, False, False, report))
        Dim balance As New SummaryRecord
        Dim rows As List(Of String) = ReadAll(SampleCompany.NamedFile(names.BalanceInfoFile()), Sub(h) balance.Load(h),
            Function() String.Join("|", balance.Start, balance.[End], balance.[Step]))
        Assert.Equal({"3|0|7002", "4|0|7003"}, rows.Skip(2))
    End Sub

End Class
