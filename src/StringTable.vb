''' <summary>
''' Stand-in for the program's table of hidden strings: every id gives back its own decimal digits,
''' so that texts built from it are distinct and stable. A message shows the id instead of its text.
''' </summary>
Public Module StringTable

    Public Function GetString(ByVal id As Integer) As String
        Return id.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Function GetText(ByVal id As Integer) As String
        Return GetString(id)
    End Function

    Public Function Lookup(ByVal id As Integer) As String
        Return GetString(id)
    End Function

End Module
