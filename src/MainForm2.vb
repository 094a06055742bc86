' Runs repair passes over journal data from a Windows Forms window. Most action buttons walk the
' document headers of one fixed journal type in key order, copy each document's detail lines into
' _resultsTable, and work out totals and line numbers from them. They then insert balancing,
' missing or copied detail lines through an EntryReader attached to the detail file. Every pass
' takes its offset account from GetDefaultAccount and fills the table through AddEntryRow, and the
' two item passes also build lines with LoadEntryFromRow, FindAccount and LookupAccountValue. The
' passes all follow one order of calls: open a CacheLookup, attach a reader to its FileHandle, set
' key segments, seek, then either read the reader's fields or set them after Clear and call
' Insert. The report begun in New collects lines from three handlers until the form closes, and
' RecordStore.LastStatus, a member outside this class, receives the status of the calls in
' RebuildAccountBalancesButton_Click and LookupAccountValue.
Option Explicit On
Option Strict On

Public NotInheritable Class MainForm2

    ''' <summary>
    ''' Holds the detail lines of the one document a pass is working on. Each header iteration
    ''' clears it and refills it through AddEntryRow, and later steps read its rows by column name
    ''' and by index, as FindAccount does with rowIndex. It is Friend, so other code in the assembly
    ''' can reach it.
    ''' </summary>
    Friend _resultsTable As New DataTable
    ''' <summary>
    ''' Built with the same column set as _resultsTable when the form is constructed.
    ''' </summary>
    Friend _auxiliaryTable As New DataTable
    ''' <summary>
    ''' One report per window. New initializes it and writes its header, three button handlers
    ''' append lines to it, and FormClosed closes it.
    ''' </summary>
    Private _reportWriter As New ReportWriter

    ''' <summary>
    ''' Both tables get their columns before any handler can run, because every pass writes rows by
    ''' column name through AddEntryRow. Starting the report here means every handler that writes to
    ''' it appends to an already opened report.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddColumns(_resultsTable)
        AddColumns(_auxiliaryTable)
        MainStatusLabel.Text = String.Empty
        ' Initialize receives two StringTable texts and must come before WriteHeader. Both run
        ' once per window, so the header appears once however many passes are run afterwards.
        _reportWriter.Initialize(StringTable.GetText(1208463577), StringTable.GetText(1208463546))
        _reportWriter.WriteHeader()

    End Sub

    ''' <summary>
    ''' The report that New began, with every pass's lines, is written out and closed when the
    ''' window closes.
    ''' </summary>
    Private Sub MainForm2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        _reportWriter.Close()
    End Sub

    ''' <summary>
    ''' Adds one setup record if it is missing. An exact-key seek decides between reporting that the
    ''' record exists and inserting a new one. Unlike the journal passes, this handler checks the
    ''' open status and stops with a message when the open fails.
    ''' </summary>
    Private Sub RebuildAccountBalancesButton_Click(sender As Object, e As EventArgs) Handles RebuildAccountBalancesButton.Click
        Dim lookup As New CacheLookup
        Dim statusCodes As ComClassExports.PrimaryComServer
        Dim record As New RecordAccessor3

        statusCodes = New ComClassExports.PrimaryComServer
        ' The open status goes to RecordStore.LastStatus so the failure message can show the code.
        ' The comparison is against statusCodes.StatusOk() rather than a literal.
        RecordStore.LastStatus = lookup.Open(RecordStore.DataPath & StringTable.GetText(1208424694), 0S)
        If RecordStore.LastStatus <> statusCodes.StatusOk() Then
            MsgBox(StringTable.GetText(1208463990) & CStr(RecordStore.LastStatus), , Nothing)
            lookup = Nothing
            Exit Sub
        End If

        ' The record accessor is attached before the key and seek calls, so the Name, Code,
        ' Number, Count and Text values set below form the record that Insert writes.
        record.Attach(lookup.FileHandle())
        ' The key length is one more than the length of the text that later becomes Code, not the
        ' length of the key text itself. For example, a five-character Code text gives a seek
        ' length of 6 at key position 0.
        lookup.SetKey(StringTable.GetText(1208463945), CShort(Len(StringTable.GetText(1208463927)) + 1), 0S)

        ' An OK status means the record is already there and nothing is written. Any other status
        ' is taken as not found and leads to an insert.
        RecordStore.LastStatus = lookup.GetEqual(0S, 0S)
        If RecordStore.LastStatus = statusCodes.StatusOk() Then
            MsgBox(StringTable.GetText(1208463910), , Nothing)
        Else
            record.Name = StringTable.GetText(1208464891)
            record.Code = StringTable.GetText(1208463927)
            record.Number = 24S
            record.Count = 0
            ' Text takes the lookup's stamp, the same GetStamp value the journal passes put in
            ' UserStamp.
            record.Text = lookup.GetStamp()

            ' Only a successful insert writes the three report lines; a failed one shows its
            ' status code in a message instead.
            RecordStore.LastStatus = lookup.Insert(0S)
            If RecordStore.LastStatus = statusCodes.StatusOk() Then
                MsgBox(StringTable.GetText(1208464863), , Nothing)
                _reportWriter.WriteLine(String.Empty)
                _reportWriter.WriteLine(StringTable.GetText(1208464795))
                _reportWriter.WriteLine(StringTable.GetText(1208464776))
            Else
                MsgBox(StringTable.GetText(1208464738) & CStr(RecordStore.LastStatus), , Nothing)
            End If
        End If
        record = Nothing

        ' The close status overwrites RecordStore.LastStatus, so after this handler it holds the
        ' close result rather than the insert result.
        RecordStore.LastStatus = lookup.Close()
        lookup = Nothing

        ' Forces a collection after the references to the lookup and record have been set to
        ' Nothing.
        System.GC.Collect()

    End Sub

    ''' <summary>
    ''' Shows a message and changes no data.
    ''' </summary>
    Private Sub CleanupLastYearCostsButton_Click(sender As Object, e As EventArgs) Handles CleanupLastYearCostsButton.Click
        MsgBox(StringTable.GetText(1208464682), , Nothing)
    End Sub

    Private Sub RemoveFrtOnAllLinesButton_Click(sender As Object, e As EventArgs) Handles RemoveFrtOnAllLinesButton.Click
        Dim entry As EntryReader
        Dim header As RecordAccessor
        Dim detailFile As CacheLookup
        Dim status As Short
        Dim headerFile As New CacheLookup
        detailFile = New CacheLookup
        header = New RecordAccessor
        entry = New EntryReader
        Dim insertedCount As Integer
        Dim tot_cost As Double
        Dim statusCodes As New ComClassExports.PrimaryComServer
        Dim referenceCount As Integer
        Dim referenceKeys() As Integer
        Dim journalType As Short
        Dim record_count As Integer
        Dim max_line_num As Short
        Dim i As Integer
        Dim fileNames As New ComClassExports.SecondaryComServer
        Dim hasLineZero As Boolean
        Dim defaultAccount As Integer

        insertedCount = 0
        record_count = 0
        journalType = 2
        referenceCount = 0
        ' referenceKeys starts with one element whose index 0 is never filled; entries go in from
        ' index 1 upward as referenceCount grows.
        ReDim referenceKeys(referenceCount)

        ' A zero default account ends the pass before the cursor or buttons change, so this path
        ' has nothing to restore.
        defaultAccount = GetDefaultAccount()
        If defaultAccount = 0 Then
            MsgBox(StringTable.GetText(1208464656), , Nothing)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        ' turn off buttons so they can't run another proc at same time
        SetButtonsEnabled(False)

        ' The header file is opened with mode -2 and the detail file with 0; only the detail file
        ' is written in this pass. Each path is built from DataPath, a StringTable text and a file
        ' name from SecondaryComServer.
        status = headerFile.Open(RecordStore.DataPath & StringTable.GetText(1208429051) & fileNames.HeaderFileName(), -2S)
        status = detailFile.Open(RecordStore.DataPath & StringTable.GetText(1208429051) & fileNames.DetailFileName(), 0S)

        ' Binding the header accessor and the entry reader to the open handles means every later
        ' seek or read on headerFile or detailFile changes the values they return. Every Insert on
        ' detailFile writes the values last set on entry.
        header.TrySelectRecord(headerFile.FileHandle())
        entry.Attach(detailFile.FileHandle())

        ' The scan starts at the first header whose key is at or after journal type 2 at position
        ' 0 and a text of length 1 at position 2. GetNext below passes the same first argument, 9,
        ' so the scan keeps to the order of that seek.
        headerFile.SetKey(journalType, 0S)
        headerFile.SetKey(StringTable.GetText(1208425602), 1S, 2S)
        status = headerFile.GetGreaterOrEqual(9S, 0S)

        ' Writes a blank line, then the same heading text that RebuildAccountBalancesButton_Click
        ' and RemoveFinanceChargesButton_Click use, then this pass's own title.
        _reportWriter.WriteLine(String.Empty)
        _reportWriter.WriteLine(StringTable.GetText(1208464795))
        _reportWriter.WriteLine(StringTable.GetText(1208464592))
        ' The scan ends on the first failed read, or on the first header of another journal type.
        ' Because the key starts with the journal type, all headers of this type come before any
        ' of a higher type.
        While status = statusCodes.StatusOk()

            If header.JournalType <> journalType Then Exit While
            record_count += 1
            MainStatusLabel.Text = StringTable.GetText(1208464534) & CStr(record_count)
            ' DoEvents lets the progress label repaint and keeps the window responsive during the
            ' long loop.
            System.Windows.Forms.Application.DoEvents()
            ' Positions the detail file at the current document with line number 0: the document
            ' key goes at position 0 and the line number at position 4, the same layout
            ' FindAccount uses. The scan therefore begins at the lowest line of the document.
            detailFile.SetKey(header.DocumentKey, 0S)
            detailFile.SetKey(0S, 4S)
            status = detailFile.GetGreaterOrEqual(1S, 0S)
            ' Clearing per header keeps only the current document's lines in the table.
            _resultsTable.Rows.Clear()

            ' process transactions
            While status = statusCodes.StatusOk()
                ' Reading past the document's last line lands on the next document's first line,
                ' and this test stops there. The cursor is left on that line and is sought again
                ' below.
                If entry.DocumentKey <> header.DocumentKey Then Exit While
                AddEntryRow(entry)
                status = detailFile.GetNext(1S, 0S)
            End While

            ' Totals, the highest line number and the line-0 flag restart for each document, so
            ' nothing carries over between headers.
            tot_cost = 0
            max_line_num = 0
            hasLineZero = False
            ReDim referenceKeys(0)
            referenceCount = 0

            ' The second pass repeats the same seek and reads the file again rather than the
            ' table, taking amounts and line numbers from the reader.
            detailFile.SetKey(header.DocumentKey, 0S)
            detailFile.SetKey(0S, 4S)
            status = detailFile.GetGreaterOrEqual(1S, 0S)
            While status = statusCodes.StatusOk()
                If entry.DocumentKey <> header.DocumentKey Then Exit While
                ' The For runs once per row loaded above and advances the cursor on each run. With
                ' the lines unchanged, one run of the surrounding While therefore consumes the
                ' whole document, and the While's key test then ends it. With no rows, the
                ' repeated seek finds the same record as before, which fails the key test at once.
                For i = 0 To _resultsTable.Rows.Count - 1

                    ' total the costs
                    tot_cost += entry.Amount

                    ' find the highest line number to use
                    If entry.LineNumber > max_line_num Then
                        max_line_num = entry.LineNumber
                    End If

                    If entry.LineNumber = 0 Then hasLineZero = True

                    If entry.ReferenceKey <> 0 Then
                        referenceCount += 1
                        ReDim Preserve referenceKeys(referenceCount)
                        referenceKeys(referenceCount) = entry.ReferenceKey
                    End If

                    status = detailFile.GetNext(1S, 0S)

                Next
            End While

            If Not hasLineZero Then

                ' add a jounal entry line to compensate for the total of the costs
                entry.Clear()
                ' entry.Clear runs first so that any field not set here keeps what Clear leaves,
                ' rather than values from the last line the reader showed.
                entry.DocumentKey = header.DocumentKey
                entry.LineNumber = 0S
                entry.Amount = header.Amount
                entry.PostedDate = header.TransactionDate
                entry.JournalType = journalType
                entry.EntryDate = header.DocumentDate
                entry.AccountId = header.AccountId
                ' LinkNumber takes the header's journal type, which is 2 at this point because the
                ' loop exits on any other type.
                entry.LinkNumber = header.JournalType
                entry.UserStamp = detailFile.GetStamp()
                entry.IsActive = True
                entry.IsHidden = False
                entry.TransactionKind = 5
                entry.Subtype = 0

                ' tot_cost gains the header amount only when the insert succeeds. After a failed
                ' insert, the credit below offsets the existing lines alone.
                status = detailFile.Insert(1S)
                If status = statusCodes.StatusOk() Then
                    insertedCount += 1
                    tot_cost += header.Amount
                    _reportWriter.WriteLine(StringTable.GetText(1208425594) & CStr(header.DocumentKey) & StringTable.GetText(1208464512) & CStr(header.Amount))
                End If

            End If

            ' if there were costs on the transaction, post a credit
            If System.Math.Abs(tot_cost) > 0.00001 Then
                ' The 0.00001 threshold treats totals that differ from zero only by floating-point
                ' residue as balanced. Line numbers are Short, so max_line_num + 1S raises an
                ' overflow if the highest line seen is 32767.
                entry.Clear()
                entry.AccountId = defaultAccount
                entry.DocumentKey = header.DocumentKey
                entry.JournalType = journalType
                entry.PostedDate = header.TransactionDate
                entry.LineNumber = max_line_num + 1S
                entry.Amount = -tot_cost
                entry.Description = StringTable.GetText(1208464475)
                entry.UserStamp = detailFile.GetStamp()
                entry.IsActive = True
                entry.IsDebit = False
                entry.Reference = header.Reference
                entry.IsHidden = False
                entry.TransactionKind = 0
                ' A failed insert is not reported; it only leaves insertedCount lower.
                status = detailFile.Insert(1S)
                If status = statusCodes.StatusOk() Then
                    insertedCount += 1
                End If

            End If

            ' Advances the header cursor, which the detail reads and inserts have not moved
            ' because they go through a separate file handle.
            status = headerFile.GetNext(9S, 0S)

        End While

        ReDim referenceKeys(0)

        entry = Nothing

        ' Each reader reference is dropped and each file closed after the loop, however the loop
        ' ended.
        detailFile.Close()
        detailFile = Nothing
        header = Nothing
        headerFile.Close()
        headerFile = Nothing

        System.GC.Collect()

        ' turn buttons back on
        SetButtonsEnabled(True)

        Me.Cursor = Cursors.Default

        ' clear update progress
        MainStatusLabel.Text = String.Empty

        ' display msg if we modified / deleted any data
        If insertedCount = 0 Then
            ' insertedCount counts lines, not documents, and one document can add up to two.
            MsgBox(StringTable.GetText(1208464442))
        Else
            MsgBox(CStr(insertedCount) & StringTable.GetText(1208464400))
        End If

    End Sub

    Private Sub RemoveFinanceChargesButton_Click(sender As Object, e As EventArgs) Handles RemoveFinanceChargesButton.Click
        Dim entry As EntryReader
        Dim header As RecordAccessor
        Dim detailFile As CacheLookup
        Dim status As Short
        Dim headerFile As New CacheLookup
        detailFile = New CacheLookup
        header = New RecordAccessor
        entry = New EntryReader
        Dim insertedCount As Integer
        Dim tot_cost As Double
        Dim statusCodes As New ComClassExports.PrimaryComServer
        Dim referenceCount As Integer
        Dim referenceKeys() As Integer
        Dim journalType As Short
        Dim record_count As Integer
        Dim max_line_num As Short
        Dim i As Integer
        Dim fileNames As New ComClassExports.SecondaryComServer
        Dim hasLineZero As Boolean
        Dim defaultAccount As Integer

        insertedCount = 0
        record_count = 0
        ' Journal type 1 serves as the seek value, as the stop condition of the header loop, and
        ' as the JournalType written into every inserted line.
        journalType = 1
        referenceCount = 0
        ReDim referenceKeys(referenceCount)

        defaultAccount = GetDefaultAccount()
        If defaultAccount = 0 Then
            MsgBox(StringTable.GetText(1208464656), , Nothing)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        ' turn off buttons so they can't run another proc at same time
        SetButtonsEnabled(False)

        ' The files and modes match the freight pass: the header file is opened with -2 and the
        ' detail file with 0 through SecondaryComServer's names.
        status = headerFile.Open(RecordStore.DataPath & StringTable.GetText(1208429051) & fileNames.HeaderFileName(), -2S)
        status = detailFile.Open(RecordStore.DataPath & StringTable.GetText(1208429051) & fileNames.DetailFileName(), 0S)

        header.TrySelectRecord(headerFile.FileHandle())
        entry.Attach(detailFile.FileHandle())

        headerFile.SetKey(journalType, 0S)
        headerFile.SetKey(StringTable.GetText(1208425602), 1S, 2S)
        status = headerFile.GetGreaterOrEqual(9S, 0S)

        _reportWriter.WriteLine(String.Empty)
        _reportWriter.WriteLine(StringTable.GetText(1208464795))
        ' Only the pass title differs from the freight pass; the heading line before it is shared.
        _reportWriter.WriteLine(StringTable.GetText(1208465394))
        While status = statusCodes.StatusOk()

            If header.JournalType <> journalType Then Exit While
            record_count += 1
            ' The progress text differs from the freight pass, so a user can tell which pass is
            ' running.
            MainStatusLabel.Text = StringTable.GetText(1208465341) & CStr(record_count)
            System.Windows.Forms.Application.DoEvents()
            detailFile.SetKey(header.DocumentKey, 0S)
            detailFile.SetKey(0S, 4S)
            status = detailFile.GetGreaterOrEqual(1S, 0S)
            _resultsTable.Rows.Clear()

            ' process transactions
            While status = statusCodes.StatusOk()
                If entry.DocumentKey <> header.DocumentKey Then Exit While
                AddEntryRow(entry)
                status = detailFile.GetNext(1S, 0S)
            End While

            tot_cost = 0
            max_line_num = 0
            hasLineZero = False
            ReDim referenceKeys(0)
            referenceCount = 0

            detailFile.SetKey(header.DocumentKey, 0S)
            detailFile.SetKey(0S, 4S)
            status = detailFile.GetGreaterOrEqual(1S, 0S)
            While status = statusCodes.StatusOk()
                If entry.DocumentKey <> header.DocumentKey Then Exit While
                ' As in the freight pass, the For advances the detail cursor once per loaded row,
                ' so one run of the While covers the document.
                For i = 0 To _resultsTable.Rows.Count - 1

                    ' total the costs
                    tot_cost += entry.Amount

                    ' find the highest line number to use
                    If entry.LineNumber > max_line_num Then
                        max_line_num = entry.LineNumber
                    End If

                    If entry.LineNumber = 0 Then hasLineZero = True

                    If entry.ReferenceKey <> 0 Then
                        referenceCount += 1
                        ReDim Preserve referenceKeys(referenceCount)
                        referenceKeys(referenceCount) = entry.ReferenceKey
                    End If

                    status = detailFile.GetNext(1S, 0S)

                Next
            End While

            If Not hasLineZero Then

                ' add a jounal entry line to compensate for the total of the costs
                entry.Clear()
                entry.DocumentKey = header.DocumentKey
                entry.LineNumber = 0S
                entry.Amount = header.Amount
                entry.PostedDate = header.TransactionDate
                entry.JournalType = journalType
                entry.EntryDate = header.DocumentDate
                entry.AccountId = header.AccountId
                entry.LinkNumber = header.JournalType
                entry.UserStamp = detailFile.GetStamp()
                entry.IsActive = True
                entry.IsHidden = False
                entry.TransactionKind = 2
                entry.Subtype = 0

                status = detailFile.Insert(1S)
                If status = statusCodes.StatusOk() Then
                    insertedCount += 1
                    ' The header amount joins the total only after a successful insert, as in the
                    ' freight pass.
                    tot_cost += header.Amount
                    _reportWriter.WriteLine(StringTable.GetText(1208425594) & CStr(header.DocumentKey) & StringTable.GetText(1208464512) & CStr(header.Amount))
                End If

            End If

            ' if there were costs on the transaction, post a credit
            If System.Math.Abs(tot_cost) > 0.00001 Then
                ' The credit line matches the freight pass: default account, next line number,
                ' negated total and kind 0.
                entry.Clear()
                entry.AccountId = defaultAccount
                entry.DocumentKey = header.DocumentKey
                entry.JournalType = journalType
                entry.PostedDate = header.TransactionDate
                entry.LineNumber = max_line_num + 1S
                entry.Amount = -tot_cost
                entry.Description = StringTable.GetText(1208464475)
                entry.UserStamp = detailFile.GetStamp()
                entry.IsActive = True
                entry.IsDebit = False
                entry.Reference = header.Reference
                entry.IsHidden = False
                entry.TransactionKind = 0
                status = detailFile.Insert(1S)
                If status = statusCodes.StatusOk() Then
                    insertedCount += 1
                End If

            End If

            ' Moves to the next header with the same first argument as the seek.
            status = headerFile.GetNext(9S, 0S)

        End While

        ReDim referenceKeys(0)

        entry = Nothing

        detailFile.Close()
        detailFile = Nothing
        header = Nothing
        headerFile.Close()
        headerFile = Nothing

        System.GC.Collect()

        ' turn buttons back on
        SetButtonsEnabled(True)

        Me.Cursor = Cursors.Default

        ' clear update progress
        MainStatusLabel.Text = String.Empty

        ' display msg if we modified / deleted any data
        If insertedCount = 0 Then
            MsgBox(StringTable.GetText(1208464442))
        Else
            MsgBox(CStr(insertedCount) & StringTable.GetText(1208464400))
        End If

    End Sub

    Private Sub PostOffsetEntries(sender As Object, e As EventArgs) Handles RemovePrepaymentsButton.Click
        Dim entry As EntryReader
        Dim detailFile As CacheLookup
        Dim header As RecordAccessor
        Dim status As Short
        Dim headerFile As New CacheLookup
        detailFile = New CacheLookup
        header = New RecordAccessor
        entry = New EntryReader
        Dim total As Double
        Dim rowIndex, insertedCount As Integer
        Dim journalType As Short
        Dim statusCodes As New ComClassExports.PrimaryComServer
        insertedCount = 0
        ' Journal type 0 is both the seek value and the stop condition; the header scan begins at
        ' the start of the key range.
        journalType = 0
        Dim record_count As Integer = 0
        Dim max_line_num As Short
        Dim line_num As Short
        ' The default account check happens before the cursor and buttons change, as in the other
        ' passes.
        Dim defaultAccount As Integer = GetDefaultAccount()
        If defaultAccount = 0 Then
            MsgBox(StringTable.GetText(1208464656))
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        SetButtonsEnabled(False)
        ' The header and detail files are named by fixed StringTable texts here rather than
        ' through SecondaryComServer; RemoveFixedFrtTaxExemptButton_Click and
        ' ApplyDiscountsPerDocumentButton_Click use the same two texts.
        status = headerFile.Open(RecordStore.DataPath & StringTable.GetText(1208447606), -2S)
        status = detailFile.Open(RecordStore.DataPath & StringTable.GetText(1208447666), 0S)
        header.TrySelectRecord(headerFile.FileHandle())
        entry.Attach(detailFile.FileHandle())
        headerFile.SetKey(journalType, 0S)
        headerFile.SetKey(StringTable.GetText(1208425602), 1S, 2S)
        ' Seeks the first header at or after journal type 0 and the same text segment the other
        ' passes use.
        status = headerFile.GetGreaterOrEqual(9S, 0S)
        While status = statusCodes.StatusOk()
            If header.JournalType <> journalType Then Exit While
            record_count += 1
            MainStatusLabel.Text = StringTable.GetText(1208465319) & CStr(record_count)
            System.Windows.Forms.Application.DoEvents()
            detailFile.SetKey(header.DocumentKey, 0S)
            detailFile.SetKey(0S, 4S)
            status = detailFile.GetGreaterOrEqual(1S, 0S)
            ' The table is filled from the file once per document and is the only source for the
            ' totals below.
            _resultsTable.Rows.Clear()
            While status = statusCodes.StatusOk()
                If entry.DocumentKey <> header.DocumentKey Then Exit While
                AddEntryRow(entry)
                status = detailFile.GetNext(1S, 0S)
            End While
            ' total and max_line_num restart per document.
            total = 0
            max_line_num = 0
            ' Columns are read under the names AddEntryRow wrote them with: the Amount column and
            ' the LineNumber column. AddColumns types these as Double and Int16, so CDbl and
            ' CShort convert them without loss.
            For rowIndex = 0 To _resultsTable.Rows.Count - 1
                total += CDbl(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208443743)))
                line_num = CShort(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208465298)))
                If line_num > max_line_num Then
                    max_line_num = line_num
                End If
            Next
            If System.Math.Abs(total) > 0.00001 Then
                entry.Clear()
                entry.JournalType = journalType
                entry.DocumentKey = header.DocumentKey
                ' The new line goes after the highest line number in the table, so it never reuses
                ' an existing number.
                entry.LineNumber = max_line_num + 1S
                entry.AccountId = defaultAccount
                entry.IsActive = True
                entry.PostedDate = header.TransactionDate
                ' The entry's amount is the negated row total, so the document's lines sum to zero
                ' after the insert.
                entry.Amount = -total
                total += header.Amount
                entry.EntryDate = header.DocumentDate
                entry.LinkNumber = header.JournalType
                entry.UserStamp = detailFile.GetStamp()
                ' This pass's only inserted line gets transaction kind 2; EntryDate, LinkNumber
                ' and UserStamp are taken from the header and the file, as in the line-0 inserts
                ' elsewhere.
                entry.TransactionKind = 2
                status = detailFile.Insert(1S)
                If status = statusCodes.StatusOk() Then
                    insertedCount += 1
                End If
            End If
            ' The header cursor was not moved by the detail reads, so GetNext continues the scan.
            status = headerFile.GetNext(9S, 0S)
        End While
        entry = Nothing
        detailFile.Close()
        detailFile = Nothing
        header = Nothing
        headerFile.Close()
        headerFile = Nothing
        System.GC.Collect()
        SetButtonsEnabled(True)
        Me.Cursor = Cursors.Default
        MainStatusLabel.Text = String.Empty
        ' The count is of inserted lines, at most one per document in this pass.
        If insertedCount = 0 Then
            MsgBox(StringTable.GetText(1208464442))
        Else
            MsgBox(CStr(insertedCount) & StringTable.GetText(1208465285))
        End If
    End Sub

    ''' <summary>
    ''' Shows a message and changes no data, like CleanupLastYearCostsButton_Click.
    ''' </summary>
    Private Sub CleanupPreviousYearTaxButton_Click(sender As Object, e As EventArgs) Handles CleanupPreviousYearTaxButton.Click
        MsgBox(StringTable.GetText(1208464682))
    End Sub

    Private Sub RemoveFixedFrtTaxExemptButton_Click(sender As Object, e As EventArgs) Handles RemoveFixedFrtTaxExemptButton.Click
        Dim entry As EntryReader
        Dim header As RecordAccessor
        Dim detailFile As CacheLookup
        Dim status As Short
        Dim total As Double
        Dim headerFile As New CacheLookup
        detailFile = New CacheLookup
        header = New RecordAccessor
        entry = New EntryReader
        Dim rowIndex, insertedCount As Integer
        Dim statusCodes As New ComClassExports.PrimaryComServer
        insertedCount = 0
        Dim journalType As Short
        Dim record_count As Integer
        Dim max_line_num, line_num As Short
        Dim fixed_count As Integer = 0
        journalType = 10
        Dim version As Integer = 0
        record_count = 0
        Dim defaultAccount, transactionKind As Integer
        Dim allNumbered As Boolean
        Try
            ' Takes the last four characters of VersionLabel.ToString(), converts them to an
            ' integer and subtracts 1993. Text ending in 2011 gives 18, and text ending in 2012
            ' gives 19. If the text is shorter than four characters or not numeric, the Catch
            ' shows the text and the error, version stays 0, and the pass continues.
            version = CInt(My.Forms.MainForm.VersionLabel.ToString().Substring(Len(My.Forms.MainForm.VersionLabel.ToString()) - 4)) - 1993
        Catch ex As Exception
            MsgBox(StringTable.GetText(1208465263) & My.Forms.MainForm.VersionLabel.ToString() & StringTable.GetText(1208418847) & ex.Message)
        End Try
        ' The version message does not stop the pass; only a zero default account does.
        defaultAccount = GetDefaultAccount()
        If defaultAccount = 0 Then
            MsgBox(StringTable.GetText(1208464656))
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        SetButtonsEnabled(False)
        ' Both files are opened with mode 0 here, whereas the three passes above open the header
        ' file with -2.
        status = headerFile.Open(RecordStore.DataPath & StringTable.GetText(1208447606), 0S)
        status = detailFile.Open(RecordStore.DataPath & StringTable.GetText(1208447666), 0S)
        header.TrySelectRecord(headerFile.FileHandle())
        entry.Attach(detailFile.FileHandle())
        ' Seeks the first header of journal type 10 with the same text segment at position 2 that
        ' the other passes use.
        headerFile.SetKey(journalType, 0S)
        headerFile.SetKey(StringTable.GetText(1208425602), 1S, 2S)
        status = headerFile.GetGreaterOrEqual(9S, 0S)
        While status = statusCodes.StatusOk()
            If header.JournalType <> journalType Then Exit While
            record_count += 1
            MainStatusLabel.Text = StringTable.GetText(1208465225) & CStr(record_count)
            System.Windows.Forms.Application.DoEvents()
            detailFile.SetKey(header.DocumentKey, 0S)
            detailFile.SetKey(0S, 4S)
            status = detailFile.GetGreaterOrEqual(1S, 0S)
            ' Each document's lines are loaded into the table, and the totals below read only the
            ' table.
            _resultsTable.Rows.Clear()
            While status = statusCodes.StatusOk()
                If entry.DocumentKey <> header.DocumentKey Then Exit While
                AddEntryRow(entry)
                status = detailFile.GetNext(1S, 0S)
            End While
            ' allNumbered starts True for each document and turns False on the first line numbered
            ' 0.
            total = 0
            max_line_num = 0
            allNumbered = True
            If _resultsTable.Rows.Count <> 0 Then
                For rowIndex = 0 To _resultsTable.Rows.Count - 1
                    ' A row with a nonzero Amount counts as that amount. A row with zero Amount
                    ' counts as minus its UnitPrice times Quantity, rounded to two decimals by
                    ' RoundTo. Example: a zero-amount row with UnitPrice 2.5 and Quantity 3
                    ' subtracts 7.5.
                    If CDbl(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208443743))) <> 0 Then
                        total += CDbl(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208443743)))
                    Else
                        total += -RoundTo(CDbl(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208465203))) * CDbl(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208465188))), 2)
                    End If
                    ' The LineNumber column is Int16, so CShort reads it without loss.
                    line_num = CShort(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208465298)))
                    If line_num > max_line_num Then
                        max_line_num = line_num
                    End If
                    ' Any line numbered 0 clears allNumbered, which stops the line-0 insert below.
                    If line_num = 0 Then
                        allNumbered = False
                    End If
                Next
            End If
            transactionKind = 26
            If allNumbered Then
                entry.Clear()
                entry.JournalType = journalType
                entry.DocumentKey = header.DocumentKey
                entry.LineNumber = 0S
                entry.AccountId = header.AccountId
                entry.IsActive = True
                entry.PostedDate = header.TransactionDate
                entry.Amount = header.Amount
                ' The header amount joins the total before Insert runs, so it counts whether or
                ' not the insert succeeds.
                total += header.Amount
                entry.EntryDate = header.DocumentDate
                entry.LinkNumber = header.JournalType
                entry.UserStamp = detailFile.GetStamp()
                entry.TransactionKind = transactionKind
                status = detailFile.Insert(1S)
                If status = statusCodes.StatusOk() Then
                    insertedCount += 1
                End If
            End If
            ' A leftover larger than 0.00001 either way is posted; smaller totals count as
            ' balanced.
            If System.Math.Abs(total) > 0.00001 Then
                entry.Clear()
                entry.JournalType = journalType
                entry.DocumentKey = header.DocumentKey
                entry.LineNumber = max_line_num + 1S
                entry.AccountId = defaultAccount
                entry.IsActive = False
                entry.PostedDate = header.TransactionDate
                ' A version of 19 or higher writes the negated total to Amount. Lower values,
                ' including 0 after a failed parse, write it to LegacyAmount instead.
                If version >= 19 Then
                    entry.Amount = -total
                Else
                    entry.LegacyAmount = -total
                End If
                entry.EntryDate = header.DocumentDate
                entry.LinkNumber = header.JournalType
                entry.UserStamp = detailFile.GetStamp()
                entry.TransactionKind = transactionKind
                status = detailFile.Insert(1S)
                If status = statusCodes.StatusOk() Then
                    insertedCount += 1
                End If
            End If
            ' Advances to the next header; the scan ends at the first header of another journal
            ' type.
            status = headerFile.GetNext(9S, 0S)
        End While
        ' The progress label is cleared before the messages appear here, whereas the passes above
        ' clear it after re-enabling the buttons.
        MainStatusLabel.Text = String.Empty
        entry = Nothing
        detailFile.Close()
        detailFile = Nothing
        header = Nothing
        headerFile.Close()
        headerFile = Nothing
        System.GC.Collect()
        SetButtonsEnabled(True)
        Me.Cursor = Cursors.Default
        ' Two messages follow: one for inserted lines and one for fixed_count.
        If insertedCount = 0 Then
            MsgBox(StringTable.GetText(1208464442))
        Else
            MsgBox(CStr(insertedCount) & StringTable.GetText(1208465285))
        End If
        If fixed_count = 0 Then
            MsgBox(StringTable.GetText(1208465172))
        Else
            MsgBox(CStr(fixed_count) & StringTable.GetText(1208465120))
        End If
    End Sub

    ''' <summary>
    ''' For journal type 4, fills in missing lines on each document and posts the leftover total
    ''' back to the header's account. After the usual line-0 insert, a document with a nonzero total
    ''' and a LinkedReference is matched against a linked header of journal type 10. For each line
    ''' group, the pass either adds missing type 1 and type 2 lines around an existing row, or
    ''' copies the linked document's lines for that group onto free line numbers. A final line at
    ''' the next free number offsets whatever total remains.
    ''' </summary>
    Private Sub RecalculateItemServiceCostsButton_Click(sender As Object, e As EventArgs) Handles RecalculateItemServiceCostsButton.Click
        Dim entry, lineEntry As EntryReader
        Dim status As Short
        Dim header As RecordAccessor
        Dim detailFile As CacheLookup
        Dim insertedCount As Integer
        Dim statusCodes As ComClassExports.PrimaryComServer
        Dim usedLineMax As Short
        Dim lineFile As CacheLookup
        Dim tot_cost As Double
        Dim lineUsed() As Boolean
        Dim maxGroup, groupIndex As Short
        Dim groupLine() As Short
        Dim lineHeaderFile As CacheLookup
        Dim glRow As Integer
        Dim headerFile As New CacheLookup
        detailFile = New CacheLookup
        header = New RecordAccessor
        entry = New EntryReader
        lineHeaderFile = New CacheLookup
        Dim rowIndex As Integer
        Dim groupUsed() As Boolean
        Dim line_num As Short
        Dim lineHeader As New RecordAccessor
        lineFile = New CacheLookup
        lineEntry = New EntryReader
        statusCodes = New ComClassExports.PrimaryComServer
        Dim itemRow, taxRow As Integer
        Dim freeLine, slot, slot2 As Short
        Dim referenceCount As Integer
        Dim referenceKeys() As Integer
        Dim linkLine As Short
        Dim hasTaxLine As Boolean
        Dim fileNames As New ComClassExports.SecondaryComServer
        insertedCount = 0
        Dim rowIdx2, k As Integer
        Dim hasGlLine As Boolean
        Dim finalLine As Short
        Dim record_count As Integer = 0
        Dim hasItemLine As Boolean
        ' Journal type 4 is the seek value and stop condition. The linked documents looked up
        ' below are sought with journal type 10.
        Dim journalType As Short = 4
        referenceCount = 0
        ReDim referenceKeys(0)
        usedLineMax = 0
        ReDim lineUsed(0)
        ReDim groupLine(0)
        Dim hasLineZero As Boolean
        Dim max_line_num, rowGroup As Short
        ' As in every pass, a missing default account stops the pass before anything is opened.
        Dim defaultAccount As Integer = GetDefaultAccount()
        If defaultAccount = 0 Then
            MsgBox(StringTable.GetText(1208464656), , Nothing)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        ' turn off buttons so they can't run another proc at same time
        SetButtonsEnabled(False)

        ' Four handles on two files: lineHeaderFile and lineFile are second cursors on the same
        ' header and detail files. Reading the linked document and FindAccount's lookups therefore
        ' do not move the cursors that the header loop and the detail inserts rely on.
        status = headerFile.Open(RecordStore.DataPath & StringTable.GetText(1208429051) & fileNames.HeaderFileName(), -2S)
        status = detailFile.Open(RecordStore.DataPath & StringTable.GetText(1208429051) & fileNames.DetailFileName(), 0S)
        status = lineHeaderFile.Open(RecordStore.DataPath & StringTable.GetText(1208429051) & fileNames.HeaderFileName(), -2S)
        status = lineFile.Open(RecordStore.DataPath & StringTable.GetText(1208429051) & fileNames.DetailFileName(), -2S)

        ' Each accessor is bound to its own handle, so lineHeader and lineEntry show what the
        ' second cursors read, independent of header and entry.
        header.TrySelectRecord(headerFile.FileHandle())
        entry.Attach(detailFile.FileHandle())
        lineHeader.TrySelectRecord(lineHeaderFile.FileHandle())
        lineEntry.Attach(lineFile.FileHandle())

        ' This pass starts the header scan with integer 0 segments at positions 2 and 6, instead
        ' of the text segment the other passes use.
        headerFile.SetKey(journalType, 0S)
        headerFile.SetKey(0, 2S)
        headerFile.SetKey(0, 6S)
        status = headerFile.GetGreaterOrEqual(9S, 0S)

        While status = statusCodes.StatusOk()

            If header.JournalType <> journalType Then Exit While
            record_count += 1
            MainStatusLabel.Text = StringTable.GetText(1208465064) & CStr(record_count)
            System.Windows.Forms.Application.DoEvents()
            detailFile.SetKey(header.DocumentKey, 0S)
            detailFile.SetKey(0S, 4S)
            ' Positions the main detail cursor on the document's lowest line, as in the other
            ' passes.
            status = detailFile.GetGreaterOrEqual(1S, 0S)
            _resultsTable.Rows.Clear()

            ' process transactions
            While status = statusCodes.StatusOk()
                If entry.DocumentKey <> header.DocumentKey Then Exit While
                AddEntryRow(entry)
                status = detailFile.GetNext(1S, 0S)
            End While

            ' Per-document state restarts here, including the line-use arrays, which shrink back
            ' to a single element.
            tot_cost = 0
            max_line_num = 0
            hasLineZero = False
            ReDim referenceKeys(0)
            referenceCount = 0
            ReDim lineUsed(0)
            ReDim groupLine(0)
            usedLineMax = 0

            detailFile.SetKey(header.DocumentKey, 0S)
            detailFile.SetKey(0S, 4S)
            status = detailFile.GetGreaterOrEqual(1S, 0S)
            ' Unlike the two journal passes at the top, this second read has no inner For, so each
            ' record is examined once.
            While status = statusCodes.StatusOk()
                If entry.DocumentKey <> header.DocumentKey Then Exit While

                ' total the costs
                tot_cost += entry.Amount

                ' find the highest line number to use
                line_num = entry.LineNumber
                If line_num > max_line_num Then
                    max_line_num = line_num
                End If

                If line_num = 0 Then hasLineZero = True

                If line_num > usedLineMax Then
                    usedLineMax = line_num

                    ReDim Preserve lineUsed(usedLineMax)
                    ReDim Preserve groupLine(usedLineMax)
                End If

                lineUsed(line_num) = True
                ' groupLine(n) is set to n itself, because line_num was just read from
                ' entry.LineNumber.
                groupLine(line_num) = entry.LineNumber

                If entry.ReferenceKey <> 0 Then
                    referenceCount += 1
                    ReDim Preserve referenceKeys(referenceCount)
                    referenceKeys(referenceCount) = entry.ReferenceKey
                End If

                status = detailFile.GetNext(1S, 0S)

            End While

            If Not hasLineZero Then

                ' add a jounal entry line to compensate for the total of the costs
                entry.Clear()
                entry.DocumentKey = header.DocumentKey
                entry.LineNumber = 0S
                entry.Amount = header.Amount
                entry.PostedDate = header.TransactionDate
                entry.JournalType = journalType
                entry.EntryDate = header.DocumentDate
                entry.AccountId = header.AccountId
                entry.LinkNumber = header.JournalType
                entry.UserStamp = detailFile.GetStamp()
                If header.Status = 0 Then
                    entry.IsActive = True
                Else
                    entry.IsActive = False
                End If
                entry.IsHidden = False
                entry.TransactionKind = 2
                entry.Subtype = 0

                status = detailFile.Insert(1S)
                If status = statusCodes.StatusOk() Then
                    insertedCount += 1
                    ' The header amount joins tot_cost only after a successful insert.
                    tot_cost += header.Amount
                End If

            End If

            If System.Math.Abs(tot_cost) > 0.000001 AndAlso header.LinkedReference <> String.Empty Then
                maxGroup = 0
                ' groupUsed is rebuilt for each document that reaches this branch.
                ReDim groupUsed(maxGroup)
                Dim oldMax, savedAccount As Integer
                If _resultsTable.Rows.Count > 0 Then
                    For rowIdx2 = 0 To _resultsTable.Rows.Count - 1
                        ' maxGroup becomes the highest GroupNumber among the rows. groupUsed is
                        ' set True only at each new maximum, and False for the numbers skipped
                        ' over. Example: rows with groups 1, 3 and 2, in that order, give
                        ' groupUsed True for 1 and 3 and False for 2. Groups are found through
                        ' GroupNumber, but rows are matched to a group further down through
                        ' LinkNumber.
                        rowGroup = CShort(_resultsTable.Rows(rowIdx2)(StringTable.GetText(1208465043)))
                        If rowGroup > maxGroup Then
                            oldMax = maxGroup
                            maxGroup = rowGroup
                            ReDim Preserve groupUsed(maxGroup)
                            ReDim Preserve groupLine(maxGroup)
                            For k = oldMax + 1 To maxGroup
                                groupUsed(k) = False
                            Next
                            groupUsed(maxGroup) = True
                        End If
                    Next
                End If

                ' Finds the linked header by exact match on journal type 10 at position 0 and, at
                ' position 2, the linked reference followed by the shared text suffix, with a
                ' length one more than the reference.
                lineHeaderFile.SetKey(10S, 0S)
                lineHeaderFile.SetKey(header.LinkedReference & StringTable.GetText(1208425602), CShort(Len(header.LinkedReference) + 1), 2S)
                ' If no linked header is found, only groups taken from the rows are examined
                ' below.
                status = lineHeaderFile.GetEqual(9S, 0S)
                If status = statusCodes.StatusOk() Then
                    lineFile.SetKey(lineHeader.DocumentKey, 0S)
                    lineFile.SetKey(0S, 4S)
                    status = lineFile.GetGreaterOrEqual(1S, 0S)
                    ' Walks every line of the linked document from its lowest line through the
                    ' second detail cursor.
                    While status = statusCodes.StatusOk()
                        If lineEntry.DocumentKey <> lineHeader.DocumentKey Then Exit While
                        linkLine = lineEntry.LinkNumber
                        ' Only a nonzero LinkNumber above the current maxGroup extends the arrays,
                        ' marks that group used and records the linked line's number in groupLine.
                        ' Example: with maxGroup 3 from the rows, linked lines with LinkNumber 2
                        ' and then 5 mark only group 5, and group 4 stays False.
                        If linkLine <> 0 AndAlso linkLine > maxGroup Then
                            maxGroup = linkLine
                            ReDim Preserve groupUsed(maxGroup)
                            ReDim Preserve groupLine(maxGroup)
                            groupUsed(linkLine) = True
                            groupLine(linkLine) = lineEntry.LineNumber
                        End If
                        status = lineFile.GetNext(1S, 0S)
                    End While
                End If

                ' With no group numbers found at all, the document goes straight to the final
                ' offset line.
                If maxGroup > 0 Then
                    ' Groups are visited from 1 upward, and only those marked in groupUsed are
                    ' examined.
                    For groupIndex = 1 To maxGroup
                        If groupUsed(groupIndex) Then
                            hasItemLine = False
                            hasGlLine = False
                            hasTaxLine = False
                            itemRow = 0
                            glRow = 0
                            taxRow = 0
                            ' Rows are matched to the group through their LinkNumber column and
                            ' sorted by LineType 0, 1 or 2. When several rows of one type share a
                            ' group, the last one found is used.
                            For rowIndex = 0 To _resultsTable.Rows.Count - 1
                                If CShort(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208465017))) = groupIndex Then
                                    Select Case CInt(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208465001)))
                                        Case 0
                                            hasItemLine = True
                                            itemRow = rowIndex
                                        Case 1
                                            hasGlLine = True
                                            glRow = rowIndex
                                        Case 2
                                            hasTaxLine = True
                                            taxRow = rowIndex
                                    End Select
                                End If
                            Next
                            ' A group that already has all three line types needs nothing.
                            If hasItemLine And hasGlLine And hasTaxLine Then Continue For

                            ' With a type 0 row present, the missing type 1 and type 2 lines are
                            ' added only if that row has a nonzero ItemId; a type 0 row without an
                            ' item adds nothing. The new lines keep the type 0 row's line number,
                            ' since LoadEntryFromRow copies it.
                            If hasItemLine Then
                                If CInt(_resultsTable.Rows(itemRow)(StringTable.GetText(1208444985))) <> 0 Then
                                    If Not hasGlLine Then
                                        ' LoadEntryFromRow with kind 1 makes a non-debit type 1
                                        ' copy of the row. Its account comes from FindAccount,
                                        ' which looks for an existing type 1 line from the same
                                        ' line number onward and falls back to the item's first
                                        ' account value.
                                        LoadEntryFromRow(_resultsTable.Rows(itemRow), entry, 1)
                                        entry.ExtendedValue = CDbl(_resultsTable.Rows(itemRow)(StringTable.GetText(1208464987)))
                                        entry.UserStamp = detailFile.GetStamp()
                                        entry.AccountId = FindAccount(lineFile, lineEntry, itemRow, 1)
                                        status = detailFile.Insert(1S)
                                        If status = statusCodes.StatusOk() Then
                                            insertedCount += 1
                                        End If
                                    End If
                                    ' LoadEntryFromRow with kind 2 makes a debit type 2 copy of
                                    ' the same row.
                                    If Not hasTaxLine Then
                                        LoadEntryFromRow(_resultsTable.Rows(itemRow), entry, 2)
                                        entry.UserStamp = detailFile.GetStamp()
                                        ' The type 2 copy keeps the type 0 row's own account.
                                        entry.AccountId = CInt(_resultsTable.Rows(itemRow)(StringTable.GetText(1208464963)))
                                        status = detailFile.Insert(1S)
                                        If status = statusCodes.StatusOk() Then
                                            insertedCount += 1
                                        End If
                                    End If
                                End If
                            ElseIf hasGlLine Then
                                ' With only a type 1 row present, a type 0 line is built from it.
                                ' The line takes the account FindAccount finds for type 0 and an
                                ' amount of UnitPrice times Quantity rounded to two decimals.
                                ' Example: UnitPrice 12.5 and Quantity 4 give 50.
                                LoadEntryFromRow(_resultsTable.Rows(glRow), entry, 0)
                                entry.ExtendedValue = CDbl(_resultsTable.Rows(glRow)(StringTable.GetText(1208464987)))
                                entry.UserStamp = detailFile.GetStamp()
                                entry.AccountId = FindAccount(lineFile, lineEntry, glRow, 0)
                                ' The rounded amount replaces the Amount copied from the row, and
                                ' it joins tot_cost only if the insert succeeds.
                                entry.Amount = RoundTo(CDbl(_resultsTable.Rows(glRow)(StringTable.GetText(1208465203))) * CDbl(_resultsTable.Rows(glRow)(StringTable.GetText(1208465188))), 2)
                                entry.TransactionKind = 17
                                entry.Subtype = 26
                                status = detailFile.Insert(1S)
                                If status = statusCodes.StatusOk() Then
                                    insertedCount += 1
                                    tot_cost += entry.Amount
                                End If
                                If Not hasTaxLine Then
                                    ' savedAccount keeps the FindAccount result because
                                    ' LoadEntryFromRow resets AccountId from the row.
                                    savedAccount = entry.AccountId
                                    LoadEntryFromRow(_resultsTable.Rows(glRow), entry, 2)
                                    entry.UserStamp = detailFile.GetStamp()
                                    entry.AccountId = savedAccount
                                    status = detailFile.Insert(1S)
                                    If status = statusCodes.StatusOk() Then
                                        insertedCount += 1
                                    End If
                                End If
                            ElseIf hasTaxLine Then
                                ' With only a type 2 row present, its type 0 line takes the row's
                                ' Quantity as ExtendedValue and UnitPrice times Quantity as its
                                ' amount.
                                LoadEntryFromRow(_resultsTable.Rows(taxRow), entry, 0)
                                entry.ExtendedValue = CDbl(_resultsTable.Rows(taxRow)(StringTable.GetText(1208465188)))
                                entry.UserStamp = detailFile.GetStamp()
                                entry.AccountId = FindAccount(lineFile, lineEntry, taxRow, 0)
                                entry.Amount = RoundTo(CDbl(_resultsTable.Rows(taxRow)(StringTable.GetText(1208465203))) * CDbl(_resultsTable.Rows(taxRow)(StringTable.GetText(1208465188))), 2)
                                entry.TransactionKind = 17
                                entry.Subtype = 26
                                status = detailFile.Insert(1S)
                                If status = statusCodes.StatusOk() Then
                                    insertedCount += 1
                                    tot_cost += entry.Amount
                                End If
                                ' A type 1 line follows from the same row, with the account
                                ' FindAccount finds for type 1, whether or not the type 0 insert
                                ' succeeded.
                                LoadEntryFromRow(_resultsTable.Rows(taxRow), entry, 1)
                                entry.UserStamp = detailFile.GetStamp()
                                entry.AccountId = FindAccount(lineFile, lineEntry, taxRow, 1)
                                status = detailFile.Insert(1S)
                                If status = statusCodes.StatusOk() Then
                                    insertedCount += 1
                                End If
                            Else
                                ' No row of the document matches this group, so its lines come
                                ' from the linked document. The linked header is sought again, and
                                ' lineFile is positioned at that document and at the line number
                                ' recorded for this group in groupLine.
                                lineHeaderFile.SetKey(10S, 0S)
                                lineHeaderFile.SetKey(header.LinkedReference & StringTable.GetText(1208425602), CShort(Len(header.LinkedReference) + 1), 2S)
                                status = lineHeaderFile.GetEqual(9S, 0S)
                                If status = statusCodes.StatusOk() Then
                                    lineFile.SetKey(lineHeader.DocumentKey, 0S)
                                    lineFile.SetKey(groupLine(groupIndex), 4S)
                                    status = lineFile.GetGreaterOrEqual(1S, 0S)
                                    While status = statusCodes.StatusOk()
                                        ' Only lines with exactly the recorded line number are
                                        ' copied; the first line with another number or document
                                        ' ends the group.
                                        If lineEntry.DocumentKey <> lineHeader.DocumentKey OrElse lineEntry.LineNumber <> groupLine(groupIndex) Then Exit While

                                        freeLine = 0
                                        If usedLineMax > 0 Then
                                            For slot = 1 To usedLineMax
                                                If Not lineUsed(slot) Then ' unused line found
                                                    freeLine = slot
                                                    lineUsed(slot) = True
                                                End If
                                            Next
                                        End If

                                        ' When no free number exists, the array grows by one, and
                                        ' the new top number becomes the line number.
                                        If freeLine = 0 Then
                                            'nothing there, need to increase the array upper bound by 1
                                            usedLineMax += 1S
                                            ReDim Preserve lineUsed(usedLineMax)
                                            lineUsed(usedLineMax) = True
                                            freeLine = usedLineMax
                                        End If

                                        ' The copied line keeps the linked line's account, item,
                                        ' amounts and descriptive fields. It takes this document's
                                        ' key, journal type, date and reference, records the
                                        ' linked document key in ReferenceKey, and stores the
                                        ' group in both GroupNumber and LinkNumber.
                                        entry.Clear()
                                        entry.AccountId = lineEntry.AccountId
                                        entry.DocumentKey = header.DocumentKey
                                        entry.LineNumber = freeLine
                                        entry.LineType = lineEntry.LineType
                                        entry.ItemId = lineEntry.ItemId
                                        entry.ContactId = lineEntry.ContactId
                                        entry.SerialId = lineEntry.SerialId
                                        entry.JobId = lineEntry.JobId
                                        entry.ReferenceKey = lineEntry.DocumentKey
                                        entry.GroupNumber = groupIndex
                                        entry.IsActive = True
                                        entry.JournalType = header.JournalType
                                        entry.PostedDate = header.TransactionDate
                                        entry.IsDebit = False
                                        entry.Amount = lineEntry.Amount
                                        entry.UnitPrice = lineEntry.UnitPrice
                                        entry.Quantity = lineEntry.Quantity
                                        entry.LinkNumber = groupIndex
                                        entry.Description = lineEntry.Description
                                        entry.PhaseId = lineEntry.PhaseId
                                        entry.SourceId = lineEntry.SourceId
                                        entry.CostCodeId = lineEntry.CostCodeId
                                        entry.SerialNumber = lineEntry.SerialNumber
                                        entry.EntryKind = lineEntry.EntryKind
                                        entry.Reference = header.Reference
                                        entry.UserStamp = detailFile.GetStamp()
                                        ' ConversionFactor is set to 0 on copied lines, while the
                                        ' final offset line below uses 1.
                                        entry.ConversionFactor = 0R
                                        entry.ExtendedValue = lineEntry.ExtendedValue
                                        entry.TransactionKind = 17
                                        entry.Subtype = 26
                                        status = detailFile.Insert(1S)
                                        If status = statusCodes.StatusOk() Then
                                            insertedCount += 1
                                        End If
                                        ' The linked amount joins tot_cost even when the insert
                                        ' failed.
                                        tot_cost += lineEntry.Amount

                                        ' Not binds to the comparison before And applies, so the
                                        ' companion lines are added only for a nonzero ItemId
                                        ' after a successful insert. They are two zero-amount
                                        ' lines on the same line number: type 1, not debit, with
                                        ' the item's first account value, and type 2, debit, with
                                        ' its second, both from LookupAccountValue.
                                        If Not lineEntry.ItemId = 0 And status = statusCodes.StatusOk() Then
                                            entry.Clear()
                                            entry.AccountId = LookupAccountValue(lineEntry.ItemId, 1S)
                                            entry.DocumentKey = header.DocumentKey
                                            entry.LineNumber = freeLine
                                            entry.ItemId = lineEntry.ItemId
                                            entry.ContactId = lineEntry.ContactId
                                            entry.SerialId = lineEntry.SerialId
                                            entry.JobId = lineEntry.JobId
                                            entry.ReferenceKey = lineEntry.DocumentKey
                                            entry.GroupNumber = groupIndex
                                            entry.IsActive = True
                                            entry.JournalType = header.JournalType
                                            entry.PostedDate = header.TransactionDate
                                            entry.IsDebit = False
                                            entry.LineType = 1
                                            entry.Amount = 0R
                                            entry.UnitPrice = lineEntry.UnitPrice
                                            entry.Quantity = lineEntry.Quantity
                                            entry.LinkNumber = groupIndex
                                            entry.Description = lineEntry.Description
                                            entry.PhaseId = lineEntry.PhaseId
                                            entry.SourceId = lineEntry.SourceId
                                            entry.CostCodeId = lineEntry.CostCodeId
                                            entry.SerialNumber = lineEntry.SerialNumber
                                            entry.EntryKind = lineEntry.EntryKind
                                            entry.Reference = header.Reference
                                            entry.UserStamp = detailFile.GetStamp()
                                            entry.ConversionFactor = 0R
                                            entry.ExtendedValue = lineEntry.ExtendedValue
                                            status = detailFile.Insert(1S)
                                            If status = statusCodes.StatusOk() Then
                                                insertedCount += 1
                                            End If

                                            ' The type 2 companion differs from the type 1
                                            ' companion in its account, its debit flag and its
                                            ' ExtendedValue of 0.
                                            entry.Clear()
                                            entry.AccountId = LookupAccountValue(lineEntry.ItemId, 2S)
                                            entry.DocumentKey = header.DocumentKey
                                            entry.LineNumber = freeLine
                                            entry.ItemId = lineEntry.ItemId
                                            entry.ContactId = lineEntry.ContactId
                                            entry.SerialId = lineEntry.SerialId
                                            entry.JobId = lineEntry.JobId
                                            entry.ReferenceKey = lineEntry.DocumentKey
                                            entry.GroupNumber = groupIndex
                                            entry.IsActive = True
                                            entry.JournalType = header.JournalType
                                            entry.PostedDate = header.TransactionDate
                                            entry.IsDebit = True
                                            entry.LineType = 2
                                            entry.Amount = 0R
                                            entry.UnitPrice = lineEntry.UnitPrice
                                            entry.Quantity = lineEntry.Quantity
                                            entry.LinkNumber = groupIndex
                                            entry.Description = lineEntry.Description
                                            entry.PhaseId = lineEntry.PhaseId
                                            entry.SourceId = lineEntry.SourceId
                                            entry.CostCodeId = lineEntry.CostCodeId
                                            entry.SerialNumber = lineEntry.SerialNumber
                                            entry.EntryKind = lineEntry.EntryKind
                                            entry.Reference = header.Reference
                                            entry.UserStamp = detailFile.GetStamp()
                                            entry.ConversionFactor = 0R
                                            entry.ExtendedValue = 0R
                                            status = detailFile.Insert(1S)
                                            If status = statusCodes.StatusOk() Then
                                                insertedCount += 1
                                            End If
                                        End If

                                        status = lineFile.GetNext(1S, 0S)
                                    End While
                                End If
                            End If
                        End If
                    Next
                End If
            End If

            ' Posts whatever total remains to the header's own account, as a debit of kind 16.
            ' Example: a tot_cost of 25 gives Amount -25, Quantity 25, UnitPrice 1 and
            ' ExtendedValue 25.
            If System.Math.Abs(tot_cost) > 0.000001 Then
                entry.Clear()
                entry.AccountId = header.AccountId
                entry.DocumentKey = header.DocumentKey
                ' The free line number is found by the same scan used for copied lines, so it may
                ' take the highest unused gap rather than a new top number.
                finalLine = 0
                If usedLineMax > 0 Then
                    For slot2 = 1 To usedLineMax
                        If Not lineUsed(slot2) Then ' unused line found
                            finalLine = slot2
                            lineUsed(slot2) = True
                        End If
                    Next
                End If
                If finalLine = 0 Then
                    'nothing there, need to increase the array upper bound by 1
                    usedLineMax += 1S
                    ReDim Preserve lineUsed(usedLineMax)
                    lineUsed(usedLineMax) = True
                    finalLine = usedLineMax
                End If
                entry.LineNumber = finalLine
                entry.ItemId = 0
                entry.ContactId = 0
                entry.SerialId = 0
                entry.JobId = 0
                If header.Status = 0 Then
                    entry.IsActive = True
                Else
                    entry.IsActive = False
                End If
                entry.JournalType = header.JournalType
                entry.PostedDate = header.TransactionDate
                entry.IsDebit = True
                ' The negated total makes the document's lines sum to zero once this line is in.
                entry.Amount = -tot_cost
                entry.UnitPrice = 1.0R
                entry.Quantity = tot_cost
                entry.LinkNumber = 1S
                entry.Description = StringTable.GetText(1208464944)
                entry.PhaseId = 0
                ' SourceId takes the header's journal type, and LinkNumber is fixed at 1.
                entry.SourceId = header.JournalType
                entry.CostCodeId = 0
                entry.SerialNumber = String.Empty
                entry.EntryKind = 0S
                entry.Reference = header.Reference
                entry.UserStamp = detailFile.GetStamp()
                entry.ConversionFactor = 1.0R
                entry.ExtendedValue = tot_cost
                entry.TransactionKind = 16
                entry.Subtype = 0
                status = detailFile.Insert(1S)
                If status = statusCodes.StatusOk() Then
                    insertedCount += 1
                End If
            End If

            ' Advances the main header cursor, which the linked lookups on lineHeaderFile did not
            ' move.
            status = headerFile.GetNext(9S, 0S)

        End While

        ' All four handles are closed, the main pair first and the linked pair after it.
        ReDim referenceKeys(0)
        entry = Nothing
        detailFile.Close()
        detailFile = Nothing
        header = Nothing
        headerFile.Close()
        headerFile = Nothing
        lineEntry = Nothing
        lineFile.Close()
        lineFile = Nothing
        lineHeader = Nothing
        lineHeaderFile.Close()
        lineHeaderFile = Nothing

        System.GC.Collect()

        ' turn buttons back on
        SetButtonsEnabled(True)

        Me.Cursor = Cursors.Default

        ' clear update progress
        MainStatusLabel.Text = String.Empty

        ' display msg if we modified / deleted any data
        If insertedCount = 0 Then
            MsgBox(StringTable.GetText(1208464442))
        Else
            MsgBox(CStr(insertedCount) & StringTable.GetText(1208464400))
        End If

    End Sub

    ''' <summary>
    ''' Shows a message and changes no data.
    ''' </summary>
    Private Sub ReverseCostAdjustmentsButton_Click(sender As Object, e As EventArgs) Handles ReverseCostAdjustmentsButton.Click
        MsgBox(StringTable.GetText(1208464682))
    End Sub

    Private Sub ApplyDiscountsPerDocumentButton_Click(sender As Object, e As EventArgs) Handles ApplyDiscountsPerDocumentButton.Click
        Dim entry As EntryReader
        Dim header As RecordAccessor
        Dim status As Short
        Dim detailFile As CacheLookup
        Dim total As Double
        Dim rowIndex As Integer
        Dim headerFile As New CacheLookup
        detailFile = New CacheLookup
        header = New RecordAccessor
        entry = New EntryReader
        Dim statusCodes As New ComClassExports.PrimaryComServer
        Dim insertedCount As Integer = 0
        Dim fixed_count As Integer = 0
        ' Journal type 11 is the seek value and stop condition for the header scan.
        Dim journalType As Short = 11
        Dim record_count, transactionKind As Integer
        Dim max_line_num, line_num As Short
        Dim version As Integer = 0
        record_count = 0
        Dim defaultAccount As Integer
        Dim adjustAmount As Double
        Dim allNumbered As Boolean
        Dim newAmount As Double
        Try
            ' Parses version exactly as RemoveFixedFrtTaxExemptButton_Click does; a failed parse
            ' leaves 0 and selects LegacyAmount below.
            version = CInt(My.Forms.MainForm.VersionLabel.ToString().Substring(Len(My.Forms.MainForm.VersionLabel.ToString()) - 4)) - 1993
        Catch ex As Exception
            MsgBox(StringTable.GetText(1208465263) & My.Forms.MainForm.VersionLabel.ToString() & StringTable.GetText(1208418847) & ex.Message)
        End Try
        defaultAccount = GetDefaultAccount()
        If defaultAccount = 0 Then
            MsgBox(StringTable.GetText(1208464656))
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        SetButtonsEnabled(False)
        ' The header file is opened with mode 0 because this pass updates header records as well
        ' as inserting detail lines.
        status = headerFile.Open(RecordStore.DataPath & StringTable.GetText(1208447606), 0S)
        status = detailFile.Open(RecordStore.DataPath & StringTable.GetText(1208447666), 0S)
        header.TrySelectRecord(headerFile.FileHandle())
        entry.Attach(detailFile.FileHandle())
        headerFile.SetKey(journalType, 0S)
        headerFile.SetKey(StringTable.GetText(1208425602), 1S, 2S)
        status = headerFile.GetGreaterOrEqual(9S, 0S)
        While status = statusCodes.StatusOk()
            If header.JournalType <> journalType Then Exit While
            record_count += 1
            MainStatusLabel.Text = StringTable.GetText(1208464915) & CStr(record_count)
            System.Windows.Forms.Application.DoEvents()
            detailFile.SetKey(header.DocumentKey, 0S)
            detailFile.SetKey(0S, 4S)
            status = detailFile.GetGreaterOrEqual(1S, 0S)
            _resultsTable.Rows.Clear()
            While status = statusCodes.StatusOk()
                If entry.DocumentKey <> header.DocumentKey Then Exit While
                AddEntryRow(entry)
                status = detailFile.GetNext(1S, 0S)
            End While
            total = 0
            max_line_num = 0
            allNumbered = True
            adjustAmount = 0
            ' Totals use the same rule as the freight tax-exempt pass: Amount when nonzero,
            ' otherwise minus UnitPrice times Quantity rounded to two decimals.
            If _resultsTable.Rows.Count <> 0 Then
                For rowIndex = 0 To _resultsTable.Rows.Count - 1
                    If CDbl(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208443743))) <> 0 Then
                        total += CDbl(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208443743)))
                    Else
                        total += -RoundTo(CDbl(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208465203))) * CDbl(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208465188))), 2)
                    End If
                    line_num = CShort(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208465298)))
                    If line_num > max_line_num Then
                        max_line_num = line_num
                    End If
                    If line_num = 0 Then
                        allNumbered = False
                    End If
                    ' adjustAmount keeps the Amount of the last row whose LineType is 6. With no
                    ' such row it stays 0, and a total of 0 never reaches the comparison below.
                    If CShort(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208465001))) = 6 Then
                        adjustAmount = CDbl(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208443743)))
                    End If
                Next
            End If
            transactionKind = 27
            ' Documents with EntryKind 8 get kind 28 on both inserted lines; all other
            ' documents get 27.
            If header.EntryKind = 8 Then
                transactionKind = 28
            End If
            If allNumbered Then
                entry.Clear()
                entry.JournalType = journalType
                entry.DocumentKey = header.DocumentKey
                entry.LineNumber = 0S
                entry.AccountId = header.AccountId
                entry.IsActive = True
                entry.PostedDate = header.TransactionDate
                entry.Amount = header.Amount
                total += header.Amount
                entry.EntryDate = header.DocumentDate
                entry.LinkNumber = header.JournalType
                entry.UserStamp = detailFile.GetStamp()
                entry.TransactionKind = transactionKind
                status = detailFile.Insert(1S)
                If status = statusCodes.StatusOk() Then
                    insertedCount += 1
                End If
            End If
            If System.Math.Abs(total) > 0.00001 Then
                If System.Math.Abs(total - adjustAmount) < 0.00001 Then
                    detailFile.SetKey(header.DocumentKey, 0S)
                    detailFile.SetKey(0S, 4S)
                    status = detailFile.GetEqual(1S, 0S)
                    If status = statusCodes.StatusOk() Then
                        ' The new amount is computed from the line as read, not from the header,
                        ' so the header afterwards matches the line.
                        newAmount = entry.Amount - total
                        entry.Amount = newAmount
                        ' The detail line is updated before the header. The header update writes
                        ' the current header record, which the header cursor still points at, so
                        ' GetNext below continues from it.
                        status = detailFile.Update(1, 0)
                        If status = statusCodes.StatusOk() Then
                            ' header.Amount is changed in the accessor, and headerFile.Update then
                            ' writes it.
                            header.Amount = newAmount
                            status = headerFile.Update(9, 0)
                            If status = statusCodes.StatusOk() Then
                                fixed_count += 1
                            Else
                                MsgBox(StringTable.GetText(1208453629) & CStr(header.DocumentKey) & StringTable.GetText(1208424956) & CStr(status))
                            End If
                        Else
                            MsgBox(StringTable.GetText(1208453586) & CStr(header.DocumentKey) & StringTable.GetText(1208424956) & CStr(status))
                        End If
                    Else
                        MsgBox(StringTable.GetText(1208453542) & CStr(header.DocumentKey) & StringTable.GetText(1208424956) & CStr(status))
                    End If
                    ' Any failed step in the rewrite ends the whole scan after its message,
                    ' leaving the remaining headers untouched; the counts reached so far are still
                    ' shown.
                    If status <> statusCodes.StatusOk() Then Exit While
                Else
                    ' Any other leftover gets the freight tax-exempt treatment: an inactive line
                    ' after the highest number, with version choosing Amount or LegacyAmount.
                    entry.Clear()
                    entry.JournalType = journalType
                    entry.DocumentKey = header.DocumentKey
                    entry.LineNumber = max_line_num + 1S
                    entry.AccountId = defaultAccount
                    entry.IsActive = False
                    entry.PostedDate = header.TransactionDate
                    If version >= 19 Then
                        entry.Amount = -total
                    Else
                        entry.LegacyAmount = -total
                    End If
                    entry.EntryDate = header.DocumentDate
                    entry.LinkNumber = header.JournalType
                    entry.UserStamp = detailFile.GetStamp()
                    entry.TransactionKind = transactionKind
                    status = detailFile.Insert(1S)
                    If status = statusCodes.StatusOk() Then
                        insertedCount += 1
                    End If
                End If
            End If
            ' Advances to the next header after either branch.
            status = headerFile.GetNext(9S, 0S)
        End While
        MainStatusLabel.Text = String.Empty
        entry = Nothing
        detailFile.Close()
        detailFile = Nothing
        header = Nothing
        headerFile.Close()
        headerFile = Nothing
        System.GC.Collect()
        SetButtonsEnabled(True)
        Me.Cursor = Cursors.Default
        If insertedCount = 0 Then
            MsgBox(StringTable.GetText(1208464442))
        Else
            MsgBox(CStr(insertedCount) & StringTable.GetText(1208465285))
        End If
        If fixed_count = 0 Then
            MsgBox(StringTable.GetText(1208465172))
        Else
            MsgBox(CStr(fixed_count) & StringTable.GetText(1208465120))
        End If
    End Sub

    ''' <summary>
    ''' Follows RecalculateItemServiceCostsButton_Click for journal type 3, matching each document
    ''' to a linked header of journal type 11. Linked lines of LineType 6 without a LinkNumber form
    ''' a group under their own line number, and those lines are copied without group or link
    ''' numbers. Added type 0 lines subtract from tot_cost instead of adding. Transaction kinds 9
    ''' and 10 with subtype 27 replace the 2, 16 and 17 with subtype 26 used there.
    ''' </summary>
    Private Sub ApplyDiscountsPerItemButton_Click(sender As Object, e As EventArgs) Handles ApplyDiscountsPerItemButton.Click
        Dim entry, lineEntry As EntryReader
        Dim status As Short
        Dim header As RecordAccessor
        Dim detailFile As CacheLookup
        Dim insertedCount As Integer
        Dim statusCodes As ComClassExports.PrimaryComServer
        Dim usedLineMax As Integer
        Dim lineFile As CacheLookup
        Dim tot_cost As Double
        Dim lineUsed() As Boolean
        Dim maxGroup, groupIndex As Integer
        Dim groupLine() As Short
        Dim lineHeaderFile As CacheLookup
        Dim glRow, rowIndex As Integer
        Dim headerFile As New CacheLookup
        detailFile = New CacheLookup
        header = New RecordAccessor
        entry = New EntryReader
        lineHeaderFile = New CacheLookup
        Dim groupUsed() As Boolean
        Dim line_num, linkLine As Short
        Dim lineHeader As New RecordAccessor
        lineFile = New CacheLookup
        lineEntry = New EntryReader
        statusCodes = New ComClassExports.PrimaryComServer
        Dim itemRow, taxRow, freeLine, slot, slot2, referenceCount As Integer
        Dim referenceKeys() As Integer
        Dim hasTaxLine As Boolean
        Dim fileNames As New ComClassExports.SecondaryComServer
        insertedCount = 0
        Dim rowIdx2, k As Integer
        Dim hasGlLine As Boolean
        Dim finalLine As Integer
        Dim journalType As Short
        Dim record_count As Integer = 0
        ' Journal type 3 is the seek value and stop condition; the linked headers are sought with
        ' 11.
        journalType = 3
        referenceCount = 0
        ReDim referenceKeys(0)
        usedLineMax = 0
        ReDim lineUsed(0)
        ReDim groupLine(0)
        Dim hasItemLine, hasLineZero As Boolean
        Dim max_line_num As Short
        Dim rowGroup As Integer
        Dim defaultAccount As Integer = GetDefaultAccount()
        If defaultAccount = 0 Then
            MsgBox(StringTable.GetText(1208464656), , Nothing)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        ' turn off buttons so they can't run another proc at same time
        SetButtonsEnabled(False)

        ' The four handles are the same two files opened twice, as in the item-service pass, so
        ' the linked reads do not disturb the main cursors.
        status = headerFile.Open(RecordStore.DataPath & StringTable.GetText(1208429051) & fileNames.HeaderFileName(), -2S)
        status = detailFile.Open(RecordStore.DataPath & StringTable.GetText(1208429051) & fileNames.DetailFileName(), 0S)
        status = lineHeaderFile.Open(RecordStore.DataPath & StringTable.GetText(1208429051) & fileNames.HeaderFileName(), -2S)
        status = lineFile.Open(RecordStore.DataPath & StringTable.GetText(1208429051) & fileNames.DetailFileName(), -2S)

        header.TrySelectRecord(headerFile.FileHandle())
        entry.Attach(detailFile.FileHandle())
        lineHeader.TrySelectRecord(lineHeaderFile.FileHandle())
        lineEntry.Attach(lineFile.FileHandle())

        ' Unlike the item-service pass, the header scan here starts with the text segment the
        ' other passes use.
        headerFile.SetKey(journalType, 0S)
        headerFile.SetKey(StringTable.GetText(1208425602), 1S, 2S)
        status = headerFile.GetGreaterOrEqual(9S, 0S)

        While status = statusCodes.StatusOk()

            If header.JournalType <> journalType Then Exit While
            record_count += 1
            MainStatusLabel.Text = StringTable.GetText(1208453501) & CStr(record_count)
            System.Windows.Forms.Application.DoEvents()
            detailFile.SetKey(header.DocumentKey, 0S)
            detailFile.SetKey(0S, 4S)
            status = detailFile.GetGreaterOrEqual(1S, 0S)
            _resultsTable.Rows.Clear()

            ' process transactions
            While status = statusCodes.StatusOk()
                If entry.DocumentKey <> header.DocumentKey Then Exit While
                AddEntryRow(entry)
                status = detailFile.GetNext(1S, 0S)
            End While

            ' Indices and line counters are Integer in this pass, and CShort narrows them where
            ' they go into Short fields.
            tot_cost = 0
            max_line_num = 0
            hasLineZero = False
            ReDim referenceKeys(0)
            referenceCount = 0
            ReDim lineUsed(0)
            ReDim groupLine(0)
            usedLineMax = 0

            detailFile.SetKey(header.DocumentKey, 0S)
            detailFile.SetKey(0S, 4S)
            status = detailFile.GetGreaterOrEqual(1S, 0S)
            While status = statusCodes.StatusOk()
                If entry.DocumentKey <> header.DocumentKey Then Exit While

                ' total the costs
                tot_cost += entry.Amount

                ' find the highest line number to use
                line_num = entry.LineNumber
                If line_num > max_line_num Then
                    max_line_num = line_num
                End If

                If line_num = 0 Then hasLineZero = True

                If line_num > usedLineMax Then
                    usedLineMax = line_num

                    ReDim Preserve lineUsed(usedLineMax)
                    ReDim Preserve groupLine(usedLineMax)
                End If

                lineUsed(line_num) = True
                groupLine(line_num) = entry.LineNumber

                If entry.ReferenceKey <> 0 Then
                    referenceCount += 1
                    ReDim Preserve referenceKeys(referenceCount)
                    referenceKeys(referenceCount) = entry.ReferenceKey
                End If

                status = detailFile.GetNext(1S, 0S)

            End While

            If Not hasLineZero Then

                ' add a jounal entry line to compensate for the total of the costs
                entry.Clear()
                entry.DocumentKey = header.DocumentKey
                entry.LineNumber = 0S
                entry.Amount = header.Amount
                entry.PostedDate = header.TransactionDate
                entry.JournalType = journalType
                entry.EntryDate = header.DocumentDate
                entry.AccountId = header.AccountId
                entry.LinkNumber = header.JournalType
                entry.UserStamp = detailFile.GetStamp()
                If header.Status = 0 Then
                    entry.IsActive = True
                Else
                    entry.IsActive = False
                End If
                entry.IsHidden = False
                entry.TransactionKind = 9
                entry.Subtype = 0

                status = detailFile.Insert(1S)
                If status = statusCodes.StatusOk() Then
                    insertedCount += 1
                    tot_cost += header.Amount
                End If

            End If

            ' Uses the same gate as the item-service pass: a total beyond 0.000001 and a nonempty
            ' linked reference.
            If System.Math.Abs(tot_cost) > 0.000001 AndAlso header.LinkedReference <> String.Empty Then
                maxGroup = 0
                ReDim groupUsed(maxGroup)
                Dim oldMax, savedAccount As Integer
                If _resultsTable.Rows.Count > 0 Then
                    For rowIdx2 = 0 To _resultsTable.Rows.Count - 1
                        rowGroup = CInt(_resultsTable.Rows(rowIdx2)(StringTable.GetText(1208465043)))
                        If rowGroup > maxGroup Then
                            oldMax = maxGroup
                            maxGroup = rowGroup
                            ReDim Preserve groupUsed(maxGroup)
                            ReDim Preserve groupLine(maxGroup)
                            For k = oldMax + 1 To maxGroup
                                groupUsed(k) = False
                            Next
                            groupUsed(maxGroup) = True
                        End If
                    Next
                End If

                ' The linked header is sought by exact match with journal type 11.
                lineHeaderFile.SetKey(11S, 0S)
                lineHeaderFile.SetKey(header.LinkedReference & StringTable.GetText(1208425602), CShort(Len(header.LinkedReference) + 1), 2S)
                status = lineHeaderFile.GetEqual(9S, 0S)
                If status = statusCodes.StatusOk() Then
                    lineFile.SetKey(lineHeader.DocumentKey, 0S)
                    lineFile.SetKey(0S, 4S)
                    status = lineFile.GetGreaterOrEqual(1S, 0S)
                    While status = statusCodes.StatusOk()
                        If lineEntry.DocumentKey <> lineHeader.DocumentKey Then Exit While
                        linkLine = lineEntry.LinkNumber
                        ' A linked LineType 6 line with LinkNumber 0 is grouped under its own line
                        ' number, so groupLine then records that same number.
                        If linkLine = 0 And lineEntry.LineType = 6 Then
                            linkLine = lineEntry.LineNumber
                        End If
                        ' As in the item-service pass, only link numbers above the current
                        ' maxGroup add groups.
                        If linkLine <> 0 AndAlso linkLine > maxGroup Then
                            maxGroup = linkLine
                            ReDim Preserve groupUsed(maxGroup)
                            ReDim Preserve groupLine(maxGroup)
                            groupUsed(linkLine) = True
                            groupLine(linkLine) = lineEntry.LineNumber
                        End If
                        status = lineFile.GetNext(1S, 0S)
                    End While
                End If

                ' Each group is classified by the rows' LinkNumber and LineType, as in the
                ' item-service pass.
                If maxGroup > 0 Then
                    For groupIndex = 1 To maxGroup
                        If groupUsed(groupIndex) Then
                            hasItemLine = False
                            hasGlLine = False
                            hasTaxLine = False
                            itemRow = 0
                            glRow = 0
                            taxRow = 0
                            For rowIndex = 0 To _resultsTable.Rows.Count - 1
                                If CInt(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208465017))) = groupIndex Then
                                    Select Case CInt(_resultsTable.Rows(rowIndex)(StringTable.GetText(1208465001)))
                                        Case 0
                                            hasItemLine = True
                                            itemRow = rowIndex
                                        Case 1
                                            hasGlLine = True
                                            glRow = rowIndex
                                        Case 2
                                            hasTaxLine = True
                                            taxRow = rowIndex
                                    End Select
                                End If
                            Next
                            ' A group that already has lines of all three types is skipped.
                            If hasItemLine And hasGlLine And hasTaxLine Then Continue For

                            ' An item row with a nonzero ItemId gets its missing type 1 and type 2
                            ' lines, built the same way as in the item-service pass.
                            If hasItemLine Then
                                If CInt(_resultsTable.Rows(itemRow)(StringTable.GetText(1208444985))) <> 0 Then
                                    If Not hasGlLine Then
                                        LoadEntryFromRow(_resultsTable.Rows(itemRow), entry, 1)
                                        entry.ExtendedValue = CDbl(_resultsTable.Rows(itemRow)(StringTable.GetText(1208464987)))
                                        entry.UserStamp = detailFile.GetStamp()
                                        entry.AccountId = FindAccount(lineFile, lineEntry, itemRow, 1)
                                        status = detailFile.Insert(1S)
                                        If status = statusCodes.StatusOk() Then
                                            insertedCount += 1
                                        End If
                                    End If
                                    If Not hasTaxLine Then
                                        LoadEntryFromRow(_resultsTable.Rows(itemRow), entry, 2)
                                        entry.UserStamp = detailFile.GetStamp()
                                        entry.AccountId = CInt(_resultsTable.Rows(itemRow)(StringTable.GetText(1208464963)))
                                        status = detailFile.Insert(1S)
                                        If status = statusCodes.StatusOk() Then
                                            insertedCount += 1
                                        End If
                                    End If
                                End If
                            ElseIf hasGlLine Then
                                ' With only a type 1 row present, the type 0 line is priced at
                                ' UnitPrice times Quantity, rounded to two decimals.
                                LoadEntryFromRow(_resultsTable.Rows(glRow), entry, 0)
                                entry.ExtendedValue = CDbl(_resultsTable.Rows(glRow)(StringTable.GetText(1208464987)))
                                entry.UserStamp = detailFile.GetStamp()
                                entry.AccountId = FindAccount(lineFile, lineEntry, glRow, 0)
                                entry.Amount = RoundTo(CDbl(_resultsTable.Rows(glRow)(StringTable.GetText(1208465203))) * CDbl(_resultsTable.Rows(glRow)(StringTable.GetText(1208465188))), 2)
                                entry.TransactionKind = 10
                                entry.Subtype = 27
                                status = detailFile.Insert(1S)
                                If status = statusCodes.StatusOk() Then
                                    insertedCount += 1
                                    ' Subtracts the added amount, the opposite of
                                    ' RecalculateItemServiceCostsButton_Click.
                                    tot_cost -= entry.Amount
                                End If
                                If Not hasTaxLine Then
                                    savedAccount = entry.AccountId
                                    LoadEntryFromRow(_resultsTable.Rows(glRow), entry, 2)
                                    entry.UserStamp = detailFile.GetStamp()
                                    entry.AccountId = savedAccount
                                    status = detailFile.Insert(1S)
                                    If status = statusCodes.StatusOk() Then
                                        insertedCount += 1
                                    End If
                                End If
                            ElseIf hasTaxLine Then
                                ' With only a type 2 row present, both a type 0 and a type 1 line
                                ' are added, and the type 0 amount is subtracted from tot_cost.
                                LoadEntryFromRow(_resultsTable.Rows(taxRow), entry, 0)
                                entry.ExtendedValue = CDbl(_resultsTable.Rows(taxRow)(StringTable.GetText(1208465188)))
                                entry.UserStamp = detailFile.GetStamp()
                                entry.AccountId = FindAccount(lineFile, lineEntry, taxRow, 0)
                                entry.Amount = RoundTo(CDbl(_resultsTable.Rows(taxRow)(StringTable.GetText(1208465203))) * CDbl(_resultsTable.Rows(taxRow)(StringTable.GetText(1208465188))), 2)
                                entry.TransactionKind = 10
                                entry.Subtype = 27
                                status = detailFile.Insert(1S)
                                If status = statusCodes.StatusOk() Then
                                    insertedCount += 1
                                    tot_cost -= entry.Amount
                                End If
                                LoadEntryFromRow(_resultsTable.Rows(taxRow), entry, 1)
                                entry.UserStamp = detailFile.GetStamp()
                                entry.AccountId = FindAccount(lineFile, lineEntry, taxRow, 1)
                                status = detailFile.Insert(1S)
                                If status = statusCodes.StatusOk() Then
                                    insertedCount += 1
                                End If
                            Else
                                ' Groups without rows are copied from the linked document of
                                ' journal type 11, from the line number recorded in groupLine.
                                lineHeaderFile.SetKey(11S, 0S)
                                lineHeaderFile.SetKey(header.LinkedReference & StringTable.GetText(1208425602), CShort(Len(header.LinkedReference) + 1), 2S)
                                status = lineHeaderFile.GetEqual(9S, 0S)
                                If status = statusCodes.StatusOk() Then
                                    lineFile.SetKey(lineHeader.DocumentKey, 0S)
                                    lineFile.SetKey(groupLine(groupIndex), 4S)
                                    status = lineFile.GetGreaterOrEqual(1S, 0S)
                                    While status = statusCodes.StatusOk()
                                        If lineEntry.DocumentKey <> lineHeader.DocumentKey OrElse lineEntry.LineNumber <> groupLine(groupIndex) Then Exit While

                                        ' Uses the same free-number scan as the item-service pass,
                                        ' which marks every gap and takes the last one.
                                        freeLine = 0
                                        If usedLineMax > 0 Then
                                            For slot = 1 To usedLineMax
                                                If Not lineUsed(slot) Then ' unused line found
                                                    freeLine = slot
                                                    lineUsed(slot) = True
                                                End If
                                            Next
                                        End If

                                        If freeLine = 0 Then
                                            'nothing there, need to increase the array upper bound by 1
                                            usedLineMax += 1
                                            ReDim Preserve lineUsed(usedLineMax)
                                            lineUsed(usedLineMax) = True
                                            freeLine = usedLineMax
                                        End If

                                        entry.Clear()
                                        entry.AccountId = lineEntry.AccountId
                                        entry.DocumentKey = header.DocumentKey
                                        ' CShort narrows the Integer free line number; a value
                                        ' above 32767 raises an overflow.
                                        entry.LineNumber = CShort(freeLine)
                                        entry.ItemId = lineEntry.ItemId
                                        entry.ContactId = lineEntry.ContactId
                                        entry.SerialId = lineEntry.SerialId
                                        entry.JobId = lineEntry.JobId
                                        entry.ReferenceKey = lineEntry.DocumentKey
                                        ' LineType 6 lines are copied without GroupNumber and
                                        ' LinkNumber, which stay as Clear leaves them; every other
                                        ' line gets the group in both.
                                        If lineEntry.LineType <> 6 Then
                                            entry.GroupNumber = CShort(groupIndex)
                                            entry.LinkNumber = CShort(groupIndex)
                                        End If
                                        entry.IsActive = True
                                        entry.JournalType = header.JournalType
                                        entry.PostedDate = header.TransactionDate
                                        entry.IsDebit = False
                                        entry.Amount = lineEntry.Amount
                                        entry.UnitPrice = lineEntry.UnitPrice
                                        entry.Quantity = lineEntry.Quantity
                                        entry.Description = lineEntry.Description
                                        entry.PhaseId = lineEntry.PhaseId
                                        entry.SourceId = lineEntry.SourceId
                                        entry.CostCodeId = lineEntry.CostCodeId
                                        entry.SerialNumber = lineEntry.SerialNumber
                                        entry.EntryKind = lineEntry.EntryKind
                                        entry.Reference = header.Reference
                                        entry.UserStamp = detailFile.GetStamp()
                                        entry.ConversionFactor = 0R
                                        entry.ExtendedValue = lineEntry.ExtendedValue
                                        entry.LineType = lineEntry.LineType
                                        ' Type 0 lines with an item get kind 10 and subtype 27.
                                        ' Type 0 lines without an item, and lines of every other
                                        ' type, get kind 9 and subtype 0.
                                        If lineEntry.LineType = 0 Then
                                            If lineEntry.ItemId = 0 Then
                                                entry.TransactionKind = 9
                                                entry.Subtype = 0
                                            Else
                                                entry.TransactionKind = 10
                                                entry.Subtype = 27
                                            End If
                                        Else
                                            entry.TransactionKind = 9
                                            entry.Subtype = 0
                                        End If
                                        status = detailFile.Insert(1S)
                                        If status = statusCodes.StatusOk() Then
                                            insertedCount += 1
                                        End If
                                        ' The linked amount is added whether or not the insert
                                        ' succeeded.
                                        tot_cost += lineEntry.Amount

                                        ' Companion lines are added for items after a successful
                                        ' insert, as in the item-service pass.
                                        If Not lineEntry.ItemId = 0 And status = statusCodes.StatusOk() Then
                                            entry.Clear()
                                            entry.AccountId = LookupAccountValue(lineEntry.ItemId, 1S)
                                            entry.DocumentKey = header.DocumentKey
                                            entry.LineNumber = CShort(freeLine)
                                            entry.ItemId = lineEntry.ItemId
                                            entry.ContactId = lineEntry.ContactId
                                            entry.SerialId = lineEntry.SerialId
                                            entry.JobId = lineEntry.JobId
                                            entry.ReferenceKey = lineEntry.DocumentKey
                                            entry.GroupNumber = CShort(groupIndex)
                                            entry.IsActive = True
                                            entry.JournalType = header.JournalType
                                            entry.PostedDate = header.TransactionDate
                                            entry.IsDebit = False
                                            entry.LineType = 1
                                            entry.Amount = 0R
                                            entry.UnitPrice = lineEntry.UnitPrice
                                            entry.Quantity = lineEntry.Quantity
                                            entry.LinkNumber = CShort(groupIndex)
                                            entry.Description = lineEntry.Description
                                            entry.PhaseId = lineEntry.PhaseId
                                            entry.SourceId = lineEntry.SourceId
                                            entry.CostCodeId = lineEntry.CostCodeId
                                            entry.SerialNumber = lineEntry.SerialNumber
                                            entry.EntryKind = lineEntry.EntryKind
                                            entry.Reference = header.Reference
                                            entry.UserStamp = detailFile.GetStamp()
                                            entry.ConversionFactor = 0R
                                            entry.ExtendedValue = lineEntry.ExtendedValue
                                            status = detailFile.Insert(1S)
                                            If status = statusCodes.StatusOk() Then
                                                insertedCount += 1
                                            End If

                                            entry.Clear()
                                            entry.AccountId = LookupAccountValue(lineEntry.ItemId, 2S)
                                            entry.DocumentKey = header.DocumentKey
                                            entry.LineNumber = CShort(freeLine)
                                            entry.ItemId = lineEntry.ItemId
                                            entry.ContactId = lineEntry.ContactId
                                            entry.SerialId = lineEntry.SerialId
                                            entry.JobId = lineEntry.JobId
                                            entry.ReferenceKey = lineEntry.DocumentKey
                                            entry.GroupNumber = CShort(groupIndex)
                                            entry.IsActive = True
                                            entry.JournalType = header.JournalType
                                            entry.PostedDate = header.TransactionDate
                                            entry.IsDebit = True
                                            entry.LineType = 2
                                            entry.Amount = 0R
                                            entry.UnitPrice = lineEntry.UnitPrice
                                            entry.Quantity = lineEntry.Quantity
                                            entry.LinkNumber = CShort(groupIndex)
                                            entry.Description = lineEntry.Description
                                            entry.PhaseId = lineEntry.PhaseId
                                            entry.SourceId = lineEntry.SourceId
                                            entry.CostCodeId = lineEntry.CostCodeId
                                            entry.SerialNumber = lineEntry.SerialNumber
                                            entry.EntryKind = lineEntry.EntryKind
                                            entry.Reference = header.Reference
                                            entry.UserStamp = detailFile.GetStamp()
                                            entry.ConversionFactor = 0R
                                            entry.ExtendedValue = 0R
                                            status = detailFile.Insert(1S)
                                            If status = statusCodes.StatusOk() Then
                                                insertedCount += 1
                                            End If
                                        End If

                                        status = lineFile.GetNext(1S, 0S)
                                    End While
                                End If
                            End If
                        End If
                    Next
                End If
            End If

            ' The final offset line matches the item-service pass except for its kind.
            If System.Math.Abs(tot_cost) > 0.000001 Then
                entry.Clear()
                entry.AccountId = header.AccountId
                entry.DocumentKey = header.DocumentKey
                finalLine = 0
                If usedLineMax > 0 Then
                    For slot2 = 1 To usedLineMax
                        If Not lineUsed(slot2) Then ' unused line found
                            finalLine = slot2
                            lineUsed(slot2) = True
                        End If
                    Next
                End If
                If finalLine = 0 Then
                    'nothing there, need to increase the array upper bound by 1
                    usedLineMax += 1
                    ReDim Preserve lineUsed(usedLineMax)
                    lineUsed(usedLineMax) = True
                    finalLine = usedLineMax
                End If
                entry.LineNumber = CShort(finalLine)
                entry.ItemId = 0
                entry.ContactId = 0
                entry.SerialId = 0
                entry.JobId = 0
                If header.Status = 0 Then
                    entry.IsActive = True
                Else
                    entry.IsActive = False
                End If
                entry.JournalType = header.JournalType
                entry.PostedDate = header.TransactionDate
                entry.IsDebit = True
                entry.Amount = -tot_cost
                entry.UnitPrice = 1.0R
                entry.Quantity = tot_cost
                entry.LinkNumber = 1S
                entry.Description = StringTable.GetText(1208464944)
                entry.PhaseId = 0
                entry.SourceId = header.JournalType
                entry.CostCodeId = 0
                entry.SerialNumber = String.Empty
                entry.EntryKind = 0S
                entry.Reference = header.Reference
                entry.UserStamp = detailFile.GetStamp()
                entry.ConversionFactor = 1.0R
                entry.ExtendedValue = tot_cost
                ' Kind 9 here, where the item-service pass uses 16.
                entry.TransactionKind = 9
                entry.Subtype = 0
                status = detailFile.Insert(1S)
                If status = statusCodes.StatusOk() Then
                    insertedCount += 1
                End If
            End If

            status = headerFile.GetNext(9S, 0S)

        End While

        ' Closes all four handles, the main pair first.
        ReDim referenceKeys(0)
        entry = Nothing
        detailFile.Close()
        detailFile = Nothing
        header = Nothing
        headerFile.Close()
        headerFile = Nothing
        lineEntry = Nothing
        lineFile.Close()
        lineFile = Nothing
        lineHeader = Nothing
        lineHeaderFile.Close()
        lineHeaderFile = Nothing

        System.GC.Collect()

        ' turn buttons back on
        SetButtonsEnabled(True)

        Me.Cursor = Cursors.Default

        ' clear update progress
        MainStatusLabel.Text = String.Empty

        ' display msg if we modified / deleted any data
        If insertedCount = 0 Then
            MsgBox(StringTable.GetText(1208464442))
        Else
            MsgBox(CStr(insertedCount) & StringTable.GetText(1208464400))
        End If

    End Sub

    ''' <summary>
    ''' This switches every action button on or off. ReverseCostAdjustmentsButton is not in the
    ''' list; its handler only shows a message.
    ''' </summary>
    Private Sub SetButtonsEnabled(ByVal active As Boolean)

        ' Each pass calls this with False only after its default-account check passes, and with
        ' True after its files are closed, so an early return never leaves the buttons disabled.
        RebuildAccountBalancesButton.Enabled = active
        RemovePrepaymentsButton.Enabled = active
        RemoveFinanceChargesButton.Enabled = active
        ApplyDiscountsPerDocumentButton.Enabled = active
        RecalculateItemServiceCostsButton.Enabled = active
        ApplyDiscountsPerItemButton.Enabled = active
        RemoveFixedFrtTaxExemptButton.Enabled = active
        RemoveFrtOnAllLinesButton.Enabled = active
        CleanupLastYearCostsButton.Enabled = active
        CleanupPreviousYearTaxButton.Enabled = active

    End Sub

    ''' <summary>
    ''' Reads the account from the setup record. It returns 0 unless the seek finds the record, and
    ''' every pass treats 0 as not set up and stops. The key text and length match those
    ''' RebuildAccountBalancesButton_Click uses.
    ''' </summary>
    Private Function GetDefaultAccount() As Integer

        ' A status of 0 counts as success here, as in LookupAccountValue, whereas the passes
        ' compare against StatusOk().
        Dim lookup As New CacheLookup
        Dim defaultAccount As Integer
        Dim record As New RecordAccessor3

        defaultAccount = 0

        Dim status As Short = lookup.Open(RecordStore.DataPath & StringTable.GetText(1208453480), -2S)
        record.Attach(lookup.FileHandle())
        lookup.SetKey(StringTable.GetText(1208463945), CShort(Len(StringTable.GetText(1208463927)) + 1), 0S)
        status = lookup.GetEqual(0S, 0S)
        ' The account is the setup record's Count field; any status other than 0 leaves the result
        ' at 0.
        If status = 0 Then defaultAccount = record.Count
        record = Nothing
        lookup.Close()
        lookup = Nothing

        Return defaultAccount

    End Function

    ''' <summary>
    ''' The order and types here set the table shape that AddEntryRow writes and LoadEntryFromRow
    ''' reads by name. Adding or renaming a column needs matching entries in both methods, since
    ''' DataRow access with an unknown column name throws.
    ''' </summary>
    Private Sub AddColumns(ByRef table As DataTable)

        Dim columns As DataColumnCollection = table.Columns

        'Add Custom Columns to Datatable
        columns.Add(StringTable.GetText(1208464963), GetType(Int32))
        columns.Add(StringTable.GetText(1208443743), GetType(Double))
        columns.Add(StringTable.GetText(1208453463), GetType(Double))
        columns.Add(StringTable.GetText(1208453443), GetType(Boolean))
        columns.Add(StringTable.GetText(1208453426), GetType(Int32))
        columns.Add(StringTable.GetText(1208453410), GetType(Boolean))
        columns.Add(StringTable.GetText(1208423699), GetType(Int32))
        columns.Add(StringTable.GetText(1208453389), GetType(Date))
        columns.Add(StringTable.GetText(1208448505), GetType(String))
        columns.Add(StringTable.GetText(1208445266), GetType(Integer))
        columns.Add(StringTable.GetText(1208453371), GetType(Double))
        columns.Add(StringTable.GetText(1208453355), GetType(String))
        columns.Add(StringTable.GetText(1208453344), GetType(Boolean))
        columns.Add(StringTable.GetText(1208448450), GetType(Boolean))
        columns.Add(StringTable.GetText(1208453321), GetType(String))
        columns.Add(StringTable.GetText(1208444985), GetType(Int32))
        columns.Add(StringTable.GetText(1208445514), GetType(Int32))
        columns.Add(StringTable.GetText(1208443789), GetType(Integer))
        columns.Add(StringTable.GetText(1208453301), GetType(Integer))
        columns.Add(StringTable.GetText(1208453282), GetType(Double))
        columns.Add(StringTable.GetText(1208453257), GetType(Int32))
        ' LineNumber, LinkNumber, LineType and EntryKind are Int16, while GroupNumber is Int32;
        ' the passes convert them with CShort or CInt accordingly.
        columns.Add(StringTable.GetText(1208465298), GetType(Int16))
        columns.Add(StringTable.GetText(1208453233), GetType(Int32))
        columns.Add(StringTable.GetText(1208465043), GetType(Int32))
        columns.Add(StringTable.GetText(1208443773), GetType(Int32))
        columns.Add(StringTable.GetText(1208465017), GetType(Int16))
        columns.Add(StringTable.GetText(1208453210), GetType(Int32))
        columns.Add(StringTable.GetText(1208453191), GetType(Int16))
        columns.Add(StringTable.GetText(1208453168), GetType(Int32))
        columns.Add(StringTable.GetText(1208453151), GetType(Boolean))
        columns.Add(StringTable.GetText(1208465203), GetType(Double))
        columns.Add(StringTable.GetText(1208453135), GetType(Double))
        columns.Add(StringTable.GetText(1208454137), GetType(Double))
        columns.Add(StringTable.GetText(1208454115), GetType(Boolean))
        columns.Add(StringTable.GetText(1208454089), GetType(Double))
        columns.Add(StringTable.GetText(1208454066), GetType(Double))
        columns.Add(StringTable.GetText(1208454043), GetType(Double))
        columns.Add(StringTable.GetText(1208454013), GetType(Double))
        columns.Add(StringTable.GetText(1208464987), GetType(Double))
        columns.Add(StringTable.GetText(1208453983), GetType(String))
        columns.Add(StringTable.GetText(1208453969), GetType(Int16))
        columns.Add(StringTable.GetText(1208447531), GetType(Date))
        columns.Add(StringTable.GetText(1208465001), GetType(Int16))
        columns.Add(StringTable.GetText(1208453955), GetType(String))
        columns.Add(StringTable.GetText(1208465188), GetType(Double))
        columns.Add(StringTable.GetText(1208446168), GetType(Int32))

        columns = Nothing

    End Sub

    ''' <summary>
    ''' Copies every field of the record the reader currently shows into a new row of _resultsTable.
    ''' It must therefore run right after a successful read that left the reader on a line of the
    ''' current document.
    ''' </summary>
    Private Sub AddEntryRow(ByVal entry As EntryReader)

        Dim NewRow As DataRow

        'Write the data to non-custom columns as usual
        NewRow = _resultsTable.NewRow()
        ' Column names come from StringTable ids that must match AddColumns exactly.
        With NewRow
            .Item(StringTable.GetText(1208464963)) = entry.AccountId
            .Item(StringTable.GetText(1208443743)) = entry.Amount
            .Item(StringTable.GetText(1208453463)) = entry.CostAmount
            .Item(StringTable.GetText(1208453443)) = entry.IsPosted
            .Item(StringTable.GetText(1208453426)) = entry.JobId
            .Item(StringTable.GetText(1208453410)) = entry.IsDebit
            .Item(StringTable.GetText(1208423699)) = entry.PhaseId
            .Item(StringTable.GetText(1208453389)) = entry.EntryDate
            .Item(StringTable.GetText(1208448505)) = entry.Description
            .Item(StringTable.GetText(1208445266)) = entry.CostCodeId
            .Item(StringTable.GetText(1208453371)) = entry.LegacyAmount
            .Item(StringTable.GetText(1208453355)) = entry.UserStamp
            .Item(StringTable.GetText(1208453344)) = entry.IsReconciled
            .Item(StringTable.GetText(1208448450)) = entry.IsActive
            .Item(StringTable.GetText(1208453321)) = entry.Reference
            .Item(StringTable.GetText(1208444985)) = entry.ItemId
            .Item(StringTable.GetText(1208445514)) = entry.ContactId
            .Item(StringTable.GetText(1208443789)) = entry.JournalType
            .Item(StringTable.GetText(1208453301)) = entry.TransactionKind
            .Item(StringTable.GetText(1208453282)) = entry.ExtraAmount
            .Item(StringTable.GetText(1208453257)) = entry.Flags
            .Item(StringTable.GetText(1208465298)) = entry.LineNumber
            .Item(StringTable.GetText(1208453233)) = entry.Subtype
            .Item(StringTable.GetText(1208465043)) = entry.GroupNumber
            .Item(StringTable.GetText(1208443773)) = entry.DocumentKey
            .Item(StringTable.GetText(1208465017)) = entry.LinkNumber
            .Item(StringTable.GetText(1208453210)) = entry.ReferenceKey
            .Item(StringTable.GetText(1208453191)) = entry.SortIndex
            .Item(StringTable.GetText(1208453168)) = entry.SerialId
            .Item(StringTable.GetText(1208453151)) = entry.IsTaxable
            .Item(StringTable.GetText(1208465203)) = entry.UnitPrice
            .Item(StringTable.GetText(1208453135)) = entry.Rate
            .Item(StringTable.GetText(1208454137)) = entry.CostPrice
            .Item(StringTable.GetText(1208454115)) = entry.IsHidden
            .Item(StringTable.GetText(1208454089)) = entry.StockQuantity
            .Item(StringTable.GetText(1208454066)) = entry.ConversionFactor
            .Item(StringTable.GetText(1208454043)) = entry.Markup
            .Item(StringTable.GetText(1208454013)) = entry.TaxAmount
            .Item(StringTable.GetText(1208464987)) = entry.ExtendedValue
            .Item(StringTable.GetText(1208453983)) = entry.SerialNumber
            .Item(StringTable.GetText(1208453969)) = entry.EntryKind
            .Item(StringTable.GetText(1208447531)) = entry.PostedDate
            .Item(StringTable.GetText(1208465001)) = entry.LineType
            .Item(StringTable.GetText(1208453955)) = entry.UnitName
            .Item(StringTable.GetText(1208465188)) = entry.Quantity
            .Item(StringTable.GetText(1208446168)) = entry.SourceId
        End With

        'Add the completed row to the data table
        _resultsTable.Rows.Add(NewRow)

    End Sub

    ''' <summary>
    ''' Rebuilds entry from a table row, but kind overrides several fields. LineType and EntryKind
    ''' both become kind, IsDebit is False only for kind 1, and kind 0 also sets TransactionKind 17
    ''' and Subtype 26; for other kinds those two stay as Clear leaves them. Flags is reset to 0
    ''' whatever the row holds. Example: kind 2 gives a debit line of type 2 with EntryKind 2.
    ''' </summary>
    Private Sub LoadEntryFromRow(ByVal row As DataRow, ByRef entry As EntryReader, ByVal kind As Integer)

        With entry
            .Clear()
            .AccountId = CInt(row(StringTable.GetText(1208464963)))
            .Amount = CDbl(row(StringTable.GetText(1208443743)))
            .CostAmount = CDbl(row(StringTable.GetText(1208453463)))
            .IsPosted = CBool(row(StringTable.GetText(1208453443)))
            .JobId = CInt(row(StringTable.GetText(1208453426)))
            ' Kind 1 is the only non-debit kind.
            If kind = 1 Then
                .IsDebit = False
            Else
                .IsDebit = True
            End If
            .PhaseId = CInt(row(StringTable.GetText(1208423699)))
            .EntryDate = CDate(row(StringTable.GetText(1208453389)))
            .Description = CStr(row(StringTable.GetText(1208448505)))
            .CostCodeId = CInt(row(StringTable.GetText(1208445266)))
            .LegacyAmount = CDbl(row(StringTable.GetText(1208453371)))
            .UserStamp = CStr(row(StringTable.GetText(1208453355)))
            .IsReconciled = CBool(row(StringTable.GetText(1208453344)))
            .IsActive = CBool(row(StringTable.GetText(1208448450)))
            .Reference = CStr(row(StringTable.GetText(1208453321)))
            .ItemId = CInt(row(StringTable.GetText(1208444985)))
            .ContactId = CInt(row(StringTable.GetText(1208445514)))
            .JournalType = CInt(row(StringTable.GetText(1208443789)))
            If kind = 0 Then
                .TransactionKind = 17
            End If
            .ExtraAmount = CDbl(row(StringTable.GetText(1208453282)))
            ' Flags is always reset rather than copied from the row.
            .Flags = 0
            .LineNumber = CShort(row(StringTable.GetText(1208465298)))
            If kind = 0 Then
                .Subtype = 26
            End If
            .GroupNumber = CShort(row(StringTable.GetText(1208465043)))
            .DocumentKey = CInt(row(StringTable.GetText(1208443773)))
            .LinkNumber = CShort(row(StringTable.GetText(1208465017)))
            .ReferenceKey = CInt(row(StringTable.GetText(1208453210)))
            .SortIndex = CShort(row(StringTable.GetText(1208453191)))
            .SerialId = CInt(row(StringTable.GetText(1208453168)))
            .IsTaxable = CBool(row(StringTable.GetText(1208453151)))
            .UnitPrice = CDbl(row(StringTable.GetText(1208465203)))
            .Rate = CDbl(row(StringTable.GetText(1208453135)))
            .CostPrice = CDbl(row(StringTable.GetText(1208454137)))
            .IsHidden = CBool(row(StringTable.GetText(1208454115)))
            .StockQuantity = CDbl(row(StringTable.GetText(1208454089)))
            .ConversionFactor = CDbl(row(StringTable.GetText(1208454066)))
            .Markup = CDbl(row(StringTable.GetText(1208454043)))
            .TaxAmount = CDbl(row(StringTable.GetText(1208454013)))
            .ExtendedValue = CDbl(row(StringTable.GetText(1208464987)))
            .SerialNumber = CStr(row(StringTable.GetText(1208453983)))
            ' EntryKind comes from kind, not from the row's own EntryKind column.
            .EntryKind = CShort(kind)
            .PostedDate = CDate(row(StringTable.GetText(1208447531)))
            .LineType = kind
            .UnitName = CStr(row(StringTable.GetText(1208453955)))
            .Quantity = CDbl(row(StringTable.GetText(1208465188)))
            .SourceId = CInt(row(StringTable.GetText(1208446168)))
        End With

    End Sub

    ''' <summary>
    ''' Looks for an account on the current document's detail lines through the caller's second
    ''' cursor. It seeks from the row's document key and line number and scans forward through that
    ''' document, taking the account of the first line whose LineType equals lineType. If no such
    ''' line is found, or the account found is 0, it falls back to LookupAccountValue with the row's
    ''' ItemId, which returns the item's first value for lineType 1 and its second for anything
    ''' else. Each call moves lineFile and lineEntry.
    ''' </summary>
    Private Function FindAccount(ByVal lineFile As CacheLookup, ByVal lineEntry As EntryReader, ByVal rowIndex As Integer, ByVal lineType As Integer) As Integer

        Dim account As Integer = 0
        Dim statusCodes As New ComClassExports.PrimaryComServer
        Dim docKey As Integer = CInt(_resultsTable.Rows(rowIndex).Item(StringTable.GetText(1208443773)))
        lineFile.SetKey(docKey, 0S)
        ' The row's line number goes at key position 4, the same layout the passes use for the
        ' detail seek.
        lineFile.SetKey(CShort(_resultsTable.Rows(rowIndex).Item(StringTable.GetText(1208465298))), 4S)
        Dim status As Short = lineFile.GetGreaterOrEqual(1S, 0S)

        While status = statusCodes.StatusOk() And lineEntry.DocumentKey = docKey
            If lineEntry.LineType = lineType Then
                account = lineEntry.AccountId
                Exit While
            End If
            status = lineFile.GetNext(1S, 0S)

        End While
        ' An account of 0 from the scan also triggers the item fallback.
        If account = 0 Then
            account = LookupAccountValue(CInt(_resultsTable.Rows(rowIndex).Item(StringTable.GetText(1208444985))), CShort(lineType))
        End If

        ' Forces a collection on every call, so a pass that calls FindAccount often pays for one
        ' collection each time.
        System.GC.Collect()
        Return account

    End Function

    ''' <summary>
    ''' Opens the file named by a StringTable text on each call and seeks key at position 0 with an
    ''' exact match, passing 2 as the first argument. It returns the reader's primary value for flag
    ''' 1 and the secondary value for any other flag. A failed open and a missing key both return 0,
    ''' and RecordStore.LastStatus keeps the status of the last step reached.
    ''' </summary>
    Private Function LookupAccountValue(ByVal key As Integer, ByVal flag As Short) As Integer
        Dim result As Integer
        Dim lookup As New CacheLookup
        Dim reader As New LineReader
        result = 0

        RecordStore.LastStatus = lookup.Open(RecordStore.DataPath & StringTable.GetText(1208422469), -2S)
        ' A status of 0 counts as a successful open; otherwise the reader is never attached and
        ' the result stays 0.
        If RecordStore.LastStatus = 0 Then  ' file open correctly
            reader.Attach(lookup.FileHandle())
            lookup.SetKey(key, 0S)
            RecordStore.LastStatus = lookup.GetEqual(2S, 0S)
            If RecordStore.LastStatus = 0 Then
                ' Only flag 1 selects GetPrimaryValue; the passes pass 2 for the other value.
                If flag = 1 Then
                    result = reader.GetPrimaryValue()
                Else
                    result = reader.GetSecondaryValue()
                End If
            End If
            reader = Nothing
        End If
        ' Close runs whether or not the open succeeded.
        lookup.Close()
        lookup = Nothing
        System.GC.Collect()
        Return result
    End Function

    ''' <summary>
    ''' Rounds to digits decimal places and returns a Double.
    ''' </summary>
    Private Function RoundTo(ByVal value As Double, ByVal digits As Integer) As Double

        ' The value passes through Decimal first, is scaled by ten to the power digits, rounded by
        ' Math.Round's default half-to-even rule, and scaled back. Example: 7.125 with 2 digits
        ' gives 712.5, which rounds to 712, so the result is 7.12; 2.5 times 3 gives 7.5, which
        ' comes back unchanged.
        Return Math.Round(CDbl(CDec(value)) * 10 ^ digits) / 10 ^ digits

    End Function

End Class
