Public NotInheritable Class DataTableForm

    ''' <summary>
    ''' Shows the given table in a read-only grid; users cannot add or delete rows.
    ''' </summary>
    Sub New(ByVal table As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TableGrid.DataSource = table

    End Sub

End Class
