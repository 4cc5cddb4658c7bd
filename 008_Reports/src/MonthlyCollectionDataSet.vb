' Handles the measurement table's ColumnChanging event, which fires before a new column value is
' stored, and checks by name whether it is the ordinal column.
Partial Class MonthlyCollectionDataSet
    Partial Public Class MeasurementDataTable

        Private Sub MeasurementDataTable_ColumnChanging(ByVal sender As Object, ByVal e As Global.System.Data.DataColumnChangeEventArgs) Handles Me.ColumnChanging
            If (e.Column.ColumnName = Me.OrdinalColumn.ColumnName) Then
            End If
        End Sub

    End Class
End Class
