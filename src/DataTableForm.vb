Public NotInheritable Class DataTableForm

    ''' <summary>
    ''' Shows the given table in a read-only grid; users cannot add or delete rows.
    ''' </summary>
    Sub New(ByVal e As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        GetGrid.DataSource = e

    End Sub

End Class
