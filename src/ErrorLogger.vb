' Appends an entry to a log file in the configured log folder, creating the folder and file when
' absent, then optionally shows the caller's message in an error dialog. Any failure is reported
' in its own dialog rather than thrown to the caller.
Imports System.IO

Friend NotInheritable Class ErrorLogger

  ''' <summary>
  '''  Appends an entry to the error log and optionally shows a message to the user.
  ''' </summary>
  Friend Shared Sub WriteLogEntry(ByVal source As String, _
                                  ByVal message As String, _
                                  ByVal showMessage As Boolean, _
                                  ByVal details As String, _
                                  ByVal location As String)
    Dim writer As StreamWriter
    Dim logFolder As String
    Dim productName As String = Application.ProductName
    Dim timeStamp As DateTime = DateTime.Now
    logFolder = Options.LogFolder
    ' The prefix is built before the Try, so it embeds the log folder as read at call time.
    Dim errorPrefix As String = StringTable.GetString(1208434713) & Options.LogFolder & StringTable.GetString(1208435710)

    Try
      If Not Directory.Exists(logFolder) Then
        Directory.CreateDirectory(logFolder)
      End If

      ' The same string-table path serves the existence check, creation and appending.
      If Not File.Exists(logFolder & StringTable.GetString(1208435699)) Then
        writer = File.CreateText(logFolder & StringTable.GetString(1208435699))
      Else
        writer = File.AppendText(logFolder & StringTable.GetString(1208435699))
      End If

      writer.WriteLine(StringTable.GetString(1208435667) & CStr(timeStamp) & StringTable.GetString(1208435643))
      writer.WriteLine(StringTable.GetString(1208435578) & Application.CompanyName)
      writer.WriteLine(StringTable.GetString(1208435562) & productName)
      writer.WriteLine(StringTable.GetString(1208435541) & source)
      writer.WriteLine(StringTable.GetString(1208435520) & location)
      writer.WriteLine(StringTable.GetString(1208435499) & details)
      writer.Close()

      If showMessage Then
        MessageBox.Show(errorPrefix & message, productName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
      End If
    Catch ex As Exception
      ' This dialog appears even when showMessage is False, and shows the exception message
      ' instead of the caller's message.
      MessageBox.Show(StringTable.GetString(1208435478) & source & StringTable.GetString(1208418847) & ex.Message, productName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
    Finally
      ' Forces a full garbage collection after every call, whether or not logging succeeded.
      GC.Collect()
    End Try
  End Sub

End Class
