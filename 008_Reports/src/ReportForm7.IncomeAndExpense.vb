' Builds the detail and totals rows of a financial report by running queries, summing matching
' amounts in memory and appending formatted rows to the shared ReportData.ReportTable. Each of the
' three fill methods follows the same path: load a setup table of report lines and four
' transaction tables through AppState.SqlAdapter on AppState.DbConnection, then, for every setup
' row, scan each transaction table and add up the amounts whose key matches that row. Per-line
' differences and running totals are worked out as it goes, and one totals row closes each
' section. The year and period fields must be assigned before any fill method runs, because their
' text is spliced straight into the query strings. The methods only append and never clear the
' table, so the order in which they are called decides the order of the sections.
Imports System.Data.SqlClient
Imports Resources2

Partial Public Class ReportForm7
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Each fill method's Catch block puts this at the start of the location text it passes to
    ''' AppState.HandleError, so the error text identifies this form.
    ''' </summary>
    Private FormName As String
    ''' <summary>
    ''' Paired with CurrentPeriod in the third transaction query of each method: the encumbrance
    ''' query for income and expense, and the year query for the balance section.
    ''' </summary>
    Private BudgetYear As String
    ''' <summary>
    ''' Paired with PreviousPeriod in the fourth transaction query of each method, which supplies
    ''' the value subtracted from the BudgetYear figure.
    ''' </summary>
    Private PriorBudgetYear As String
    ''' <summary>
    ''' CurrentYear and CurrentPeriod pick the current-period transaction table in all three
    ''' methods; the text is inserted as is, so it must already be in the form the query text
    ''' expects.
    ''' </summary>
    Private CurrentYear As String
    Private CurrentPeriod As String
    ''' <summary>
    ''' PreviousYear and PreviousPeriod pick the comparison table whose sums are subtracted from the
    ''' current sums to give each line's difference.
    ''' </summary>
    Private PreviousYear As String
    Private PreviousPeriod As String

    ''' <summary>
    ''' Writes one income detail row for every setup row, with no filtering, so lines whose amounts
    ''' are all zero still appear, and then writes one totals row. Each row holds the current sum,
    ''' the previous sum, their difference, the two encumbrance sums and the difference between
    ''' those two.
    ''' </summary>
    Private Sub FillIncomeRows()
        Dim query As String = ""
        Dim currentAmount, previousAmount, difference, encumbAmount, encumbMonthAmount, encumbDifference As Double
        Dim totalCurrent, totalPrevious, totalDifference, totalEncumb, totalEncumbMonth, totalEncumbDifference As Double
        Dim reportRow As DataRow
        Dim setupIndex, transIndex As Integer
        Try
            ' The literal numbers 5, 4 and 6 go into this query and into each of the four income
            ' transaction queries, always in the same three positions, so any change to them must
            ' be made in all five queries.
            query = StringTable.GetString2(385160) & 5 & StringTable.GetString2(385164) & 4 & StringTable.GetString2(385168) & 6 & StringTable.GetString2(385172)
            Dim setupTable As New DataTable
            ' A new adapter is stored in the shared AppState.SqlAdapter field, used for one Fill
            ' and disposed before the next query replaces it. A DataAdapter's Fill opens the
            ' connection itself when it is closed and closes it again afterwards.
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(setupTable)
            AppState.SqlAdapter.Dispose()

            query = StringTable.GetString2(385176) & 5 & StringTable.GetString2(385180) & 4 & StringTable.GetString2(385184) & 6 & StringTable.GetString2(385188) & CurrentYear & StringTable.GetString2(385192) & CurrentPeriod & StringTable.GetString2(385196)
            Dim currentTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(currentTable)
            AppState.SqlAdapter.Dispose()

            query = StringTable.GetString2(385200) & 5 & StringTable.GetString2(385204) & 4 & StringTable.GetString2(385208) & 6 & StringTable.GetString2(385212) & PreviousYear & StringTable.GetString2(385216) & PreviousPeriod & StringTable.GetString2(385220)
            Dim previousTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(previousTable)
            AppState.SqlAdapter.Dispose()

            ' The encumbrance table pairs BudgetYear with CurrentPeriod rather than CurrentYear,
            ' so it can select different data from the current-period table whenever BudgetYear
            ' and CurrentYear hold different values.
            query = StringTable.GetString2(385224) & 5 & StringTable.GetString2(385228) & 4 & StringTable.GetString2(385232) & 6 & StringTable.GetString2(385236) & BudgetYear & StringTable.GetString2(385240) & CurrentPeriod & StringTable.GetString2(385244)
            Dim encumbTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(encumbTable)
            AppState.SqlAdapter.Dispose()

            ' The sums from this table are subtracted from the BudgetYear sums to give
            ' encumbDifference.
            query = StringTable.GetString2(385248) & 5 & StringTable.GetString2(385252) & 4 & StringTable.GetString2(385256) & 6 & StringTable.GetString2(385260) & PriorBudgetYear & StringTable.GetString2(385264) & PreviousPeriod & StringTable.GetString2(385268)
            Dim encumbMonthTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(encumbMonthTable)
            AppState.SqlAdapter.Dispose()
            ' For each setup row, every row of all four transaction tables is compared, so the
            ' work grows with the number of setup rows times the number of transaction rows. A
            ' transaction whose key matches no setup row is never counted, and one whose key
            ' matches two setup rows is counted under both.
            For setupIndex = 0 To setupTable.Rows.Count - 1
                ' Example: for setup key K and current rows (K, 100), (J, 40), (K, 25), the
                ' matching rows add up to currentAmount = 125. Val reads the number at the start
                ' of the value's text and gives 0 when there is none.
                For transIndex = 0 To currentTable.Rows.Count - 1
                    If setupTable.Rows(setupIndex)(StringTable.GetString2(385272)) = currentTable.Rows(transIndex)(StringTable.GetString2(385276)) Then
                        currentAmount += Val(currentTable.Rows(transIndex)(StringTable.GetString2(385280)))
                    End If

                Next
                For transIndex = 0 To previousTable.Rows.Count - 1
                    If setupTable.Rows(setupIndex)(StringTable.GetString2(385284)) = previousTable.Rows(transIndex)(StringTable.GetString2(385288)) Then
                        previousAmount += Val(previousTable.Rows(transIndex)(StringTable.GetString2(385292)))
                    End If
                Next
                For transIndex = 0 To encumbTable.Rows.Count - 1
                    If setupTable.Rows(setupIndex)(StringTable.GetString2(385296)) = encumbTable.Rows(transIndex)(StringTable.GetString2(385300)) Then
                        encumbAmount += Val(encumbTable.Rows(transIndex)(StringTable.GetString2(385304)))
                    End If
                Next
                For transIndex = 0 To encumbMonthTable.Rows.Count - 1
                    If setupTable.Rows(setupIndex)(StringTable.GetString2(385308)) = encumbMonthTable.Rows(transIndex)(StringTable.GetString2(385312)) Then
                        encumbMonthAmount += Val(encumbMonthTable.Rows(transIndex)(StringTable.GetString2(385316)))
                    End If
                Next

                ' Totals are built from the raw Double sums rather than the formatted text.
                ' Because every income line gets a row, the totals row equals the sum of the
                ' detail rows.
                totalCurrent += currentAmount
                totalPrevious += previousAmount
                totalEncumb += encumbAmount
                totalEncumbMonth += encumbMonthAmount
                ' Example: current 125 and previous 100 give difference 25; an encumbrance of 40
                ' against a prior-month figure of 55 gives encumbDifference -15.
                difference = currentAmount - previousAmount
                encumbDifference = encumbAmount - encumbMonthAmount
                totalDifference += difference
                totalEncumbDifference += encumbDifference

                ' The label column takes the setup row's text column through ToString.
                reportRow = ReportData.ReportTable.NewRow
                reportRow(StringTable.GetString2(385320)) = setupTable.Rows(setupIndex)(StringTable.GetString2(385324)).ToString
                ' Every amount is stored as text formatted with the pattern held in
                ' AppState.AmountFormat, so later code reading these columns gets strings, not
                ' numbers.
                reportRow(StringTable.GetString2(385328)) = Format(currentAmount, AppState.AmountFormat)
                reportRow(StringTable.GetString2(385332)) = Format(previousAmount, AppState.AmountFormat)
                reportRow(StringTable.GetString2(385336)) = Format(difference, AppState.AmountFormat)
                reportRow(StringTable.GetString2(385340)) = Format(encumbAmount, AppState.AmountFormat)
                reportRow(StringTable.GetString2(385344)) = Format(encumbMonthAmount, AppState.AmountFormat)
                reportRow(StringTable.GetString2(385348)) = Format(encumbDifference, AppState.AmountFormat)
                ' Every income row, the totals row included, gets RowKind.Level9, so this column
                ' alone cannot tell a detail row from the totals row. The expense section uses
                ' Level11 and the balance section Level12.
                reportRow(StringTable.GetString2(385352)) = ReportForm7.RowKind.Level9
                ReportData.ReportTable.Rows.Add(reportRow)

                ' The amounts build up with += across the inner loops, so they must return to zero
                ' here. Without this, each setup row's sums would carry into the next row.
                currentAmount = 0
                previousAmount = 0
                difference = 0
                encumbAmount = 0
                encumbDifference = 0
                encumbMonthAmount = 0
            Next

            ' The totals row's label comes from a fixed StringTable text instead of a setup row.
            ' It is added after the loop, so it comes last in this section.
            reportRow = ReportData.ReportTable.NewRow
            reportRow(StringTable.GetString2(385356)) = StringTable.GetString2(385360)
            reportRow(StringTable.GetString2(385364)) = Format(totalCurrent, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385368)) = Format(totalPrevious, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385372)) = Format(totalDifference, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385376)) = Format(totalEncumb, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385380)) = Format(totalEncumbMonth, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385384)) = Format(totalEncumbDifference, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385388)) = ReportForm7.RowKind.Level9
            ReportData.ReportTable.Rows.Add(reportRow)

        Catch ex As Exception
            ' Any exception, from a query, a missing column or a failed conversion, ends the
            ' method here. Rows already added to ReportData.ReportTable stay, so the section can
            ' lack its later lines and its totals row.
            AppState.HandleError(FormName & StringTable.GetString2(385392), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Works like the income section, but the setup query has no spliced numbers, and a detail row
    ''' is written only when at least one of the six values is positive. The totals still count
    ''' every setup row, and the rows are tagged Level11.
    ''' </summary>
    Private Sub FillExpenseRows()
        Dim query As String
        Dim currentAmount, previousAmount, difference, encumbAmount, encumbMonthAmount, encumbDifference As Double
        Dim totalCurrent, totalPrevious, totalDifference, totalEncumb, totalEncumbMonth, totalEncumbDifference As Double
        Dim reportRow As DataRow
        Dim setupIndex, transIndex As Integer
        Try
            query = StringTable.GetString2(385396)
            Dim setupTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(setupTable)
            AppState.SqlAdapter.Dispose()

            query = StringTable.GetString2(385400) & CurrentYear & StringTable.GetString2(385404) & CurrentPeriod & StringTable.GetString2(385408)
            Dim currentTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(currentTable)
            AppState.SqlAdapter.Dispose()

            query = StringTable.GetString2(385412) & CurrentYear & StringTable.GetString2(385416) & CurrentPeriod & StringTable.GetString2(385420)
            currentTable = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(currentTable)
            AppState.SqlAdapter.Dispose()

            query = StringTable.GetString2(385424) & PreviousYear & StringTable.GetString2(385428) & PreviousPeriod & StringTable.GetString2(385432)
            Dim previousTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(previousTable)
            AppState.SqlAdapter.Dispose()

            ' As in the income section, the encumbrance data uses BudgetYear with CurrentPeriod,
            ' and the next query uses PriorBudgetYear with PreviousPeriod.
            query = StringTable.GetString2(385436) & BudgetYear & StringTable.GetString2(385440) & CurrentPeriod & StringTable.GetString2(385444)
            Dim encumbTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(encumbTable)
            AppState.SqlAdapter.Dispose()

            query = StringTable.GetString2(385448) & PriorBudgetYear & StringTable.GetString2(385452) & PreviousPeriod & StringTable.GetString2(385456)
            Dim encumbMonthTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(encumbMonthTable)
            AppState.SqlAdapter.Dispose()

            ' The matching is the same as in the income section: a nested scan per setup row,
            ' summing Val of the amount column wherever the keys are equal.
            For setupIndex = 0 To setupTable.Rows.Count - 1
                For transIndex = 0 To currentTable.Rows.Count - 1
                    If setupTable.Rows(setupIndex)(StringTable.GetString2(385460)) = currentTable.Rows(transIndex)(StringTable.GetString2(385464)) Then
                        currentAmount += Val(currentTable.Rows(transIndex)(StringTable.GetString2(385468)))
                    End If
                Next
                For transIndex = 0 To previousTable.Rows.Count - 1
                    If setupTable.Rows(setupIndex)(StringTable.GetString2(385472)) = previousTable.Rows(transIndex)(StringTable.GetString2(385476)) Then
                        previousAmount += Val(previousTable.Rows(transIndex)(StringTable.GetString2(385480)))
                    End If
                Next
                For transIndex = 0 To encumbTable.Rows.Count - 1
                    If setupTable.Rows(setupIndex)(StringTable.GetString2(385484)) = encumbTable.Rows(transIndex)(StringTable.GetString2(385488)) Then
                        encumbAmount += Val(encumbTable.Rows(transIndex)(StringTable.GetString2(385492)))
                    End If
                Next
                For transIndex = 0 To encumbMonthTable.Rows.Count - 1
                    If setupTable.Rows(setupIndex)(StringTable.GetString2(385496)) = encumbMonthTable.Rows(transIndex)(StringTable.GetString2(385500)) Then
                        encumbMonthAmount += Val(encumbMonthTable.Rows(transIndex)(StringTable.GetString2(385504)))
                    End If
                Next

                ' Totals are added before the positivity test below, so a line that gets no detail
                ' row still moves the totals. Example: current -50 and everything else 0 give
                ' difference -50, and no row is written, yet totalCurrent and totalDifference each
                ' drop by 50. In that case the totals row no longer equals the sum of the printed
                ' rows.
                totalCurrent += currentAmount
                totalEncumb += encumbAmount
                totalPrevious += previousAmount
                totalEncumbMonth += encumbMonthAmount
                difference = currentAmount - previousAmount
                encumbDifference = encumbAmount - encumbMonthAmount
                totalDifference += difference
                totalEncumbDifference += encumbDifference

                ' Only strictly positive values let a row through. A line with previous 30 and
                ' current 0 is written because previousAmount is positive, even though its
                ' difference is -30. A line whose values are all zero or negative is left out.
                If currentAmount > 0 Or difference > 0 Or previousAmount > 0 Or encumbAmount > 0 Or encumbDifference > 0 Or encumbMonthAmount > 0 Then
                    reportRow = ReportData.ReportTable.NewRow
                    reportRow(StringTable.GetString2(385508)) = setupTable.Rows(setupIndex)(StringTable.GetString2(385512)).ToString
                    reportRow(StringTable.GetString2(385516)) = Format(currentAmount, AppState.AmountFormat)
                    reportRow(StringTable.GetString2(385520)) = Format(previousAmount, AppState.AmountFormat)
                    reportRow(StringTable.GetString2(385524)) = Format(difference, AppState.AmountFormat)
                    reportRow(StringTable.GetString2(385528)) = Format(encumbAmount, AppState.AmountFormat)
                    reportRow(StringTable.GetString2(385532)) = Format(encumbMonthAmount, AppState.AmountFormat)
                    reportRow(StringTable.GetString2(385536)) = Format(encumbDifference, AppState.AmountFormat)
                    reportRow(StringTable.GetString2(385540)) = ReportForm7.RowKind.Level11
                    ReportData.ReportTable.Rows.Add(reportRow)
                End If

                ' All the accumulators go back to zero for the next setup row. This matters most
                ' for the four += sums, which would otherwise carry over.
                currentAmount = 0
                encumbAmount = 0
                previousAmount = 0
                encumbMonthAmount = 0
                difference = 0
                encumbDifference = 0
            Next

            ' This totals row is also tagged Level11, the same as the detail rows above it.
            reportRow = ReportData.ReportTable.NewRow
            reportRow(StringTable.GetString2(385544)) = StringTable.GetString2(385548)
            reportRow(StringTable.GetString2(385552)) = Format(totalCurrent, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385556)) = Format(totalPrevious, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385560)) = Format(totalDifference, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385564)) = Format(totalEncumb, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385568)) = Format(totalEncumbMonth, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385572)) = Format(totalEncumbDifference, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385576)) = ReportForm7.RowKind.Level11
            ReportData.ReportTable.Rows.Add(reportRow)
        Catch ex As Exception
            ' Rows added before the failure stay in ReportData.ReportTable. Clearing reportRow
            ' affects only this local variable, not any row already added.
            AppState.HandleError(FormName & StringTable.GetString2(385580), ex.Message, "")
            reportRow = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Works like the expense section, with a year table and a budget table in place of the two
    ''' encumbrance tables. Each row holds current, previous, their difference, yearAmount,
    ''' budgetAmount, and yearAmount minus budgetAmount kept in encumbAmount. Rows are tagged
    ''' Level12.
    ''' </summary>
    Private Sub FillBalanceRows()
        Dim currentAmount, previousAmount, difference, balanceAmount, yearAmount, budgetAmount, encumbAmount As Double
        Dim totalCurrent, totalPrevious, totalDifference, totalYear, totalBudget, totalEncumb As Double
        Dim reportRow As DataRow
        Dim query As String
        Dim setupIndex, transIndex As Integer
        Try
            ' This setup query is fixed text, with no year or period spliced in.
            query = StringTable.GetString2(385584)
            Dim setupTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(setupTable)
            AppState.SqlAdapter.Dispose()
            query = StringTable.GetString2(385588) & CurrentYear & StringTable.GetString2(385592) & CurrentPeriod & StringTable.GetString2(385596)
            Dim currentTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(currentTable)
            AppState.SqlAdapter.Dispose()
            query = StringTable.GetString2(385600) & PreviousYear & StringTable.GetString2(385604) & PreviousPeriod & StringTable.GetString2(385608)
            Dim previousTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(previousTable)
            AppState.SqlAdapter.Dispose()
            ' The year table uses BudgetYear with CurrentPeriod, and the budget table loaded next
            ' uses PriorBudgetYear with PreviousPeriod, the same pairings as the encumbrance
            ' tables in the other two sections.
            query = StringTable.GetString2(385612) & BudgetYear & StringTable.GetString2(385616) & CurrentPeriod & StringTable.GetString2(385620)
            Dim yearTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(yearTable)
            AppState.SqlAdapter.Dispose()
            query = StringTable.GetString2(385624) & PriorBudgetYear & StringTable.GetString2(385628) & PreviousPeriod & StringTable.GetString2(385632)
            Dim budgetTable As New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(budgetTable)
            AppState.SqlAdapter.Dispose()

            ' Each transaction table is scanned once per setup row, and the amount is added
            ' wherever the row's key equals the setup row's key.
            For setupIndex = 0 To setupTable.Rows.Count - 1
                For transIndex = 0 To currentTable.Rows.Count - 1
                    If setupTable.Rows(setupIndex)(StringTable.GetString2(385636)) = currentTable.Rows(transIndex)(StringTable.GetString2(385640)) Then
                        currentAmount += Val(currentTable.Rows(transIndex)(StringTable.GetString2(385644)))
                    End If
                Next
                For transIndex = 0 To previousTable.Rows.Count - 1
                    If setupTable.Rows(setupIndex)(StringTable.GetString2(385648)) = previousTable.Rows(transIndex)(StringTable.GetString2(385652)) Then
                        previousAmount += Val(previousTable.Rows(transIndex)(StringTable.GetString2(385656)))
                    End If
                Next
                For transIndex = 0 To yearTable.Rows.Count - 1
                    If setupTable.Rows(setupIndex)(StringTable.GetString2(385660)) = yearTable.Rows(transIndex)(StringTable.GetString2(385664)) Then
                        yearAmount += Val(yearTable.Rows(transIndex)(StringTable.GetString2(385668)))
                    End If
                Next
                For transIndex = 0 To budgetTable.Rows.Count - 1
                    If setupTable.Rows(setupIndex)(StringTable.GetString2(385672)) = budgetTable.Rows(transIndex)(StringTable.GetString2(385676)) Then
                        budgetAmount += Val(budgetTable.Rows(transIndex)(StringTable.GetString2(385680)))
                    End If
                Next
                ' As in the expense section, totals are added before the filter, so lines that are
                ' left out still count toward the totals row.
                totalCurrent += currentAmount
                totalYear += yearAmount
                totalPrevious += previousAmount
                totalBudget += budgetAmount
                ' difference and encumbAmount are assigned fresh on each pass rather than built
                ' up, so the resets below do not need to cover them.
                difference = currentAmount - previousAmount
                ' Example: yearAmount 500 and budgetAmount 450 give encumbAmount 50; yearAmount 0
                ' and budgetAmount 80 give -80.
                encumbAmount = yearAmount - budgetAmount
                totalDifference += difference
                totalEncumb += encumbAmount

                ' A line is written when any of the six values is strictly positive. A line with
                ' only a negative encumbAmount is skipped unless yearAmount, budgetAmount or
                ' another value is positive.
                If currentAmount > 0 Or previousAmount > 0 Or difference > 0 Or yearAmount > 0 Or budgetAmount > 0 Or encumbAmount > 0 Then
                    reportRow = ReportData.ReportTable.NewRow
                    reportRow(StringTable.GetString2(385684)) = setupTable.Rows(setupIndex)(StringTable.GetString2(385688)).ToString
                    reportRow(StringTable.GetString2(385692)) = Format(currentAmount, AppState.AmountFormat)
                    reportRow(StringTable.GetString2(385696)) = Format(previousAmount, AppState.AmountFormat)
                    reportRow(StringTable.GetString2(385700)) = Format(difference, AppState.AmountFormat)
                    reportRow(StringTable.GetString2(385704)) = Format(yearAmount, AppState.AmountFormat)
                    reportRow(StringTable.GetString2(385708)) = Format(budgetAmount, AppState.AmountFormat)
                    reportRow(StringTable.GetString2(385712)) = Format(encumbAmount, AppState.AmountFormat)
                    reportRow(StringTable.GetString2(385716)) = ReportForm7.RowKind.Level12
                    ReportData.ReportTable.Rows.Add(reportRow)
                End If

                ' The four += accumulators must be zero before the next setup row's inner loops
                ' run.
                balanceAmount = 0
                currentAmount = 0
                yearAmount = 0
                previousAmount = 0
                budgetAmount = 0

            Next
            ' totalEncumb here is the sum of each line's yearAmount minus budgetAmount. It is
            ' accumulated line by line, which gives the same figure as totalYear minus
            ' totalBudget.
            reportRow = ReportData.ReportTable.NewRow
            reportRow(StringTable.GetString2(385720)) = StringTable.GetString2(385724)
            reportRow(StringTable.GetString2(385728)) = Format(totalCurrent, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385732)) = Format(totalPrevious, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385736)) = Format(totalDifference, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385740)) = Format(totalYear, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385744)) = Format(totalBudget, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385748)) = Format(totalEncumb, AppState.AmountFormat)
            reportRow(StringTable.GetString2(385752)) = ReportForm7.RowKind.Level12
            ReportData.ReportTable.Rows.Add(reportRow)

        Catch ex As Exception
            ' On failure, the rows already written to this section stay in ReportData.ReportTable,
            ' and the error goes to AppState.HandleError with FormName at the start of the
            ' location text.
            AppState.HandleError(FormName & StringTable.GetString2(385756), ex.Message, "")
        Finally
            ' Runs on both the normal and the failing path, and clears only the local row
            ' reference.
            reportRow = Nothing
        End Try
    End Sub

End Class
