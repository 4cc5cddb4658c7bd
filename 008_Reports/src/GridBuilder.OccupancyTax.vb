' Works out occupancy tax figures for every row of _historyTable, writes them back into that row,
' and then sets flags on each row from a marker kept for each of its days. A row covers iRateRange
' consecutive days starting at a date column. Rates come either from the in-memory dictionaries
' _codeLabels (percentage), _nameLabels (daily amount) and _adjustmentRates (per stay), keyed by
' an integer form of a date, or from SQL queries on AppState.DbConnection when AppState reports
' records for that day. The sticky date dRateTime, the running day counter iCount and the
' dicUnitDate map carry over from row to row, so rows are handled in table order and each result
' can depend on the rows before it. Any exception ends the whole pass and is passed to
' AppState.HandleError.
#Region "Option Statements"

Option Explicit On

#End Region

#Region "Imports Statements"

Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Enumerations

#End Region

Partial Public Class GridBuilder

#Region "Private Function"

#Region "CalculateOccupancyTax"

    ''' <summary>
    ''' Calculates the occupancy taxes of each row of the history table.
    ''' </summary>
    Private Sub CalculateOccupancyTax()
        '----------------------------------------------------------------------------------
        Dim bMatch As Boolean
        ' True when AppState reports records for the day itself or for its fallback date; it picks
        ' the SQL query path over the dictionary chain for the tax kind being priced.
        Dim bLastDay As Boolean
        Dim dAverageRate As Double
        Dim dTotalRate As Double
        ' Last percentage rate taken from an accepted query row for the current day. It stays 0
        ' when the dictionaries were used, and the average-rate count uses it to tell whether the
        ' day had any rate.
        Dim dQueryRate As Double
        Dim dDailyTax As Double
        Dim dStayTax As Double
        Dim dPercentTax As Double
        Dim dTaxRate As Double
        ' Adds up each row's amount plus its percentage tax across the whole table; it is not
        ' reset per row.
        Dim dGrandTotal As Double
        Dim dTotalPercentTax As Double
        Dim dTotalDailyTax As Double
        Dim dTotalStayTax As Double
        ' The day being priced. It starts at the row's first date and moves forward one day per
        ' iteration, and it stays moved after the row's loop ends.
        Dim dTempTime As Date
        ' Date at which a dictionary last held a rate. It is seeded once from the first row and
        ' afterwards replaced only when the current day itself is found in a dictionary, so later
        ' days without their own entry reuse that date's rates.
        Dim dRateTime As Date
        ' Date actually sent as the query parameter: either the day itself or a fallback date from
        ' GetServerDate or from a scalar query.
        Dim dNewDate As Date
        Dim iDay As Integer
        Dim iRateCount As Integer
        ' One-based index of the day being priced across all rows together, not restarted per row.
        ' For rows of 3 and 2 days, the first row's days are 1 to 3 and the second row's are 4 and
        ' 5; it is compared with ScanCount, FailCount and the day limits in query rows.
        Dim iCount As Integer
        ' Number of days in the current row. The per-day loops run once per day and give each day
        ' dTotalRate / iRateRange of the row amount, so with 0 they do not run at all.
        Dim iRateRange As Integer
        ' Running sum of iRateRange over the rows handled so far, which makes it the global index
        ' of the current row's last day; it feeds IsDateValid and the ScanCount and FailCount
        ' tests.
        Dim iTotalUnit As Integer
        ' When 1, every rate taken from the dictionaries or the AppState defaults becomes 0. Rates
        ' read from query rows are added without looking at it.
        Dim CheckPriceReport As Integer
        ' One entry per priced day, keyed by the integer date. The value is empty, or the day's
        ' formatted date when some rate for that day was rejected. Add throws when the same day is
        ' added twice, so two rows covering one day end the pass through the Catch.
        Dim dicUnitDate As Dictionary(Of Integer, String)
        ' Format string from the string table; every amount passes through Format and CDbl with
        ' it, so stored totals carry its rounding.
        Dim sRateFormat As String = Resources2.StringTable.GetString2(46624)
        Dim sSql As String = ""
        Dim sInvalidDate As String = ""
        ' Keys -1, -2 and -3 stop the dictionary lookup for percentage, daily and per-stay rates.
        ' Any other key is matched against an id column of query rows to reject those rows.
        Dim dicInvalidUnitDate As New Dictionary(Of Integer, String)
        ' A single command reused for every query in the pass; each use sets the connection, text
        ' and type again and clears old parameters.
        Dim SqlCmd As New SqlCommand
        ' Rebuilt around SqlCmd before each Fill.
        Dim SqlAdapter As SqlDataAdapter = Nothing
        '----------------------------------------------------------------------------------

        Try
            ' Each call starts with an empty day map, so days priced by an earlier call cannot
            ' collide with this call's Add calls.
            dicUnitDate = New Dictionary(Of Integer, String)
            dicUnitDate.Clear()

            '----------------------------------------------------------------------------------
            If _label = Resources2.StringTable.GetString2(46628) Then
                CheckPriceReport = CInt(IIf(My.Forms.ReservationForm.chkOccupancyTaxCount.Checked, 0, 1))
            Else
                CheckPriceReport = 0
            End If

            ' Starts at 1 so that the first day of the first row counts as day 1 in every limit
            ' comparison.
            iCount = 1
            ' Makes sure dRateTime is seeded from the first row only; after that, only dictionary
            ' hits move it.
            bMatch = True

            ' Replaces the empty dictionary created in the declarations with the one loaded for
            ' _operatorName; every rejection test below reads this result.
            dicInvalidUnitDate = AppState.LoadDescriptionsByKey(_operatorName)

            ' Writes to shared AppState, so the change outlasts this call. For example, with
            ' ConfigValue102 equal to 3 and ReferenceDate earlier than LastBusinessDate,
            ' LastBusinessDate becomes ReferenceDate, and from then on the last two fallbacks in
            ' every chain look up the same key.
            If AppState.ConfigValue102 = 3 And AppState.ReferenceDate < AppState.LastBusinessDate Then
                AppState.LastBusinessDate = AppState.ReferenceDate
            End If

            ' Each pass prices one row day by day or as a block. dRateTime, iCount, iTotalUnit,
            ' dGrandTotal and dicUnitDate carry over to the next row.
            For i As Integer = 0 To _historyTable.Rows.Count - 1
                If bMatch Then
                    ' The first row's date column seeds dRateTime; CDate throws on DBNull, which
                    ' ends the pass.
                    dRateTime = CDate(_historyTable.Rows(i)(Resources2.StringTable.GetString2(46632)))
                    bMatch = False
                End If

                'initial values before loop
                dPercentTax = 0
                dTotalPercentTax = 0
                dTotalDailyTax = 0
                dTotalStayTax = 0
                dAverageRate = 0
                iRateCount = 0

                ' Start day and day count of the row; CInt and CDate throw on DBNull or on text
                ' that cannot be converted.
                dTempTime = CDate(_historyTable.Rows(i)(Resources2.StringTable.GetString2(46636)))
                iRateRange = CInt(_historyTable.Rows(i)(Resources2.StringTable.GetString2(46640)))
                ' An empty amount column is treated as an amount of 0, so percentage tax for the
                ' row comes out 0 while daily and per-stay amounts still apply.
                If _historyTable.Rows(i)(Resources2.StringTable.GetString2(46644)).ToString = "" Then
                    dTotalRate = 0
                Else
                    dTotalRate = CDbl(_historyTable.Rows(i)(Resources2.StringTable.GetString2(46648)))
                End If
                ' Must run before the condition below, which compares the updated last-day index.
                ' For rows of 3 and then 2 days it becomes 3 and then 5.
                iTotalUnit += iRateRange

                ' The block path needs all of these: more than one day, IsDateValid false for the
                ' span, and both ScanCount and FailCount either 0 (no limit) or at least the row's
                ' last day index. VB And does not short-circuit, so every AppState call here runs
                ' each time. When the test fails, the row goes to the per-day loop at the Else
                ' below, which takes its percentage and daily fallback dates from scalar queries.
                If iRateRange > 1 And Not AppState.IsDateValid(dTempTime, iRateRange, iTotalUnit) And (AppState.ScanCount >= iTotalUnit Or AppState.ScanCount = 0) And (AppState.FailCount >= iTotalUnit Or AppState.FailCount = 0) Then
                    ' When HasMultipleRecordsInRange is false and no rejection keys are loaded,
                    ' the whole row is priced once from the dictionaries. Otherwise each day is
                    ' priced separately, with the query path tried first.
                    If Not AppState.HasMultipleRecordsInRange(dTempTime, iRateRange) And dicInvalidUnitDate.Count = 0 Then
                        'Percentage rate
                        If dicInvalidUnitDate.ContainsKey(-1) Then
                            sInvalidDate = CStr(dTempTime)
                        ElseIf _codeLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True))) Then
                            ' This arm and the ElseIf arms after it form a fallback chain: the
                            ' day's own entry, then dRateTime's entry, then (if LastBusinessDate
                            ' has an entry) AppState.OffsetY for days after ReferenceDate or the
                            ' LastBusinessDate entry, and last the ReferenceDate entry. IIf
                            ' evaluates both of its arms, so the lookup runs even when
                            ' CheckPriceReport is 1.
                            dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, _codeLabels(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True)))))
                            ' Moving dRateTime here changes which key the daily and per-stay
                            ' chains below try second, and whether the per-stay date test passes.
                            dRateTime = dTempTime
                        ElseIf _codeLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True))) Then
                            dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, _codeLabels(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True)))))
                        ElseIf _codeLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True))) Then
                            ' Days after ReferenceDate take the AppState default instead of the
                            ' rate stored for LastBusinessDate.
                            If dTempTime > AppState.ReferenceDate Then
                                dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, AppState.OffsetY))
                            Else
                                dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, _codeLabels(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))))
                            End If
                        Else
                            ' Final fallback. Its key is not checked first, so a missing
                            ' ReferenceDate entry makes the indexer throw and the pass ends in the
                            ' Catch.
                            dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, _codeLabels(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                        End If

                        'Daily amount
                        If dicInvalidUnitDate.ContainsKey(-2) Then
                            sInvalidDate = CStr(dTempTime)
                        ElseIf _nameLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True))) Then
                            ' Same chain as the percentage rate, drawn from _nameLabels and using
                            ' AppState.DefaultDailyTax for days after ReferenceDate.
                            dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, _nameLabels(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True)))))
                            ' A daily hit on the day itself also moves dRateTime, which the
                            ' per-stay date test below relies on.
                            dRateTime = dTempTime
                        ElseIf _nameLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True))) Then
                            dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, _nameLabels(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True)))))
                        ElseIf _nameLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True))) Then
                            If dTempTime > AppState.ReferenceDate Then
                                dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, AppState.DefaultDailyTax))
                            Else
                                dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, _nameLabels(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))))
                            End If
                        Else
                            dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, _nameLabels(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                        End If

                        'Amount per stay
                        If dicInvalidUnitDate.ContainsKey(-3) Then
                            sInvalidDate = CStr(dTempTime)
                        ElseIf _adjustmentRates.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True))) Then
                            ' Per-stay tax is charged only when the day and dRateTime format to
                            ' the same date. Because the two chains above may already have moved
                            ' dRateTime to this day, an entry found in _codeLabels or _nameLabels
                            ' for the day makes this test pass, while a dRateTime still holding an
                            ' older date gives 0 even though an entry exists.
                            If DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, _adjustmentRates(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True)))))
                            Else
                                dStayTax = 0
                            End If
                            ' dRateTime moves only after the date test, so the charge above
                            ' depends on the value it had before this arm.
                            dRateTime = dTempTime
                        ElseIf _adjustmentRates.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True))) Then
                            ' The day's date is not in _adjustmentRates but dRateTime's is; the
                            ' entry is charged only if both format to the same date.
                            If DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, _adjustmentRates(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True)))))
                            Else
                                dStayTax = 0
                            End If
                        ElseIf _adjustmentRates.ContainsKey(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True))) Then
                            ' Days after ReferenceDate take AppState.DefaultStayTax, still only
                            ' when the day matches dRateTime.
                            If dTempTime > AppState.ReferenceDate Then
                                If DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                    dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, AppState.DefaultStayTax))
                                Else
                                    dStayTax = 0
                                End If
                            ElseIf DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, _adjustmentRates(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))))
                            Else
                                dStayTax = 0
                            End If
                        ElseIf DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                            dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, _adjustmentRates(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                        Else
                            dStayTax = 0
                        End If

                        ' Worked example: dTotalRate 300 and dTaxRate 10 give 300 × 10 / 100 = 30,
                        ' and dGrandTotal grows by 330.
                        dPercentTax = CDbl(Format(dTotalRate * dTaxRate / 100, sRateFormat))
                        dGrandTotal += dTotalRate + dPercentTax
                        ' dTotalPercentTax was zeroed for this row, so on the block path it equals
                        ' dPercentTax.
                        dTotalPercentTax = CDbl(Format(dTotalPercentTax + dTotalRate * dTaxRate / 100, sRateFormat))
                        ' The daily amount is multiplied by the number of days: 2 per day over 3
                        ' days gives 6.
                        dTotalDailyTax = CDbl(Format(dDailyTax * iRateRange, sRateFormat))
                        ' The per-stay amount is charged once for the whole row, not per day.
                        dTotalStayTax = CDbl(Format(dStayTax, sRateFormat))
                        ' On the block path a row contributes at most one rate, so its average is
                        ' that rate.
                        If dTaxRate > 0 Then
                            dAverageRate += dTaxRate
                            iRateCount += 1
                        End If

                        ' Every day of the row is still entered in dicUnitDate, with an empty
                        ' marker, and iCount advances so that later rows keep their global day
                        ' numbers.
                        For j As Integer = 1 To iRateRange
                            dicUnitDate.Add(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True)), "")
                            dTempTime = DateAdd(DateInterval.Day, 1, dTempTime)
                            iCount += 1
                        Next
                    Else
                        ' The tables are created once per row and reused for every day, so each
                        ' one is cleared before its Fill.
                        Dim iRow As Integer = 0
                        Dim dtPercent As New DataTable
                        Dim dtDaily As New DataTable
                        Dim dtStay As New DataTable

                        For iDay = 1 To iRateRange
                            ' Per-day reset; an empty sInvalidDate means no rate for this day was
                            ' rejected.
                            dPercentTax = 0
                            dTaxRate = 0
                            dQueryRate = 0
                            dDailyTax = 0
                            dStayTax = 0
                            sInvalidDate = ""

                            'Percentage rate
                            If AppState.HasRecordInDateRange(dTempTime, 1, 0, 0, 0) Then
                                dNewDate = dTempTime
                                bLastDay = True
                            Else
                                dNewDate = AppState.GetServerDate(dTempTime)
                                If AppState.HasRecordInDateRange(dNewDate, 1, 0, 0, 0) Then
                                    bLastDay = True
                                Else
                                    bLastDay = False
                                End If
                            End If

                            If bLastDay Then
                                ' Fill appends to existing rows, so without Clear the previous
                                ' day's rates would be counted again.
                                dtPercent.Clear()
                                sSql = Resources2.StringTable.GetString2(46652)
                                With SqlCmd
                                    .Connection = AppState.DbConnection
                                    .CommandType = CommandType.Text
                                    .CommandText = sSql
                                    ' AddWithValue appends, and SqlCmd is shared, so the
                                    ' parameters from the previous query must be removed first.
                                    .Parameters.Clear()
                                    ' The date is sent in the same formatted form used for the
                                    ' dictionary keys, together with enum values selecting
                                    ' percentage occupancy rates with no frequency.
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(46656), DateFormatting.FormatDate(CStr(dNewDate), False, True, True))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(46660), gEnumTaxType.OccupancyTax)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(46664), gEnumTaxPercentageOrCurrency.IsPercentage)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(46668), gEnumTaxFrequency.NoFrequency)
                                    SqlAdapter = New SqlDataAdapter(SqlCmd)
                                    SqlAdapter.Fill(dtPercent)
                                    For iRow = 0 To dtPercent.Rows.Count - 1
                                        ' A query row counts when iCount does not exceed its limit
                                        ' column or its other compared column is 0, and its id
                                        ' column is not a key of dicInvalidUnitDate; otherwise the
                                        ' day is marked as rejected. Every accepted row adds its
                                        ' share: for a day amount of 100 and accepted rates 8 and
                                        ' 2, the day adds 8 + 2 = 10.
                                        If (iCount <= dtPercent.Rows(iRow)(Resources2.StringTable.GetString2(46672)) Or dtPercent.Rows(iRow)(Resources2.StringTable.GetString2(46676)) = 0) And Not dicInvalidUnitDate.ContainsKey(CInt(dtPercent.Rows(iRow)(Resources2.StringTable.GetString2(46680)))) Then
                                            dQueryRate = CDbl(dtPercent.Rows(iRow)(Resources2.StringTable.GetString2(46684)))
                                            ' Added directly and without rounding. dTaxRate stays
                                            ' 0 on this path, so the per-day total below adds
                                            ' nothing more for this day.
                                            dTotalPercentTax += dTotalRate / iRateRange * dQueryRate / 100
                                            ' The rate enters the average here. Later, dTaxRate
                                            ' (0) is added, but the day is still counted because
                                            ' dQueryRate is above 0.
                                            dAverageRate += dQueryRate
                                        Else
                                            sInvalidDate = DateFormatting.FormatDate(CStr(dTempTime), False, True, True)
                                        End If
                                    Next
                                End With
                            ElseIf (AppState.ScanCount = 0 Or iCount <= AppState.ScanCount) And Not dicInvalidUnitDate.ContainsKey(-1) Then
                                If _codeLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True))) Then
                                    dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, _codeLabels(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True)))))
                                    dRateTime = dTempTime
                                ElseIf _codeLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True))) Then
                                    dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, _codeLabels(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True)))))
                                ElseIf _codeLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True))) Then
                                    If dTempTime > AppState.ReferenceDate Then
                                        dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, AppState.OffsetY))
                                    Else
                                        dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, _codeLabels(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))))
                                    End If
                                Else
                                    dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, _codeLabels(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                End If
                            Else
                                ' The marker is the formatted day, which the flag pass at the end
                                ' compares with a column of the row.
                                sInvalidDate = DateFormatting.FormatDate(CStr(dTempTime), False, True, True)
                            End If

                            'Daily amount
                            If AppState.HasRecordInDateRange(dTempTime, 1, 1, 1, 0) Then
                                dNewDate = dTempTime
                                bLastDay = True
                            Else
                                dNewDate = AppState.GetServerDate(dTempTime)
                                If AppState.HasRecordInDateRange(dNewDate, 1, 1, 1, 0) Then
                                    bLastDay = True
                                Else
                                    bLastDay = False
                                End If
                            End If

                            If bLastDay Then
                                ' Cleared for the same reason as the percentage table: Fill
                                ' appends.
                                dtDaily.Clear()
                                sSql = Resources2.StringTable.GetString2(46688)
                                With SqlCmd
                                    .Connection = AppState.DbConnection
                                    .CommandType = CommandType.Text
                                    .CommandText = sSql
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(46692), DateFormatting.FormatDate(CStr(dNewDate), False, True, True))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(46696), gEnumTaxType.OccupancyTax)
                                    ' Selects occupancy amounts charged per day in currency.
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(46700), gEnumTaxPercentageOrCurrency.IsCurrency)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(46704), gEnumTaxFrequency.TaxPerDay)
                                    SqlAdapter = New SqlDataAdapter(SqlCmd)
                                    SqlAdapter.Fill(dtDaily)
                                    iRow = 0
                                    For iRow = 0 To dtDaily.Rows.Count - 1
                                        ' Same acceptance rule as for percentage rows. Accepted
                                        ' amounts are summed, so two accepted rows of 1.5 and 0.5
                                        ' give a daily amount of 2 for this day.
                                        If (iCount <= dtDaily.Rows(iRow)(Resources2.StringTable.GetString2(46708)) Or dtDaily.Rows(iRow)(Resources2.StringTable.GetString2(46712)) = 0) And Not dicInvalidUnitDate.ContainsKey(CInt(dtDaily.Rows(iRow)(Resources2.StringTable.GetString2(46716)))) Then
                                            dDailyTax += dtDaily.Rows(iRow)(Resources2.StringTable.GetString2(46720))
                                        Else
                                            sInvalidDate = DateFormatting.FormatDate(CStr(dTempTime), False, True, True)
                                        End If
                                    Next
                                End With
                            ElseIf (AppState.FailCount = 0 Or iCount <= AppState.FailCount) And Not dicInvalidUnitDate.ContainsKey(-2) Then
                                If _nameLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True))) Then
                                    dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, _nameLabels(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True)))))
                                    ' As on the block path, a hit on the day itself moves
                                    ' dRateTime before the per-stay section compares dates.
                                    dRateTime = dTempTime
                                ElseIf _nameLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True))) Then
                                    dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, _nameLabels(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True)))))
                                ElseIf _nameLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True))) Then
                                    If dTempTime > AppState.ReferenceDate Then
                                        dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, AppState.DefaultDailyTax))
                                    Else
                                        dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, _nameLabels(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))))
                                    End If
                                Else
                                    dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, _nameLabels(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                End If
                            Else
                                sInvalidDate = DateFormatting.FormatDate(CStr(dTempTime), False, True, True)
                            End If

                            'Amount per stay
                            If AppState.HasRecordInDateRange(dTempTime, 1, 1, 2, 0) Then
                                dNewDate = dTempTime
                                bLastDay = True
                            Else
                                dNewDate = AppState.GetServerDate(dTempTime)
                                If AppState.HasRecordInDateRange(dNewDate, 1, 1, 2, 0) Then
                                    bLastDay = True
                                Else
                                    bLastDay = False
                                End If
                            End If

                            If bLastDay Then
                                dtStay.Clear()
                                sSql = Resources2.StringTable.GetString2(46724)
                                With SqlCmd
                                    .Connection = AppState.DbConnection
                                    .CommandType = CommandType.Text
                                    .CommandText = sSql
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(46728), DateFormatting.FormatDate(CStr(dNewDate), False, True, True))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(46732), gEnumTaxType.OccupancyTax)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(46736), gEnumTaxPercentageOrCurrency.IsCurrency)
                                    ' Selects occupancy amounts charged per stay in currency.
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(46740), gEnumTaxFrequency.TaxPerStay)
                                    SqlAdapter = New SqlDataAdapter(SqlCmd)
                                    SqlAdapter.Fill(dtStay)
                                    iRow = 0
                                    For iRow = 0 To dtStay.Rows.Count - 1
                                        ' Accepted per-stay rows are summed into dStayTax, but
                                        ' that value reaches the row total only under the
                                        ' first-day rule below.
                                        If (iCount <= dtStay.Rows(iRow)(Resources2.StringTable.GetString2(46744)) Or dtStay.Rows(iRow)(Resources2.StringTable.GetString2(46748)) = 0) And Not dicInvalidUnitDate.ContainsKey(CInt(dtStay.Rows(iRow)(Resources2.StringTable.GetString2(46752)))) Then
                                            dStayTax += dtStay.Rows(iRow)(Resources2.StringTable.GetString2(46756))
                                        Else
                                            sInvalidDate = DateFormatting.FormatDate(CStr(dTempTime), False, True, True)
                                        End If
                                    Next
                                End With
                            ElseIf Not dicInvalidUnitDate.ContainsKey(-3) Then
                                If _adjustmentRates.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True))) Then
                                    ' Same date test as on the block path: the entry counts only
                                    ' when the day formats to dRateTime's date.
                                    If DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                        dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, _adjustmentRates(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True)))))
                                    Else
                                        dStayTax = 0
                                    End If
                                    dRateTime = dTempTime
                                ElseIf _adjustmentRates.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True))) Then
                                    If DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                        dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, _adjustmentRates(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True)))))
                                    Else
                                        dStayTax = 0
                                    End If
                                ElseIf _adjustmentRates.ContainsKey(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True))) Then
                                    If dTempTime > AppState.ReferenceDate Then
                                        If DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                            dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, AppState.DefaultStayTax))
                                        Else
                                            dStayTax = 0
                                        End If
                                    ElseIf DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                        dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, _adjustmentRates(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))))
                                    Else
                                        dStayTax = 0
                                    End If
                                ElseIf DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                    dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, _adjustmentRates(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                Else
                                    dStayTax = 0
                                End If
                            End If

                            ' Each day takes an equal share of the row amount: 300 over 3 days is
                            ' 100 per day, and a 10 percent rate gives 10, so dGrandTotal grows by
                            ' 110.
                            dPercentTax = CDbl(Format(dTotalRate / iRateRange * dTaxRate / 100, sRateFormat))
                            dGrandTotal += dTotalRate / iRateRange + dPercentTax
                            ' Running total for the row, rounded after each day; three days of 10
                            ' give 30. Query-path days add 0 here because their tax was added
                            ' directly above.
                            dTotalPercentTax = CDbl(Format(dTotalPercentTax + dTotalRate / iRateRange * dTaxRate / 100, sRateFormat))
                            ' The daily amount is summed day by day; 2 per day over 3 days gives
                            ' 6, the same as the block path.
                            dTotalDailyTax = CDbl(Format(dTotalDailyTax + dDailyTax, sRateFormat))
                            ' The per-stay amount is added only while iCount is 1, which is the
                            ' first day of the whole pass. A one-day row gets 0 otherwise, and
                            ' longer rows keep the 0 set at the row start.
                            If iCount = 1 And dStayTax > 0 Then
                                dTotalStayTax = CDbl(Format(dTotalStayTax + dStayTax, sRateFormat))
                            ElseIf iRateRange = 1 Then
                                dTotalStayTax = 0
                            End If
                            ' A day counts toward the average once if either source gave a rate.
                            ' For example, daily rates 10, 10 and none average 20 / 2 = 10.
                            If dTaxRate > 0 Or dQueryRate > 0 Then
                                dAverageRate += dTaxRate
                                iRateCount += 1
                            End If

                            ' Stores the day's marker for the flag pass. Add throws if an earlier
                            ' row already covered this day.
                            dicUnitDate.Add(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True)), sInvalidDate)
                            iCount += 1
                            ' Advancing after the Add keeps the marker on the day it describes.
                            dTempTime = DateAdd(DateInterval.Day, 1, dTempTime)
                        Next
                    End If
                Else
                    ' Reached when the block conditions fail. It works like the per-day loop
                    ' above, except that the fallback date for percentage and daily rates comes
                    ' from a scalar query.
                    Dim iRateRow As Integer = 0
                    Dim dtPercentRates As New DataTable
                    Dim dtDailyRates As New DataTable
                    Dim dtStayRates As New DataTable

                    For iDay = 1 To iRateRange
                        dPercentTax = 0
                        dTaxRate = 0
                        dQueryRate = 0
                        dDailyTax = 0
                        dStayTax = 0
                        sInvalidDate = ""

                        'Percentage rate
                        If AppState.HasRecordInDateRange(dTempTime, 1, 0, 0, 0) Then
                            dNewDate = dTempTime
                            bLastDay = True
                        Else
                            ' The query takes the formatted day and returns a fallback date. A
                            ' DBNull result makes CDate throw, which ends the pass.
                            sSql = Resources2.StringTable.GetString2(46760)
                            With SqlCmd
                                .Connection = AppState.DbConnection
                                .CommandText = sSql
                                .CommandType = CommandType.Text
                                .Parameters.Clear()
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46764), DateFormatting.FormatDate(CStr(dTempTime), False, True, True))
                                dNewDate = CDate(.ExecuteScalar())
                            End With
                            ' The fallback date is checked the same way as the day itself before
                            ' the query path is chosen.
                            If AppState.HasRecordInDateRange(dNewDate, 1, 0, 0, 0) Then
                                bLastDay = True
                            Else
                                bLastDay = False
                            End If
                        End If

                        If bLastDay Then
                            ' Cleared before Fill so that the previous day's rows are not counted
                            ' again.
                            dtPercentRates.Clear()
                            sSql = Resources2.StringTable.GetString2(46768)
                            With SqlCmd
                                .CommandText = sSql
                                .CommandType = CommandType.Text
                                .Connection = AppState.DbConnection
                                ' Clearing is needed because the shared command still holds the
                                ' scalar query's parameter.
                                .Parameters.Clear()
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46772), DateFormatting.FormatDate(CStr(dNewDate), False, True, True))
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46776), gEnumTaxType.OccupancyTax)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46780), gEnumTaxPercentageOrCurrency.IsPercentage)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46784), gEnumTaxFrequency.NoFrequency)
                                SqlAdapter = New SqlDataAdapter(SqlCmd)
                                SqlAdapter.Fill(dtPercentRates)
                                For iRateRow = 0 To dtPercentRates.Rows.Count - 1
                                    ' Same acceptance rule and per-row share as in the per-day
                                    ' loop above: the limit column against iCount, a zero check
                                    ' and the rejection keys.
                                    If (iCount <= dtPercentRates.Rows(iRateRow)(Resources2.StringTable.GetString2(46788)) Or dtPercentRates.Rows(iRateRow)(Resources2.StringTable.GetString2(46792)) = 0) And Not dicInvalidUnitDate.ContainsKey(CInt(dtPercentRates.Rows(iRateRow)(Resources2.StringTable.GetString2(46796)))) Then
                                        dQueryRate = CDbl(dtPercentRates.Rows(iRateRow)(Resources2.StringTable.GetString2(46800)))
                                        dTotalPercentTax += dTotalRate / iRateRange * dQueryRate / 100
                                        dAverageRate += dQueryRate
                                    Else
                                        sInvalidDate = DateFormatting.FormatDate(CStr(dTempTime), False, True, True)
                                    End If
                                Next
                            End With
                        ElseIf (AppState.ScanCount = 0 Or iCount <= AppState.ScanCount) And Not dicInvalidUnitDate.ContainsKey(-1) Then
                            If _codeLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True))) Then
                                dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, _codeLabels(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True)))))
                                dRateTime = dTempTime
                            ElseIf _codeLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True))) Then
                                dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, _codeLabels(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True)))))
                            ElseIf _codeLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True))) Then
                                If dTempTime > AppState.ReferenceDate Then
                                    dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, AppState.OffsetY))
                                Else
                                    dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, _codeLabels(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))))
                                End If
                            Else
                                dTaxRate = CDbl(IIf(CheckPriceReport = 1, 0, _codeLabels(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                            End If
                        Else
                            sInvalidDate = DateFormatting.FormatDate(CStr(dTempTime), False, True, True)
                        End If

                        'Daily amount
                        If AppState.HasRecordInDateRange(dTempTime, 1, 1, 1, 0) Then
                            dNewDate = dTempTime
                            bLastDay = True
                        Else
                            ' Scalar fallback for the daily amount; it runs its own query even
                            ' when the percentage section has already fetched a fallback for the
                            ' same day.
                            sSql = Resources2.StringTable.GetString2(46804)
                            With SqlCmd
                                .Connection = AppState.DbConnection
                                .CommandType = CommandType.Text
                                .CommandText = sSql
                                .Parameters.Clear()
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46808), DateFormatting.FormatDate(CStr(dTempTime), False, True, True))
                                dNewDate = CDate(.ExecuteScalar())
                            End With
                            If AppState.HasRecordInDateRange(dNewDate, 1, 1, 1, 0) Then
                                bLastDay = True
                            Else
                                bLastDay = False
                            End If
                        End If

                        If bLastDay Then
                            dtDailyRates.Clear()
                            sSql = Resources2.StringTable.GetString2(46812)
                            With SqlCmd
                                .CommandText = sSql
                                .CommandType = CommandType.Text
                                .Connection = AppState.DbConnection
                                .Parameters.Clear()
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46816), DateFormatting.FormatDate(CStr(dNewDate), False, True, True))
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46820), gEnumTaxType.OccupancyTax)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46824), gEnumTaxPercentageOrCurrency.IsCurrency)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46828), gEnumTaxFrequency.TaxPerDay)
                                SqlAdapter = New SqlDataAdapter(SqlCmd)
                                SqlAdapter.Fill(dtDailyRates)
                                iRateRow = 0
                                For iRateRow = 0 To dtDailyRates.Rows.Count - 1
                                    ' Accepted daily rows are summed; rejected ones mark the day.
                                    If (iCount <= dtDailyRates.Rows(iRateRow)(Resources2.StringTable.GetString2(46832)) Or dtDailyRates.Rows(iRateRow)(Resources2.StringTable.GetString2(46836)) = 0) And Not dicInvalidUnitDate.ContainsKey(CInt(dtDailyRates.Rows(iRateRow)(Resources2.StringTable.GetString2(46840)))) Then
                                        dDailyTax += dtDailyRates.Rows(iRateRow)(Resources2.StringTable.GetString2(46844))
                                    Else
                                        sInvalidDate = DateFormatting.FormatDate(CStr(dTempTime), False, True, True)
                                    End If
                                Next
                            End With
                        ElseIf (AppState.FailCount = 0 Or iCount <= AppState.FailCount) And Not dicInvalidUnitDate.ContainsKey(-2) Then
                            If _nameLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True))) Then
                                dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, _nameLabels(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True)))))
                                dRateTime = dTempTime
                            ElseIf _nameLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True))) Then
                                dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, _nameLabels(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True)))))
                            ElseIf _nameLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True))) Then
                                If dTempTime > AppState.ReferenceDate Then
                                    dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, AppState.DefaultDailyTax))
                                Else
                                    dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, _nameLabels(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))))
                                End If
                            Else
                                dDailyTax = CDbl(IIf(CheckPriceReport = 1, 0, _nameLabels(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                            End If
                        Else
                            sInvalidDate = DateFormatting.FormatDate(CStr(dTempTime), False, True, True)
                        End If

                        'Amount per stay
                        If AppState.HasRecordInDateRange(dTempTime, 1, 1, 2, 0) Then
                            dNewDate = dTempTime
                            bLastDay = True
                        Else
                            ' Unlike the two sections above on this path, the per-stay fallback
                            ' date still comes from GetServerDate.
                            dNewDate = AppState.GetServerDate(dTempTime)
                            If AppState.HasRecordInDateRange(dNewDate, 1, 1, 2, 0) Then
                                bLastDay = True
                            Else
                                bLastDay = False
                            End If
                        End If

                        If bLastDay Then
                            dtStayRates.Clear()
                            sSql = Resources2.StringTable.GetString2(46848)
                            With SqlCmd
                                .Connection = AppState.DbConnection
                                .CommandType = CommandType.Text
                                .CommandText = sSql
                                .Parameters.Clear()
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46852), DateFormatting.FormatDate(CStr(dNewDate), False, True, True))
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46856), gEnumTaxType.OccupancyTax)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46860), gEnumTaxPercentageOrCurrency.IsCurrency)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(46864), gEnumTaxFrequency.TaxPerStay)
                                SqlAdapter = New SqlDataAdapter(SqlCmd)
                                SqlAdapter.Fill(dtStayRates)
                                iRateRow = 0
                                For iRateRow = 0 To dtStayRates.Rows.Count - 1
                                    ' Accepted per-stay rows are summed, subject to the first-day
                                    ' rule below.
                                    If (iCount <= dtStayRates.Rows(iRateRow)(Resources2.StringTable.GetString2(46868)) Or dtStayRates.Rows(iRateRow)(Resources2.StringTable.GetString2(46872)) = 0) And Not dicInvalidUnitDate.ContainsKey(CInt(dtStayRates.Rows(iRateRow)(Resources2.StringTable.GetString2(46876)))) Then
                                        dStayTax += dtStayRates.Rows(iRateRow)(Resources2.StringTable.GetString2(46880))
                                    Else
                                        sInvalidDate = DateFormatting.FormatDate(CStr(dTempTime), False, True, True)
                                    End If
                                Next
                            End With
                        ElseIf Not dicInvalidUnitDate.ContainsKey(-3) Then
                            If _adjustmentRates.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True))) Then
                                If DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                    dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, _adjustmentRates(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True)))))
                                Else
                                    dStayTax = 0
                                End If
                                dRateTime = dTempTime
                            ElseIf _adjustmentRates.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True))) Then
                                If DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                    dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, _adjustmentRates(CInt(DateFormatting.FormatDate(CStr(dRateTime), False, True, True)))))
                                Else
                                    dStayTax = 0
                                End If
                            ElseIf _adjustmentRates.ContainsKey(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True))) Then
                                If dTempTime > AppState.ReferenceDate Then
                                    If DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                        dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, AppState.DefaultStayTax))
                                    Else
                                        dStayTax = 0
                                    End If
                                ElseIf DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                    dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, _adjustmentRates(CInt(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))))
                                Else
                                    dStayTax = 0
                                End If
                            ElseIf DateFormatting.FormatDate(CStr(dTempTime), False, True, True) = DateFormatting.FormatDate(CStr(dRateTime), False, True, True) Then
                                dStayTax = CDbl(IIf(CheckPriceReport = 1, 0, _adjustmentRates(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                            Else
                                dStayTax = 0
                            End If
                        End If

                        ' Same per-day arithmetic as the other per-day loop: an equal share of the
                        ' amount times the day's rate.
                        dPercentTax = CDbl(Format(dTotalRate / iRateRange * dTaxRate / 100, sRateFormat))
                        dGrandTotal += dTotalRate / iRateRange + dPercentTax
                        dTotalPercentTax = CDbl(Format(dTotalPercentTax + dTotalRate / iRateRange * dTaxRate / 100, sRateFormat))
                        dTotalDailyTax = CDbl(Format(dTotalDailyTax + dDailyTax, sRateFormat))
                        ' Same first-day rule for per-stay amounts as in the other per-day loop.
                        If iCount = 1 And dStayTax > 0 Then
                            dTotalStayTax = CDbl(Format(dTotalStayTax + dStayTax, sRateFormat))
                        ElseIf iRateRange = 1 Then
                            dTotalStayTax = 0
                        End If
                        If dTaxRate > 0 Or dQueryRate > 0 Then
                            dAverageRate += dTaxRate
                            iRateCount += 1
                        End If

                        ' Adds the day's marker; a day already present makes Add throw.
                        dicUnitDate.Add(CInt(DateFormatting.FormatDate(CStr(dTempTime), False, True, True)), sInvalidDate)
                        iCount += 1
                        dTempTime = DateAdd(DateInterval.Day, 1, dTempTime)
                    Next
                End If

                ' Turns the sum of rates into an average over the counted days; with no counted
                ' days, the 0 set at the row start is written.
                If iRateCount > 0 Then
                    dAverageRate = CDbl(Format(dAverageRate / iRateCount, sRateFormat))
                End If

                ' Each figure is written back to the row being processed; any column missing from
                ' _historyTable makes this throw.
                _historyTable.Rows(i)(Resources2.StringTable.GetString2(46884)) = dTotalPercentTax
                _historyTable.Rows(i)(Resources2.StringTable.GetString2(46888)) = dTotalDailyTax
                _historyTable.Rows(i)(Resources2.StringTable.GetString2(46892)) = dTotalStayTax
                _historyTable.Rows(i)(Resources2.StringTable.GetString2(46896)) = dAverageRate
                ' The total is the sum of the three already-rounded figures and is not rounded
                ' again.
                _historyTable.Rows(i)(Resources2.StringTable.GetString2(46900)) = dTotalPercentTax + dTotalDailyTax + dTotalStayTax
                ' Val yields 0 for empty or non-numeric text. With the first column empty, a
                ' single value is copied; otherwise the two values are summed.
                If _historyTable.Rows(i)(Resources2.StringTable.GetString2(46904)).ToString = "" Then
                    _historyTable.Rows(i)(Resources2.StringTable.GetString2(46908)) = Val(_historyTable.Rows(i)(Resources2.StringTable.GetString2(46912)))
                Else
                    _historyTable.Rows(i)(Resources2.StringTable.GetString2(46916)) = Val(_historyTable.Rows(i)(Resources2.StringTable.GetString2(46920))) + Val(_historyTable.Rows(i)(Resources2.StringTable.GetString2(46924)))
                End If
            Next

            ' Second pass: sets the row's flag columns from the markers after every day of every
            ' row has been entered in dicUnitDate.
            Dim dDate As Date
            For iDay = 0 To _historyTable.Rows.Count - 1
                dDate = CDate(_historyTable.Rows(iDay)(Resources2.StringTable.GetString2(46928)))
                ' Walks day by day from the row's start date to its end date column, inclusive.
                ' Any day in that span that was not entered during pricing makes the dicUnitDate
                ' indexer throw.
                Do While dDate <= CDate(_historyTable.Rows(iDay)(Resources2.StringTable.GetString2(46960)))
                    ' Copies the day's marker into the row, so the last day visited sets the final
                    ' value.
                    _historyTable.Rows(iDay)(Resources2.StringTable.GetString2(46932)) = dicUnitDate(CInt(DateFormatting.FormatDate(CStr(dDate), False, True, True)))
                    If dicUnitDate(CInt(DateFormatting.FormatDate(CStr(dDate), False, True, True))) <> "" Then
                        ' The first marked day decides the flag. If the marker equals the
                        ' formatted value of another date column, the flag is 1 when a third
                        ' column is 0 and 2 otherwise; a marker that does not match gives 2.
                        If dicUnitDate(CInt(DateFormatting.FormatDate(CStr(dDate), False, True, True))) = DateFormatting.FormatDate(CStr(_historyTable.Rows(iDay)(Resources2.StringTable.GetString2(46936))), False, True, True) Then
                            If _historyTable.Rows(iDay)(Resources2.StringTable.GetString2(46940)) = 0 Then
                                _historyTable.Rows(iDay)(Resources2.StringTable.GetString2(46944)) = 1
                            Else
                                _historyTable.Rows(iDay)(Resources2.StringTable.GetString2(46948)) = 2
                            End If
                        Else
                            _historyTable.Rows(iDay)(Resources2.StringTable.GetString2(46952)) = 2
                        End If
                        ' Stops at the first rejected day, so later days of the row cannot
                        ' overwrite its flag.
                        Exit Do
                    Else
                        ' An unmarked day writes 0; if no day of the row is marked, the flag stays
                        ' 0.
                        _historyTable.Rows(iDay)(Resources2.StringTable.GetString2(46956)) = 0
                    End If
                    dDate = DateAdd(DateInterval.Day, 1, dDate)
                Loop
            Next

        Catch ex As Exception
            ' The error is reported with the class prefix and the exception text; nothing from the
            ' failed pass is rolled back in _historyTable or AppState.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(46964), ex.Message, "")
        Finally
            ' Only drops the reference to the last adapter; SqlCmd is left as it is.
            If SqlAdapter IsNot Nothing Then
                SqlAdapter = Nothing
            End If
        End Try
    End Sub

#End Region

#End Region

End Class
