' Attaches ColumnChanging handlers to the other-charge and rate tables of this typed dataset; each
' handler runs before a proposed cell value is stored, and neither alters it.
Partial Class MonthlyOtherChargesDataSet
    Partial Class OtherChargeDataTable
        Private Sub OtherChargeDataTable_ColumnChanging(ByVal sender As Object, ByVal e As Global.System.Data.DataColumnChangeEventArgs) Handles Me.ColumnChanging
        End Sub
    End Class

    Partial Class RateDataTable
        Private Sub RateDataTable_ColumnChanging(ByVal sender As Object, ByVal e As Global.System.Data.DataColumnChangeEventArgs) Handles Me.ColumnChanging
            ' Columns are matched by name, so only edits to the rate column reach this branch.
            If (e.Column.ColumnName = Me.RateColumn.ColumnName) Then
            End If
        End Sub
    End Class
End Class
