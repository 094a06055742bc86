''' <summary>
''' Counts journal entries whose date falls outside the period they are assigned to. LoadRecords
''' opens the period file, reads one record from it and copies 42 start and end dates into local
''' arrays, closing that file before the journal is opened. It then walks the journal from its first
''' to its last record, updating the main form's status label and progress bar, and tests each
''' entry's date against its period's range. The counts come back through the two ByRef arguments,
''' and the Boolean result reports whether the scan ended without a file error.
''' </summary>
Friend Module RecordLoader


    ''' <summary>
    ''' Returns False, after showing a message box, when a file cannot be opened or a read fails.
    ''' recordCount is set once the journal is open. outOfPeriodCount is reset only after the
    ''' journal is known to hold records, so on earlier exits it keeps the caller's value.
    ''' </summary>
    Friend Function LoadRecords(ByRef recordCount As Integer, ByRef outOfPeriodCount As Integer) As Boolean


        Dim status As Integer
        Dim periodFile As New CacheLookup
        Dim periodDates As New RecordAccessor2
        Dim entryFile As New CacheLookup
        Dim entry As New RecordAccessor
        Dim fileNames As New SecondaryComServer
        Dim statusCodes As New PrimaryComServer

        Dim period As Short
        Dim recordIndex As Integer
        Dim prefix As String
        Dim entryPeriod As Integer

        Dim periodStart(41) As Date
        Dim periodEnd(41) As Date


        prefix = RecordStore.DataPath

        status = periodFile.Open(prefix & StringTable.GetString(1208429051) & fileNames.CompanyFileName(), -2)

        If status <> statusCodes.StatusOk() Then
            MsgBox(StringTable.GetString(1208418448) & CStr(status))
            ' Failures before the journal is opened return False directly, without passing through
            ' computeDownExit.
            periodFile = Nothing
            statusCodes = Nothing
            fileNames = Nothing
            LoadRecords = False
            Exit Function
        End If


        ' The key must be set before GetEqual, which reads the record matching it. A failed read
        ' closes the file because it is already open at this point.
        periodFile.SetKey(4, 0)

        status = periodFile.GetEqual(0, 0)

        If status <> statusCodes.StatusOk() Then
            MsgBox(StringTable.GetString(1208418403) & CStr(status))
            periodFile.Close()
            periodFile = Nothing
            statusCodes = Nothing
            fileNames = Nothing
            LoadRecords = False
            Exit Function

        End If


        ' periodDates reads from the open period file's handle, so CalculatePeriods and the
        ' per-period reads must all run before the Close below.
        periodDates.TrySelectRecord(periodFile.FileHandle())
        periodDates.CalculatePeriods()

        For period = 0 To 41
            periodStart(period) = periodDates.SetTimeColumn(period)
            periodEnd(period) = periodDates.SetDateColumn(period)
        Next period


        periodFile.Close()
        periodFile = Nothing
        periodDates = Nothing

        status = entryFile.Open(prefix & StringTable.GetString(1208429051) & fileNames.JournalFileName(), -2)

        If status <> statusCodes.StatusOk() Then
            MsgBox(StringTable.GetString(1208418358) & prefix & ".adm, code = " & CStr(status))
            entryFile = Nothing
            GoTo computeDownExit
        End If

        recordCount = entryFile.RecordCount()

        ' An empty journal still leaves status at the successful open result, so the function
        ' returns True with recordCount 0.
        If recordCount = 0 Then
            MsgBox(StringTable.GetString(1208419326))
            entryFile.Close()
            GoTo computeDownExit
        End If

        entry.TrySelectRecord(entryFile.FileHandle())

        My.Forms.MainForm.StatusLabel.ForeColor = Color.DarkBlue
        My.Forms.MainForm.StatusLabel.Text = StringTable.GetString(1208419278) & CStr(recordCount) & StringTable.GetString(1208419262)
        My.Forms.MainForm.ProgressBar.Maximum = recordCount
        My.Forms.MainForm.ProgressBar.Value = 0
        ' DoEvents lets the form repaint the label and bar before the loop takes over the thread.
        System.Windows.Forms.Application.DoEvents()

        'count records
        recordIndex = 0
        outOfPeriodCount = 0

        status = entryFile.GetFirst(0)

        While (status = statusCodes.StatusOk())

            recordIndex += 1

            My.Forms.MainForm.ProgressBar.Value = recordIndex

            entryPeriod = entry.Period()


            ' Entries in period 0 are checked only against periodStart(1): any entry dated on or
            ' after that start counts as out of period.
            If entryPeriod = 0 Then

                If entry.EntryDate() >= periodStart(1) Then
                    outOfPeriodCount += 1
                End If

            Else

                ' For example, an entry in period 3 dated one day after periodEnd(3) counts, while
                ' dates equal to either bound do not. A period number outside 0 to 41 would index
                ' past the arrays.
                If (entry.EntryDate() < periodStart(entryPeriod) Or entry.EntryDate() > periodEnd(entryPeriod)) Then
                    outOfPeriodCount += 1
                End If

            End If


            status = entryFile.GetNext(0)


            ' End of file ends the loop normally. Any other non-success status jumps to the exit,
            ' where the result becomes False.
            If status <> statusCodes.StatusOk() And status <> statusCodes.StatusEndOfFile() Then
                MsgBox(StringTable.GetString(1208419239))
                entryFile.Close()
                GoTo computeDownExit
            End If


        End While

        entryFile.Close()
        entry = Nothing


' The early exits and the normal path all end here. They return False when the journal file
' failed to open or a read failed, so the last status is neither success nor end of file.
computeDownExit:

        LoadRecords = (status = statusCodes.StatusOk() Or status = statusCodes.StatusEndOfFile())
        entryFile = Nothing
        statusCodes = Nothing
        fileNames = Nothing



    End Function


End Module
