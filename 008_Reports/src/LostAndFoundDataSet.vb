' Handles the Report table's ColumnChanging event, raised before a proposed column value is
' committed.
Partial Class LostAndFoundDataSet
    Partial Class ReportDataTable
        Private Sub ReportDataTable_ColumnChanging(ByVal sender As System.Object, ByVal e As System.Data.DataColumnChangeEventArgs) Handles Me.ColumnChanging
            ' Matches the Identifier column by name.
            If e.Column.ColumnName = Me.IdentifierColumn.ColumnName Then
            End If
        End Sub

    End Class
End Class
