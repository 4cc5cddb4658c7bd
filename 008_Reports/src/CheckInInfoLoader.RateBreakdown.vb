' Reads an item's stay periods from the database and builds, for each period, a base rate, net
' amount, tax and fee, stored in BaseRates, NetRates, TaxRates and FeeRates under the period's
' start key. The outer reader supplies the periods, and a second command runs on the same
' connection for each day or hour to fetch rate, tax and fee rows. When no rows exist for a day,
' values come from the in-memory _extraLabels, _aliases and _labelById dictionaries instead.
' PeriodStart and PeriodEnd are left set for RecordQuote, which reads these dictionaries back and
' so depends on an earlier BuildStatistics call.
Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' Fills BaseRates, NetRates, TaxRates and FeeRates with one entry per period, keyed by the
    ''' period start. Fills _history with one entry per day, or per hour. chkFirstDayBalance
    ''' selects hourly pricing. chkCumulative False turns every in-memory rate, tax and fee
    ''' fallback into 0, while database rows still apply. chkMergeMuliplePeriods puts amtPerItem
    ''' in place of the amount of the period at the cutoff. Failures are reported through
    ''' HandleError, not thrown.
    ''' </summary>
    Public Sub BuildStatistics(itemID As String, amtPerItem As Double, dtFrom As DateTime, dtTo As DateTime, dtFromTime As DateTime, dtToTime As DateTime,
                               chkCumulative As Boolean, chkFirstDayBalance As Boolean, chkMergeMuliplePeriods As Boolean, Optional logical As String = "", Optional numPeriods As Integer = -1, Optional chkConsecutive As Boolean = False, Optional dtNewFromdate As Date = Nothing)
        ' boolFirstRow marks the first reader row, where dtLastDate and PeriodEnd are seeded.
        ' booltry records whether database rows exist for the date being priced, either fromDate
        ' or its server date. It is recomputed separately for rates, taxes and fees on every night
        ' or hour.
        Dim boolFirstRow, booltry As Boolean
        ' The per-period figures (dblRateAmount, dblNetAmount, dblTax, dblFee, dblBaseRate) are
        ' reset at the top of each reader row. dblTotal is never reset, so it keeps adding over
        ' every period of the call. dblRate, dblTaxValue and dblFeeValue hold one night's or one
        ' hour's values before they are folded into the period figures.
        Dim dblBaseRate, dblAmount, dblDbRate, dblTaxValue, dblFeeValue, dblRateAmount, dblRate, dblTotal, dblNetAmount, dblTax, dblFee As Double
        ' dtLastDate is the date carried between fallback lookups. It starts at the first row's
        ' date, moves to the current day whenever a fallback dictionary holds that day, and is the
        ' second choice for later days that have no entry. fromDate advances night by night, or
        ' day by day in the hourly path, while PeriodStart stays as the period's key.
        Dim fromDate, fromTime, dtLastDate, dtCutoff, dtCurrentDate, dtBusinessDate, toDate As DateTime
        ' intNights and intHours give each row's loop length and the divisor that splits the row
        ' amount into equal shares. intRateCount counts the nights or hours that found a positive
        ' rate, and is used for the average at the end of each period.
        Dim i, intRateCount, intCounter, intNights, intHours, intTotalDays As Integer
        ' strqueryMonitoring is reused for the outer query and for every per-day child query. Each
        ' use overwrites it completely before it is assigned to a command. strExcludeDate is the
        ' marker written into _history for the current day; an empty value means no row or
        ' fallback was skipped.
        Dim strqueryMonitoring As String = ""
        Dim strExcludeDate As String = ""
        ' cmdQuery drives the outer reader for the whole call. cmdChild is reused for every rate,
        ' tax and fee lookup, with its text and parameters replaced each time. Because the outer
        ' reader stays open throughout, cmdChild always runs while another result set is active on
        ' the same connection.
        Dim cmdQuery As New SqlClient.SqlCommand()
        Dim cmdChild As New SqlClient.SqlCommand()
        Dim dtrItem As SqlClient.SqlDataReader = Nothing
        ' The empty instance is replaced by the result of LoadDescriptionsByKey before it is first
        ' read.
        Dim QuantityPerDay As New Dictionary(Of Integer, String)
        ' A new adapter is built around cmdChild for each child query and disposed right after its
        ' Fill. Only the DataTable it filled is used afterwards.
        Dim dtAdpControl As SqlClient.SqlDataAdapter = Nothing
        Try
            Dim intDay As Integer
            ' These tables are created once per multi-night period and cleared before each fill.
            ' Fill appends rows, so without the Clear one night's rows would be summed again on
            ' the next night.
            Dim dtRates, dtTaxes, dtFees As DataTable
            Dim intRow As Integer
            Dim dtRatesSplit, dtTaxesSplit, dtFeesSplit As DataTable
            Dim intRowSplit As Integer
            ' dtNowTime holds only a time of day, rebuilt from the hour and minute as text.
            ' dtBusinessDateTime joins that time to the business date, again by converting text.
            Dim dtNowTime, dtBusinessDateTime As DateTime
            Dim intHourCounter As Integer
            ' Every stamp is date digits, then the formatted hour and minute, then a fixed suffix.
            ' String order matches time order only while all stamps are built the same way.
            Dim strBusinessStamp, strFromStamp, strUntilStamp, strToStamp, strFirstStamp As String
            Dim dtNow As DateTime
            Dim dtHourRates, dtHourTaxes As DataTable
            Dim intHourRow As Integer

            ' Each call creates fresh dictionaries. References taken from an earlier call keep
            ' that call's results.
            BaseRates = New Dictionary(Of Integer, Double)
            NetRates = New Dictionary(Of Integer, Double)
            _history = New Dictionary(Of Integer, String)
            TaxRates = New Dictionary(Of Integer, Double)
            FeeRates = New Dictionary(Of Integer, Double)
            ' These dictionaries were just created, so the Clear calls leave them as they already
            ' are: empty.
            BaseRates.Clear()
            NetRates.Clear()
            _history.Clear()
            TaxRates.Clear()
            FeeRates.Clear()
            ' Both reader loops test this flag, so it must be True before whichever branch runs.
            boolFirstRow = True
            ' intCounter counts days from 1 across all periods of the call. It is compared
            ' with each row's limit column and with ScanCount and FailCount.
            intCounter = 1
            ' QuantityPerDay holds excluded ids: any rate, tax or fee row whose id is a key is
            ' skipped. The keys -1, -2 and -3 switch off the in-memory rate, tax and fee
            ' fallbacks.
            QuantityPerDay = AppState.LoadDescriptionsByKey(itemID)

            ' False prices each period night by night, keyed by date. True prices hour by
            ' hour, keyed by date and hour.
            If Not chkFirstDayBalance Then
                ' In consecutive mode dtNewFromdate is written into the command text as a
                ' FormatDate string rather than bound as a parameter, so the text differs for each
                ' start date. Otherwise a fixed query text is used.
                If chkConsecutive Then
                    strqueryMonitoring = ResourceStrings.StringTable.GetString2(97700) & DateFormatting.FormatDate(CStr(dtNewFromdate), False, True, True) & ResourceStrings.StringTable.GetString2(97704)
                Else
                    strqueryMonitoring = ResourceStrings.StringTable.GetString2(97708)
                End If
                ' For one value of logical an extra clause is appended. A separate comparison of
                ' logical below decides whether CompanyId and numPeriods are bound, so the two
                ' tests have to match for the placeholders and the bound parameters to agree.
                If logical = ResourceStrings.StringTable.GetString2(97712) Then
                    strqueryMonitoring &= ResourceStrings.StringTable.GetString2(97716)
                End If
                ' This clause is appended last on every daily path, after the optional one.
                strqueryMonitoring &= ResourceStrings.StringTable.GetString2(97720)
                If chkConsecutive Then
                    ' Consecutive mode starts counting where the skipped days end. Example:
                    ' dtFrom on the 1st and dtNewFromdate on the 4th give intTotalDays = 3 and
                    ' intCounter = 4. Day limits then apply as if three days had already been
                    ' counted.
                    intCounter = CInt(DateDiff(DateInterval.Day, dtFrom.Date, dtNewFromdate.Date))
                    intTotalDays = intCounter
                    intCounter = intCounter + 1
                End If
                ' dtCutoff is the last business date. When dtFromTime falls on or before
                ' ReferenceDate, it is the day before dtFromTime instead. The merge checks
                ' below substitute amtPerItem for the period that covers it.
                dtCutoff = AppState.LastBusinessDate
                ' Example: with ReferenceDate on the 10th and dtFromTime on the 8th, dtCutoff
                ' becomes the 7th. With dtFromTime on the 12th, it stays at LastBusinessDate.
                If dtFromTime.Date <= AppState.ReferenceDate.Date Then
                    dtCutoff = dtFromTime.Date.AddDays(-1)
                End If
                With cmdQuery
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strqueryMonitoring
                    .Parameters.Clear()
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(97724), itemID)
                    If logical = ResourceStrings.StringTable.GetString2(97728) Then
                        ' CompanyId and numPeriods are bound only for this value of logical.
                        ' The command text must then carry their placeholders.
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(97732), CompanyId)
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(97736), numPeriods)
                    End If
                    ' The reader stays open until the Finally block, across every child query
                    ' below.
                    dtrItem = .ExecuteReader
                    While dtrItem.Read
                        If boolFirstRow Then
                            ' PeriodEnd is set only here, from the first row read, and keeps that
                            ' value for the rest of the call. RecordQuote prices its PeriodEnd
                            ' branches from the entry stored under this date.
                            dtLastDate = CDate(dtrItem(ResourceStrings.StringTable.GetString2(97740)))
                            PeriodEnd = dtLastDate
                            ' When the first row's date equals dtFromTime, the stop bound used
                            ' below moves one day later, so rows on that day are still read.
                            If dtLastDate = dtFromTime Then
                                dtFromTime = DateAdd(DateInterval.Day, 1, dtFromTime)
                            End If
                            ' Later rows skip the seeding above, so dtLastDate then changes only
                            ' through the fallback lookups.
                            boolFirstRow = False
                        End If
                        ' Dates are compared as formatted strings. That orders them correctly
                        ' only if FormatDate returns a fixed-width form with the most
                        ' significant part first. The first row dated after dtFromTime ends
                        ' reading and later rows are never read, so this acts as an end bound
                        ' only when rows arrive in ascending date order.
                        If DateFormatting.FormatDate(Format(dtrItem(ResourceStrings.StringTable.GetString2(97744)), AppState.dateFormat), False, True, True) > DateFormatting.FormatDate(CStr(dtFromTime), False, True, True) Then
                            Exit While
                        End If
                        ' The per-period figures start again from zero for each row, so the values
                        ' stored at the end of the loop describe this period alone.
                        dblRateAmount = 0
                        dblNetAmount = 0
                        dblTax = 0
                        dblFee = 0
                        dblBaseRate = 0
                        intRateCount = 0
                        ' fromDate starts at the period's first night and is advanced by the inner
                        ' loops. PeriodStart keeps the row's key column and is what the
                        ' dictionaries are keyed by. A DBNull in any of these columns makes the
                        ' conversion throw, and the Catch ends the build.
                        fromDate = CDate(dtrItem(ResourceStrings.StringTable.GetString2(97748)))
                        PeriodStart = CDate(dtrItem(ResourceStrings.StringTable.GetString2(97752)))
                        intNights = CInt(dtrItem(ResourceStrings.StringTable.GetString2(97756)))
                        dblAmount = CDbl(dtrItem(ResourceStrings.StringTable.GetString2(97760)))
                        ' intTotalDays includes this period's nights before the checks below.
                        ' ScanCount and FailCount are therefore compared with the stay length
                        ' up to the end of this period. Example: periods of 2 and 3 nights
                        ' give 2, then 5.
                        intTotalDays += intNights
                        ' dtBusinessDate is the third choice in every fallback chain. When
                        ' ConfigValue102 is 3, ReferenceDate is used; otherwise LastBusinessDate.
                        If AppState.ConfigValue102 = 3 Then
                            dtBusinessDate = AppState.ReferenceDate
                        Else
                            dtBusinessDate = AppState.LastBusinessDate
                        End If
                        ' Amounts are compared after formatting with AppState.AmountFormat.
                        ' Differences smaller than that format shows do not trigger the
                        ' substitution.
                        If chkMergeMuliplePeriods And fromDate = dtCutoff And Not (Format(dblAmount, AppState.AmountFormat) = Format(amtPerItem, AppState.AmountFormat)) Then
                            ' Example: a period starting on the cutoff with amount 250 and
                            ' amtPerItem 275 is priced at 275. The multi-night test below compares
                            ' against the amount again, so it changes nothing once this line has
                            ' run.
                            dblAmount = amtPerItem
                        End If
                        ' A multi-night period can contain the cutoff without starting on it, so
                        ' it needs this second range test.
                        If intNights > 1 And chkMergeMuliplePeriods Then
                            ' A multi-night period spans the cutoff when it starts on or
                            ' before dtCutoff and its start plus its nights falls after it.
                            ' Example: 3 nights from the 9th with the cutoff on the 10th reach
                            ' the 12th, so the period qualifies.
                            If DateFormatting.FormatDate(CStr(fromDate), False, True, True) <= DateFormatting.FormatDate(CStr(dtCutoff), False, True, True) And DateFormatting.FormatDate(CStr(fromDate.Date.AddDays(intNights)), False, True, True) > DateFormatting.FormatDate(CStr(dtCutoff), False, True, True) And Not (Format(dblAmount, AppState.AmountFormat) = Format(amtPerItem, AppState.AmountFormat)) Then
                                dblAmount = amtPerItem
                            End If
                        End If
                        ' The whole-period path is taken only for multi-night periods that
                        ' IsDateValid rejects, and only while the running day total is within
                        ' both ScanCount and FailCount. A limit of 0 means no limit.
                        ' Everything else is priced night by night in the Else branches.
                        If intNights > 1 And (Not AppState.IsDateValid(fromDate, intNights, intTotalDays) And ((AppState.ScanCount >= intTotalDays Or AppState.ScanCount = 0) And (AppState.FailCount >= intTotalDays Or AppState.FailCount = 0))) Then
                            ' This path also needs no overlapping records in the range and an
                            ' empty QuantityPerDay. With any exclusion present, each night
                            ' goes through the per-night loop, where rows can be filtered out.
                            If Not AppState.HasMultipleRecordsInRange(fromDate, intNights) And QuantityPerDay.Count = 0 Then
                                ' Because this block requires QuantityPerDay to be empty, the rate
                                ' comes from the _extraLabels chain: the day itself, then
                                ' dtLastDate, then the business date, then ReferenceDate.
                                If QuantityPerDay.ContainsKey(-1) Then
                                    strExcludeDate = CStr(fromDate)
                                ElseIf _extraLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True))) Then
                                    ' IIf evaluates both of its arguments. The dictionary
                                    ' lookup therefore runs even when chkCumulative is False
                                    ' and the result is 0. A missing key throws
                                    ' KeyNotFoundException here, and the Catch stops
                                    ' processing.
                                    dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)))))
                                    ' Only a hit on the day itself moves dtLastDate. A later
                                    ' day with no entry of its own reuses this day's value
                                    ' through the dtLastDate branch.
                                    dtLastDate = fromDate
                                ElseIf _extraLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True))) Then
                                    ' Example: with an entry only for the 9th and a period
                                    ' starting on the 10th, dtLastDate still holds the 9th from an
                                    ' earlier hit, so the 10th is priced at the 9th's value.
                                    dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True)))))
                                ElseIf _extraLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True))) Then
                                    ' Days after ReferenceDate take AppState.OffsetY rather
                                    ' than the business date's entry, even though the business
                                    ' date has one.
                                    If fromDate > AppState.ReferenceDate Then
                                        dblRate = CDbl(IIf(Not chkCumulative, 0, AppState.OffsetY))
                                    Else
                                        ' Days on or before ReferenceDate use the business date's
                                        ' own entry.
                                        dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True)))))
                                    End If
                                Else
                                    ' The last fallback indexes by ReferenceDate without
                                    ' checking for the key. If no earlier date matched and
                                    ' ReferenceDate has no entry, the lookup throws and the
                                    ' Catch ends the build.
                                    dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                End If
                                ' The tax chain repeats the rate chain's order. A hit on the day
                                ' itself also moves dtLastDate, which affects the fee test that
                                ' follows.
                                If QuantityPerDay.ContainsKey(-2) Then
                                    strExcludeDate = CStr(fromDate)
                                ElseIf _aliases.ContainsKey(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True))) Then
                                    dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)))))
                                    ' This move is what lets the fee's same-day test below pass
                                    ' for a period whose start has a tax entry but no rate entry.
                                    dtLastDate = fromDate
                                ElseIf _aliases.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True))) Then
                                    dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True)))))
                                ElseIf _aliases.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True))) Then
                                    If fromDate > AppState.ReferenceDate Then
                                        ' The same rule holds for tax: days after
                                        ' ReferenceDate take AppState.DefaultTaxValue.
                                        dblTaxValue = CDbl(IIf(Not chkCumulative, 0, AppState.DefaultTaxValue))
                                    Else
                                        dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True)))))
                                    End If
                                Else
                                    ' As with the rate, this last fallback indexes ReferenceDate
                                    ' without checking that the key exists.
                                    dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                End If
                                If QuantityPerDay.ContainsKey(-3) Then
                                    strExcludeDate = CStr(fromDate)
                                ElseIf _labelById.ContainsKey(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True))) Then
                                    ' This comparison runs before dtLastDate is moved to
                                    ' fromDate below. So the fee is taken only when dtLastDate
                                    ' already equals this day, having been set by the rate or
                                    ' tax lookup above or by the first row. Otherwise the fee
                                    ' is 0.
                                    If DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                        dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)))))
                                    Else
                                        dblFeeValue = 0
                                    End If
                                    ' dtLastDate is moved only after the same-day test above, so
                                    ' this period's own fee hit can pass that test only for later
                                    ' periods that reuse it.
                                    dtLastDate = fromDate
                                ElseIf _labelById.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True))) Then
                                    If DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                        dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True)))))
                                    Else
                                        dblFeeValue = 0
                                    End If
                                ElseIf _labelById.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True))) Then
                                    ' After ReferenceDate the default fee is used instead of the
                                    ' business date's entry, but only when the same-day test
                                    ' passes.
                                    If fromDate > AppState.ReferenceDate Then
                                        If DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                            dblFeeValue = CDbl(IIf(Not chkCumulative, 0, AppState.DefaultFeeValue))
                                        Else
                                            dblFeeValue = 0
                                        End If
                                    ElseIf DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                        dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True)))))
                                    Else
                                        dblFeeValue = 0
                                    End If
                                ElseIf DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                    ' With no entry for the day, for dtLastDate or for the
                                    ' business date, the fee comes from ReferenceDate's entry when
                                    ' the same-day test passes.
                                    dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                Else
                                    dblFeeValue = 0
                                End If
                                ' Values round-trip through Format with AppState.AmountFormat, so
                                ' each stored figure has that format's precision before the
                                ' next step uses it. Example: an amount of 300 at rate 10
                                ' gives 30.
                                dblRateAmount = CDbl(Format(dblAmount * dblRate / 100, AppState.AmountFormat))
                                ' The whole period amount is added at once here, whereas the
                                ' per-night paths add one share per night.
                                dblTotal += dblAmount + dblRateAmount
                                ' dblNetAmount was reset to 0 for this row, so it ends equal to
                                ' the rounded rate amount: 300 at rate 10 gives 30 here too.
                                dblNetAmount = CDbl(Format(dblNetAmount + dblAmount * dblRate / 100, AppState.AmountFormat))
                                ' One tax value covers every night here: 5 per night over 3
                                ' nights gives 15. The fee is taken once per period, not per
                                ' night.
                                dblTax = CDbl(Format(dblTaxValue * intNights, AppState.AmountFormat))
                                dblFee = CDbl(Format(dblFeeValue, AppState.AmountFormat))
                                ' The rate is counted once for the whole period, so the average
                                ' below equals this single rate. Example: a rate of 10 stores 10
                                ' in BaseRates.
                                If dblRate > 0 Then
                                    dblBaseRate += dblRate
                                    intRateCount += 1
                                End If
                                ' Each night gets one _history entry with no exclusion marker.
                                ' Dictionary.Add throws on a date already present, so two
                                ' periods covering the same day stop the build.
                                For intDay = 1 To intNights
                                    _history.Add(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)), "")
                                    ' fromDate walks through the period while PeriodStart stays
                                    ' fixed, so the history keys cover every night but the rate
                                    ' keys cover only the start.
                                    fromDate = DateAdd(DateInterval.Day, 1, fromDate)
                                    ' intCounter keeps counting across periods, so the next
                                    ' period's limit checks see the nights consumed here.
                                    intCounter += 1
                                Next
                            Else
                                ' The per-night path: each night is priced on its own and keeps
                                ' its own exclusion marker.
                                intRow = 0
                                dtRates = New DataTable
                                dtTaxes = New DataTable
                                dtFees = New DataTable
                                For i = 1 To intNights
                                    ' Each night's values start at zero, and its marker starts
                                    ' empty, so nothing carries over from the previous night.
                                    dblRateAmount = 0
                                    dblRate = 0
                                    dblTaxValue = 0
                                    dblFeeValue = 0
                                    dblDbRate = 0
                                    strExcludeDate = ""
                                    ' A day uses its own rows when a record exists for
                                    ' fromDate. Otherwise the date from
                                    ' GetServerDate(fromDate) is tried. dtCurrentDate is the
                                    ' date the query then reads.
                                    If AppState.HasRecordInDateRange(fromDate, 1, 0, 0, 0) Then
                                        ' The check uses the literals 1,0,0 that match the rate
                                        ' query built below.
                                        dtCurrentDate = fromDate
                                        booltry = True
                                    Else
                                        dtCurrentDate = AppState.GetServerDate(fromDate)
                                        If AppState.HasRecordInDateRange(dtCurrentDate, 1, 0, 0, 0) Then
                                            booltry = True
                                        Else
                                            booltry = False
                                        End If
                                    End If
                                    If booltry Then
                                        ' Only rows for dtCurrentDate stay in the table, because
                                        ' Fill appends to whatever it already holds.
                                        dtRates.Clear()
                                        ' The literals written into this query match the first
                                        ' three arguments of the HasRecordInDateRange check
                                        ' above. They are 1,0,0 for rates, 1,1,1 for taxes and
                                        ' 1,1,2 for fees. Change the query and the check
                                        ' together.
                                        strqueryMonitoring = ResourceStrings.StringTable.GetString2(97764) & CStr(1) & ResourceStrings.StringTable.GetString2(97768) & CStr(0) & ResourceStrings.StringTable.GetString2(97772) & CStr(0) & ResourceStrings.StringTable.GetString2(97776)
                                        With cmdChild
                                            .Connection = AppState.DbConnection
                                            .CommandType = CommandType.Text
                                            .CommandText = strqueryMonitoring
                                            .Parameters.Clear()
                                            ' The date is bound as the FormatDate string, not as
                                            ' a DateTime, so matching in the query depends on
                                            ' that format.
                                            .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(97780), DateFormatting.FormatDate(CStr(dtCurrentDate), False, True, True))
                                            ' cmdChild runs on AppState.DbConnection while
                                            ' dtrItem is still open on that same connection.
                                            ' That connection must therefore allow multiple
                                            ' active result sets. If it does not, Fill throws
                                            ' and the Catch ends the whole build.
                                            dtAdpControl = New SqlClient.SqlDataAdapter(cmdChild)
                                            dtAdpControl.Fill(dtRates)
                                            dtAdpControl.Dispose()
                                            ' Every returned row is tested against the day counter
                                            ' and the exclusion keys. Qualifying rows add up; any
                                            ' skipped row marks the day.
                                            For intRow = 0 To dtRates.Rows.Count - 1
                                                ' A row applies when the running day counter is
                                                ' within its limit column (a limit of 0 means no
                                                ' limit) and its id is not a key of QuantityPerDay.
                                                ' A skipped row sets strExcludeDate, which is
                                                ' written into _history for the day.
                                                If (intCounter <= dtRates.Rows(intRow)(ResourceStrings.StringTable.GetString2(97784)) Or dtRates.Rows(intRow)(ResourceStrings.StringTable.GetString2(97788)) = 0) And Not QuantityPerDay.ContainsKey(CInt(dtRates.Rows(intRow)(ResourceStrings.StringTable.GetString2(97792)))) Then
                                                    ' dblDbRate keeps the last qualifying row's rate.
                                                    ' After the loop it serves only as the flag, tested
                                                    ' at the rate count below, that some database rate
                                                    ' applied. Example: rows of 5 and 7 leave dblDbRate
                                                    ' at 7 but add 12 to dblBaseRate.
                                                    dblDbRate = CDbl(dtRates.Rows(intRow)(ResourceStrings.StringTable.GetString2(97796)))
                                                    ' A database rate adds to the net amount as a
                                                    ' percentage of this night's share. Example: 300
                                                    ' over 3 nights at 12 adds 12. It also adds to
                                                    ' dblBaseRate, but dblRate stays 0, so it does not
                                                    ' enter dblRateAmount or dblTotal.
                                                    dblNetAmount += dblAmount / intNights * dblDbRate / 100
                                                    dblBaseRate += dblDbRate
                                                Else
                                                    ' A single skipped row marks the whole day, even if
                                                    ' other rows for that day were applied.
                                                    strExcludeDate = DateFormatting.FormatDate(CStr(fromDate), False, True, True)
                                                End If
                                            Next
                                        End With
                                    ElseIf (AppState.ScanCount = 0 Or intCounter <= AppState.ScanCount) And Not QuantityPerDay.ContainsKey(-1) Then
                                        ' Unlike a database rate, this fallback rate feeds
                                        ' dblRate, and therefore the rate amount and dblTotal.
                                        If _extraLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True))) Then
                                            dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)))))
                                            dtLastDate = fromDate
                                        ElseIf _extraLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True))) Then
                                            dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True)))))
                                        ElseIf _extraLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True))) Then
                                            If fromDate > AppState.ReferenceDate Then
                                                dblRate = CDbl(IIf(Not chkCumulative, 0, AppState.OffsetY))
                                            Else
                                                dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True)))))
                                            End If
                                        Else
                                            dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                        End If
                                    Else
                                        ' A marked night still adds its share of the amount to
                                        ' dblTotal below, with a rate amount of 0.
                                        strExcludeDate = DateFormatting.FormatDate(CStr(fromDate), False, True, True)
                                    End If
                                    ' Taxes use the same fromDate-then-server-date check, with
                                    ' the arguments for taxes.
                                    If AppState.HasRecordInDateRange(fromDate, 1, 1, 1, 0) Then
                                        dtCurrentDate = fromDate
                                        booltry = True
                                    Else
                                        dtCurrentDate = AppState.GetServerDate(fromDate)
                                        If AppState.HasRecordInDateRange(dtCurrentDate, 1, 1, 1, 0) Then
                                            booltry = True
                                        Else
                                            booltry = False
                                        End If
                                    End If
                                    If booltry Then
                                        dtTaxes.Clear()
                                        ' The literals 1,1,1 here match the arguments of the tax
                                        ' check above.
                                        strqueryMonitoring = ResourceStrings.StringTable.GetString2(97800) & CStr(1) & ResourceStrings.StringTable.GetString2(97804) & CStr(1) & ResourceStrings.StringTable.GetString2(97808) & CStr(1) & ""
                                        With cmdChild
                                            .Connection = AppState.DbConnection
                                            .CommandType = CommandType.Text
                                            .CommandText = strqueryMonitoring
                                            .Parameters.Clear()
                                            .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(97812), DateFormatting.FormatDate(CStr(dtCurrentDate), False, True, True))
                                            dtAdpControl = New SqlClient.SqlDataAdapter(cmdChild)
                                            dtAdpControl.Fill(dtTaxes)
                                            dtAdpControl.Dispose()
                                            intRow = 0
                                            ' Qualifying tax rows are summed for the night.
                                            ' Example: rows of 3 and 2 give a tax value of 5.
                                            For intRow = 0 To dtTaxes.Rows.Count - 1
                                                If (intCounter <= dtTaxes.Rows(intRow)(ResourceStrings.StringTable.GetString2(97816)) Or dtTaxes.Rows(intRow)(ResourceStrings.StringTable.GetString2(97820)) = 0) And Not QuantityPerDay.ContainsKey(CInt(dtTaxes.Rows(intRow)(ResourceStrings.StringTable.GetString2(97824)))) Then
                                                    dblTaxValue += dtTaxes.Rows(intRow)(ResourceStrings.StringTable.GetString2(97828))
                                                Else
                                                    strExcludeDate = DateFormatting.FormatDate(CStr(fromDate), False, True, True)
                                                End If
                                            Next
                                        End With
                                    ElseIf (AppState.FailCount = 0 Or intCounter <= AppState.FailCount) And Not QuantityPerDay.ContainsKey(-2) Then
                                        If _aliases.ContainsKey(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True))) Then
                                            dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)))))
                                            dtLastDate = fromDate
                                        ElseIf _aliases.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True))) Then
                                            dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True)))))
                                        ElseIf _aliases.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True))) Then
                                            If fromDate > AppState.ReferenceDate Then
                                                dblTaxValue = CDbl(IIf(Not chkCumulative, 0, AppState.DefaultTaxValue))
                                            Else
                                                dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True)))))
                                            End If
                                        Else
                                            dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                        End If
                                    Else
                                        strExcludeDate = DateFormatting.FormatDate(CStr(fromDate), False, True, True)
                                    End If
                                    ' The fee check uses the arguments 1,1,2, matching the fee
                                    ' query's literals.
                                    If AppState.HasRecordInDateRange(fromDate, 1, 1, 2, 0) Then
                                        dtCurrentDate = fromDate
                                        booltry = True
                                    Else
                                        dtCurrentDate = AppState.GetServerDate(fromDate)
                                        If AppState.HasRecordInDateRange(dtCurrentDate, 1, 1, 2, 0) Then
                                            booltry = True
                                        Else
                                            booltry = False
                                        End If
                                    End If
                                    If booltry Then
                                        dtFees.Clear()
                                        strqueryMonitoring = ResourceStrings.StringTable.GetString2(97832) & CStr(1) & ResourceStrings.StringTable.GetString2(97836) & CStr(1) & ResourceStrings.StringTable.GetString2(97840) & CStr(2) & ""
                                        With cmdChild
                                            .Connection = AppState.DbConnection
                                            .CommandType = CommandType.Text
                                            .CommandText = strqueryMonitoring
                                            .Parameters.Clear()
                                            .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(97844), DateFormatting.FormatDate(CStr(dtCurrentDate), False, True, True))
                                            dtAdpControl = New SqlClient.SqlDataAdapter(cmdChild)
                                            dtAdpControl.Fill(dtFees)
                                            dtAdpControl.Dispose()
                                            intRow = 0
                                            For intRow = 0 To dtFees.Rows.Count - 1
                                                ' Qualifying fee rows are summed for the night in
                                                ' the same way as taxes.
                                                If (intCounter <= dtFees.Rows(intRow)(ResourceStrings.StringTable.GetString2(97848)) Or dtFees.Rows(intRow)(ResourceStrings.StringTable.GetString2(97852)) = 0) And Not QuantityPerDay.ContainsKey(CInt(dtFees.Rows(intRow)(ResourceStrings.StringTable.GetString2(97856)))) Then
                                                    dblFeeValue += dtFees.Rows(intRow)(ResourceStrings.StringTable.GetString2(97860))
                                                Else
                                                    strExcludeDate = DateFormatting.FormatDate(CStr(fromDate), False, True, True)
                                                End If
                                            Next
                                        End With
                                    ElseIf Not QuantityPerDay.ContainsKey(-3) Then
                                        If _labelById.ContainsKey(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True))) Then
                                            If DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                                dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)))))
                                            Else
                                                dblFeeValue = 0
                                            End If
                                            dtLastDate = fromDate
                                        ElseIf _labelById.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True))) Then
                                            If DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                                dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True)))))
                                            Else
                                                dblFeeValue = 0
                                            End If
                                        ElseIf _labelById.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True))) Then
                                            If fromDate > AppState.ReferenceDate Then
                                                If DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                                    dblFeeValue = CDbl(IIf(Not chkCumulative, 0, AppState.DefaultFeeValue))
                                                Else
                                                    dblFeeValue = 0
                                                End If
                                            ElseIf DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                                dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True)))))
                                            Else
                                                dblFeeValue = 0
                                            End If
                                        Else
                                            ' The fee is first taken from ReferenceDate's entry;
                                            ' the same-day test below then either keeps that value
                                            ' or replaces it with 0.
                                            dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                            If DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                                dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                            Else
                                                dblFeeValue = 0
                                            End If
                                        End If
                                    End If
                                    ' Each night carries an equal share of the period amount.
                                    ' Example: 300 over 3 nights at rate 10 gives a share of
                                    ' 100 and a rate amount of 10.
                                    dblRateAmount = CDbl(Format(dblAmount / intNights * dblRate / 100, AppState.AmountFormat))
                                    dblTotal += dblAmount / intNights + dblRateAmount
                                    ' In this branch the net amount is kept unrounded night by
                                    ' night.
                                    dblNetAmount += dblAmount / intNights * dblRate / 100
                                    ' Tax is summed night by night, so a constant 5 over 3
                                    ' nights also gives 15.
                                    dblTax = CDbl(Format(dblTax + dblTaxValue, AppState.AmountFormat))
                                    ' The fee is added only on the first counted day of the
                                    ' whole call. In consecutive mode intCounter starts after
                                    ' the skipped days (4 in the example above), so no fee is
                                    ' added here at all. Later single-night periods get 0.
                                    ' Longer periods keep whatever their first night added.
                                    If intCounter = 1 And dblFeeValue > 0 Then
                                        dblFee = CDbl(Format(dblFee + dblFeeValue, AppState.AmountFormat))
                                    ElseIf intNights = 1 Then
                                        dblFee = 0
                                    End If
                                    ' A night priced from the database has dblRate 0, so it adds
                                    ' only to the count here; its rate was already added to
                                    ' dblBaseRate in the row loop. A night priced from a fallback
                                    ' adds both.
                                    If dblRate > 0 Or dblDbRate > 0 Then
                                        dblBaseRate += dblRate
                                        intRateCount += 1
                                    End If
                                    ' Each night gets one _history entry keyed by its date
                                    ' digits. A date already present throws ArgumentException.
                                    _history.Add(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)), strExcludeDate)
                                    ' The counter and the date advance after the history entry, so
                                    ' the entry is keyed by the night just priced.
                                    intCounter += 1
                                    fromDate = DateAdd(DateInterval.Day, 1, fromDate)
                                Next
                            End If
                        Else
                            ' This branch is reached for single-night periods, dates
                            ' IsDateValid accepts, or stays past ScanCount or FailCount.
                            ' Pricing is the same per-night pricing as above, except that the
                            ' net amount is rounded with its own format string.
                            intRowSplit = 0
                            dtRatesSplit = New DataTable
                            dtTaxesSplit = New DataTable
                            dtFeesSplit = New DataTable
                            ' Each pass prices one night and then writes that night's history
                            ' entry.
                            For i = 1 To intNights
                                dblRateAmount = 0
                                dblRate = 0
                                dblTaxValue = 0
                                dblFeeValue = 0
                                dblDbRate = 0
                                strExcludeDate = ""
                                ' As in the branch above, a record on fromDate takes precedence
                                ' over the server date.
                                If AppState.HasRecordInDateRange(fromDate, 1, 0, 0, 0) Then
                                    dtCurrentDate = fromDate
                                    booltry = True
                                Else
                                    dtCurrentDate = AppState.GetServerDate(fromDate)
                                    If AppState.HasRecordInDateRange(dtCurrentDate, 1, 0, 0, 0) Then
                                        booltry = True
                                    Else
                                        booltry = False
                                    End If
                                End If
                                If booltry Then
                                    ' The table is cleared before each fill so that it holds only
                                    ' this night's rows.
                                    dtRatesSplit.Clear()
                                    strqueryMonitoring = ResourceStrings.StringTable.GetString2(97864) & CStr(1) & ResourceStrings.StringTable.GetString2(97868) & CStr(0) & ResourceStrings.StringTable.GetString2(97872) & CStr(0) & ResourceStrings.StringTable.GetString2(97876)
                                    With cmdChild
                                        .Connection = AppState.DbConnection
                                        .CommandType = CommandType.Text
                                        .CommandText = strqueryMonitoring
                                        .Parameters.Clear()
                                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(97880), DateFormatting.FormatDate(CStr(dtCurrentDate), False, True, True))
                                        dtAdpControl = New SqlClient.SqlDataAdapter(cmdChild)
                                        dtAdpControl.Fill(dtRatesSplit)
                                        dtAdpControl.Dispose()
                                        For intRowSplit = 0 To dtRatesSplit.Rows.Count - 1
                                            ' A row applies within its day limit (0 means no
                                            ' limit) and when its id is not excluded.
                                            If (intCounter <= dtRatesSplit.Rows(intRowSplit)(ResourceStrings.StringTable.GetString2(97884)) Or dtRatesSplit.Rows(intRowSplit)(ResourceStrings.StringTable.GetString2(97888)) = 0) And Not QuantityPerDay.ContainsKey(CInt(dtRatesSplit.Rows(intRowSplit)(ResourceStrings.StringTable.GetString2(97892)))) Then
                                                dblDbRate = CDbl(dtRatesSplit.Rows(intRowSplit)(ResourceStrings.StringTable.GetString2(97896)))
                                                dblNetAmount += dblAmount / intNights * dblDbRate / 100
                                                dblBaseRate += dblDbRate
                                            Else
                                                strExcludeDate = DateFormatting.FormatDate(CStr(fromDate), False, True, True)
                                            End If
                                        Next
                                    End With
                                ElseIf (AppState.ScanCount = 0 Or intCounter <= AppState.ScanCount) And Not QuantityPerDay.ContainsKey(-1) Then
                                    If _extraLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True))) Then
                                        dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)))))
                                        dtLastDate = fromDate
                                    ElseIf _extraLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True))) Then
                                        dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True)))))
                                    ElseIf _extraLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True))) Then
                                        If fromDate > AppState.ReferenceDate Then
                                            dblRate = CDbl(IIf(Not chkCumulative, 0, AppState.OffsetY))
                                        Else
                                            dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True)))))
                                        End If
                                    Else
                                        dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                    End If
                                Else
                                    ' A marked night keeps a rate of 0 but still writes its marker
                                    ' into _history.
                                    strExcludeDate = DateFormatting.FormatDate(CStr(fromDate), False, True, True)
                                End If
                                If AppState.HasRecordInDateRange(fromDate, 1, 1, 1, 0) Then
                                    dtCurrentDate = fromDate
                                    booltry = True
                                Else
                                    dtCurrentDate = AppState.GetServerDate(fromDate)
                                    If AppState.HasRecordInDateRange(dtCurrentDate, 1, 1, 1, 0) Then
                                        booltry = True
                                    Else
                                        booltry = False
                                    End If
                                End If
                                If booltry Then
                                    dtTaxesSplit.Clear()
                                    ' The literals 1,1,1 match the tax check arguments above.
                                    strqueryMonitoring = ResourceStrings.StringTable.GetString2(97900) & CStr(1) & ResourceStrings.StringTable.GetString2(97904) & CStr(1) & ResourceStrings.StringTable.GetString2(97908) & CStr(1) & ""
                                    With cmdChild
                                        .Connection = AppState.DbConnection
                                        .CommandType = CommandType.Text
                                        .CommandText = strqueryMonitoring
                                        .Parameters.Clear()
                                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(97912), DateFormatting.FormatDate(CStr(dtCurrentDate), False, True, True))
                                        dtAdpControl = New SqlClient.SqlDataAdapter(cmdChild)
                                        dtAdpControl.Fill(dtTaxesSplit)
                                        dtAdpControl.Dispose()
                                        intRowSplit = 0
                                        For intRowSplit = 0 To dtTaxesSplit.Rows.Count - 1
                                            If (intCounter <= dtTaxesSplit.Rows(intRowSplit)(ResourceStrings.StringTable.GetString2(97916)) Or dtTaxesSplit.Rows(intRowSplit)(ResourceStrings.StringTable.GetString2(97920)) = 0) And Not QuantityPerDay.ContainsKey(CInt(dtTaxesSplit.Rows(intRowSplit)(ResourceStrings.StringTable.GetString2(97924)))) Then
                                                ' Qualifying tax rows are summed into this night's
                                                ' tax value.
                                                dblTaxValue += dtTaxesSplit.Rows(intRowSplit)(ResourceStrings.StringTable.GetString2(97928))
                                            Else
                                                strExcludeDate = DateFormatting.FormatDate(CStr(fromDate), False, True, True)
                                            End If
                                        Next
                                    End With
                                ElseIf (AppState.FailCount = 0 Or intCounter <= AppState.FailCount) And Not QuantityPerDay.ContainsKey(-2) Then
                                    If _aliases.ContainsKey(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True))) Then
                                        dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)))))
                                        dtLastDate = fromDate
                                    ElseIf _aliases.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True))) Then
                                        dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True)))))
                                    ElseIf _aliases.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True))) Then
                                        If fromDate > AppState.ReferenceDate Then
                                            dblTaxValue = CDbl(IIf(Not chkCumulative, 0, AppState.DefaultTaxValue))
                                        Else
                                            dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True)))))
                                        End If
                                    Else
                                        dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                    End If
                                Else
                                    ' A night past FailCount, or with -2 excluded, is marked and
                                    ' its tax stays 0.
                                    strExcludeDate = DateFormatting.FormatDate(CStr(fromDate), False, True, True)
                                End If
                                If AppState.HasRecordInDateRange(fromDate, 1, 1, 2, 0) Then
                                    dtCurrentDate = fromDate
                                    booltry = True
                                Else
                                    dtCurrentDate = AppState.GetServerDate(fromDate)
                                    If AppState.HasRecordInDateRange(dtCurrentDate, 1, 1, 2, 0) Then
                                        booltry = True
                                    Else
                                        booltry = False
                                    End If
                                End If
                                If booltry Then
                                    dtFeesSplit.Clear()
                                    ' The literals 1,1,2 match the fee check arguments above.
                                    strqueryMonitoring = ResourceStrings.StringTable.GetString2(97932) & CStr(1) & ResourceStrings.StringTable.GetString2(97936) & CStr(1) & ResourceStrings.StringTable.GetString2(97940) & CStr(2) & ""
                                    With cmdChild
                                        .Connection = AppState.DbConnection
                                        .CommandType = CommandType.Text
                                        .CommandText = strqueryMonitoring
                                        .Parameters.Clear()
                                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(97944), DateFormatting.FormatDate(CStr(dtCurrentDate), False, True, True))
                                        dtAdpControl = New SqlClient.SqlDataAdapter(cmdChild)
                                        dtAdpControl.Fill(dtFeesSplit)
                                        dtAdpControl.Dispose()
                                        intRowSplit = 0
                                        For intRowSplit = 0 To dtFeesSplit.Rows.Count - 1
                                            If (intCounter <= dtFeesSplit.Rows(intRowSplit)(ResourceStrings.StringTable.GetString2(97948)) Or dtFeesSplit.Rows(intRowSplit)(ResourceStrings.StringTable.GetString2(97952)) = 0) And Not QuantityPerDay.ContainsKey(CInt(dtFeesSplit.Rows(intRowSplit)(ResourceStrings.StringTable.GetString2(97956)))) Then
                                                ' Qualifying fee rows are summed for the night.
                                                dblFeeValue += dtFeesSplit.Rows(intRowSplit)(ResourceStrings.StringTable.GetString2(97960))
                                            Else
                                                strExcludeDate = DateFormatting.FormatDate(CStr(fromDate), False, True, True)
                                            End If
                                        Next
                                    End With
                                ElseIf Not QuantityPerDay.ContainsKey(-3) Then
                                    If _labelById.ContainsKey(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True))) Then
                                        If DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                            dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)))))
                                        Else
                                            dblFeeValue = 0
                                        End If
                                        dtLastDate = fromDate
                                    ElseIf _labelById.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True))) Then
                                        If DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                            dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True)))))
                                        Else
                                            dblFeeValue = 0
                                        End If
                                    ElseIf _labelById.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True))) Then
                                        If fromDate > AppState.ReferenceDate Then
                                            If DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                                dblFeeValue = CDbl(IIf(Not chkCumulative, 0, AppState.DefaultFeeValue))
                                            Else
                                                dblFeeValue = 0
                                            End If
                                        ElseIf DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                            dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True)))))
                                        Else
                                            dblFeeValue = 0
                                        End If
                                    ElseIf DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) Then
                                        dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                    Else
                                        dblFeeValue = 0
                                    End If
                                End If
                                ' Example: 200 over 2 nights at rate 5 gives a share of 100 and a
                                ' rate amount of 5.
                                dblRateAmount = CDbl(Format(dblAmount / intNights * dblRate / 100, AppState.AmountFormat))
                                dblTotal += dblAmount / intNights + dblRateAmount
                                ' The net amount is rounded here with a resource format, not
                                ' with AppState.AmountFormat.
                                dblNetAmount = CDbl(Format(dblNetAmount + dblAmount / intNights * dblRate / 100, ResourceStrings.StringTable.GetString2(97964)))
                                ' Tax adds up night by night with AmountFormat rounding at each
                                ' step.
                                dblTax = CDbl(Format(dblTax + dblTaxValue, AppState.AmountFormat))
                                ' The same first-day rule applies: only intCounter 1 adds a fee,
                                ' and a single-night period otherwise stores 0.
                                If intCounter = 1 And dblFeeValue > 0 Then
                                    dblFee = CDbl(Format(dblFee + dblFeeValue, AppState.AmountFormat))
                                ElseIf intNights = 1 Then
                                    dblFee = 0
                                End If
                                If dblRate > 0 Or dblDbRate > 0 Then
                                    dblBaseRate += dblRate
                                    intRateCount += 1
                                End If
                                ' The history entry for this night carries any marker set by a
                                ' skipped row or by a limit.
                                _history.Add(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)), strExcludeDate)
                                intCounter += 1
                                fromDate = DateAdd(DateInterval.Day, 1, fromDate)
                            Next
                        End If
                        ' This is the average of the rates counted for the period. Example:
                        ' nights at 10 and 14 give 24 / 2 = 12. With none counted, dblBaseRate
                        ' is stored unchanged.
                        If intRateCount > 0 Then
                            ' The daily average is rounded with a resource format, whereas the
                            ' hourly path rounds with AppState.AmountFormat.
                            dblBaseRate = CDbl(Format(dblBaseRate / intRateCount, ResourceStrings.StringTable.GetString2(97968)))
                        End If
                        ' Each period gets one entry, keyed by its start date digits. Two
                        ' periods starting on the same day make Add throw.
                        BaseRates.Add(CInt(DateFormatting.FormatDate(CStr(PeriodStart), False, True, True)), dblBaseRate)
                        NetRates.Add(CInt(DateFormatting.FormatDate(CStr(PeriodStart), False, True, True)), dblNetAmount)
                        TaxRates.Add(CInt(DateFormatting.FormatDate(CStr(PeriodStart), False, True, True)), dblTax)
                        FeeRates.Add(CInt(DateFormatting.FormatDate(CStr(PeriodStart), False, True, True)), dblFee)
                    End While
                End With
            Else
                ' The hourly path: each row is a span of hours, priced hour by hour and keyed by
                ' date plus hour.
                intHourCounter = 1
                strFirstStamp = ""
                strUntilStamp = ""
                ' The hourly stop point is dtFromTime's date with dtToTime's hour and minute.
                ' Stamps are compared as strings at the stop check, so every stamp must share
                ' the same width and field order.
                strUntilStamp = DateFormatting.FormatDate(CStr(dtFromTime), False, True, True) & Format(dtToTime.Hour, ResourceStrings.StringTable.GetString2(97972)) & Format(dtToTime.Minute, ResourceStrings.StringTable.GetString2(97976)) & ResourceStrings.StringTable.GetString2(97980)
                ' Like the daily query, the text gains an extra clause for one value of logical,
                ' and a separate test of logical binds CompanyId and numPeriods.
                strqueryMonitoring = ResourceStrings.StringTable.GetString2(97984)
                If logical = ResourceStrings.StringTable.GetString2(97988) Then
                    strqueryMonitoring &= ResourceStrings.StringTable.GetString2(97992)
                End If
                With cmdQuery
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strqueryMonitoring
                    .Parameters.Clear()
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(97996), itemID)
                    If logical = ResourceStrings.StringTable.GetString2(98000) Then
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(98004), CompanyId)
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(98008), numPeriods)
                    End If
                    ' As in the daily path, this reader stays open while cmdChild runs for each
                    ' hour.
                    dtrItem = .ExecuteReader
                    While dtrItem.Read
                        If boolFirstRow Then
                            ' dtLastDate and strFirstStamp come from the first row only, so the
                            ' first-period checks below compare each later row with that row.
                            dtLastDate = CDate(dtrItem(ResourceStrings.StringTable.GetString2(98012)))
                            ' This stamp marks the first period's start. Tax and fee below
                            ' accumulate only for the period whose start stamp equals it.
                            strFirstStamp = DateFormatting.FormatDate(CStr(dtLastDate), False, True, True) & Format(dtLastDate.Hour, ResourceStrings.StringTable.GetString2(98016)) & Format(dtLastDate.Minute, ResourceStrings.StringTable.GetString2(98020)) & ResourceStrings.StringTable.GetString2(98024)
                            PeriodEnd = dtLastDate
                            ' When the first row's date equals dtFromTime, the stop stamp is
                            ' rebuilt one day later so that the rows on that day are still read.
                            If dtLastDate = dtFromTime Then
                                dtFromTime = DateAdd(DateInterval.Day, 1, dtFromTime)
                                strUntilStamp = DateFormatting.FormatDate(CStr(dtFromTime), False, True, True) & Format(dtToTime.Hour, ResourceStrings.StringTable.GetString2(97972)) & Format(dtToTime.Minute, ResourceStrings.StringTable.GetString2(97976)) & ResourceStrings.StringTable.GetString2(97980)
                            End If
                            boolFirstRow = False
                        End If
                        dblRateAmount = 0
                        dblNetAmount = 0
                        dblTax = 0
                        dblFee = 0
                        dblBaseRate = 0
                        intRateCount = 0
                        ' fromTime is the hour pointer advanced inside the loop, and toDate is
                        ' used only for the merge range check.
                        fromDate = CDate(dtrItem(ResourceStrings.StringTable.GetString2(98028)))
                        fromTime = CDate(dtrItem(ResourceStrings.StringTable.GetString2(98032)))
                        ' PeriodStart is assigned before the stop test below, so when reading
                        ' stops on a row, PeriodStart keeps that row's value. The daily loop
                        ' assigns it only after its stop test.
                        PeriodStart = CDate(dtrItem(ResourceStrings.StringTable.GetString2(98036)))
                        toDate = CDate(dtrItem(ResourceStrings.StringTable.GetString2(98040)))
                        intHours = CInt(dtrItem(ResourceStrings.StringTable.GetString2(98044)))
                        dblAmount = CDbl(dtrItem(ResourceStrings.StringTable.GetString2(98048)))
                        ' As in the daily path, ConfigValue102 set to 3 makes ReferenceDate the
                        ' business date for the fallback chains.
                        If AppState.ConfigValue102 = 3 Then
                            dtBusinessDate = AppState.ReferenceDate
                        Else
                            dtBusinessDate = AppState.LastBusinessDate
                        End If
                        If AppSettings.ShowParameters Then
                            ' With ShowParameters set, "now" is rebuilt from today's date and
                            ' the current time and then shifted by ApplyTimeOffset. Otherwise
                            ' the local clock's hour and minute are used.
                            dtNow = CDate(Format(Now.Date, AppState.dateFormat) & ResourceStrings.StringTable.GetString2(98052) & Format(Now, AppState.ShortTimePattern))
                            dtNow = AppState.ApplyTimeOffset(dtNow)
                            ' Only the hour and minute survive into dtNowTime, so any seconds are
                            ' dropped before the stamps are built.
                            dtNowTime = CDate(CStr(dtNow.Hour) & ResourceStrings.StringTable.GetString2(98056) & CStr(dtNow.Minute) & ResourceStrings.StringTable.GetString2(98060))
                        Else
                            dtNowTime = CDate(CStr(Now.Hour) & ResourceStrings.StringTable.GetString2(98064) & CStr(Now.Minute) & ResourceStrings.StringTable.GetString2(98068))
                        End If
                        dtBusinessDateTime = CDate(CStr(dtBusinessDate) & ResourceStrings.StringTable.GetString2(98072) & CStr(dtNowTime))
                        ' This stamp is the business date combined with the current clock
                        ' time. The merge check below uses it to find the period in progress.
                        strBusinessStamp = DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True) & Format(dtNowTime.Hour, ResourceStrings.StringTable.GetString2(98076)) & Format(dtNowTime.Minute, ResourceStrings.StringTable.GetString2(98080)) & ResourceStrings.StringTable.GetString2(98084)
                        ' The start and end stamps take the hour and minute from fromDate and
                        ' toDate, so those columns must carry times for the merge range test to
                        ' work.
                        strFromStamp = DateFormatting.FormatDate(CStr(fromDate), False, True, True) & Format(fromDate.Hour, ResourceStrings.StringTable.GetString2(98088)) & Format(fromDate.Minute, ResourceStrings.StringTable.GetString2(98092)) & ResourceStrings.StringTable.GetString2(98096)
                        strToStamp = DateFormatting.FormatDate(CStr(toDate), False, True, True) & Format(toDate.Hour, ResourceStrings.StringTable.GetString2(98100)) & Format(toDate.Minute, ResourceStrings.StringTable.GetString2(98104)) & ResourceStrings.StringTable.GetString2(98108)
                        ' Hourly reading stops at the first period starting at or after the
                        ' stop stamp. Later rows are not read.
                        If strFromStamp >= strUntilStamp Then
                            Exit While
                        End If
                        ' In merge mode, a period whose start and end stamps enclose the
                        ' business stamp takes amtPerItem when its own amount differs at
                        ' AmountFormat precision. Both ends of the range count as inside.
                        If chkMergeMuliplePeriods And strBusinessStamp >= strFromStamp And strBusinessStamp <= strToStamp And Not (Format(dblAmount, AppState.AmountFormat) = Format(amtPerItem, AppState.AmountFormat)) Then
                            ' Example: with the business stamp inside a row running from 09:00 to
                            ' 13:00 and amounts 120 against 150, the row is priced at 150.
                            dblAmount = amtPerItem
                        End If
                        ' Each pass prices one hour, taking amount / intHours as its share.
                        For i = 1 To intHours
                            dblRateAmount = 0
                            dblRate = 0
                            dblTaxValue = 0
                            dblFeeValue = 0
                            dblDbRate = 0
                            strExcludeDate = ""
                            ' Rates are looked up by fromDate, not by the hour, so every hour on
                            ' the same day reads the same rows.
                            If AppState.HasRecordInDateRange(fromDate, 1, 0, 0, 0) Then
                                dtCurrentDate = fromDate
                                booltry = True
                            Else
                                dtCurrentDate = AppState.GetServerDate(fromDate)
                                If AppState.HasRecordInDateRange(dtCurrentDate, 1, 0, 0, 0) Then
                                    booltry = True
                                Else
                                    booltry = False
                                End If
                            End If
                            intHourRow = 0
                            ' A new table is created for every hour, so no rows carry over from
                            ' the previous hour.
                            dtHourRates = New DataTable
                            If booltry Then
                                dtHourRates.Clear()
                                strqueryMonitoring = ResourceStrings.StringTable.GetString2(98112) & CStr(1) & ResourceStrings.StringTable.GetString2(98116) & CStr(0) & ResourceStrings.StringTable.GetString2(98120) & CStr(0) & ResourceStrings.StringTable.GetString2(98124)
                                With cmdChild
                                    .CommandText = strqueryMonitoring
                                    .CommandType = CommandType.Text
                                    .Connection = AppState.DbConnection
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(98128), DateFormatting.FormatDate(CStr(dtCurrentDate), False, True, True))
                                    dtAdpControl = New SqlClient.SqlDataAdapter(cmdChild)
                                    dtAdpControl.Fill(dtHourRates)
                                    dtAdpControl.Dispose()
                                    For intHourRow = 0 To dtHourRates.Rows.Count - 1
                                        ' A row applies within its limit on intCounter, which
                                        ' counts days here, not hours.
                                        If ((intCounter <= dtHourRates.Rows(intHourRow)(ResourceStrings.StringTable.GetString2(98132)) Or dtHourRates.Rows(intHourRow)(ResourceStrings.StringTable.GetString2(98136)) = 0) = True) And Not QuantityPerDay.ContainsKey(CInt(dtHourRates.Rows(intHourRow)(ResourceStrings.StringTable.GetString2(98140)))) Then
                                            dblDbRate = CDbl(dtHourRates.Rows(intHourRow)(ResourceStrings.StringTable.GetString2(98144)))
                                            ' Each hour carries amount / intHours. Example: 120
                                            ' over 4 hours at a database rate of 10 adds 3.
                                            dblNetAmount += dblAmount / intHours * dblDbRate / 100
                                            dblBaseRate += dblDbRate
                                        Else
                                            strExcludeDate = DateFormatting.FormatDate(CStr(fromDate), False, True, True)
                                        End If
                                    Next
                                End With
                            ElseIf (AppState.ScanCount = 0 Or intCounter <= AppState.ScanCount) And Not QuantityPerDay.ContainsKey(-1) Then
                                If _extraLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True))) Then
                                    dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)))))
                                    dtLastDate = fromDate
                                ElseIf _extraLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True))) Then
                                    dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True)))))
                                ElseIf _extraLabels.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True))) Then
                                    If fromDate > AppState.ReferenceDate Then
                                        dblRate = CDbl(IIf(Not chkCumulative, 0, AppState.OffsetY))
                                    Else
                                        dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True)))))
                                    End If
                                Else
                                    dblRate = CDbl(IIf(Not chkCumulative, 0, _extraLabels(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                End If
                            End If
                            ' Taxes follow the same fromDate-then-server-date check, with the tax
                            ' arguments.
                            dtHourTaxes = New DataTable
                            If AppState.HasRecordInDateRange(fromDate, 1, 1, 1, 0) Then
                                dtCurrentDate = fromDate
                                booltry = True
                            Else
                                dtCurrentDate = AppState.GetServerDate(fromDate)
                                If AppState.HasRecordInDateRange(dtCurrentDate, 1, 1, 1, 0) Then
                                    booltry = True
                                Else
                                    booltry = False
                                End If
                            End If
                            If booltry Then
                                dtHourTaxes.Clear()
                                strqueryMonitoring = ResourceStrings.StringTable.GetString2(98148) & CStr(1) & ResourceStrings.StringTable.GetString2(98152) & CStr(1) & ResourceStrings.StringTable.GetString2(98156) & CStr(1) & ""
                                With cmdChild
                                    .CommandText = strqueryMonitoring
                                    .CommandType = CommandType.Text
                                    .Connection = AppState.DbConnection
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(98160), DateFormatting.FormatDate(CStr(dtCurrentDate), False, True, True))
                                    dtAdpControl = New SqlClient.SqlDataAdapter(cmdChild)
                                    dtAdpControl.Fill(dtHourTaxes)
                                    dtAdpControl.Dispose()
                                    For intHourRow = 0 To dtHourTaxes.Rows.Count - 1
                                        If ((intCounter <= dtHourTaxes.Rows(intHourRow)(ResourceStrings.StringTable.GetString2(98164)) Or dtHourTaxes.Rows(intHourRow)(ResourceStrings.StringTable.GetString2(98168)) = 0) = True) And Not QuantityPerDay.ContainsKey(CInt(dtHourTaxes.Rows(intHourRow)(ResourceStrings.StringTable.GetString2(98172)))) Then
                                            ' Qualifying tax rows are summed for this hour.
                                            dblTaxValue += dtHourTaxes.Rows(intHourRow)(ResourceStrings.StringTable.GetString2(98176))
                                        Else
                                            strExcludeDate = DateFormatting.FormatDate(CStr(fromDate), False, True, True)
                                        End If
                                    Next
                                End With
                            ElseIf (AppState.FailCount = 0 Or intCounter <= AppState.FailCount) And Not QuantityPerDay.ContainsKey(-2) Then
                                If _aliases.ContainsKey(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True))) Then
                                    dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)))))
                                    dtLastDate = fromDate
                                ElseIf _aliases.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True))) Then
                                    dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True)))))
                                ElseIf _aliases.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True))) Then
                                    If fromDate > AppState.ReferenceDate Then
                                        dblTaxValue = CDbl(IIf(Not chkCumulative, 0, AppState.DefaultTaxValue))
                                    Else
                                        dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True)))))
                                    End If
                                Else
                                    dblTaxValue = CDbl(IIf(Not chkCumulative, 0, _aliases(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                End If
                            End If
                            ' The hourly fee fallback has no same-day check. Whether the fee
                            ' counts is decided by the first-period check below.
                            If Not QuantityPerDay.ContainsKey(-3) Then
                                If _labelById.ContainsKey(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True))) Then
                                    ' A hit on the day itself moves dtLastDate here as well, which
                                    ' later hours then reuse.
                                    dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(fromDate), False, True, True)))))
                                    dtLastDate = fromDate
                                ElseIf _labelById.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True))) Then
                                    dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(dtLastDate), False, True, True)))))
                                ElseIf _labelById.ContainsKey(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True))) Then
                                    If fromDate > AppState.ReferenceDate Then
                                        dblFeeValue = CDbl(IIf(Not chkCumulative, 0, AppState.DefaultFeeValue))
                                    Else
                                        dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(dtBusinessDate), False, True, True)))))
                                    End If
                                Else
                                    dblFeeValue = CDbl(IIf(Not chkCumulative, 0, _labelById(CInt(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))))
                                End If
                            End If
                            ' Example: 120 over 4 hours at rate 5 gives a share of 30 and a rate
                            ' amount of 1.5 before AmountFormat rounding.
                            dblRateAmount = CDbl(Format(dblAmount / intHours * dblRate / 100, AppState.AmountFormat))
                            dblTotal += dblAmount / intHours + dblRateAmount
                            ' The net amount is rounded with a resource format at each hour.
                            dblNetAmount = CDbl(Format(dblNetAmount + dblAmount / intHours * dblRate / 100, ResourceStrings.StringTable.GetString2(98180)))
                            ' Tax accumulates only in the first period, and only while
                            ' intCounter is still 1, that is on that period's first day.
                            ' Example: 2 per hour over 3 hours on that day gives 6. Later
                            ' single-hour periods get 0.
                            If strFirstStamp = strFromStamp And intCounter = 1 And dblTaxValue > 0 Then
                                dblTax = CDbl(Format(dblTax + dblTaxValue, AppState.AmountFormat))
                            ElseIf intHours = 1 Then
                                dblTax = 0
                            End If
                            ' The fee accumulates for every hour of the first period, with no
                            ' day condition. Later single-hour periods get 0.
                            If strFirstStamp = strFromStamp And dblFeeValue > 0 Then
                                ' Example: a fee of 4 per hour over a 3-hour first period gives
                                ' 12.
                                dblFee = CDbl(Format(dblFee + dblFeeValue, AppState.AmountFormat))
                            ElseIf intHours = 1 Then
                                dblFee = 0
                            End If
                            ' An hour priced from the database adds only to the count here,
                            ' because its rate was already added to dblBaseRate in the row loop.
                            If dblRate > 0 Or dblDbRate > 0 Then
                                dblBaseRate += dblRate
                                intRateCount += 1
                            End If
                            ' Entries are keyed by the hour of fromTime. Dictionary.Add throws
                            ' if that key is already present.
                            _history.Add(fromTime.Hour, strExcludeDate)
                            intHourCounter += 1
                            ' fromTime steps one hour at a time; the test below compares its date
                            ' with fromDate's to detect a day change.
                            fromTime = fromTime.AddHours(1)
                            ' fromDate and the day counter advance once the hour step puts
                            ' fromTime on a later date. The following hours then read
                            ' that day's rates and limits.
                            If fromDate.Date < fromTime.Date Then
                                intCounter += 1
                                fromDate = DateAdd(DateInterval.Day, 1, fromDate)
                            End If
                        Next
                        If intRateCount > 0 Then
                            ' The hourly average of the counted hours is rounded with
                            ' AppState.AmountFormat.
                            dblBaseRate = CDbl(Format(dblBaseRate / intRateCount, AppState.AmountFormat))
                        End If
                        ' Hourly keys join the start date digits and the formatted hour, so
                        ' CInt must be able to parse and hold the combined number. Two periods
                        ' starting in the same hour make Add throw.
                        BaseRates.Add(CInt(DateFormatting.FormatDate(CStr(PeriodStart), False, True, True) & Format(PeriodStart.Hour, ResourceStrings.StringTable.GetString2(98184))), dblBaseRate)
                        NetRates.Add(CInt(DateFormatting.FormatDate(CStr(PeriodStart), False, True, True) & Format(PeriodStart.Hour, ResourceStrings.StringTable.GetString2(98188))), dblNetAmount)
                        TaxRates.Add(CInt(DateFormatting.FormatDate(CStr(PeriodStart), False, True, True) & Format(PeriodStart.Hour, ResourceStrings.StringTable.GetString2(98192))), dblTax)
                        FeeRates.Add(CInt(DateFormatting.FormatDate(CStr(PeriodStart), False, True, True) & Format(PeriodStart.Hour, ResourceStrings.StringTable.GetString2(98196))), dblFee)
                    End While
                End With
            End If
        Catch ex As Exception
            ' Errors are logged through HandleError and not rethrown. The caller sees the
            ' dictionaries filled up to the failing period.
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(98200), ex.ToString, "")
        Finally
            ' Closing the reader frees AppState.DbConnection for other commands. The
            ' connection itself is not closed here.
            If dtrItem IsNot Nothing Then dtrItem.Close()
            ' Both commands lose their parameters on every exit, including after a failure. The
            ' adapters were already disposed after each Fill.
            cmdQuery.Parameters.Clear()
            cmdChild.Parameters.Clear()
            cmdChild = Nothing
        End Try
    End Sub

End Class
