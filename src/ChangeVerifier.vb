''' <summary>
''' VerifyChanges walks every item of the main file. For each item it finds the primary code and
''' then the secondary key in the lookup file, and compares Title, Caption, Code, Key and Remark.
''' The returned count covers records with differences in both modes. Read errors and failed
''' rewrites are counted and raised as one exception after the files are closed and the report is
''' written.
''' </summary>
Friend Module ChangeVerifier

    ''' <summary>
    ''' Compare linked records with the lookup file and optionally repair them
    ''' </summary>
    ''' <param name="RepairMode"></param>
    ''' <returns>Count of records with differences</returns>
    ''' <remarks></remarks>
    Friend Function VerifyChanges(ByVal RepairMode As Boolean) As Integer

        Dim aMainL As New CacheLookup
        Dim aRecI As New RecordAccessor2
        Dim aLookL As New CacheLookup
        Dim aAccI As New RecordAccessor
        Dim aNames As New ComClassExports.SecondaryComServer
        Dim R As New ComClassExports.PrimaryComServer

        Dim rCode As Short = 0
        Dim ErrN As Integer = 0
        Dim Prbl As Integer = 0
        Dim repl As Boolean = False
        Dim fRepN As ReportWriter = Nothing
        Dim aFile As String = String.Empty

        rCode = aMainL.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & aNames.MainFileName(), 0)
        If rCode <> R.edrvSuccess() Then
            aMainL = Nothing
            Throw New ApplicationException(StringTable.GetString(1208425128) & CStr(rCode))
        End If

        rCode = aLookL.Open(RecordStore.DataPath & StringTable.GetString(1208429051) & aNames.LookupFileName(), -2)
        If rCode <> R.edrvSuccess() Then
            aMainL.Close()
            aMainL = Nothing
            aLookL = Nothing
            Throw New ApplicationException(StringTable.GetString(1208424465) & CStr(rCode))
        End If

        ' The accessors are given each file's record index, so this must come after both opens
        ' succeed.
        aRecI.TrySelectRecord(aMainL.RecordIndex())
        aAccI.TrySelectRecord(aLookL.RecordIndex())

        rCode = aMainL.FirstItem(0)

        If Options.ReportEnabled Then
            fRepN = New ReportWriter("Dev repair", "File: #ENTERPRISE.ACCDB")
            aFile = fRepN.GetFilePath()
            fRepN.WriteHeader()
            fRepN.WriteLine(String.Empty)
            If RepairMode Then
                fRepN.WriteLine("Repair mode")
            Else
                fRepN.WriteLine("Just check")
            End If
            fRepN.WriteLine(String.Empty)
        End If

        ' rCode from Find or ReplItem is overwritten by NextItem. A key missing from the lookup
        ' file is therefore neither an error nor a difference.
        Do While rCode <> R.edrvEndOfFile()

            If rCode <> R.edrvSuccess() Then
                ErrN += 1
            Else
                repl = False

                aLookL.SeekKey(aRecI.PrimaryCode, 0)
                rCode = aLookL.Find(1, 0)

                If rCode = R.edrvSuccess() Then

                    If aRecI.PrimaryTitle <> aAccI.Title Then
                        repl = True
                    End If
                    If aRecI.PrimaryCaption <> aAccI.Caption Then
                        repl = True
                    End If
                    If aRecI.PrimaryCode <> aAccI.Code Then
                        repl = True
                    End If
                    If aRecI.PrimaryKey <> aAccI.Key Then
                        repl = True
                    End If
                    If aRecI.PrimaryRemark <> aAccI.Remark Then
                        repl = True
                    End If

                    If RepairMode Then
                        If repl Then
                            aRecI.PrimaryTitle = aAccI.Title
                            aRecI.PrimaryCaption = aAccI.Caption
                            aRecI.PrimaryCode = aAccI.Code
                            aRecI.PrimaryKey = aAccI.Key
                            aRecI.PrimaryRemark = aAccI.Remark
                        End If
                    End If

                    ' This seek replaces the lookup record that aAccI shows, so the primary fields
                    ' must be compared and copied before it. The secondary key is checked only
                    ' when the primary code was found.
                    aLookL.SeekKey(aRecI.SecondaryKey, 0)
                    rCode = aLookL.Find(1, 0)

                    If rCode = R.edrvSuccess() Then

                        If aRecI.SecondaryTitle <> aAccI.Title Then
                            repl = True
                        End If
                        If aRecI.SecondaryCaption <> aAccI.Caption Then
                            repl = True
                        End If
                        If aRecI.SecondaryCode <> aAccI.Code Then
                            repl = True
                        End If
                        If aRecI.SecondaryKey <> aAccI.Key Then
                            repl = True
                        End If
                        If aRecI.SecondaryRemark <> aAccI.Remark Then
                            repl = True
                        End If

                        If RepairMode Then
                            If repl Then
                                aRecI.SecondaryTitle = aAccI.Title
                                aRecI.SecondaryCaption = aAccI.Caption
                                aRecI.SecondaryCode = aAccI.Code
                                aRecI.SecondaryKey = aAccI.Key
                                aRecI.SecondaryRemark = aAccI.Remark
                            End If
                        End If

                    End If

                End If

                ' repl covers both lookups, so a record is counted once.
                If repl Then
                    Prbl += 1
                End If

                If RepairMode Then
                    If repl Then
                        If Options.ReportEnabled Then
                            fRepN.WriteLine(StringTable.GetString(1208425942) & CStr(aRecI.PrimaryCode) & StringTable.GetString(1208425920) & CStr(aRecI.SecondaryKey))
                        End If
                        ' Runs once per record, after both sets of fields have been copied.
                        rCode = aMainL.ReplItem(0, 0)
                        If rCode <> R.edrvSuccess() Then
                            ErrN += 1
                        End If
                    End If
                End If

            End If

            rCode = aMainL.NextItem(0)

        Loop

        'Close all files

        aMainL.CloseFile()
        aRecI = Nothing
        aMainL = Nothing
        aLookL.CloseFile()
        aAccI = Nothing
        aAccI = Nothing
        aNames = Nothing
        R = Nothing

        If Options.ReportEnabled Then
            fRepN.WriteLine(String.Empty)
            fRepN.WriteLine("Items found and replaced : " & CStr(Prbl))
            fRepN.Close()
            fRepN = Nothing

            ' The report is opened only when differences were found and the file exists.
            If Prbl <> 0 Then
                If System.IO.File.Exists(aFile) Then
                    ReportWriter.OpenReport(aFile)
                End If
            End If

        End If

        ' Raised after the report is closed, so the report is still written.
        If ErrN <> 0 Then
            Throw New ApplicationException(CStr(ErrN) & StringTable.GetString(1208419893))
        End If

        Return Prbl

    End Function

End Module
