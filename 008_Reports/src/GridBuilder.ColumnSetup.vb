' Missing pieces of GridBuilder: the column set-up and the grid fill that its loaders and
' RateEntryDialog call, in the plainest form they imply.

Partial Public Class GridBuilder
    ''' <summary>
    ''' Lays out the rate grid: one text column per column of the working table after its leading
    ''' flag column (15 for the rate history, 11 for the daily history of move mode).
    ''' </summary>
    Public Sub BuildColumns(ByVal grid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal isDaily As Boolean)
        Dim count As Integer = If(isDaily, 11, 15)
        grid.Rows.Clear()
        grid.Columns.Clear()
        For i As Integer = 0 To count - 1
            grid.Columns.Add("col" & i, "")
        Next
    End Sub

    ''' <summary>
    ''' Redraws the grid from _historyTable: one grid row per table row, cell n from table column
    ''' n + 1 (column 0 is the row flag). The first cell's Tag carries the row's date, which
    ''' BuildPeriodRows reads back.
    ''' </summary>
    Private Sub FillRows(ByVal grid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal isDaily As Boolean)
        If grid.Columns.Count = 0 Then BuildColumns(grid, isDaily)
        grid.Rows.Clear()
        For Each row As DataRow In _historyTable.Rows
            Dim index As Integer = grid.Rows.Add()
            For c As Integer = 0 To Math.Min(grid.Columns.Count, _historyTable.Columns.Count - 1) - 1
                grid.Rows(index).Cells(c).Value = row(c + 1)
            Next
            grid.Rows(index).Cells(0).Tag = CStr(row(1))
        Next
    End Sub
End Class
