''' <summary>
''' A fresh folder for each test's files, inside one folder of the test run that is removed when the
''' tests end. Files are made with the sample maker's CreateFile.
''' </summary>
Friend Module DataFiles

    Private ReadOnly RunFolder As String = StartRunFolder()

    Private Function StartRunFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "apptest-" & Guid.NewGuid().ToString("N"))
        Dim remove As EventHandler = Sub(sender, e) If Directory.Exists(folder) Then Directory.Delete(folder, True)
        AddHandler AppDomain.CurrentDomain.DomainUnload, remove
        AddHandler AppDomain.CurrentDomain.ProcessExit, remove
        Return folder
    End Function

    Friend Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(RunFolder, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder & IO.Path.DirectorySeparatorChar
    End Function

End Module
