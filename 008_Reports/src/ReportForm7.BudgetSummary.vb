' Runs five queries over the shared connection: a budget list, then allocation, fund-availability,
' pre-encumbrance and obligation amounts, each built with the date-range fields and the values 5,
' 4 and 6. For each budget row it sums the matching amounts from the four amount tables and
' derives two balances. It then appends one formatted row per budget to reportData.SummaryTable,
' followed by a total row. The range fields must be set before BuildSummary runs, because they are
' joined into the query text. Errors go to AppState.HandleError and are not rethrown, so rows
' added before a failure stay in the table.
Imports System.Data.SqlClient

Partial Public Class ReportForm7
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' These range values are joined into the query text as they are, so they must already be in
    ''' the form the statements expect. preEncumFrom pairs with allocationTo and obligationFrom
    ''' pairs with fundTo, so each To field bounds two different queries.
    ''' </summary>
    Private preEncumFrom As String
    Private obligationFrom As String
    Private allocationFrom As String
    Private allocationTo As String
    Private fundFrom As String
    Private fundTo As String

    Private Sub BuildSummary()
        ' The per-budget amounts are cleared at the end of each budget pass. The tt_ values run
        ' across all budgets and feed only the final total row.
        Dim aloc_amt, Av_Fund, Rem_bal, pre_encum, obligation, remain_amt As Double
        Dim tt_fd_al, tt_fd_av, tt_rem_bal, tt_pr_en, tt_obl, tt_rem As Double
        Dim dtRow As DataRow
        Dim dtBudget, dtAllocation, dtFund_Avail, dtPre_encum, dtObligtion As DataTable
        Dim ptBudget As String = ""
        Try
            ' This list decides which rows appear. A budget with no matching amounts still gets a
            ' row of zeros, and amounts whose key is missing from this list are dropped from the
            ' totals as well.
            ptBudget = ResourceStrings.StringTable.GetString2(385760) & 5 & ResourceStrings.StringTable.GetString2(385764) & 4 & ResourceStrings.StringTable.GetString2(385768) & 6 & ResourceStrings.StringTable.GetString2(385772)
            dtBudget = New DataTable
            ' The shared AppState.SqlAdapter is replaced for each query and disposed right after
            ' Fill; nothing later in this method reads it.
            AppState.SqlAdapter = New SqlDataAdapter(ptBudget, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtBudget)
            AppState.SqlAdapter.Dispose()

            ' The allocation query is built from three pieces joined by fixed text. Each piece
            ' repeats the allocationFrom to allocationTo window and the values 5, 4 and 6, so a
            ' change to the window must be made in all three pieces.
            ptBudget = ResourceStrings.StringTable.GetString2(385776) & allocationFrom & ResourceStrings.StringTable.GetString2(385780) & allocationTo & ResourceStrings.StringTable.GetString2(385784) & 5 & ResourceStrings.StringTable.GetString2(385788) & 4 & ResourceStrings.StringTable.GetString2(385792) & 6 & ResourceStrings.StringTable.GetString2(385796)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385800)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385804) & allocationFrom & ResourceStrings.StringTable.GetString2(385808) & allocationTo & ResourceStrings.StringTable.GetString2(385812) & 5 & ResourceStrings.StringTable.GetString2(385816) & 4 & ResourceStrings.StringTable.GetString2(385820) & 6 & ResourceStrings.StringTable.GetString2(385824)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385828)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385832) & allocationFrom & ResourceStrings.StringTable.GetString2(385836) & allocationTo & ResourceStrings.StringTable.GetString2(385840) & 5 & ResourceStrings.StringTable.GetString2(385844) & 4 & ResourceStrings.StringTable.GetString2(385848) & 6 & ResourceStrings.StringTable.GetString2(385852)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385856)
            dtAllocation = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(ptBudget, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtAllocation)
            AppState.SqlAdapter.Dispose()

            ' Same three-piece shape as the allocation query, bounded by fundFrom and fundTo.
            ptBudget = ResourceStrings.StringTable.GetString2(385860) & fundFrom & ResourceStrings.StringTable.GetString2(385864) & fundTo & ResourceStrings.StringTable.GetString2(385868) & 5 & ResourceStrings.StringTable.GetString2(385872) & 4 & ResourceStrings.StringTable.GetString2(385876) & 6 & ResourceStrings.StringTable.GetString2(385880)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385884)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385888) & fundFrom & ResourceStrings.StringTable.GetString2(385892) & fundTo & ResourceStrings.StringTable.GetString2(385896) & 5 & ResourceStrings.StringTable.GetString2(385900) & 4 & ResourceStrings.StringTable.GetString2(385904) & 6 & ResourceStrings.StringTable.GetString2(385908)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385912)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385916) & fundFrom & ResourceStrings.StringTable.GetString2(385920) & fundTo & ResourceStrings.StringTable.GetString2(385924) & 5 & ResourceStrings.StringTable.GetString2(385928) & 4 & ResourceStrings.StringTable.GetString2(385932) & 6 & ResourceStrings.StringTable.GetString2(385936)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385940)
            dtFund_Avail = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(ptBudget, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtFund_Avail)
            AppState.SqlAdapter.Dispose()

            ' The pre-encumbrance window starts at preEncumFrom but ends at allocationTo, not at a
            ' field of its own.
            ptBudget = ResourceStrings.StringTable.GetString2(385944) & preEncumFrom & ResourceStrings.StringTable.GetString2(385948) & allocationTo & ResourceStrings.StringTable.GetString2(385952) & 5 & ResourceStrings.StringTable.GetString2(385956) & 4 & ResourceStrings.StringTable.GetString2(385960) & 6 & ResourceStrings.StringTable.GetString2(385964)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385968)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385972) & preEncumFrom & ResourceStrings.StringTable.GetString2(385976) & allocationTo & ResourceStrings.StringTable.GetString2(385980) & 5 & ResourceStrings.StringTable.GetString2(385984) & 4 & ResourceStrings.StringTable.GetString2(385988) & 6 & ResourceStrings.StringTable.GetString2(385992)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(385996)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(386000) & preEncumFrom & ResourceStrings.StringTable.GetString2(386004) & allocationTo & ResourceStrings.StringTable.GetString2(386008) & 5 & ResourceStrings.StringTable.GetString2(386012) & 4 & ResourceStrings.StringTable.GetString2(386016) & 6 & ResourceStrings.StringTable.GetString2(386020)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(386024)
            dtPre_encum = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(ptBudget, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtPre_encum)
            AppState.SqlAdapter.Dispose()

            ' The obligation window starts at obligationFrom and ends at fundTo.
            ptBudget = ResourceStrings.StringTable.GetString2(386028) & obligationFrom & ResourceStrings.StringTable.GetString2(386032) & fundTo & ResourceStrings.StringTable.GetString2(386036) & 5 & ResourceStrings.StringTable.GetString2(386040) & 4 & ResourceStrings.StringTable.GetString2(386044) & 6 & ResourceStrings.StringTable.GetString2(386048)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(386052)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(386056) & obligationFrom & ResourceStrings.StringTable.GetString2(386060) & fundTo & ResourceStrings.StringTable.GetString2(386064) & 5 & ResourceStrings.StringTable.GetString2(386068) & 4 & ResourceStrings.StringTable.GetString2(386072) & 6 & ResourceStrings.StringTable.GetString2(386076)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(386080)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(386084) & obligationFrom & ResourceStrings.StringTable.GetString2(386088) & fundTo & ResourceStrings.StringTable.GetString2(386092) & 5 & ResourceStrings.StringTable.GetString2(386096) & 4 & ResourceStrings.StringTable.GetString2(386100) & 6 & ResourceStrings.StringTable.GetString2(386104)
            ptBudget = ptBudget & ResourceStrings.StringTable.GetString2(386108)
            dtObligtion = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter(ptBudget, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtObligtion)
            AppState.SqlAdapter.Dispose()

            ' Each budget scans every row of all four amount tables, so the cost grows as budgets
            ' times rows. Several rows with the same key are summed. Val takes only the leading
            ' numeric part of the text, e.g. "12.5abc" gives 12.5.
            For i As Integer = 0 To dtBudget.Rows.Count - 1
                For j As Integer = 0 To dtAllocation.Rows.Count - 1
                    If dtBudget.Rows(i)(ResourceStrings.StringTable.GetString2(386112)) = dtAllocation.Rows(j)(ResourceStrings.StringTable.GetString2(386116)) Then
                        aloc_amt = aloc_amt + Val(dtAllocation.Rows(j)(ResourceStrings.StringTable.GetString2(386120)))
                    End If
                Next

                For k As Integer = 0 To dtFund_Avail.Rows.Count - 1
                    If dtBudget.Rows(i)(ResourceStrings.StringTable.GetString2(386124)) = dtFund_Avail.Rows(k)(ResourceStrings.StringTable.GetString2(386128)) Then
                        Av_Fund = Av_Fund + Val(dtFund_Avail.Rows(k)(ResourceStrings.StringTable.GetString2(386132)))
                    End If
                Next
                For l As Integer = 0 To dtPre_encum.Rows.Count - 1
                    If dtBudget.Rows(i)(ResourceStrings.StringTable.GetString2(386136)) = dtPre_encum.Rows(l)(ResourceStrings.StringTable.GetString2(386140)) Then
                        pre_encum = pre_encum + Val(dtPre_encum.Rows(l)(ResourceStrings.StringTable.GetString2(386144)))
                    End If
                Next
                For m As Integer = 0 To dtObligtion.Rows.Count - 1
                    If dtBudget.Rows(i)(ResourceStrings.StringTable.GetString2(386148)) = dtObligtion.Rows(m)(ResourceStrings.StringTable.GetString2(386152)) Then
                        obligation = obligation + Val(dtObligtion.Rows(m)(ResourceStrings.StringTable.GetString2(386156)))
                    End If
                Next
                ' Example: aloc_amt 5000 and Av_Fund 3200 give Rem_bal 1800. With pre_encum 1000
                ' and the same Av_Fund, remain_amt is -2200, so both balances can be negative.
                Rem_bal = aloc_amt - Av_Fund
                remain_amt = pre_encum - Av_Fund
                ' The totals must be added before the reset at the end of this pass. If the reset
                ' moved above these lines, every budget would add zero to the totals.
                tt_fd_al = tt_fd_al + aloc_amt
                tt_pr_en = tt_pr_en + pre_encum
                tt_fd_av = tt_fd_av + Av_Fund
                tt_obl = tt_obl + obligation
                tt_rem_bal = tt_rem_bal + Rem_bal
                tt_rem = tt_rem + remain_amt

                ' NewRow takes the SummaryTable schema, so each column name set below must exist
                ' there. Otherwise the assignment throws and the Catch reports it. Every amount is
                ' stored as text formatted with AppState.AmountFormat, not as a number.
                dtRow = reportData.SummaryTable.NewRow
                dtRow(ResourceStrings.StringTable.GetString2(386160)) = dtBudget.Rows(i)(ResourceStrings.StringTable.GetString2(386164)).ToString
                dtRow(ResourceStrings.StringTable.GetString2(386168)) = Format(aloc_amt, AppState.AmountFormat)
                dtRow(ResourceStrings.StringTable.GetString2(386172)) = Format(Av_Fund, AppState.AmountFormat)
                dtRow(ResourceStrings.StringTable.GetString2(386176)) = Format(Rem_bal, AppState.AmountFormat)
                dtRow(ResourceStrings.StringTable.GetString2(386180)) = Format(pre_encum, AppState.AmountFormat)
                dtRow(ResourceStrings.StringTable.GetString2(386184)) = Format(obligation, AppState.AmountFormat)
                dtRow(ResourceStrings.StringTable.GetString2(386188)) = Format(remain_amt, AppState.AmountFormat)
                ' Budget rows and the total row all carry RowKind.BudgetSummary, so the tag alone
                ' does not tell the total row apart from the budget rows.
                dtRow(ResourceStrings.StringTable.GetString2(386192)) = RowKind.BudgetSummary
                reportData.SummaryTable.Rows.Add(dtRow)
                ' Without this reset the amounts would carry over, and each row would also include
                ' every earlier budget.
                aloc_amt = 0.0
                pre_encum = 0.0
                Av_Fund = 0.0
                obligation = 0.0
                Rem_bal = 0.0
                remain_amt = 0.0
            Next

            ' The total row is added after the loop, so it is the last row this method adds. With
            ' no budgets it still appears, holding zeros.
            dtRow = reportData.SummaryTable.NewRow
            dtRow(ResourceStrings.StringTable.GetString2(386196)) = ResourceStrings.StringTable.GetString2(386200)
            dtRow(ResourceStrings.StringTable.GetString2(386204)) = Format(tt_fd_al, AppState.AmountFormat)
            dtRow(ResourceStrings.StringTable.GetString2(386208)) = Format(tt_fd_av, AppState.AmountFormat)
            dtRow(ResourceStrings.StringTable.GetString2(386212)) = Format(tt_rem_bal, AppState.AmountFormat)
            dtRow(ResourceStrings.StringTable.GetString2(386216)) = Format(tt_pr_en, AppState.AmountFormat)
            dtRow(ResourceStrings.StringTable.GetString2(386220)) = Format(tt_obl, AppState.AmountFormat)
            dtRow(ResourceStrings.StringTable.GetString2(386224)) = Format(tt_rem, AppState.AmountFormat)
            dtRow(ResourceStrings.StringTable.GetString2(386228)) = RowKind.BudgetSummary

            reportData.SummaryTable.Rows.Add(dtRow)

        Catch ex As Exception
            ' The error is reported here and not rethrown, so the caller carries on as if the
            ' summary had been built in full.
            AppState.HandleError(formName & ResourceStrings.StringTable.GetString2(386232), ex.Message, "")
        Finally
            dtRow = Nothing
            dtBudget = Nothing
            dtPre_encum = Nothing
        End Try
    End Sub
End Class
