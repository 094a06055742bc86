Option Strict On
''' <summary>
''' Writes one check-run report into a folder under the data path, choosing a file name that no
''' other report has taken yet.
''' </summary>
Public NotInheritable Class ReportWriter
    Private reportFolder As String = StringTable.GetString(1208418982)
    Private reportName As String = String.Empty        'filename
    Private title As String = String.Empty        'log header text
    Private filePath As String = String.Empty        'filename with check version information
    Private writer As IO.StreamWriter

    ''' <summary>
    ''' Opens no file, so Open or Initialize must run before any Write, WriteLine or WriteHeader
    ''' call; until then writer is Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    '=================================================================================================
    '   Constructor
    '	Purpose:	opens the check version file to store 
    '               a rundown of the results of the checks.
    '=================================================================================================
    Public Sub New(ByVal name As String, ByVal headerText As String)
        reportName = name
        title = headerText
        CreateFile()
    End Sub

    '=================================================================================================
    '   Close
    '	Purpose:	closes the streamwriter
    '=================================================================================================
    Public Sub Close()
        ' Any exception is swallowed, so calling Close twice or before a file was opened has no
        ' visible effect.
        Try
            writer.Flush()
            writer.Close()
            writer = Nothing
        Catch
        End Try
    End Sub

    Public Sub Open()
        CreateFile()
    End Sub

    Public Sub Initialize(ByVal name As String, ByVal headerText As String)
        reportName = name
        Me.title = headerText
        CreateFile()
    End Sub

    Public Sub Write(ByVal text As String)
        writer.Write(text)
    End Sub

    Public Sub WriteHeader()
        writer.WriteLine(title)
        writer.WriteLine(String.Empty)
        ' The header text comes from the main form's text boxes as they read when this runs.
        writer.WriteLine(StringTable.GetString(1208418958) & My.Forms.MainForm.CompanyNameLabel.Text)
        writer.WriteLine(StringTable.GetString(1208418939) & My.Forms.MainForm.CompanyPathLabel.Text)
        writer.WriteLine(StringTable.GetString(1208418920) & My.Forms.MainForm.VersionLabel.Text)
        writer.WriteLine(StringTable.GetString(1208418901) & CStr(Now))
    End Sub

    Public Sub WriteLine(ByVal text As String)
        writer.WriteLine(text)
    End Sub

    Public Function GetReportName(ByVal name As String) As String
        Return reportName
    End Function

    Public Sub SetReportName(ByVal name As String, ByVal headerText As String)
        reportName = name
    End Sub

    Public Function GetTitle(ByVal name As String) As String
        Return title
    End Function

    Public Sub SetTitle(ByVal headerText As String, ByVal name As String)
        Me.title = headerText
    End Sub

    Public Function GetFilePath() As String
        Return filePath
    End Function

    ''' <summary>
    ''' Opens a finished report in the program that the system associates with it. Where there is
    ''' none (Mono outside Windows refuses with a Win32Exception), the report stays on disk and the
    ''' caller goes on.
    ''' </summary>
    Public Shared Sub OpenReport(ByVal path As String)
        Try
            Process.Start(path)
        Catch ex As ComponentModel.Win32Exception
        End Try
    End Sub

    Private Sub CreateFile()

        ' The report folder is created on first use; a failure is rethrown with the folder name
        ' added.
        Dim folder As String = RecordStore.DataPath & StringTable.GetString(1208429051) & reportFolder


        Try
            If Not IO.Directory.Exists(folder) Then
                IO.Directory.CreateDirectory(folder)
            End If
        Catch ex As Exception
            Throw New Exception(StringTable.GetString(1208418882) & folder & StringTable.GetString(1208418847) & ex.Message)
        End Try

        'compose the file name
        filePath = folder & StringTable.GetString(1208429051) & reportName & StringTable.GetString(1208418838)

        ' The plain name is used when it is free; otherwise numbered names are tried from 2 up to
        ' 100, and the first free one is taken. When none is free, no file is opened and this
        ' throws.
        If Not IO.File.Exists(GetFilePath()) Then
            Try
                writer = IO.File.CreateText(filePath)
            Catch ex As Exception
                Throw New Exception(StringTable.GetString(1208418826) & GetFilePath() & StringTable.GetString(1208418847) & ex.Message)
            End Try
        Else
            Dim number As Integer = 1

            While number <> 100
                number += 1
                filePath = folder & StringTable.GetString(1208429051) & reportName & CStr(number) & StringTable.GetString(1208419823)
                If Not IO.File.Exists(filePath) Then
                    Try
                        writer = IO.File.CreateText(filePath)
                    Catch ex As Exception
                        ' Clearing filePath makes GetFilePath return an empty string after a
                        ' failed create.
                        filePath = String.Empty
                        Throw New Exception(StringTable.GetString(1208419812) & ex.Message)
                    End Try
                    Exit Sub
                End If
            End While
            filePath = String.Empty
            Throw New Exception(StringTable.GetString(1208419812) & reportName)
        End If

    End Sub

End Class
