''' <summary>
''' A fresh folder for each test's files. Files are made with the sample maker's CreateFile.
''' </summary>
Friend Module DataFiles

    Friend Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "apptest-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder & IO.Path.DirectorySeparatorChar
    End Function

End Module
