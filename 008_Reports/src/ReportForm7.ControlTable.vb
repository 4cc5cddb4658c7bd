' Builds a three-row table comparing this year with last year for twigs and fractions, and sets
' report labels to the application font. FillControlTable totals columns from the Production,
' YardProduction and GrossProfit tables for each batch period through DatabaseModule.QueryString.
' It turns those totals into yield percentages and into gross profit and net sales per unit, then
' appends one formatted row per measure to ReportData.SummaryTable. The four net-sales fields
' declared here are divisors' partners in the last row, so they must hold their totals before
' FillControlTable runs. FitFontsToSpace works on bacf through bacu, and both must be assigned
' before it is called.
Partial Public Class ReportForm7
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Report document whose field objects FitFontsToSpace restyles; it is only reached through
    ''' bacu.
    ''' </summary>
    Dim bacf As CrystalDecisions.CrystalReports.Engine.ReportDocument
    ''' <summary>
    ''' Net-sales totals per product and period, divided by the yard counts for the Net Sales row;
    ''' left at the Double default of 0 they fail the &gt; 0 guards and that row shows 0.
    ''' </summary>
    Dim _thisYearTwigsNetSales As Double
    Dim _lastYearTwigsNetSales As Double
    Dim _thisYearMulchNetSales As Double
    Dim _lastYearMulchNetSales As Double
    ''' <summary>
    ''' Controller used here only to find field objects by name in bacf.
    ''' </summary>
    Dim bacu As ReportController

    ''' <summary>
    ''' Reads all totals first, then adds rows in the order yield, gross profit, net sales. Each row
    ''' holds the current, prior and delta figures for twigs in the CYear, PYear and Delta columns,
    ''' and the same three for fractions in the Mulch columns.
    ''' </summary>
    Private Sub FillControlTable()
        Dim dtrNew As DataRow
        Dim lcl_this_twigs As Integer
        Dim lcl_last_twigs As Integer
        Dim lcl_this_fracs As Integer
        Dim lcl_last_fracs As Integer
        Dim lcl_this_twigs_yard As Integer
        Dim lcl_last_twigs_yard As Integer
        Dim lcl_this_fracs_yard As Integer
        Dim lcl_last_fracs_yard As Integer
        Dim lcl_sql_string As String = ""
        Try
            Dim lcl_query_criteria As String

            ' =================================================================== BUILD CONTROL TABLE
            '
            ' criteria shared by every query
            lcl_query_criteria = "BatchDate IS NOT NULL"
            '
            ' twigs produced, this year
            lcl_sql_string = "SELECT SUM (" & _thisYearTwigsColumn & ") AS [This Year Twigs] FROM Production WHERE BatchPeriod = '" & _thisYearPeriod & "'"
            ' Every query limits its sum to one BatchPeriod value and to rows with a batch date.
            ' This-year and last-year figures therefore differ in both the summed column and the
            ' period.
            lcl_sql_string = lcl_sql_string & " AND " & lcl_query_criteria
            ' Val returns 0 for a result with no leading number, such as an empty string. CInt
            ' then rounds half to even, so 1234.5 becomes 1234 and 1235.5 becomes 1236.
            lcl_this_twigs = CInt(Val(DatabaseModule.QueryString(lcl_sql_string)))
            '
            ' twigs produced, last year
            lcl_sql_string = "SELECT SUM (" & _lastYearTwigsColumn & ") AS [Last Year Twigs] FROM Production WHERE BatchPeriod = '" & _lastYearPeriod & "'"
            lcl_sql_string = lcl_sql_string & " AND " & lcl_query_criteria
            lcl_last_twigs = CInt(Val(DatabaseModule.QueryString(lcl_sql_string)))
            '
            ' fractions packaged, this year
            lcl_sql_string = "SELECT SUM (" & _thisYearFractionsColumn & ") AS [This Year Fractions] FROM Production WHERE BatchPeriod = '" & _thisYearPeriod & "'"
            lcl_sql_string = lcl_sql_string & " AND " & lcl_query_criteria
            lcl_this_fracs = CInt(Val(DatabaseModule.QueryString(lcl_sql_string)))
            '
            ' fractions packaged, last year
            lcl_sql_string = "SELECT SUM (" & _lastYearFractionsColumn & ") AS [Last Year Fractions] FROM Production WHERE BatchPeriod = '" & _lastYearPeriod & "'"
            lcl_sql_string = lcl_sql_string & " AND " & lcl_query_criteria
            lcl_last_fracs = CInt(Val(DatabaseModule.QueryString(lcl_sql_string)))
            '
            ' yard twigs, this year
            lcl_sql_string = "SELECT SUM (" & _thisYearTwigsColumn & ") AS [This Year Yard Twigs] FROM YardProduction WHERE BatchPeriod = '" & _thisYearPeriod & "'"
            lcl_sql_string = lcl_sql_string & " AND " & lcl_query_criteria
            ' The yard totals are the denominators for the yield percentages and for net sales per
            ' unit.
            lcl_this_twigs_yard = CInt(Val(DatabaseModule.QueryString(lcl_sql_string)))
            '
            ' yard twigs, last year
            lcl_sql_string = "SELECT SUM (" & _lastYearTwigsColumn & ") AS [Last Year Yard Twigs] FROM YardProduction WHERE BatchPeriod = '" & _lastYearPeriod & "'"
            lcl_sql_string = lcl_sql_string & " AND " & lcl_query_criteria
            lcl_last_twigs_yard = CInt(Val(DatabaseModule.QueryString(lcl_sql_string)))
            '
            ' yard fractions, this year
            lcl_sql_string = "SELECT SUM (" & _thisYearFractionsColumn & ") AS [This Year Yard Fractions] FROM YardProduction WHERE BatchPeriod = '" & _thisYearPeriod & "'"
            lcl_sql_string = lcl_sql_string & " AND " & lcl_query_criteria
            lcl_this_fracs_yard = CInt(Val(DatabaseModule.QueryString(lcl_sql_string)))
            '
            ' yard fractions, last year
            lcl_sql_string = "SELECT SUM (" & _lastYearFractionsColumn & ") AS [Last Year Yard Fractions] FROM YardProduction WHERE BatchPeriod = '" & _lastYearPeriod & "'"
            lcl_sql_string = lcl_sql_string & " AND " & lcl_query_criteria
            lcl_last_fracs_yard = CInt(Val(DatabaseModule.QueryString(lcl_sql_string)))
            '
            ' eliminate divide by zero errors
            Dim lcl_this_twigs_pct As Double = 0
            Dim lcl_last_twigs_pct As Double = 0
            Dim lcl_this_fracs_pct As Double = 0
            Dim lcl_last_fracs_pct As Double = 0
            '
            ' populate fields
            If lcl_this_twigs_yard <> 0 Then
                ' The / operator on two Integers returns a Double, so nothing is truncated: 450
                ' produced against 500 yard gives 450 / 500 * 100 = 90.0.
                lcl_this_twigs_pct = lcl_this_twigs / lcl_this_twigs_yard * 100
            End If
            '
            If lcl_last_twigs_yard <> 0 Then
                lcl_last_twigs_pct = lcl_last_twigs / lcl_last_twigs_yard * 100
            End If
            '
            If lcl_this_fracs_yard <> 0 Then
                lcl_this_fracs_pct = lcl_this_fracs / lcl_this_fracs_yard * 100
            End If
            '
            If lcl_last_fracs_yard <> 0 Then
                lcl_last_fracs_pct = lcl_last_fracs / lcl_last_fracs_yard * 100
            End If
            '
            Dim lcl_twigs_pct_delta As Double = lcl_this_twigs_pct - lcl_last_twigs_pct
            Dim lcl_fracs_pct_delta As Double = lcl_this_fracs_pct - lcl_last_fracs_pct
            '
            ' add yield row
            dtrNew = ReportData.SummaryTable.NewRow

            dtrNew.Item("TColumn") = "Twigs"
            dtrNew.Item("CYearVal") = Format(lcl_this_twigs_pct, AppState.AmountFormat)
            dtrNew.Item("PYearVal") = Format(lcl_last_twigs_pct, AppState.AmountFormat)
            dtrNew.Item("DeltaVal") = Format(lcl_twigs_pct_delta, AppState.AmountFormat)
            dtrNew.Item("MulchVal") = Format(lcl_this_fracs_pct, AppState.AmountFormat)
            dtrNew.Item("LastMulchVal") = Format(lcl_last_fracs_pct, AppState.AmountFormat)
            dtrNew.Item("MDeltaVal") = Format(lcl_fracs_pct_delta, AppState.AmountFormat)
            ' All three rows carry RowKind.GPNS, and the first two share the label Twigs, so in
            ' this code only their order tells the yield row from the gross profit row.
            dtrNew.Item("GPNSFlag") = RowKind.GPNS

            ReportData.SummaryTable.Rows.Add(dtrNew)

            Dim lcl_twigs_gp_amt As Double
            Dim lcl_last_twigs_gp_amt As Double
            Dim lcl_mulch_gp_amt As Double
            Dim lcl_last_mulch_gp_amt As Double

            ' Gross Profits ---------------------------------------------------
            lcl_sql_string = "SELECT SUM (" & _thisYearTwigsColumn & ") AS [This Year Twigs] FROM GrossProfit WHERE BatchPeriod = '" & _thisYearPeriod & "'"
            lcl_sql_string = lcl_sql_string & " AND " & lcl_query_criteria
            ' Unlike the Val calls above, CDbl throws on a string that is not a number. That jumps
            ' to the Catch block after the yield row has already been added, and that row stays in
            ' SummaryTable.
            lcl_twigs_gp_amt = CDbl(DatabaseModule.QueryString(lcl_sql_string))

            lcl_sql_string = "SELECT SUM (" & _lastYearTwigsColumn & ") AS [Last Year Twigs] FROM GrossProfit WHERE BatchPeriod = '" & _lastYearPeriod & "'"
            lcl_sql_string = lcl_sql_string & " AND " & lcl_query_criteria
            lcl_last_twigs_gp_amt = CDbl(DatabaseModule.QueryString(lcl_sql_string))

            lcl_sql_string = "SELECT SUM (" & _thisYearFractionsColumn & ") AS [This Year Fractions] FROM GrossProfit WHERE BatchPeriod = '" & _thisYearPeriod & "'"
            lcl_sql_string = lcl_sql_string & " AND " & lcl_query_criteria
            lcl_mulch_gp_amt = CDbl(DatabaseModule.QueryString(lcl_sql_string))

            lcl_sql_string = "SELECT SUM (" & _lastYearFractionsColumn & ") AS [Last Year Fractions] FROM GrossProfit WHERE BatchPeriod = '" & _lastYearPeriod & "'"
            lcl_sql_string = lcl_sql_string & " AND " & lcl_query_criteria
            lcl_last_mulch_gp_amt = CDbl(DatabaseModule.QueryString(lcl_sql_string))

            'mulch
            Dim lcl_mulch_gp As Double = 0
            Dim lcl_last_mulch_gp As Double = 0
            '
            'twigs
            Dim lcl_twigs_gp As Double = 0
            Dim lcl_last_twigs_gp As Double = 0
            '
            If lcl_twigs_gp_amt > 0 And lcl_this_twigs > 0 Then
                lcl_twigs_gp = lcl_twigs_gp_amt / lcl_this_twigs
            End If

            If lcl_last_twigs_gp_amt > 0 And lcl_last_twigs > 0 Then
                lcl_last_twigs_gp = lcl_last_twigs_gp_amt / lcl_last_twigs
            End If

            If lcl_mulch_gp_amt > 0 And lcl_this_fracs > 0 Then
                lcl_mulch_gp = lcl_mulch_gp_amt / lcl_this_fracs
            End If

            If lcl_last_mulch_gp_amt > 0 And lcl_last_fracs > 0 Then
                lcl_last_mulch_gp = lcl_last_mulch_gp_amt / lcl_last_fracs
            End If
            '
            Dim lcl_delta_gp_twigs As Double = (lcl_twigs_gp) - lcl_last_twigs_gp
            Dim lcl_delta_gp_mulch As Double = lcl_mulch_gp - lcl_last_mulch_gp
            '
            ' add gross profit row
            dtrNew = ReportData.SummaryTable.NewRow

            dtrNew.Item("TColumn") = "Twigs"
            dtrNew.Item("CYearVal") = Format(lcl_twigs_gp, AppState.AmountFormat)
            dtrNew.Item("PYearVal") = Format(lcl_last_twigs_gp, AppState.AmountFormat)
            dtrNew.Item("DeltaVal") = Format(lcl_delta_gp_twigs, AppState.AmountFormat)
            dtrNew.Item("MulchVal") = Format(lcl_mulch_gp, AppState.AmountFormat)
            dtrNew.Item("LastMulchVal") = Format(lcl_last_mulch_gp, AppState.AmountFormat)
            dtrNew.Item("MDeltaVal") = Format(lcl_delta_gp_mulch, AppState.AmountFormat)
            dtrNew.Item("GPNSFlag") = RowKind.GPNS

            ReportData.SummaryTable.Rows.Add(dtrNew)

            ' Net Sales -------------------------------------------------------
            'mulch
            Dim lcl_mulch_ns As Double = 0
            Dim lcl_last_mulch_ns As Double = 0
            '
            'twigs
            Dim lcl_twigs_ns As Double = 0
            Dim lcl_last_twigs_ns As Double = 0
            '
            If _thisYearTwigsNetSales > 0 And lcl_this_twigs_yard > 0 Then
                lcl_twigs_ns = _thisYearTwigsNetSales / lcl_this_twigs_yard
            End If

            If _lastYearTwigsNetSales > 0 And lcl_last_twigs_yard > 0 Then
                lcl_last_twigs_ns = _lastYearTwigsNetSales / lcl_last_twigs_yard
            End If

            If _thisYearMulchNetSales > 0 And lcl_this_fracs_yard > 0 Then
                lcl_mulch_ns = _thisYearMulchNetSales / lcl_this_fracs_yard
            End If

            If _lastYearMulchNetSales > 0 And lcl_last_fracs_yard > 0 Then
                lcl_last_mulch_ns = _lastYearMulchNetSales / lcl_last_fracs_yard
            End If
            '
            Dim lcl_delta_ns_twigs As Double = (lcl_twigs_ns) - lcl_last_twigs_ns
            Dim lcl_delta_ns_mulch As Double = lcl_mulch_ns - lcl_last_mulch_ns
            '
            ' add net sales row
            '
            dtrNew = ReportData.SummaryTable.NewRow

            ' Only this row's label carries AppState.AppName; the other two use the fixed word
            ' Twigs.
            dtrNew.Item("TColumn") = "Net Sales " & AppState.AppName
            dtrNew.Item("CYearVal") = Format(lcl_twigs_ns, AppState.AmountFormat)
            dtrNew.Item("PYearVal") = Format(lcl_last_twigs_ns, AppState.AmountFormat)
            dtrNew.Item("DeltaVal") = Format(lcl_delta_ns_twigs, AppState.AmountFormat)
            dtrNew.Item("MulchVal") = Format(lcl_mulch_ns, AppState.AmountFormat)
            dtrNew.Item("LastMulchVal") = Format(lcl_last_mulch_ns, AppState.AmountFormat)
            dtrNew.Item("MDeltaVal") = Format(lcl_delta_ns_mulch, AppState.AmountFormat)
            dtrNew.Item("GPNSFlag") = RowKind.GPNS

            ReportData.SummaryTable.Rows.Add(dtrNew)

        Catch ex As Exception
            ' _errorPrefix is prefixed to the section name in the error report.
            AppState.HandleError(_errorPrefix & "Monthly Sales", ex.Message, "")
        Finally
            ' Runs on success and failure alike and drops the last row reference; rows already
            ' added stay in the table.
            dtrNew = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Applies PrimaryFont to six named field objects in bacf. An exception from any lookup or
    ''' ApplyFont call skips the remaining fields and is reported under Fit Fonts to Available
    ''' Space.
    ''' </summary>
    Private Sub FitFontsToSpace()

        Try
            bacu.FindFieldObject("lblT", bacf).ApplyFont(AppState.PrimaryFont)
            bacu.FindFieldObject("lblMulch", bacf).ApplyFont(AppState.PrimaryFont)
            bacu.FindFieldObject("lblPTons", bacf).ApplyFont(AppState.PrimaryFont)
            bacu.FindFieldObject("lblLYTons", bacf).ApplyFont(AppState.PrimaryFont)
            bacu.FindFieldObject("lblPTonsMulch", bacf).ApplyFont(AppState.PrimaryFont)
            bacu.FindFieldObject("lblLYTonsMulch", bacf).ApplyFont(AppState.PrimaryFont)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "Fit Fonts to Available Space", ex.Message, "")
        End Try
    End Sub

End Class
