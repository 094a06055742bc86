''' <summary>
''' Facts about a company folder that the company browser and the company search show.
''' </summary>
Friend Module FileInfoReader

    ''' <summary>
    ''' Returns the long form of path, or path as it is when the system cannot give one (for
    ''' example when it does not exist).
    ''' </summary>
    Friend Function GetLongPath(ByVal path As String) As String
        Dim longPath As New Text.StringBuilder(260)
        Dim length As Integer = NativeMethods.GetLongPathName(path, longPath, longPath.Capacity)
        If length > longPath.Capacity Then
            longPath.Capacity = length
            length = NativeMethods.GetLongPathName(path, longPath, longPath.Capacity)
        End If
        If length = 0 Then Return path
        Return longPath.ToString()
    End Function

    ''' <summary>
    ''' Reads the company name from the first record of the company file in folder, and that file's
    ''' data version. Both stay as passed when the file cannot be read.
    ''' </summary>
    Friend Sub GetCompanyNameAndVersion(ByVal folder As String, ByRef companyName As String, ByRef version As Double)
        Dim fileNames As New ComClassExports.SecondaryComServer
        Dim companyFile As New CacheLookup
        Dim company As New SlotRecord
        If companyFile.Open(folder & "\" & fileNames.GetCompanyFileName(), -2) <> 0 Then Return
        company.Open(companyFile.FileHandle())
        If companyFile.GetFirst(0) = 0 Then
            companyName = company.Title
            version = RecordStore.Files(companyFile.FileHandle()).Version
        End If
        companyFile.Close()
    End Sub

End Module
