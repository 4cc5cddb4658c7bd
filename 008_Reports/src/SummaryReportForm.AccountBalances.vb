' Builds the rows of a three-column amount report by querying the database and appending formatted
' lines to _reportData.ReportTable, in either a detailed or a summary shape. In both shapes a
' parameterless main query supplies the rows to report on. Three further queries, bounded by
' _branchCode, _branchCode2 and _middleBound, supply amounts that are matched to each main row by
' comparing a column value and are summed into one column each. The detailed shape also adds the
' main row's own amount when it passes each column's bound test, looks up a second line per row
' from three balance queries, and ends with total lines. Every query runs through the shared
' AppState.SqlAdapter on AppState.DbConnection, every amount is formatted with
' AppState.AmountFormat, and neither method clears the report table, so lines are appended to
' whatever it already holds.
Partial Public Class SummaryReportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' For each main-table row this sums the matching rows from three period queries into
    ''' period1..period3, and adds the main row's own amount wherever its bound test passes. It
    ''' emits a PeriodAmount line if any sum is positive. It then looks up one value from each of
    ''' three balance queries and emits a Balance line if any of them is nonzero. After the last row
    ''' it appends a grand period total line and, when nonzero, a balance total line. The running
    ''' totals are declared here so they span the whole loop.
    ''' </summary>
    Private Sub LoadDetailedReport()
        Dim row As DataRow
        Dim balanceTable1 As DataTable = Nothing
        Dim balanceTable2 As DataTable = Nothing
        Dim balanceTable3 As DataTable = Nothing
        Dim balanceTotal1 As Double = 0
        Dim balanceTotal2 As Double = 0
        Dim balanceTotal3 As Double = 0
        Dim balance1 As Double = 0
        Dim balance2 As Double = 0
        Dim balance3 As Double = 0
        ' The period totals grow by every row's sums, whether or not that row's line is shown; the
        ' balance totals grow only at the balance step.
        Dim periodTotal1 As Double = 0
        Dim periodTotal2 As Double = 0
        Dim periodTotal3 As Double = 0

        Try
            Dim sql As String
            ' The per-row period accumulators start at zero and are reset at the end of each loop
            ' pass, so each main row's sums are built from scratch.
            Dim period1 As Double = 0
            Dim period2 As Double = 0
            Dim period3 As Double = 0
            sql = Resources2.StringTable.GetString2(318328)
            Dim mainTable As New DataTable
            ' Each query assigns a new adapter to the shared AppState.SqlAdapter and disposes it
            ' right after Fill. Fill opens AppState.DbConnection if it is closed and closes it
            ' again afterwards. This first query takes no parameters and yields the rows that
            ' drive the loop below.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            With AppState.SqlAdapter
                .Fill(mainTable)
                .Dispose()
            End With
            ' With no main rows nothing is appended to the report table and none of the later
            ' queries runs.
            If mainTable.Rows.Count = 0 Then Exit Sub
            sql = Resources2.StringTable.GetString2(318332)
            ' The three period queries differ only in their bounds: the first takes _branchCode,
            ' the second takes _branchCode2 and _branchCode, and the third takes _middleBound and
            ' _branchCode. These match the three bound tests applied to the main row further down.
            Dim periodTable1 As New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            With AppState.SqlAdapter
                .SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
                With .SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(318336), _branchCode)
                End With
                .Fill(periodTable1)
                .Dispose()
            End With
            sql = Resources2.StringTable.GetString2(318340)
            Dim periodTable2 As New DataTable
            ' The adapter is built with the query text and then given a new SelectCommand for the
            ' same text, so only that command and its parameters are used by Fill.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            With AppState.SqlAdapter
                .SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
                With .SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(318344), _branchCode2)
                    .AddWithValue(Resources2.StringTable.GetString2(318348), _branchCode)
                End With
                .Fill(periodTable2)
                .Dispose()
            End With
            sql = Resources2.StringTable.GetString2(318352)
            Dim periodTable3 As New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            With AppState.SqlAdapter
                .SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
                With .SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(318356), _middleBound)
                    .AddWithValue(Resources2.StringTable.GetString2(318360), _branchCode)
                End With
                .Fill(periodTable3)
                .Dispose()
            End With
            balanceTable1 = New DataTable
            balanceTable2 = New DataTable
            balanceTable3 = New DataTable
            balanceTable1.Rows.Clear()
            balanceTable2.Rows.Clear()
            balanceTable3.Rows.Clear()

            balanceTotal1 = 0
            balanceTotal2 = 0
            balanceTotal3 = 0
            balance1 = 0
            balance2 = 0
            balance3 = 0

            ' Each balance query is parameterised like the period query with the same number.
            sql = Resources2.StringTable.GetString2(318364)
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            With AppState.SqlAdapter
                .SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
                With .SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(318368), _branchCode)
                End With
                .Fill(balanceTable1)
                .Dispose()
            End With
            sql = Resources2.StringTable.GetString2(318372)
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            With AppState.SqlAdapter
                .SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
                With .SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(318376), _branchCode2)
                    .AddWithValue(Resources2.StringTable.GetString2(318380), _branchCode)
                End With
                .Fill(balanceTable2)
                .Dispose()
            End With
            sql = Resources2.StringTable.GetString2(318384)
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            With AppState.SqlAdapter
                .SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
                With .SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(318388), _middleBound)
                    .AddWithValue(Resources2.StringTable.GetString2(318392), _branchCode)
                End With
                .Fill(balanceTable3)
                .Dispose()
            End With
            ' The loop is skipped only when all six period and balance tables are empty. If any
            ' one of them has rows, every main row is visited and at least the period total line
            ' is appended.
            If periodTable1.Rows.Count = 0 And balanceTable1.Rows.Count = 0 And periodTable2.Rows.Count = 0 And balanceTable2.Rows.Count = 0 And periodTable3.Rows.Count = 0 And balanceTable3.Rows.Count = 0 Then Exit Sub
            For rowIndex As Integer = 0 To mainTable.Rows.Count - 1
                For j As Integer = 0 To periodTable1.Rows.Count - 1
                    ' Every matching period row is added, not just the first. Val turns the stored
                    ' value into a Double, reading leading digits and giving 0 for text that does
                    ' not start with a number. Example: two matching rows holding 100 and 50 give
                    ' period1 = 150.
                    If mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318396)) = periodTable1.Rows(j)(Resources2.StringTable.GetString2(318400)) Then
                        period1 += Val(periodTable1.Rows(j)(Resources2.StringTable.GetString2(318404)))
                    End If
                Next
                For j As Integer = 0 To periodTable2.Rows.Count - 1
                    If mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318408)) = periodTable2.Rows(j)(Resources2.StringTable.GetString2(318412)) Then
                        period2 += Val(periodTable2.Rows(j)(Resources2.StringTable.GetString2(318416)))
                    End If
                Next
                For j As Integer = 0 To periodTable3.Rows.Count - 1
                    If mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318420)) = periodTable3.Rows(j)(Resources2.StringTable.GetString2(318424)) Then
                        period3 += Val(periodTable3.Rows(j)(Resources2.StringTable.GetString2(318428)))
                    End If
                Next
                ' Besides the matched detail rows, the main row contributes its own amount to
                ' period1 when a column of it equals Val(_branchCode). Continuing the example, an
                ' own amount of 25 on such a row makes period1 = 175.
                If Val(mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318432))) = Val(_branchCode) Then
                    period1 += Val(mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318436)))
                End If
                ' This is an inclusive range test. With Val(_branchCode2) = 3 and Val(_branchCode)
                ' = 7, a main-row value of 3, 5 or 7 adds the row's amount to period2, while 2 or
                ' 8 does not.
                If Val(mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318440))) >= Val(_branchCode2) And Val(mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318444))) <= Val(_branchCode) Then
                    period2 += Val(mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318448)))
                End If
                ' The same inclusive test applies to period3, with Val(_middleBound) as the lower
                ' end.
                If Val(mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318452))) >= Val(_middleBound) And Val(mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318456))) <= Val(_branchCode) Then
                    period3 += Val(mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318460)))
                End If
                ' The totals take every row's sums, including rows whose line is suppressed below
                ' because no sum is positive. The total line can therefore differ from the sum of
                ' the lines shown.
                periodTotal1 += period1
                periodTotal2 += period2
                periodTotal3 += period3

                ' A line appears only when at least one sum is above zero; a row whose sums are
                ' all zero or negative is left out of the report.
                If period1 > 0 Or period2 > 0 Or period3 > 0 Then
                    row = _reportData.ReportTable.NewRow
                    row(Resources2.StringTable.GetString2(318464)) = mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318468)).ToString()
                    ' AppState.AmountFormat is used as the format string for every amount in the
                    ' report.
                    row(Resources2.StringTable.GetString2(318472)) = Format(period1, AppState.AmountFormat)
                    row(Resources2.StringTable.GetString2(318476)) = Format(period2, AppState.AmountFormat)
                    row(Resources2.StringTable.GetString2(318480)) = Format(period3, AppState.AmountFormat)
                    ' The RowKind value tags each line so period, balance and summary lines can be
                    ' told apart in the table.
                    row(Resources2.StringTable.GetString2(318484)) = RowKind.PeriodAmount
                    _reportData.ReportTable.Rows.Add(row)
                End If


                ' Balances are looked up, not summed: the first matching row's value is taken and
                ' the search stops, so later rows for the same main row are ignored. The value is
                ' assigned directly rather than through Val.
                For j As Integer = 0 To balanceTable1.Rows.Count - 1
                    If mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318488)) = balanceTable1.Rows(j)(Resources2.StringTable.GetString2(318492)) Then
                        balance1 = balanceTable1.Rows(j)(Resources2.StringTable.GetString2(318496))
                        Exit For
                    End If
                Next
                For j As Integer = 0 To balanceTable2.Rows.Count - 1
                    If mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318500)) = balanceTable2.Rows(j)(Resources2.StringTable.GetString2(318504)) Then
                        balance2 = balanceTable2.Rows(j)(Resources2.StringTable.GetString2(318508))
                        Exit For
                    End If
                Next
                For j As Integer = 0 To balanceTable3.Rows.Count - 1
                    If mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318512)) = balanceTable3.Rows(j)(Resources2.StringTable.GetString2(318516)) Then
                        balance3 = balanceTable3.Rows(j)(Resources2.StringTable.GetString2(318520))
                        Exit For
                    End If
                Next
                ' Unlike the period line, a balance line appears for any nonzero value, negatives
                ' included. Adding to the totals only here gives the same totals as adding every
                ' row, since a skipped row holds zeros.
                If balance1 <> 0 Or balance2 <> 0 Or balance3 <> 0 Then
                    row = _reportData.ReportTable.NewRow
                    row(Resources2.StringTable.GetString2(318524)) = mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318528)).ToString()
                    row(Resources2.StringTable.GetString2(318532)) = Format(balance1, AppState.AmountFormat)
                    row(Resources2.StringTable.GetString2(318536)) = Format(balance2, AppState.AmountFormat)
                    row(Resources2.StringTable.GetString2(318540)) = Format(balance3, AppState.AmountFormat)
                    row(Resources2.StringTable.GetString2(318544)) = RowKind.Balance
                    _reportData.ReportTable.Rows.Add(row)
                    balanceTotal1 += balance1
                    balanceTotal2 += balance2
                    balanceTotal3 += balance3
                End If
                ' All six accumulators are declared outside the loop, so this reset is needed.
                ' Without it a row with no matches would repeat the previous row's values and the
                ' totals would count them again.
                balance1 = 0
                balance2 = 0
                balance3 = 0
                period1 = 0
                period2 = 0
                period3 = 0
            Next
            ' The period total line is always appended once the loop has run, even when all three
            ' totals are zero. Its label cell is filled from the string table rather than from a
            ' main row.
            row = _reportData.ReportTable.NewRow
            row(Resources2.StringTable.GetString2(318548)) = Resources2.StringTable.GetString2(318552)
            row(Resources2.StringTable.GetString2(318556)) = Format(periodTotal1, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(318560)) = Format(periodTotal2, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(318564)) = Format(periodTotal3, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(318568)) = RowKind.PeriodAmount
            _reportData.ReportTable.Rows.Add(row)
            ' The balance total line is appended only when some balance total is nonzero.
            If balanceTotal1 <> 0 Or balanceTotal2 <> 0 Or balanceTotal3 <> 0 Then
                row = _reportData.ReportTable.NewRow
                row(Resources2.StringTable.GetString2(318572)) = Resources2.StringTable.GetString2(318576)
                row(Resources2.StringTable.GetString2(318580)) = Format(balanceTotal1, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(318584)) = Format(balanceTotal2, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(318588)) = Format(balanceTotal3, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(318592)) = RowKind.Balance
                _reportData.ReportTable.Rows.Add(row)
            End If

        Catch ex As Exception
            ' Any failure is reported through AppState.HandleError with the form's caption. Lines
            ' appended before the failure stay in the report table.
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(318596), ex.Message, "")
        Finally
            row = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds the summary report the same way as the period half of LoadDetailedReport. Each main
    ''' row gets the sums of its matching rows from three amount queries and a Summary line when any
    ''' sum is positive, and one Summary total line follows the loop. There are no balance lookups,
    ''' and no amount is taken from the main row itself.
    ''' </summary>
    Private Sub LoadSummaryReport()
        Dim row As DataRow
        Dim amount1 As Double = 0
        Dim amount2 As Double = 0
        Dim amount3 As Double = 0
        Dim total1 As Double = 0
        Dim total2 As Double = 0
        Dim total3 As Double = 0
        Try
            Dim sql As String
            sql = Resources2.StringTable.GetString2(318600)
            Dim mainTable As New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            With AppState.SqlAdapter
                .Fill(mainTable)
                .Dispose()
            End With

            ' An empty main table ends the method before the amount queries run, leaving the
            ' report table untouched.
            If mainTable.Rows.Count = 0 Then Exit Sub

            ' The three amount queries take the same parameters as the detailed report's period
            ' queries: _branchCode alone, _branchCode2 with _branchCode, and _middleBound with
            ' _branchCode.
            sql = Resources2.StringTable.GetString2(318604)
            Dim amountTable1 As New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            With AppState.SqlAdapter
                .SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
                With .SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(318608), _branchCode)
                End With
                .Fill(amountTable1)
                .Dispose()
            End With
            sql = Resources2.StringTable.GetString2(318612)
            Dim amountTable2 As New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            With AppState.SqlAdapter
                .SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
                With .SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(318616), _branchCode2)
                    .AddWithValue(Resources2.StringTable.GetString2(318620), _branchCode)
                End With
                .Fill(amountTable2)
                .Dispose()
            End With
            sql = Resources2.StringTable.GetString2(318624)
            Dim amountTable3 As New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            With AppState.SqlAdapter
                .SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
                With .SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(318628), _middleBound)
                    .AddWithValue(Resources2.StringTable.GetString2(318632), _branchCode)
                End With
                .Fill(amountTable3)
                .Dispose()
            End With


            ' When all three amount tables are empty the method returns without appending even the
            ' total line.
            If amountTable1.Rows.Count = 0 And amountTable2.Rows.Count = 0 And amountTable3.Rows.Count = 0 Then Exit Sub

            For rowIndex As Integer = 0 To mainTable.Rows.Count - 1
                For f As Integer = 0 To amountTable1.Rows.Count - 1
                    ' All matching rows are summed, with Val reading each value. Example: matches
                    ' holding 40 and 60 in amountTable1 give amount1 = 100.
                    If mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318636)) = amountTable1.Rows(f)(Resources2.StringTable.GetString2(318640)) Then
                        amount1 += Val(amountTable1.Rows(f)(Resources2.StringTable.GetString2(318644)))
                    End If
                Next
                For f As Integer = 0 To amountTable2.Rows.Count - 1
                    If mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318648)) = amountTable2.Rows(f)(Resources2.StringTable.GetString2(318652)) Then
                        amount2 += Val(amountTable2.Rows(f)(Resources2.StringTable.GetString2(318656)))
                    End If
                Next
                For f As Integer = 0 To amountTable3.Rows.Count - 1
                    If mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318660)) = amountTable3.Rows(f)(Resources2.StringTable.GetString2(318664)) Then
                        amount3 += Val(amountTable3.Rows(f)(Resources2.StringTable.GetString2(318668)))
                    End If
                Next
                ' The totals include rows whose line is skipped because no amount is positive.
                total1 += amount1
                total2 += amount2
                total3 += amount3
                ' Rows with only zero or negative amounts are left out of the report but are still
                ' counted in the totals above.
                If amount1 > 0 Or amount2 > 0 Or amount3 > 0 Then
                    row = _reportData.ReportTable.NewRow
                    row(Resources2.StringTable.GetString2(318672)) = mainTable.Rows(rowIndex)(Resources2.StringTable.GetString2(318676)).ToString
                    row(Resources2.StringTable.GetString2(318680)) = Format(amount1, AppState.AmountFormat)
                    row(Resources2.StringTable.GetString2(318684)) = Format(amount2, AppState.AmountFormat)
                    row(Resources2.StringTable.GetString2(318688)) = Format(amount3, AppState.AmountFormat)
                    row(Resources2.StringTable.GetString2(318692)) = RowKind.Summary
                    _reportData.ReportTable.Rows.Add(row)
                End If
                ' This reset makes each main row start from zero; without it the sums would carry
                ' into the next row and be counted again in the totals.
                amount1 = 0
                amount2 = 0
                amount3 = 0
            Next
            ' The total line is always appended after the loop, even if every total is zero.
            row = _reportData.ReportTable.NewRow
            row(Resources2.StringTable.GetString2(318696)) = Resources2.StringTable.GetString2(318700)
            row(Resources2.StringTable.GetString2(318704)) = Format(total1, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(318708)) = Format(total2, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(318712)) = Format(total3, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(318716)) = RowKind.Summary
            _reportData.ReportTable.Rows.Add(row)

        Catch ex As Exception
            ' Failures go to AppState.HandleError with the form's caption, and lines added before
            ' the failure remain in the report table.
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(318720), ex.Message, "")
        Finally
            row = Nothing
        End Try
    End Sub

End Class
