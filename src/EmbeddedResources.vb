''' <summary>
''' Reads resources that the program's assembly embeds.
''' </summary>
Friend Module EmbeddedResources

    ''' <summary>
    ''' Loads the icon embedded beside type under name, or returns Nothing when there is none.
    ''' </summary>
    Friend Function LoadIcon(ByVal type As Type, ByVal name As String) As Icon
        Dim stream As IO.Stream = type.Assembly.GetManifestResourceStream(type, name)
        If stream Is Nothing Then Return Nothing
        Return New Icon(stream)
    End Function

End Module
