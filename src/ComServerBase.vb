''' <summary>
''' The record manager's status codes that the callers tell apart: 0 for
''' success, 9 for the end of the file and 4 for a key that is not found.
''' </summary>
Public MustInherit Class ComServerBase

    Public Sub New()
    End Sub

    Public Function StatusOk() As Short
        Return 0
    End Function

    Public Function StatusEndOfFile() As Short
        Return 9
    End Function

    Public Function KeyNotFound() As Short
        Return 4
    End Function

End Class
