' Builds a group summary on a Krypton form by running five SQL queries, matching their rows to a
' list of groups and writing formatted amount rows into ReportData.SummaryTable. The query text
' comes from string-table entries, with the column-name and period fields spliced into it.
' BuildSummaryReport needs those fields and ReportData set before it runs. For each group it sums
' two measures from four result sets, then derives differences and running totals. After the group
' rows it may add a second-measure total row, and it always adds a grand-total row.
Partial Public Class ReportForm7
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Text put in front of the message passed to AppState.HandleError when BuildSummaryReport
    ''' fails.
    ''' </summary>
    Private _errorPrefix As String

    ''' <summary>
    ''' Target dataset; BuildSummaryReport only appends rows to its SummaryTable and never clears
    ''' it, so calling it twice adds a second set of rows.
    ''' </summary>
    Private ReportData As ReportDataSet7
    ''' <summary>
    ''' The fraction-column names feed the two year queries, and the twig-column names feed the
    ''' current and prior queries; all are spliced as raw text into the SQL.
    ''' </summary>
    Private _thisYearFractionsColumn As String
    Private _lastYearFractionsColumn As String
    Private _thisYearTwigsColumn As String
    ''' <summary>
    ''' Period values paired with the column names; this-year for the current and year queries,
    ''' last-year for both prior queries.
    ''' </summary>
    Private _thisYearPeriod As String
    Private _lastYearTwigsColumn As String
    Private _lastYearPeriod As String

    ''' <summary>
    ''' Each query fills a fresh DataTable through the shared AppState.SqlAdapter, which is disposed
    ''' after each Fill and then replaced. The matching loop then scans every result table once per
    ''' group row.
    ''' </summary>
    Private Sub BuildSummaryReport()
        Try
            Dim sql As String = ""
            ' Names ending in 1 hold the first measure for the group being processed, and names
            ' ending in 2 hold the second; both are cleared after each group.
            Dim current1 As Double = 0
            Dim prior1 As Double = 0
            Dim diff1 As Double = 0
            Dim current2 As Double = 0
            Dim prior2 As Double = 0
            Dim diff2 As Double = 0
            ' Grand totals that take in both measures of every group, not just the groups that
            ' produced a row.
            Dim totalCurrent As Double = 0
            Dim totalPrior As Double = 0
            Dim totalDiff As Double = 0
            ' Running sums of the second measure only, which feed the optional total row.
            Dim sumCurrent2 As Double = 0
            Dim sumPrior2 As Double = 0
            Dim sumDiff2 As Double = 0

            ' Same layout as above for the this-year and last-year queries built on the fraction
            ' columns.
            Dim year1 As Double = 0
            Dim priorYear1 As Double = 0
            Dim yearDiff1 As Double = 0
            Dim year2 As Double = 0
            Dim priorYear2 As Double = 0
            Dim yearDiff2 As Double = 0
            Dim totalYear As Double = 0
            Dim totalPriorYear As Double = 0
            Dim totalYearDiff As Double = 0
            Dim sumYear2 As Double = 0
            Dim sumPriorYear2 As Double = 0
            Dim sumYearDiff2 As Double = 0
            Dim row As DataRow

            Dim groupIndex As Integer
            Dim currentIndex As Integer
            Dim priorIndex As Integer
            Dim yearIndex As Integer
            Dim priorYearIndex As Integer

            Dim groups As DataTable = Nothing
            Dim currentTable As DataTable = Nothing
            Dim priorTable As DataTable = Nothing
            Dim yearTable As DataTable = Nothing
            Dim priorYearTable As DataTable = Nothing

            ' The group list drives the output; a key that appears only in a result table is never
            ' counted.
            sql = ResourceStrings.StringTable.GetString(383224)
            groups = New DataTable
            ' Fill opens the connection when it is closed and returns it to that state, so no
            ' explicit Open is needed here.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(groups)
            AppState.SqlAdapter.Dispose()

            ' _thisYearTwigsColumn and _thisYearPeriod are each spliced into the query text three
            ' times. The year-to-date query below reuses _thisYearPeriod as its second value, and
            ' the two prior queries share _lastYearPeriod in the same way.
            sql = ResourceStrings.StringTable.GetString(383228) & _thisYearTwigsColumn & ResourceStrings.StringTable.GetString(383232) & _thisYearPeriod & ResourceStrings.StringTable.GetString(383236)
            sql = sql & ResourceStrings.StringTable.GetString(383240)
            sql = sql & ResourceStrings.StringTable.GetString(383244) & _thisYearTwigsColumn & ResourceStrings.StringTable.GetString(383248) & _thisYearPeriod & ResourceStrings.StringTable.GetString(383252)
            sql = sql & ResourceStrings.StringTable.GetString(383256)
            sql = sql & ResourceStrings.StringTable.GetString(383260) & _thisYearTwigsColumn & ResourceStrings.StringTable.GetString(383264) & _thisYearPeriod & ResourceStrings.StringTable.GetString(383268)

            currentTable = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(currentTable)
            AppState.SqlAdapter.Dispose()

            ' Prior-period query, built with the same layout as the current one but with last-year
            ' values.
            sql = ResourceStrings.StringTable.GetString(383272) & _lastYearTwigsColumn & ResourceStrings.StringTable.GetString(383276) & _lastYearPeriod & ResourceStrings.StringTable.GetString(383280)
            sql = sql & ResourceStrings.StringTable.GetString(383284)
            sql = sql & ResourceStrings.StringTable.GetString(383288) & _lastYearTwigsColumn & ResourceStrings.StringTable.GetString(383292) & _lastYearPeriod & ResourceStrings.StringTable.GetString(383296)
            sql = sql & ResourceStrings.StringTable.GetString(383300)
            sql = sql & ResourceStrings.StringTable.GetString(383304) & _lastYearTwigsColumn & ResourceStrings.StringTable.GetString(383308) & _lastYearPeriod & ResourceStrings.StringTable.GetString(383312)
            priorTable = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(priorTable)
            AppState.SqlAdapter.Dispose()

            ' Year query, which uses the fraction column in place of the twig column.
            sql = ResourceStrings.StringTable.GetString(383316) & _thisYearFractionsColumn & ResourceStrings.StringTable.GetString(383320) & _thisYearPeriod & ResourceStrings.StringTable.GetString(383324)
            sql = sql & ResourceStrings.StringTable.GetString(383328)
            sql = sql & ResourceStrings.StringTable.GetString(383332) & _thisYearFractionsColumn & ResourceStrings.StringTable.GetString(383336) & _thisYearPeriod & ResourceStrings.StringTable.GetString(383340)
            sql = sql & ResourceStrings.StringTable.GetString(383344)
            sql = sql & ResourceStrings.StringTable.GetString(383348) & _thisYearFractionsColumn & ResourceStrings.StringTable.GetString(383352) & _thisYearPeriod & ResourceStrings.StringTable.GetString(383356)
            yearTable = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(yearTable)
            AppState.SqlAdapter.Dispose()

            ' Last-year counterpart of the year query; its results are held in priorYearTable.
            sql = ResourceStrings.StringTable.GetString(383360) & _lastYearFractionsColumn & ResourceStrings.StringTable.GetString(383364) & _lastYearPeriod & ResourceStrings.StringTable.GetString(383368)
            sql = sql & ResourceStrings.StringTable.GetString(383372)
            sql = sql & ResourceStrings.StringTable.GetString(383376) & _lastYearFractionsColumn & ResourceStrings.StringTable.GetString(383380) & _lastYearPeriod & ResourceStrings.StringTable.GetString(383384)
            sql = sql & ResourceStrings.StringTable.GetString(383388)
            sql = sql & ResourceStrings.StringTable.GetString(383392) & _lastYearFractionsColumn & ResourceStrings.StringTable.GetString(383396) & _lastYearPeriod & ResourceStrings.StringTable.GetString(383400)
            priorYearTable = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(priorYearTable)
            AppState.SqlAdapter.Dispose()

            ' Runs in O(groups × rows) overall. If a group key is listed twice, both copies get
            ' identical sums, and both are added to the totals.
            For groupIndex = 0 To groups.Rows.Count - 1
                For currentIndex = 0 To currentTable.Rows.Count - 1
                    ' Late-bound Object comparison of the group key with the key cell. Every
                    ' matching row adds to the sums, so several rows per group are summed.
                    If groups.Rows(groupIndex)(ResourceStrings.StringTable.GetString(383404)) = currentTable.Rows(currentIndex)(ResourceStrings.StringTable.GetString(383408)) Then
                        ' Val converts each cell to a Double before it is added to the group's
                        ' accumulator.
                        current1 += Val(currentTable.Rows(currentIndex)(ResourceStrings.StringTable.GetString(383412)))
                        current2 += Val(currentTable.Rows(currentIndex)(ResourceStrings.StringTable.GetString(383416)))
                    End If
                Next
                For priorIndex = 0 To priorTable.Rows.Count - 1
                    If groups.Rows(groupIndex)(ResourceStrings.StringTable.GetString(383420)) = priorTable.Rows(priorIndex)(ResourceStrings.StringTable.GetString(383424)) Then
                        prior1 += Val(priorTable.Rows(priorIndex)(ResourceStrings.StringTable.GetString(383428)))
                        prior2 += Val(priorTable.Rows(priorIndex)(ResourceStrings.StringTable.GetString(383432)))
                    End If
                Next
                For yearIndex = 0 To yearTable.Rows.Count - 1
                    If groups.Rows(groupIndex)(ResourceStrings.StringTable.GetString(383436)) = yearTable.Rows(yearIndex)(ResourceStrings.StringTable.GetString(383440)) Then
                        year1 += Val(yearTable.Rows(yearIndex)(ResourceStrings.StringTable.GetString(383444)))
                        year2 += Val(yearTable.Rows(yearIndex)(ResourceStrings.StringTable.GetString(383448)))
                    End If
                Next
                For priorYearIndex = 0 To priorYearTable.Rows.Count - 1
                    If groups.Rows(groupIndex)(ResourceStrings.StringTable.GetString(383452)) = priorYearTable.Rows(priorYearIndex)(ResourceStrings.StringTable.GetString(383456)) Then
                        priorYear1 += Val(priorYearTable.Rows(priorYearIndex)(ResourceStrings.StringTable.GetString(383460)))
                        priorYear2 += Val(priorYearTable.Rows(priorYearIndex)(ResourceStrings.StringTable.GetString(383464)))
                    End If
                Next
                ' Differences are current minus prior. For example, current1 100 and prior1 80
                ' give diff1 20, and a negative result means the value fell.
                diff1 = current1 - prior1
                diff2 = current2 - prior2
                yearDiff1 = year1 - priorYear1
                yearDiff2 = year2 - priorYear2
                ' Worked example: with current1 100 and current2 5, totalCurrent grows by 100 here
                ' and by 5 again below, giving 105.
                totalCurrent += current1
                totalPrior += prior1
                totalDiff += diff1
                totalYear += year1
                totalPriorYear += priorYear1
                totalYearDiff += yearDiff1
                ' Second-measure sums are kept apart so that the optional total row can show them
                ' alone.
                sumCurrent2 += current2
                sumPrior2 += prior2
                sumDiff2 += diff2
                sumYear2 += year2
                sumPriorYear2 += priorYear2
                sumYearDiff2 += yearDiff2
                ' The second measure is also added to the grand totals, so those totals mix both
                ' measures.
                totalCurrent += current2
                totalPrior += prior2
                totalDiff += diff2
                totalYear += year2
                totalPriorYear += priorYear2
                totalYearDiff += yearDiff2
                ' A group row is written only when one of its first-measure values is nonzero. A
                ' group whose first measures are all zero is left out of the rows, but it has
                ' already been counted in the totals.
                If Not current1 = 0 Or Not prior1 = 0 Or Not diff1 = 0 Or Not year1 = 0 Or Not priorYear1 = 0 Or Not yearDiff1 = 0 Then
                    row = ReportData.SummaryTable.NewRow()
                    ' The label is copied from the group row as text, and each amount column is
                    ' written as a formatted string, not as a number.
                    row(ResourceStrings.StringTable.GetString(383468)) = groups.Rows(groupIndex)(ResourceStrings.StringTable.GetString(383472)).ToString
                    ' Each value is formatted with the pattern held in AppState.AmountFormat.
                    row(ResourceStrings.StringTable.GetString(383476)) = Format(current1, AppState.AmountFormat)
                    row(ResourceStrings.StringTable.GetString(383480)) = Format(prior1, AppState.AmountFormat)
                    row(ResourceStrings.StringTable.GetString(383484)) = Format(diff1, AppState.AmountFormat)
                    row(ResourceStrings.StringTable.GetString(383488)) = Format(year1, AppState.AmountFormat)
                    row(ResourceStrings.StringTable.GetString(383492)) = Format(priorYear1, AppState.AmountFormat)
                    row(ResourceStrings.StringTable.GetString(383496)) = Format(yearDiff1, AppState.AmountFormat)
                    ' Marks the row as a summary line for anything that reads ReportData by row
                    ' kind.
                    row(ResourceStrings.StringTable.GetString(383500)) = RowKind.Summary
                    ReportData.SummaryTable.Rows.Add(row)
                End If
                ' Clearing is needed because the accumulators use += and would otherwise carry
                ' into the next group; the second-measure differences are simply overwritten on
                ' the next pass.
                current1 = 0
                year1 = 0
                prior1 = 0
                priorYear1 = 0
                diff1 = 0
                yearDiff1 = 0
                current2 = 0
                prior2 = 0
                year2 = 0
                priorYear2 = 0
            Next

            ' The test uses the grand totals, but the row itself shows only the second-measure
            ' sums.
            If Not totalCurrent = 0 Or Not totalPrior = 0 Or Not totalDiff = 0 Or Not totalYear = 0 Or Not totalPriorYear = 0 Or Not totalYearDiff = 0 Then
                row = ReportData.SummaryTable.NewRow()
                ' This row is labelled with the imported file name, which tells it apart from the
                ' group rows.
                row(ResourceStrings.StringTable.GetString(383504)) = AppState.ImportFileName
                row(ResourceStrings.StringTable.GetString(383508)) = Format(sumCurrent2, AppState.AmountFormat)
                row(ResourceStrings.StringTable.GetString(383512)) = Format(sumPrior2, AppState.AmountFormat)
                row(ResourceStrings.StringTable.GetString(383516)) = Format(sumDiff2, AppState.AmountFormat)
                row(ResourceStrings.StringTable.GetString(383520)) = Format(sumYear2, AppState.AmountFormat)
                row(ResourceStrings.StringTable.GetString(383524)) = Format(sumPriorYear2, AppState.AmountFormat)
                row(ResourceStrings.StringTable.GetString(383528)) = Format(sumYearDiff2, AppState.AmountFormat)
                row(ResourceStrings.StringTable.GetString(383532)) = RowKind.Summary
                ReportData.SummaryTable.Rows.Add(row)
            End If


            ' The grand-total row is added even when every total is zero, so the table holds at
            ' least this row after a successful run.
            row = ReportData.SummaryTable.NewRow()
            ' Its label is a fixed string-table entry, where the group rows use a value taken from
            ' the group list.
            row(ResourceStrings.StringTable.GetString(383536)) = ResourceStrings.StringTable.GetString(383540)
            row(ResourceStrings.StringTable.GetString(383544)) = Format(totalCurrent, AppState.AmountFormat)
            row(ResourceStrings.StringTable.GetString(383548)) = Format(totalPrior, AppState.AmountFormat)
            row(ResourceStrings.StringTable.GetString(383552)) = Format(totalDiff, AppState.AmountFormat)
            row(ResourceStrings.StringTable.GetString(383556)) = Format(totalYear, AppState.AmountFormat)
            row(ResourceStrings.StringTable.GetString(383560)) = Format(totalPriorYear, AppState.AmountFormat)
            row(ResourceStrings.StringTable.GetString(383564)) = Format(totalYearDiff, AppState.AmountFormat)
            row(ResourceStrings.StringTable.GetString(383568)) = RowKind.Summary
            ReportData.SummaryTable.Rows.Add(row)


        Catch ex As Exception
            ' Any failure stops the build at that point. Rows added before it stay in
            ' SummaryTable, and the error is passed to HandleError with _errorPrefix as the prefix.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(383572), ex.Message, ResourceStrings.StringTable.GetString(303))
        End Try
    End Sub


End Class
