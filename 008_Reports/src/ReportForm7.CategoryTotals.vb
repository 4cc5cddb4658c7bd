' Builds the category-total rows of a comparison report in two passes: one writes rows tagged
' RowKind.Asset, the other rows tagged RowKind.Expense. Each pass reads a category list and four
' amount tables from the database through the shared AppState.SqlAdapter and
' AppState.DbConnection: current period, comparison period, current year to date and comparison
' year to date. For every category it sums the matching amounts from each table and works out the
' two differences. It then appends a formatted row to reportDataSet.TotalsTable, and after all
' categories it appends a grand-total row. The date-range fields must be set before either method
' runs, and both methods append to the same table, so the order of the calls sets the order of the
' report rows.
Imports System.Management
Imports ZALDETIA.Libraries
Imports System.Data.SqlClient

Partial Public Class ReportForm7
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "   Declarations    "
    ''' <summary>
    ''' Prefix for the error heading passed to AppState.HandleError when either load fails.
    ''' </summary>
    Private formTitle As String
    ''' <summary>
    ''' Target data set. Both loaders append rows to its TotalsTable and never clear it, so rows
    ''' already there stay in place.
    ''' </summary>
    Private reportDataSet As ReportDataSet7
    ''' <summary>
    ''' Start of the year-to-date range. It pairs with periodTo, so year to date covers yearStart
    ''' through the end of the current period.
    ''' </summary>
    Private yearStart As String
    ''' <summary>
    ''' Pairs with comparePeriodTo in the same way to give the comparison year to date.
    ''' </summary>
    Private compareYearStart As String
    ''' <summary>
    ''' The period bounds are concatenated into the SQL text as they stand, so they must already be
    ''' in the form the queries expect.
    ''' </summary>
    Private periodFrom As String
    Private periodTo As String
    Private comparePeriodFrom As String
    Private comparePeriodTo As String

#End Region

