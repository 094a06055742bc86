''' <summary>
''' Makes a sample company folder: SampleMaker.exe FOLDER
''' </summary>
Module Program

    Function Main(ByVal args As String()) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: SampleMaker.exe FOLDER")
            Return 2
        End If
        SampleCompany.Make(args(0))
        Console.WriteLine("sample company made in " & RecordStore.DataPath)
        Return 0
    End Function

End Module
