''' <summary>
''' Orders ListView items by the text of one subitem column. A column beyond an item's subitems
''' counts as empty text, and text that IsDate accepts is first reformatted with a format string
''' from StringTable before the culture-sensitive String.Compare.
''' </summary>
Friend NotInheritable Class ListViewItemComparer
    Implements IComparer

    Private sortColumn As Integer
    Private sortDirection As SortOrder

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        sortColumn = column
        sortDirection = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim itemX As ListViewItem = CType(x, ListViewItem)
        Dim itemY As ListViewItem = CType(y, ListViewItem)
        Dim textX As String
        Dim textY As String

        If itemX.SubItems.Count <= sortColumn Then
            textX = String.Empty
        Else
            textX = itemX.SubItems(sortColumn).Text
            'dates are compared in a sortable format
            If IsDate(textX) Then
                Dim dateX As Date = CDate(textX)
                textX = Format(dateX, StringTable.GetString(1208450260))
            End If
        End If

        If itemY.SubItems.Count <= sortColumn Then
            textY = String.Empty
        Else
            textY = itemY.SubItems(sortColumn).Text
            If IsDate(textY) Then
                Dim dateY As Date = CDate(textY)
                textY = Format(dateY, StringTable.GetString(1208450260))
            End If
        End If

        ' Any order other than Ascending, None included, sorts descending by swapping the
        ' operands.
        If sortDirection = SortOrder.Ascending Then
            Return String.Compare(textX, textY)
        End If
        Return String.Compare(textY, textX)
    End Function
End Class