#Region "   Transactions    "
    ''' <summary>
    ''' Loads the categories selected with the literal 3 and sums each one's amounts over the four
    ''' ranges. It then writes one RowKind.Asset row per category plus a total row.
    ''' </summary>
    Private Sub LoadCategoryTotalsA()
        Dim sql As String = ""
        Try
            ' The per-category amounts are declared outside the category loop and reset at its
            ' end. The totals keep running across all categories.
            Dim periodAmount As Double, compareAmount As Double, periodTotal As Double, compareTotal As Double, differenceTotal As Double
            Dim ytdAmount As Double, compareYtdAmount As Double, ytdTotal As Double, compareYtdTotal As Double, ytdDifferenceTotal As Double
            sql = Resources2.StringTable.GetString2(384600) & 3 & Resources2.StringTable.GetString2(384604)
            Dim categories As DataTable = New DataTable
            ' Each query replaces AppState.SqlAdapter with a new adapter on the shared connection,
            ' fills a fresh DataTable and then disposes the adapter, so no other code should keep
            ' using that adapter object.
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(categories)
            AppState.SqlAdapter.Dispose()

            ' The current-period query is assembled in three appends from string-table text, the
            ' period bounds and the literals 3 and 1. Those two literals appear in both halves, in
            ' opposite order.
            sql = Resources2.StringTable.GetString2(384608) & periodFrom & Resources2.StringTable.GetString2(384612) & periodTo & Resources2.StringTable.GetString2(384616) & 3 & Resources2.StringTable.GetString2(384620) & 1 & Resources2.StringTable.GetString2(384624)
            sql += Resources2.StringTable.GetString2(384628) & Resources2.StringTable.GetString2(384632) & periodFrom & Resources2.StringTable.GetString2(384636) & periodTo & Resources2.StringTable.GetString2(384640) & 1 & Resources2.StringTable.GetString2(384644) & 3 & Resources2.StringTable.GetString2(384648)
            sql += Resources2.StringTable.GetString2(384652)
            Dim periodTable As DataTable = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(periodTable)
            AppState.SqlAdapter.Dispose()

            ' Same shape as the period query, but over comparePeriodFrom to comparePeriodTo.
            sql = Resources2.StringTable.GetString2(384656) & comparePeriodFrom & Resources2.StringTable.GetString2(384660) & comparePeriodTo & Resources2.StringTable.GetString2(384664) & 3 & Resources2.StringTable.GetString2(384668) & 1 & Resources2.StringTable.GetString2(384672)
            sql += Resources2.StringTable.GetString2(384676) & Resources2.StringTable.GetString2(384680) & comparePeriodFrom & Resources2.StringTable.GetString2(384684) & comparePeriodTo & Resources2.StringTable.GetString2(384688) & 1 & Resources2.StringTable.GetString2(384692) & 3 & Resources2.StringTable.GetString2(384696)
            sql += Resources2.StringTable.GetString2(384700)
            Dim compareTable As DataTable = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(compareTable)
            AppState.SqlAdapter.Dispose()

            ' Year to date runs from yearStart through periodTo, so it includes the current
            ' period's range.
            sql = Resources2.StringTable.GetString2(384704) & yearStart & Resources2.StringTable.GetString2(384708) & periodTo & Resources2.StringTable.GetString2(384712) & 3 & Resources2.StringTable.GetString2(384716) & 1 & Resources2.StringTable.GetString2(384720)
            sql += Resources2.StringTable.GetString2(384724) & Resources2.StringTable.GetString2(384728) & yearStart & Resources2.StringTable.GetString2(384732) & periodTo & Resources2.StringTable.GetString2(384736) & 1 & Resources2.StringTable.GetString2(384740) & 3 & Resources2.StringTable.GetString2(384744)
            sql += Resources2.StringTable.GetString2(384748)
            Dim ytdTable As DataTable = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(ytdTable)
            AppState.SqlAdapter.Dispose()

            ' Comparison year to date runs from compareYearStart through comparePeriodTo.
            sql = Resources2.StringTable.GetString2(384752) & compareYearStart & Resources2.StringTable.GetString2(384756) & comparePeriodTo & Resources2.StringTable.GetString2(384760) & 3 & Resources2.StringTable.GetString2(384764) & 1 & Resources2.StringTable.GetString2(384768)
            sql += Resources2.StringTable.GetString2(384772) & Resources2.StringTable.GetString2(384776) & compareYearStart & Resources2.StringTable.GetString2(384780) & comparePeriodTo & Resources2.StringTable.GetString2(384784) & 1 & Resources2.StringTable.GetString2(384788) & 3 & Resources2.StringTable.GetString2(384792)
            sql += Resources2.StringTable.GetString2(384796)
            Dim compareYtdTable As DataTable = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(compareYtdTable)
            AppState.SqlAdapter.Dispose()

            ' A category with no matching amount rows still gets a row, with every amount
            ' formatted from zero. An amount row whose key matches no category is counted nowhere,
            ' not even in the totals.
            For categoryIndex As Integer = 0 To categories.Rows.Count - 1
                ' Each of the four tables is scanned in full for every category, so the work grows
                ' as categories times amount rows. A key may match several rows, and all of them
                ' are added. Val reads the leading number of the value's text, so text without one
                ' adds 0.
                For periodIndex As Integer = 0 To periodTable.Rows.Count - 1
                    If categories.Rows(categoryIndex).Item(Resources2.StringTable.GetString2(384800)) = periodTable.Rows(periodIndex).Item(Resources2.StringTable.GetString2(384804)) Then periodAmount += Val(periodTable.Rows(periodIndex).Item(Resources2.StringTable.GetString2(384808)))
                Next
                For compareIndex As Integer = 0 To compareTable.Rows.Count - 1
                    If categories.Rows(categoryIndex).Item(Resources2.StringTable.GetString2(384812)) = compareTable.Rows(compareIndex).Item(Resources2.StringTable.GetString2(384816)) Then compareAmount += Val(compareTable.Rows(compareIndex).Item(Resources2.StringTable.GetString2(384820)))
                Next
                For ytdIndex As Integer = 0 To ytdTable.Rows.Count - 1
                    If categories.Rows(categoryIndex).Item(Resources2.StringTable.GetString2(384824)) = ytdTable.Rows(ytdIndex).Item(Resources2.StringTable.GetString2(384828)) Then ytdAmount += Val(ytdTable.Rows(ytdIndex).Item(Resources2.StringTable.GetString2(384832)))
                Next
                For compareYtdIndex As Integer = 0 To compareYtdTable.Rows.Count - 1
                    If categories.Rows(categoryIndex).Item(Resources2.StringTable.GetString2(384836)) = compareYtdTable.Rows(compareYtdIndex).Item(Resources2.StringTable.GetString2(384840)) Then compareYtdAmount += Val(compareYtdTable.Rows(compareYtdIndex).Item(Resources2.StringTable.GetString2(384844)))
                Next

                ' The grand totals are sums of the per-category amounts, so before formatting they
                ' equal the sum of the category rows.
                periodTotal += periodAmount
                compareTotal += compareAmount
                ytdTotal += ytdAmount
                compareYtdTotal += compareYtdAmount

                ' Example: a period of 100 against a comparison of 80 gives a difference of 20. A
                ' second category with 40 and 50 gives -10, so differenceTotal is 10, the same as
                ' 140 minus 130.
                Dim difference As Double = periodAmount - compareAmount
                Dim ytdDifference As Double = ytdAmount - compareYtdAmount
                differenceTotal += difference
                ytdDifferenceTotal += ytdDifference

                ' Format returns text, so the amount columns of TotalsTable receive formatted
                ' strings rather than numbers.
                Dim row As DataRow = reportDataSet.TotalsTable.NewRow()
                row(Resources2.StringTable.GetString2(384848)) = categories.Rows(categoryIndex).Item(Resources2.StringTable.GetString2(384852)).ToString
                ' Every amount is formatted with the pattern held in AppState.AmountFormat, so all
                ' amount columns share one number format.
                row(Resources2.StringTable.GetString2(384856)) = Format(periodAmount, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(384860)) = Format(compareAmount, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(384864)) = Format(difference, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(384868)) = Format(ytdAmount, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(384872)) = Format(compareYtdAmount, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(384876)) = Format(ytdDifference, AppState.AmountFormat)
                ' The category rows and the total row from this method all carry the same
                ' RowKind.Asset tag.
                row(Resources2.StringTable.GetString2(384880)) = RowKind.Asset

                reportDataSet.TotalsTable.Rows.Add(row)

                ' The amounts live outside the loop, so without this reset each category's sums
                ' would add on to the previous category's.
                periodAmount = 0
                compareAmount = 0
                difference = 0
                ytdAmount = 0
                ytdDifference = 0
                compareYtdAmount = 0
            Next

            ' The total row's label comes from the string table instead of a category name, and
            ' the row is appended after all category rows.
            Dim totalRow As DataRow = reportDataSet.TotalsTable.NewRow
            totalRow(Resources2.StringTable.GetString2(384884)) = Resources2.StringTable.GetString2(384888)
            totalRow(Resources2.StringTable.GetString2(384892)) = Format(periodTotal, AppState.AmountFormat)
            totalRow(Resources2.StringTable.GetString2(384896)) = Format(compareTotal, AppState.AmountFormat)
            totalRow(Resources2.StringTable.GetString2(384900)) = Format(differenceTotal, AppState.AmountFormat)
            totalRow(Resources2.StringTable.GetString2(384904)) = Format(ytdTotal, AppState.AmountFormat)
            totalRow(Resources2.StringTable.GetString2(384908)) = Format(compareYtdTotal, AppState.AmountFormat)
            totalRow(Resources2.StringTable.GetString2(384912)) = Format(ytdDifferenceTotal, AppState.AmountFormat)
            totalRow(Resources2.StringTable.GetString2(384916)) = RowKind.Asset
            reportDataSet.TotalsTable.Rows.Add(totalRow)
        Catch ex As Exception
            ' Any failure, in a query or while building rows, goes to AppState.HandleError and the
            ' method returns. Rows already added to TotalsTable stay, and the total row is missing
            ' if the failure comes before it.
            AppState.HandleError(formTitle & Resources2.StringTable.GetString2(384920), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as LoadCategoryTotalsA, but the category and amount queries use the literals 5, 4
    ''' and 6, and the rows are tagged RowKind.Expense.
    ''' </summary>
    Private Sub LoadCategoryTotalsB()
        Dim sql As String = ""
        Try
            Dim periodAmount As Double, compareAmount As Double, periodTotal As Double, compareTotal As Double, differenceTotal As Double
            Dim ytdAmount As Double, compareYtdAmount As Double, ytdTotal As Double, compareYtdTotal As Double, ytdDifferenceTotal As Double

            ' Unlike LoadCategoryTotalsA, each query here is built in a single statement, with the
            ' three literals placed ahead of the date bounds.
            sql = Resources2.StringTable.GetString2(384924) & 5 & Resources2.StringTable.GetString2(384928) & 4 & Resources2.StringTable.GetString2(384932) & 6 & Resources2.StringTable.GetString2(384936)
            Dim categories As DataTable = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(categories)
            AppState.SqlAdapter.Dispose()

            sql = Resources2.StringTable.GetString2(384940) & 5 & Resources2.StringTable.GetString2(384944) & 4 & Resources2.StringTable.GetString2(384948) & 6 & Resources2.StringTable.GetString2(384952) & periodFrom & Resources2.StringTable.GetString2(384956) & periodTo & Resources2.StringTable.GetString2(384960)
            Dim periodTable As DataTable = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(periodTable)
            AppState.SqlAdapter.Dispose()

            sql = Resources2.StringTable.GetString2(384964) & 5 & Resources2.StringTable.GetString2(384968) & 4 & Resources2.StringTable.GetString2(384972) & 6 & Resources2.StringTable.GetString2(384976) & comparePeriodFrom & Resources2.StringTable.GetString2(384980) & comparePeriodTo & Resources2.StringTable.GetString2(384984)
            Dim compareTable As DataTable = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(compareTable)
            AppState.SqlAdapter.Dispose()

            ' Year to date again runs from yearStart to periodTo, the same range
            ' LoadCategoryTotalsA uses.
            sql = Resources2.StringTable.GetString2(384988) & 5 & Resources2.StringTable.GetString2(384992) & 4 & Resources2.StringTable.GetString2(384996) & 6 & Resources2.StringTable.GetString2(385000) & yearStart & Resources2.StringTable.GetString2(385004) & periodTo & Resources2.StringTable.GetString2(385008)
            Dim ytdTable As DataTable = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(ytdTable)
            AppState.SqlAdapter.Dispose()

            sql = Resources2.StringTable.GetString2(385012) & 5 & Resources2.StringTable.GetString2(385016) & 4 & Resources2.StringTable.GetString2(385020) & 6 & Resources2.StringTable.GetString2(385024) & compareYearStart & Resources2.StringTable.GetString2(385028) & comparePeriodTo & Resources2.StringTable.GetString2(385032)
            Dim compareYtdTable As DataTable = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(compareYtdTable)
            AppState.SqlAdapter.Dispose()

            ' The matching, summing and total logic mirrors LoadCategoryTotalsA step for step, so
            ' a change to one loop usually needs the same change in the other.
            For categoryIndex As Integer = 0 To categories.Rows.Count - 1
                For periodIndex As Integer = 0 To periodTable.Rows.Count - 1
                    If categories.Rows(categoryIndex).Item(Resources2.StringTable.GetString2(385036)) = periodTable.Rows(periodIndex).Item(Resources2.StringTable.GetString2(385040)) Then periodAmount += Val(periodTable.Rows(periodIndex).Item(Resources2.StringTable.GetString2(385044)))
                Next
                For compareIndex As Integer = 0 To compareTable.Rows.Count - 1
                    If categories.Rows(categoryIndex).Item(Resources2.StringTable.GetString2(385048)) = compareTable.Rows(compareIndex).Item(Resources2.StringTable.GetString2(385052)) Then compareAmount += Val(compareTable.Rows(compareIndex).Item(Resources2.StringTable.GetString2(385056)))
                Next
                For ytdIndex As Integer = 0 To ytdTable.Rows.Count - 1
                    If categories.Rows(categoryIndex).Item(Resources2.StringTable.GetString2(385060)) = ytdTable.Rows(ytdIndex).Item(Resources2.StringTable.GetString2(385064)) Then ytdAmount += Val(ytdTable.Rows(ytdIndex).Item(Resources2.StringTable.GetString2(385068)))
                Next
                For compareYtdIndex As Integer = 0 To compareYtdTable.Rows.Count - 1
                    If categories.Rows(categoryIndex).Item(Resources2.StringTable.GetString2(385072)) = compareYtdTable.Rows(compareYtdIndex).Item(Resources2.StringTable.GetString2(385076)) Then compareYtdAmount += Val(compareYtdTable.Rows(compareYtdIndex).Item(Resources2.StringTable.GetString2(385080)))
                Next

                periodTotal += periodAmount
                compareTotal += compareAmount
                ytdTotal += ytdAmount
                compareYtdTotal += compareYtdAmount

                ' The differences are declared inside the loop and assigned afresh for each
                ' category. Only the running totals carry over.
                Dim difference As Double = periodAmount - compareAmount
                Dim ytdDifference As Double = ytdAmount - compareYtdAmount
                differenceTotal += difference
                ytdDifferenceTotal += ytdDifference

                Dim row As DataRow = reportDataSet.TotalsTable.NewRow()
                row(Resources2.StringTable.GetString2(385084)) = categories.Rows(categoryIndex).Item(Resources2.StringTable.GetString2(385088)).ToString
                row(Resources2.StringTable.GetString2(385092)) = Format(periodAmount, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(385096)) = Format(compareAmount, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(385100)) = Format(difference, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(385104)) = Format(ytdAmount, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(385108)) = Format(compareYtdAmount, AppState.AmountFormat)
                row(Resources2.StringTable.GetString2(385112)) = Format(ytdDifference, AppState.AmountFormat)
                ' Every expense row and the expense total row share the RowKind.Expense tag, which
                ' sets them apart from the asset rows in the same table.
                row(Resources2.StringTable.GetString2(385116)) = RowKind.Expense

                reportDataSet.TotalsTable.Rows.Add(row)

                ' Clears the per-category sums before the next category, as in
                ' LoadCategoryTotalsA.
                periodAmount = 0
                compareAmount = 0
                difference = 0
                ytdAmount = 0
                ytdDifference = 0
                compareYtdAmount = 0
            Next

            ' The expense total row is appended after the expense category rows and is also tagged
            ' RowKind.Expense.
            Dim totalRow As DataRow = reportDataSet.TotalsTable.NewRow
            totalRow(Resources2.StringTable.GetString2(385120)) = Resources2.StringTable.GetString2(385124)
            totalRow(Resources2.StringTable.GetString2(385128)) = Format(periodTotal, AppState.AmountFormat)
            totalRow(Resources2.StringTable.GetString2(385132)) = Format(compareTotal, AppState.AmountFormat)
            totalRow(Resources2.StringTable.GetString2(385136)) = Format(differenceTotal, AppState.AmountFormat)
            totalRow(Resources2.StringTable.GetString2(385140)) = Format(ytdTotal, AppState.AmountFormat)
            totalRow(Resources2.StringTable.GetString2(385144)) = Format(compareYtdTotal, AppState.AmountFormat)
            totalRow(Resources2.StringTable.GetString2(385148)) = Format(ytdDifferenceTotal, AppState.AmountFormat)
            totalRow(Resources2.StringTable.GetString2(385152)) = RowKind.Expense
            reportDataSet.TotalsTable.Rows.Add(totalRow)

        Catch ex As Exception
            ' Uses the same handler as LoadCategoryTotalsA with a different heading suffix.
            ' Expense rows added before the failure remain in the table.
            AppState.HandleError(formTitle & Resources2.StringTable.GetString2(385156), ex.Message, "")
        End Try
    End Sub
#End Region

End Class
