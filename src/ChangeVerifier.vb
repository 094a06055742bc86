''' <summary>
''' Walks every record of the main file and, for each one, finds the lookup-file record whose key
''' equals its primary code and the one whose key equals its secondary key. Five fields of each
''' lookup record are compared with the matching primary or secondary fields of the main record. A
''' record that differs anywhere is counted once; in repair mode its fields are overwritten from the
''' lookup records and written back with Update. Each seek on mainFile or lookupFile changes what
''' mainRecord and lookupRecord show, so every comparison and copy must follow the seek that fetched
''' its record. Read and update failures are only counted during the walk and raised together after
''' both files are closed and the report is finished; otherwise the count of differing records is
''' returned.
''' </summary>
Friend Module ChangeVerifier

    ''' <summary>
    ''' Compare linked records with the lookup file and optionally repair them
    ''' </summary>
    ''' <param name="RepairMode"></param>
    ''' <returns>Count of records with differences</returns>
    ''' <remarks></remarks>
    Friend Function VerifyChanges(ByVal RepairMode As Boolean) As Integer

        Dim mainFile As New CacheLookup
        Dim mainRecord As New RecordAccessor2
        Dim lookupFile As New CacheLookup
        Dim lookupRecord As New RecordAccessor
        Dim fileNames As New ComClassExports.SecondaryComServer
        Dim statusCodes As New ComClassExports.PrimaryComServer

        Dim status As Short = 0
        Dim errorCount As Integer = 0
        Dim differenceCount As Integer = 0
        Dim differs As Boolean = False
        Dim report As ReportWriter = Nothing
        Dim reportPath As String = String.Empty

        status = mainFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.MainFileName(), 0)
        If status <> statusCodes.StatusOk() Then
            mainFile = Nothing
            Throw New ApplicationException(StringTable.GetString(1208425128) & CStr(status))
        End If

        ' The lookup file is opened only after the main file succeeds, so this failure path must
        ' close mainFile before throwing, while the earlier failure had nothing open to close.
        status = lookupFile.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & fileNames.LookupFileName(), -2)
        If status <> statusCodes.StatusOk() Then
            mainFile.Close()
            mainFile = Nothing
            lookupFile = Nothing
            Throw New ApplicationException(StringTable.GetString(1208424465) & CStr(status))
        End If

        ' Both accessors are tied to the open files before the first positioning call, because the
        ' loop reads fields through them right after GetFirst, GetEqual and GetNext.
        mainRecord.TrySelectRecord(mainFile.FileHandle())
        lookupRecord.TrySelectRecord(lookupFile.FileHandle())

        ' If GetFirst returns the end-of-file status, the loop never runs and 0 is returned; any
        ' other non-OK status is counted as an error on the first pass.
        status = mainFile.GetFirst(0)

        ' report exists only when Options.ReportEnabled is True, and the later writes test the
        ' same flag, so they assume it keeps its value for the whole run.
        If Options.ReportEnabled Then
            report = New ReportWriter("Dev repair", "File: #ENTERPRISE.ACCDB")
            reportPath = report.GetFilePath()
            report.WriteHeader()
            report.WriteLine(String.Empty)
            If RepairMode Then
                report.WriteLine("Repair mode")
            Else
                report.WriteLine("Just check")
            End If
            report.WriteLine(String.Empty)
        End If

        ' status from GetEqual or Update is overwritten by GetNext. A key missing from the lookup
        ' file is therefore neither an error nor a difference.
        Do While status <> statusCodes.StatusEndOfFile()

            ' A failed read is counted and the record is skipped, but GetNext at the bottom still
            ' runs, so the walk goes on past it.
            If status <> statusCodes.StatusOk() Then
                errorCount += 1
            Else
                ' differs is reset for each record and shared by both lookups, so in repair mode a
                ' primary mismatch also makes the secondary fields be copied, even when those
                ' already match.
                differs = False

                lookupFile.SetKey(CInt(mainRecord.PrimaryCode), 0)
                status = lookupFile.GetEqual(1, 0)

                If status = statusCodes.StatusOk() Then

                    If mainRecord.PrimaryTitle <> lookupRecord.Title Then
                        differs = True
                    End If
                    If mainRecord.PrimaryCaption <> lookupRecord.Caption Then
                        differs = True
                    End If
                    If mainRecord.PrimaryCode <> lookupRecord.Code Then
                        differs = True
                    End If
                    If mainRecord.PrimaryKey <> lookupRecord.Key Then
                        differs = True
                    End If
                    If mainRecord.PrimaryRemark <> lookupRecord.Remark Then
                        differs = True
                    End If

                    If RepairMode Then
                        If differs Then
                            mainRecord.PrimaryTitle = lookupRecord.Title
                            mainRecord.PrimaryCaption = lookupRecord.Caption
                            mainRecord.PrimaryCode = lookupRecord.Code
                            mainRecord.PrimaryKey = lookupRecord.Key
                            mainRecord.PrimaryRemark = lookupRecord.Remark
                        End If
                    End If

                    ' This seek replaces the lookup record that lookupRecord shows, so the primary fields
                    ' must be compared and copied before it. The secondary key is checked only
                    ' when the primary code was found.
                    lookupFile.SetKey(CInt(mainRecord.SecondaryKey), 0)
                    status = lookupFile.GetEqual(1, 0)

                    ' For example, a record whose primary fields all match but whose
                    ' SecondaryCaption differs ends with differs True: it adds 1 to
                    ' differenceCount and, in repair mode, gets all five secondary fields copied
                    ' and one Update.
                    If status = statusCodes.StatusOk() Then

                        If mainRecord.SecondaryTitle <> lookupRecord.Title Then
                            differs = True
                        End If
                        If mainRecord.SecondaryCaption <> lookupRecord.Caption Then
                            differs = True
                        End If
                        If mainRecord.SecondaryCode <> lookupRecord.Code Then
                            differs = True
                        End If
                        If mainRecord.SecondaryKey <> lookupRecord.Key Then
                            differs = True
                        End If
                        If mainRecord.SecondaryRemark <> lookupRecord.Remark Then
                            differs = True
                        End If

                        If RepairMode Then
                            If differs Then
                                mainRecord.SecondaryTitle = lookupRecord.Title
                                mainRecord.SecondaryCaption = lookupRecord.Caption
                                mainRecord.SecondaryCode = lookupRecord.Code
                                mainRecord.SecondaryKey = lookupRecord.Key
                                mainRecord.SecondaryRemark = lookupRecord.Remark
                            End If
                        End If

                    End If

                End If

                ' differs covers both lookups, so a record is counted once.
                If differs Then
                    differenceCount += 1
                End If

                ' Update runs once per differing record, after both groups of copies; a failed
                ' write adds an error but leaves the record in differenceCount.
                If RepairMode Then
                    If differs Then
                        If Options.ReportEnabled Then
                            report.WriteLine(StringTable.GetString(1208425942) & CStr(mainRecord.PrimaryCode) & StringTable.GetString(1208425920) & CStr(mainRecord.SecondaryKey))
                        End If
                        status = mainFile.Update(0, 0)
                        If status <> statusCodes.StatusOk() Then
                            errorCount += 1
                        End If
                    End If
                End If

            End If

            ' Any non-OK status other than end-of-file returned here is counted as an error at the
            ' top of the next pass.
            status = mainFile.GetNext(0)

        Loop

        'Close all files

        mainFile.Close()
        mainRecord = Nothing
        mainFile = Nothing
        lookupFile.Close()
        lookupRecord = Nothing
        lookupRecord = Nothing
        fileNames = Nothing
        statusCodes = Nothing

        ' The summary shows differenceCount in both modes; the report is opened for viewing only
        ' when something differed and a file exists at the path taken when the report was created.
        If Options.ReportEnabled Then
            report.WriteLine(String.Empty)
            report.WriteLine("Items found and replaced : " & CStr(differenceCount))
            report.Close()
            report = Nothing

            If differenceCount <> 0 Then
                If System.IO.File.Exists(reportPath) Then
                    ReportWriter.OpenReport(reportPath)
                End If
            End If

        End If

        ' Raised only after the files are closed and the report is finished, so updates already
        ' written stay written and no count is returned; the error count leads the message.
        If errorCount <> 0 Then
            Throw New ApplicationException(CStr(errorCount) & StringTable.GetString(1208419893))
        End If

        Return differenceCount

    End Function

End Module
