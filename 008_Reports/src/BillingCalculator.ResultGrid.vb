' Missing piece of BillingCalculator: the grid fill that its loaders call, in the plainest form
' they imply.

Partial Public Class BillingCalculator
    ' Shows the calculated rows (ResultTable) in the grid.
    Private Sub PopulateGrid(ByVal grid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal isUpdate As Boolean)
        grid.DataSource = ResultTable
    End Sub
End Class
