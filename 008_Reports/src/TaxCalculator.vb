' Turns database rows into tax tables: one path fills a summary table for two integer arguments,
' the other builds one review row and one split row per day. FillTaxSummary runs four queries and
' merges their rows through AppendTaxRows. BuildDailyTaxReport runs four queries per day and sends
' qualifying rows through CalculateTaxes, which may call LoadTaxAmounts, to separate net from tax.
' It then divides amounts over the columns that BuildSplitColumns sets up, using SplitAmount.
' SplitAmount reads pStartPeriodDT, so LoadRateTable must run before a daily report. SQL text and
' column names come from StringTable by key, and errors go to AppState.HandleError instead of
' propagating.
Imports Resources2
Imports ELTETIX.Libraries.Enumerations

''' <summary>
''' The only instance state is pStartPeriodDT. Every other value lives in locals or in AppState's
''' shared connection and adapter. The one ordering rule between public members is therefore
''' LoadRateTable before BuildDailyTaxReport.
''' </summary>
Public Class TaxCalculator
    ''' <summary>
    ''' Rate rows loaded by LoadRateTable and filtered by date and column ID in SplitAmount. Until
    ''' LoadRateTable has run this is Nothing, so each SplitAmount call fails on DefaultView,
    ''' reports through HandleError and returns 0. In a split that leaves every column but the last
    ''' at zero, and the last takes the whole remainder.
    ''' </summary>
    Dim pStartPeriodDT As DataTable

    ''' <summary>
    ''' Rebuilds dtAllTaxes from four queries that embed intFD and intSD. Their rows are appended in
    ''' query order: dtSDOR, dtDD, dtSD, then dtFDOR. It returns True once all four are merged. On
    ''' an exception it reports through HandleError and falls out of the Function, so VB returns the
    ''' Boolean default, False. AppendTaxRows handles its own errors, so a True result can still
    ''' come with some rows missing.
    ''' </summary>
    Public Function FillTaxSummary(ByRef dtAllTaxes As DataTable, ByVal intFD As Integer, ByVal intSD As Integer) As Boolean

        Dim dtSD, dtFDOR, dtSDOR, dtDD As DataTable
        Dim strFilterType3C, strFilterType1C, strFilterType2C, strFilterTypes123C, strFilterType6C, strFilterType3D, strFilterType1D, strFilterType2D, strFilterType4, strFilterTypes123, strFilterBase As String
        Dim strSql As String = ""
        Dim strFilterType3B As String
        Dim strFilterType1B As String = ""
        Dim strFilterType2B As String = ""
        Dim strFilterTypes123B, strFilterType6B As String

        strFilterType3B = ""
        strFilterType1C = ""
        strFilterType2C = ""
        strFilterType3C = ""
        strFilterType1D = ""
        strFilterType2D = ""
        strFilterType3D = ""
        strFilterBase = ""
        strFilterType4 = ""

        Try
            ' Each filter fragment is the looked-up text concatenated around intFD, intSD and, for
            ' most fragments, a literal type number. Because both arguments are Integers, their
            ' text is only digits with an optional minus sign. The B, C and D families mirror one
            ' another and each feeds a different query below.
            strFilterBase = StringTable.GetString2(256168) & intFD & StringTable.GetString2(256172) & intSD & StringTable.GetString2(256176)
            strFilterType4 = StringTable.GetString2(256180) & 4 & StringTable.GetString2(256184) & intFD & StringTable.GetString2(256188) & intSD & StringTable.GetString2(256192)
            ' The fragment carrying types 1, 2 and 3 together is spliced into the first query
            ' twice. The B and C variants of this combined fragment are each used twice in their
            ' own queries as well.
            strFilterTypes123 = StringTable.GetString2(256196) & 1 & StringTable.GetString2(256200) & 2 & StringTable.GetString2(256204) & 3 & StringTable.GetString2(256208) & intFD & StringTable.GetString2(256212) & intSD & StringTable.GetString2(256216)
            strFilterTypes123B = StringTable.GetString2(256220) & 1 & StringTable.GetString2(256224) & 2 & StringTable.GetString2(256228) & 3 & StringTable.GetString2(256232) & intFD & StringTable.GetString2(256236) & intSD & StringTable.GetString2(256240)
            strFilterType6B = StringTable.GetString2(256244) & 6 & StringTable.GetString2(256248) & intFD & StringTable.GetString2(256252) & intSD & StringTable.GetString2(256256)
            strFilterTypes123C = StringTable.GetString2(256276) & 1 & StringTable.GetString2(256280) & 2 & StringTable.GetString2(256284) & 3 & StringTable.GetString2(256288) & intFD & StringTable.GetString2(256292) & intSD & StringTable.GetString2(256296)
            strFilterType6C = StringTable.GetString2(256300) & 6 & StringTable.GetString2(256304) & intFD & StringTable.GetString2(256308) & intSD & StringTable.GetString2(256312)
            ' The single-type fragments for 1, 2 and 3 are built separately per query family
            ' because each family wraps the number in different looked-up text. Changing one
            ' family does not affect the others.
            strFilterType1B = StringTable.GetString2(256332) & 1 & StringTable.GetString2(256336) & intFD & StringTable.GetString2(256340) & intSD & StringTable.GetString2(256344)
            strFilterType2B = StringTable.GetString2(256348) & 2 & StringTable.GetString2(256352) & intFD & StringTable.GetString2(256356) & intSD & StringTable.GetString2(256360)
            strFilterType3B = StringTable.GetString2(256364) & 3 & StringTable.GetString2(256368) & intFD & StringTable.GetString2(256372) & intSD & StringTable.GetString2(256376)
            strFilterType1C = StringTable.GetString2(256380) & 1 & StringTable.GetString2(256384) & intFD & StringTable.GetString2(256388) & intSD & StringTable.GetString2(256392)
            strFilterType2C = StringTable.GetString2(256396) & 2 & StringTable.GetString2(256400) & intFD & StringTable.GetString2(256404) & intSD & StringTable.GetString2(256408)
            strFilterType3C = StringTable.GetString2(256412) & 3 & StringTable.GetString2(256416) & intFD & StringTable.GetString2(256420) & intSD & StringTable.GetString2(256424)
            strFilterType1D = StringTable.GetString2(256428) & 1 & StringTable.GetString2(256432) & intFD & StringTable.GetString2(256436) & intSD & StringTable.GetString2(256440)
            strFilterType2D = StringTable.GetString2(256444) & 2 & StringTable.GetString2(256448) & intFD & StringTable.GetString2(256452) & intSD & StringTable.GetString2(256456)
            strFilterType3D = StringTable.GetString2(256460) & 3 & StringTable.GetString2(256464) & intFD & StringTable.GetString2(256468) & intSD & StringTable.GetString2(256472)

            ' The first query combines the base filter, the type-4 fragment and the combined
            ' type-1-2-3 fragment. It repeats both integers at its end, and its rows become the
            ' first block in dtAllTaxes.
            strSql = StringTable.GetString2(256476) & strFilterBase & StringTable.GetString2(256480) & strFilterType4 & StringTable.GetString2(256484) & strFilterTypes123 & StringTable.GetString2(256488) & strFilterTypes123 & StringTable.GetString2(256492) & intFD & StringTable.GetString2(256496) & intSD & StringTable.GetString2(256500)
            dtSDOR = New DataTable
            dtSDOR.Rows.Clear()
            ' Every query overwrites AppState.SqlAdapter with a new adapter on the shared
            ' connection. Fill opens the connection if it is closed and closes it again
            ' afterwards, so callers need not open it first.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtSDOR)

            ' The second query splices in intFD and intSD directly, then the type-1, 2 and 3 B
            ' fragments, and then the combined and type-6 B fragments twice each.
            strSql = StringTable.GetString2(256504) & intFD & StringTable.GetString2(256508) & intSD & StringTable.GetString2(256512) & strFilterType1B & StringTable.GetString2(256516) & strFilterType2B & StringTable.GetString2(256520) & strFilterType3B & StringTable.GetString2(256524) & strFilterTypes123B & StringTable.GetString2(256528) & strFilterTypes123B & StringTable.GetString2(256532) & strFilterType6B & StringTable.GetString2(256536) & strFilterType6B & StringTable.GetString2(256540) & intFD & StringTable.GetString2(256544) & intSD & StringTable.GetString2(256548)
            dtDD = New DataTable
            dtDD.Rows.Clear()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtDD)

            ' The third query has the same shape as the second but uses the C fragment family, so
            ' its columns must match what AppendTaxRows expects from the other sources.
            strSql = StringTable.GetString2(256552) & intFD & StringTable.GetString2(256556) & intSD & StringTable.GetString2(256560) & strFilterType1C & StringTable.GetString2(256564) & strFilterType2C & StringTable.GetString2(256568) & strFilterType3C & StringTable.GetString2(256572) & strFilterTypes123C & StringTable.GetString2(256576) & strFilterTypes123C & StringTable.GetString2(256580) & strFilterType6C & StringTable.GetString2(256584) & strFilterType6C & StringTable.GetString2(256588) & intFD & StringTable.GetString2(256592) & intSD & StringTable.GetString2(256596)
            dtSD = New DataTable
            dtSD.Rows.Clear()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtSD)

            ' The fourth query uses only the D single-type fragments plus the two integers, and
            ' its rows are appended last.
            strSql = StringTable.GetString2(256600) & strFilterType1D & StringTable.GetString2(256604) & strFilterType2D & StringTable.GetString2(256608) & strFilterType3D & StringTable.GetString2(256612) & intFD & StringTable.GetString2(256616) & intSD & StringTable.GetString2(256620)
            dtFDOR = New DataTable
            dtFDOR.Rows.Clear()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtFDOR)

            ' The caller's table is cleared only after all four queries have filled. If any query
            ' throws, dtAllTaxes keeps its previous rows untouched instead of being left half
            ' built.
            dtAllTaxes.Rows.Clear()
            AppendTaxRows(dtSDOR, dtAllTaxes)
            AppendTaxRows(dtDD, dtAllTaxes)
            AppendTaxRows(dtSD, dtAllTaxes)
            AppendTaxRows(dtFDOR, dtAllTaxes)
            Return True
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(256624) & ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Copies each row of dtSource into a new row of dtTarget, mapping nineteen columns by name.
    ''' The source column names and the target column names are looked up separately. Only rows are
    ''' added, so dtTarget must already carry the target columns.
    ''' </summary>
    Private Sub AppendTaxRows(ByVal dtSource As DataTable, ByRef dtTarget As DataTable)
        Dim drNew As DataRow
        Dim intRow As Integer

        Try
            ' With an empty source the loop body never runs and dtTarget is left unchanged.
            For intRow = 0 To dtSource.Rows.Count - 1
                drNew = dtTarget.NewRow()
                drNew(StringTable.GetString2(256628)) = dtSource.Rows(intRow)(StringTable.GetString2(256632))
                drNew(StringTable.GetString2(256636)) = dtSource.Rows(intRow)(StringTable.GetString2(256640))
                drNew(StringTable.GetString2(256644)) = dtSource.Rows(intRow)(StringTable.GetString2(256648))
                drNew(StringTable.GetString2(256652)) = dtSource.Rows(intRow)(StringTable.GetString2(256656))
                drNew(StringTable.GetString2(256660)) = dtSource.Rows(intRow)(StringTable.GetString2(256664))
                drNew(StringTable.GetString2(256668)) = dtSource.Rows(intRow)(StringTable.GetString2(256672))
                drNew(StringTable.GetString2(256676)) = dtSource.Rows(intRow)(StringTable.GetString2(256680))
                drNew(StringTable.GetString2(256684)) = dtSource.Rows(intRow)(StringTable.GetString2(256688))
                drNew(StringTable.GetString2(256692)) = dtSource.Rows(intRow)(StringTable.GetString2(256696))
                drNew(StringTable.GetString2(256700)) = dtSource.Rows(intRow)(StringTable.GetString2(256704))
                drNew(StringTable.GetString2(256708)) = dtSource.Rows(intRow)(StringTable.GetString2(256712))
                drNew(StringTable.GetString2(256716)) = dtSource.Rows(intRow)(StringTable.GetString2(256720))
                drNew(StringTable.GetString2(256724)) = dtSource.Rows(intRow)(StringTable.GetString2(256728))
                drNew(StringTable.GetString2(256732)) = dtSource.Rows(intRow)(StringTable.GetString2(256736))
                drNew(StringTable.GetString2(256740)) = dtSource.Rows(intRow)(StringTable.GetString2(256744))
                drNew(StringTable.GetString2(256748)) = dtSource.Rows(intRow)(StringTable.GetString2(256752))
                drNew(StringTable.GetString2(256756)) = dtSource.Rows(intRow)(StringTable.GetString2(256760))
                drNew(StringTable.GetString2(256764)) = dtSource.Rows(intRow)(StringTable.GetString2(256768))
                drNew(StringTable.GetString2(256772)) = dtSource.Rows(intRow)(StringTable.GetString2(256776))
                ' A row is added only after all nineteen assignments succeed. If a column is
                ' missing or a value does not fit, the exception is caught below. That row is
                ' dropped, rows added earlier stay, and the remaining source rows are skipped.
                dtTarget.Rows.Add(drNew)
            Next
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(256780) & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' For each day from dtSince to dtUntil, this runs four queries and folds qualifying rows into
    ''' eighteen totals and a net total. It divides amounts from the first three queries across
    ''' split columns. The day ends with one row added to dtReview and one to dtSplit, and the
    ''' progress bar advances by one. It returns True when the loop completes. On an exception it
    ''' returns False, and rows for the days already processed stay in both tables.
    ''' </summary>
    Public Function BuildDailyTaxReport(ByRef dtReview As DataTable, ByRef dtSplit As DataTable, ByVal dtSince As Date, ByVal dtUntil As Date, ByRef pbStatus As ProgressBar) As Boolean
        Dim dtQ3, dtQ4, dtQ1 As DataTable
        Dim datCurrent As Date
        Dim dtQ2 As DataTable
        Dim intDays As Integer = 0
        Dim intProgress As Integer = 0
        Dim strSql As String = ""
        Dim strQ1Types As String = ""
        Dim strQ2Types As String = ""
        Dim strQ2Type6 As String = ""
        Dim strQ2Type5 As String = ""
        Dim strQ3Types As String = ""
        Dim strQ3Type6 As String = ""
        Dim strQ3Type5 As String = ""
        Dim strQ1Type1 As String = ""
        Dim strQ1Type2 As String = ""
        Dim strQ1Type3 As String = ""
        Dim strQ2Type1 As String = ""
        Dim strQ2Type2 As String = ""
        Dim strQ2Type3 As String = ""
        Dim strQ3Type1 As String = ""
        Dim strQ3Type2 As String = ""
        Dim strQ3Type3 As String = ""
        Dim strQ4Type1 As String = ""
        Dim strQ4Type2 As String = ""
        Dim strQ4Type3 As String = ""
        Dim strQ1ExtraA As String = ""
        Dim strQ1ExtraB As String = ""
        Dim strQ1ExtraC As String = ""
        Dim strQ1ExtraD As String = ""
        Dim strQ1ExtraE As String = ""
        Dim strQ2ExtraA As String = ""
        Dim strQ2ExtraB As String = ""
        Dim strQ2ExtraC As String = ""
        Dim strQ2ExtraD As String = ""

        Try
            Dim dtColumns As DataTable
            Dim dblSplit() As Double
            Dim dblTot1, dblTot2, dblTot3, dblTot4, dblTot5, dblTot6, dblTot7, dblTot8, dblTot9, dblTot10, dblTot11, dblTot12, dblTot13, dblTot14, dblTot15, dblTot16, dblTot17, dblTot18 As Double
            Dim dblNetTotal, dblAmount, dblPart, dblPartSum, dblTaxRate As Double
            Dim drSummary, drSplit As DataRow
            Dim intTypeID, intColIndex As Integer
            Dim intRowQ1, intRowQ2, intRowQ3, intRowQ4 As Integer
            Dim intCol, intIdx As Integer
            Dim dblNetQ1, dblNetQ2, dblNetQ3, dblNetQ4 As Double

            ' The split columns are taken from the month and year of dtSince only, because
            ' BuildSplitColumns is called once before the loop.
            datCurrent = dtSince
            dtReview.Rows.Clear()
            ' Because dtSplit is ByRef, the caller's variable is pointed at a fresh table and the
            ' table it held before is left as it was. dtReview, by contrast, is only cleared, so
            ' the caller must supply it with the columns written at the end of each day.
            dtSplit = New DataTable
            dtColumns = New DataTable
            BuildSplitColumns(datCurrent.Date, dtSplit, dtColumns)

            ' The end date is capped at AppState.ReferenceDate. If that date is earlier than
            ' dtSince, the loop never runs and both tables come back without rows.
            If dtUntil > AppState.ReferenceDate Then
                dtUntil = AppState.ReferenceDate
            End If

            ' This counts the days inclusively. For example, the 1st to the 10th gives DateDiff 9
            ' plus 1, which is 10, so Maximum becomes 14. The bar advances once per day, so it
            ' stops at 10 out of 14 before it is hidden.
            intDays = CInt(DateDiff(DateInterval.Day, dtSince, dtUntil) + 1)
            pbStatus.Maximum = intDays + 4
            pbStatus.Minimum = 0
            pbStatus.Show()

            ' datCurrent keeps any time of day carried by dtSince, and the loop compares it with
            ' dtUntil including time. Each fragment below embeds datCurrent formatted by
            ' DateFormatting.FormatDate, so all four queries are rebuilt for every day.
            Do While datCurrent <= dtUntil
                strQ1Types = StringTable.GetString2(256784) & 1 & StringTable.GetString2(256788) & 2 & StringTable.GetString2(256792) & 3 & StringTable.GetString2(256796) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256800)
                strQ2Types = StringTable.GetString2(256804) & 1 & StringTable.GetString2(256808) & 2 & StringTable.GetString2(256812) & 3 & StringTable.GetString2(256816) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256820)
                strQ2Type6 = StringTable.GetString2(256824) & 6 & StringTable.GetString2(256828) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256832)
                strQ2Type5 = StringTable.GetString2(256836) & 5 & StringTable.GetString2(256840) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256844)
                strQ3Types = StringTable.GetString2(256848) & 1 & StringTable.GetString2(256852) & 2 & StringTable.GetString2(256856) & 3 & StringTable.GetString2(256860) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256864)
                strQ3Type6 = StringTable.GetString2(256868) & 6 & StringTable.GetString2(256872) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256876)
                strQ3Type5 = StringTable.GetString2(256880) & 5 & StringTable.GetString2(256884) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256888)
                strQ1Type1 = StringTable.GetString2(256892) & 1 & StringTable.GetString2(256896) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256900)
                strQ1Type2 = StringTable.GetString2(256904) & 2 & StringTable.GetString2(256908) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256912)
                strQ1Type3 = StringTable.GetString2(256916) & 3 & StringTable.GetString2(256920) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256924)
                strQ2Type1 = StringTable.GetString2(256928) & 1 & StringTable.GetString2(256932) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256936)
                strQ2Type2 = StringTable.GetString2(256940) & 2 & StringTable.GetString2(256944) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256948)
                strQ2Type3 = StringTable.GetString2(256952) & 3 & StringTable.GetString2(256956) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256960)
                strQ3Type1 = StringTable.GetString2(256964) & 1 & StringTable.GetString2(256968) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256972)
                strQ3Type2 = StringTable.GetString2(256976) & 2 & StringTable.GetString2(256980) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256984)
                strQ3Type3 = StringTable.GetString2(256988) & 3 & StringTable.GetString2(256992) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(256996)
                strQ4Type1 = StringTable.GetString2(257000) & 1 & StringTable.GetString2(257004) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257008)
                strQ4Type2 = StringTable.GetString2(257012) & 2 & StringTable.GetString2(257016) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257020)
                strQ4Type3 = StringTable.GetString2(257024) & 3 & StringTable.GetString2(257028) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257032)
                strQ1ExtraA = StringTable.GetString2(257036) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257040)
                strQ1ExtraB = StringTable.GetString2(257044) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257048)
                strQ1ExtraC = StringTable.GetString2(257052) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257056)
                strQ1ExtraD = StringTable.GetString2(257060) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257064)
                strQ1ExtraE = StringTable.GetString2(257068) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257072)
                strQ2ExtraA = StringTable.GetString2(257076) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257080)
                strQ2ExtraB = StringTable.GetString2(257084) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257088)
                strQ2ExtraC = StringTable.GetString2(257092) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257096)
                strQ2ExtraD = StringTable.GetString2(257100) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257104)

                ' The Q1 query splices in the day's fragments and the formatted date seven more
                ' times. Its result columns are read by name in the Q1 loop below.
                strSql = StringTable.GetString2(257108) & strQ1ExtraE & StringTable.GetString2(257112) & strQ1ExtraD & StringTable.GetString2(257116) & strQ1Type1 & StringTable.GetString2(257120) & strQ1Type2 & StringTable.GetString2(257124) & strQ1Type3 & StringTable.GetString2(257128) & strQ1Types & StringTable.GetString2(257132) & strQ1Types & StringTable.GetString2(257136) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257140) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257144) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257148) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257152) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257156) & strQ1ExtraB & StringTable.GetString2(257160) & strQ1ExtraC & StringTable.GetString2(257164) & strQ1ExtraA & StringTable.GetString2(257168) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257172)
                dtQ1 = New DataTable
                AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSql, AppState.DbConnection)
                AppState.SqlAdapter.Fill(dtQ1)
                ' Each adapter is disposed right after its Fill, before AppState.SqlAdapter is
                ' replaced for the next query.
                AppState.SqlAdapter.Dispose()

                strSql = StringTable.GetString2(257176) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257180) & strQ2Type1 & StringTable.GetString2(257184) & strQ2Type2 & StringTable.GetString2(257188) & strQ2Type3 & StringTable.GetString2(257192) & strQ2Types & StringTable.GetString2(257196) & strQ2Types & StringTable.GetString2(257200) & strQ2Type6 & StringTable.GetString2(257204) & strQ2Type5 & StringTable.GetString2(257208) & strQ2ExtraB & StringTable.GetString2(257212) & strQ2ExtraC & StringTable.GetString2(257216) & strQ2ExtraA & StringTable.GetString2(257220) & strQ2ExtraD & StringTable.GetString2(257224) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257228)
                dtQ2 = New DataTable
                AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSql, AppState.DbConnection)
                AppState.SqlAdapter.Fill(dtQ2)
                AppState.SqlAdapter.Dispose()

                strSql = StringTable.GetString2(257232) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257236) & strQ3Type1 & StringTable.GetString2(257240) & strQ3Type2 & StringTable.GetString2(257244) & strQ3Type3 & StringTable.GetString2(257248) & strQ3Types & StringTable.GetString2(257252) & strQ3Types & StringTable.GetString2(257256) & strQ3Type6 & StringTable.GetString2(257260) & strQ3Type5 & StringTable.GetString2(257264) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257268)
                dtQ3 = New DataTable
                AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSql, AppState.DbConnection)
                AppState.SqlAdapter.Fill(dtQ3)
                AppState.SqlAdapter.Dispose()

                strSql = StringTable.GetString2(257272) & strQ4Type1 & StringTable.GetString2(257276) & strQ4Type2 & StringTable.GetString2(257280) & strQ4Type3 & StringTable.GetString2(257284) & DateFormatting.FormatDate(CStr(datCurrent), False, True, True) & StringTable.GetString2(257288)
                dtQ4 = New DataTable
                AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSql, AppState.DbConnection)
                AppState.SqlAdapter.Fill(dtQ4)
                AppState.SqlAdapter.Dispose()

                ' All accumulators restart at zero every day, so each review and split row covers
                ' exactly one day. intTypeID is reset too, which makes it 0 on a day where no row
                ' qualifies.
                dblNetTotal = 0
                dblTot1 = 0
                dblTot2 = 0
                dblTot3 = 0
                dblTot4 = 0
                dblTot5 = 0
                dblTot6 = 0
                dblTot7 = 0
                dblTot8 = 0
                dblTot9 = 0
                dblTot10 = 0
                dblTot11 = 0
                dblTot12 = 0
                dblTot13 = 0
                dblAmount = 0
                dblTot14 = 0
                dblTot15 = 0
                dblTot16 = 0
                dblTot17 = 0
                dblTot18 = 0
                intTypeID = 0
                ' There is one split slot per row of dtColumns. When BuildSplitColumns added no
                ' rows, the array is empty, every split loop below is skipped and dtSplit gets
                ' only the day value.
                dblSplit = New Double(dtColumns.Rows.Count - 1) {}
                dblPart = 0
                dblPartSum = 0

                For intRowQ1 = 0 To dtQ1.Rows.Count - 1
                    ' A Q1 row counts fully when the sum of two of its columns is positive.
                    ' Otherwise the ElseIf below may still add it to dblTot5 alone.
                    If Val(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257292))) + Val(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257296))) > 0 Then
                        dblTot1 += Convert.ToDouble(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257300)))
                        dblTot5 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257304))
                        dblTot4 += Convert.ToDouble(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257308)))
                        dblTot6 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257312))
                        dblTot7 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257316))
                        dblTot8 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257320))
                        dblTot9 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257324))
                        dblTot10 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257328))
                        dblTot11 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257332))
                        dblTot12 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257336))
                        dblTot13 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257340))
                        dblTot14 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257344))
                        ' dblAmount is the sum of two columns through Val. It is the gross value
                        ' handed to CalculateTaxes, which works on its own copy.
                        dblAmount = Val(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257348))) + Val(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257352)))
                        dblTot15 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257356))
                        dblTot16 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257360))
                        dblTot17 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257364))
                        dblTot18 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257368))
                        dblNetQ1 = 0
                        intTypeID = CInt(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257372)))
                        ' The five row items after dblNetQ1 are DataRow properties passed to ByRef
                        ' Double parameters. VB converts each one to Double going in, which fails
                        ' on DBNull, and copies the result back into the row after the call. Those
                        ' columns therefore hold the computed tax portion, deductions and flat
                        ' amounts afterwards, even when CalculateTaxes exits early.
                        CalculateTaxes(intTypeID.ToString(), CInt(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257376))), dblAmount, dblNetQ1, dtQ1.Rows(intRowQ1)(StringTable.GetString2(257380)), dtQ1.Rows(intRowQ1)(StringTable.GetString2(257384)), dtQ1.Rows(intRowQ1)(StringTable.GetString2(257388)), dtQ1.Rows(intRowQ1)(StringTable.GetString2(257392)), dtQ1.Rows(intRowQ1)(StringTable.GetString2(257396)), datCurrent.Date)
                        ' These two totals are read after CalculateTaxes. If they name columns
                        ' that were passed ByRef above, they pick up the computed values rather
                        ' than the queried ones.
                        dblTot2 += Convert.ToDouble(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257400)))
                        dblTot3 += Convert.ToDouble(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257404)))

                        dblPartSum = 0
                        ' Every column except the last gets its SplitAmount share. The last gets
                        ' the row's amount minus the shares already given, so the parts always add
                        ' up to that amount even when SplitAmount returns zero.
                        For intCol = 0 To dtColumns.Rows.Count - 1
                            If intCol <> dtColumns.Rows.Count - 1 Then
                                dblPart = Val(SplitAmount(CInt(dtColumns.Rows(intCol)(StringTable.GetString2(257408))), CInt(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257412))), intTypeID.ToString(), CDbl(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257416))), CDbl(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257420))), datCurrent.Date))
                                dblPartSum += dblPart
                            Else
                                ' For example, with an amount of 100 and three columns whose
                                ' shares come back as 33.333 and 33.333, dblPartSum is 66.666 and
                                ' the last column gets 33.334.
                                dblPart = dtQ1.Rows(intRowQ1)(StringTable.GetString2(257424)) - dblPartSum
                            End If
                            dblSplit(intCol) = Val(dblSplit(intCol)) + dblPart
                        Next

                        dblNetTotal += dblNetQ1
                    ElseIf Val(dtQ1.Rows(intRowQ1)(StringTable.GetString2(257428))) > 0 Then
                        dblTot5 += dtQ1.Rows(intRowQ1)(StringTable.GetString2(257432))
                    End If
                Next

                For intRowQ2 = 0 To dtQ2.Rows.Count - 1
                    ' Q2 uses the same two-column test as Q1 but has no fallback branch, so a
                    ' failing row contributes nothing at all.
                    If Val(dtQ2.Rows(intRowQ2)(StringTable.GetString2(257436))) + Val(dtQ2.Rows(intRowQ2)(StringTable.GetString2(257440))) > 0 Then
                        dblTot1 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257444))
                        dblTot5 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257448))
                        dblTot4 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257452))
                        dblTot6 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257456))
                        dblTot7 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257460))
                        dblTot8 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257464))
                        dblTot9 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257468))
                        dblTot10 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257472))
                        dblTot11 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257476))
                        dblTot12 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257480))
                        dblTot13 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257484))
                        dblTot14 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257488))
                        dblTot15 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257492))
                        dblTot16 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257496))
                        dblTot17 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257500))
                        dblTot18 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257504))
                        intTypeID = CInt(dtQ2.Rows(intRowQ2)(StringTable.GetString2(257508)))
                        dblAmount = Val(dtQ2.Rows(intRowQ2)(StringTable.GetString2(257512))) + Val(dtQ2.Rows(intRowQ2)(StringTable.GetString2(257516)))
                        dblNetQ2 = 0
                        ' As with Q1, the row items passed ByRef receive CalculateTaxes' computed
                        ' values back when the call returns.
                        CalculateTaxes(intTypeID.ToString(), CInt(dtQ2.Rows(intRowQ2)(StringTable.GetString2(257520))), dblAmount, dblNetQ2, dtQ2.Rows(intRowQ2)(StringTable.GetString2(257524)), dtQ2.Rows(intRowQ2)(StringTable.GetString2(257528)), dtQ2.Rows(intRowQ2)(StringTable.GetString2(257532)), dtQ2.Rows(intRowQ2)(StringTable.GetString2(257536)), dtQ2.Rows(intRowQ2)(StringTable.GetString2(257540)), datCurrent.Date)
                        dblTot2 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257544))
                        dblTot3 += dtQ2.Rows(intRowQ2)(StringTable.GetString2(257548))

                        dblPartSum = 0
                        For intCol = 0 To dtColumns.Rows.Count - 1
                            If intCol <> dtColumns.Rows.Count - 1 Then
                                ' Q2 rounds each part with Format, using AppState.AmountFormat as
                                ' the pattern, before adding it to the running sum. The last
                                ' column still receives the exact remainder.
                                dblPart = CDbl(Format(Val(SplitAmount(CInt(dtColumns.Rows(intCol)(StringTable.GetString2(257552))), CInt(dtQ2.Rows(intRowQ2)(StringTable.GetString2(257556))), intTypeID.ToString(), CDbl(dtQ2.Rows(intRowQ2)(StringTable.GetString2(257560))), CDbl(dtQ2.Rows(intRowQ2)(StringTable.GetString2(257564))), datCurrent.Date)), AppState.AmountFormat))
                                dblPartSum += dblPart
                            Else
                                ' With an AmountFormat that rounds to two decimals, shares of
                                ' 33.333 become 33.33 each. dblPartSum is then 66.66, and the last
                                ' column gets 100 minus 66.66, which is 33.34.
                                dblPart = CDbl(Format(dtQ2.Rows(intRowQ2)(StringTable.GetString2(257568)) - dblPartSum, AppState.AmountFormat))
                            End If
                            dblSplit(intCol) = Val(dblSplit(intCol)) + dblPart
                        Next

                        dblNetTotal += dblNetQ2
                    End If
                Next

                For intRowQ3 = 0 To dtQ3.Rows.Count - 1
                    If Val(dtQ3.Rows(intRowQ3)(StringTable.GetString2(257572))) + Val(dtQ3.Rows(intRowQ3)(StringTable.GetString2(257576))) > 0 Then
                        dblTot1 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257580))
                        dblTot5 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257584))
                        dblTot4 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257588))
                        dblTot6 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257592))
                        dblTot7 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257596))
                        dblTot8 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257600))
                        dblTot9 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257604))
                        dblTot10 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257608))
                        dblTot11 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257612))
                        dblTot12 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257616))
                        dblTot13 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257620))
                        dblTot14 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257624))
                        dblTot15 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257628))
                        dblTot16 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257632))
                        dblTot17 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257636))
                        dblTot18 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257640))
                        intTypeID = CInt(dtQ3.Rows(intRowQ3)(StringTable.GetString2(257644)))
                        dblAmount = Val(dtQ3.Rows(intRowQ3)(StringTable.GetString2(257648))) + Val(dtQ3.Rows(intRowQ3)(StringTable.GetString2(257652)))
                        dblNetQ3 = 0
                        ' Q3 passes the local dblTaxRate as the rate parameter instead of a row
                        ' item, so it comes back holding the computed tax portion. That portion,
                        ' not a row column, becomes the amount divided across the split columns
                        ' below.
                        CalculateTaxes(intTypeID.ToString(), CInt(dtQ3.Rows(intRowQ3)(StringTable.GetString2(257656))), dblAmount, dblNetQ3, dblTaxRate, dtQ3.Rows(intRowQ3)(StringTable.GetString2(257660)), dtQ3.Rows(intRowQ3)(StringTable.GetString2(257664)), dtQ3.Rows(intRowQ3)(StringTable.GetString2(257668)), dtQ3.Rows(intRowQ3)(StringTable.GetString2(257672)), datCurrent.Date)
                        dblTot2 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257676))
                        dblTot3 += dtQ3.Rows(intRowQ3)(StringTable.GetString2(257680))

                        dblPartSum = 0
                        For intCol = 0 To dtColumns.Rows.Count - 1
                            If intCol <> dtColumns.Rows.Count - 1 Then
                                ' The amount given to SplitAmount is dblTaxRate. SplitAmount
                                ' returns 0 when that amount is not positive, and the whole
                                ' remainder then falls to the last column.
                                dblPart = CDbl(Format(Val(SplitAmount(CInt(dtColumns.Rows(intCol)(StringTable.GetString2(257684))), CInt(dtQ3.Rows(intRowQ3)(StringTable.GetString2(257688))), intTypeID.ToString(), dblTaxRate, CDbl(dtQ3.Rows(intRowQ3)(StringTable.GetString2(257692))), datCurrent.Date)), AppState.AmountFormat))
                                ' Unlike Q1 and Q2, the running sum itself is also rounded after
                                ' each addition, so the remainder in the last column is computed
                                ' from the rounded total.
                                dblPartSum = CDbl(Format(dblPartSum + dblPart, AppState.AmountFormat))
                            Else
                                ' The last column gets the tax portion minus the rounded shares.
                                ' For example, a portion of 18 with two earlier shares of 6.00
                                ' each leaves 6.00.
                                dblPart = CDbl(Format(dblTaxRate - dblPartSum, AppState.AmountFormat))
                            End If
                            dblSplit(intCol) = Val(dblSplit(intCol)) + dblPart
                        Next

                        dblNetTotal += dblNetQ3
                    End If
                Next

                For intRowQ4 = 0 To dtQ4.Rows.Count - 1
                    ' Q4 qualifies on a single column being positive. Its rows add to the totals
                    ' and the net but are never split across columns.
                    If dtQ4.Rows(intRowQ4)(StringTable.GetString2(257696)) > 0 Then
                        dblTot1 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257700))
                        dblTot5 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257704))
                        dblTot2 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257708))
                        dblTot3 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257712))
                        dblTot4 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257716))
                        dblTot6 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257720))
                        dblTot7 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257724))
                        dblTot8 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257728))
                        dblTot9 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257732))
                        dblTot10 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257736))
                        dblTot11 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257740))
                        dblTot12 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257744))
                        dblTot13 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257748))
                        dblTot14 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257752))
                        dblTot15 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257756))
                        dblTot16 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257760))
                        dblTot17 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257764))
                        dblTot18 += dtQ4.Rows(intRowQ4)(StringTable.GetString2(257768))
                        intTypeID = CInt(dtQ4.Rows(intRowQ4)(StringTable.GetString2(257772)))
                        dblNetQ4 = 0
                        ' The gross amount here comes straight from one column through CDbl rather
                        ' than from a Val sum. The five row items after dblNetQ4 are again written
                        ' back by the ByRef call.
                        CalculateTaxes(intTypeID.ToString(), CInt(dtQ4.Rows(intRowQ4)(StringTable.GetString2(257776))), CDbl(dtQ4.Rows(intRowQ4)(StringTable.GetString2(257780))), dblNetQ4, dtQ4.Rows(intRowQ4)(StringTable.GetString2(257784)), dtQ4.Rows(intRowQ4)(StringTable.GetString2(257788)), dtQ4.Rows(intRowQ4)(StringTable.GetString2(257792)), dtQ4.Rows(intRowQ4)(StringTable.GetString2(257796)), dtQ4.Rows(intRowQ4)(StringTable.GetString2(257800)), datCurrent.Date)
                        dblNetTotal += dblNetQ4
                    End If
                Next

                ' One split row per day, keyed by the day of the month. Values are stored as text
                ' formatted with AppState.AmountFormat rather than as Doubles.
                drSplit = dtSplit.NewRow()
                drSplit(StringTable.GetString2(257804)) = datCurrent.Date.Day
                ' Split values go to columns 1, 3, 5 and so on. After the first write, intColIndex
                ' becomes intIdx plus 3, which is 3, and from then on it grows by 2. For three
                ' slots the sequence is 1, 3, 5, and the columns between them are not written by
                ' this loop.
                intColIndex = 1
                For intIdx = 0 To dblSplit.Length - 1
                    drSplit(intColIndex) = Format(Val(dblSplit(intIdx)), AppState.AmountFormat)
                    If intColIndex = 1 Then
                        intColIndex = intIdx + 3
                    Else
                        intColIndex += 2
                    End If
                Next
                dtSplit.Rows.Add(drSplit)

                ' One review row per day carries the eighteen totals, the net total, a fixed
                ' looked-up text and the day number.
                drSummary = dtReview.NewRow()
                drSummary(StringTable.GetString2(257808)) = dblTot1
                drSummary(StringTable.GetString2(257812)) = dblTot2
                drSummary(StringTable.GetString2(257816)) = dblTot3
                drSummary(StringTable.GetString2(257820)) = dblTot4
                drSummary(StringTable.GetString2(257824)) = dblTot5
                drSummary(StringTable.GetString2(257828)) = dblTot6
                drSummary(StringTable.GetString2(257832)) = dblTot7
                drSummary(StringTable.GetString2(257836)) = dblTot8
                drSummary(StringTable.GetString2(257840)) = dblTot9
                drSummary(StringTable.GetString2(257844)) = dblTot10
                drSummary(StringTable.GetString2(257848)) = dblTot11
                drSummary(StringTable.GetString2(257852)) = dblTot12
                drSummary(StringTable.GetString2(257856)) = dblTot13
                drSummary(StringTable.GetString2(257860)) = dblTot14
                drSummary(StringTable.GetString2(257864)) = dblTot15
                drSummary(StringTable.GetString2(257868)) = dblTot16
                drSummary(StringTable.GetString2(257872)) = dblTot17
                drSummary(StringTable.GetString2(257876)) = dblTot18
                ' This is the type ID of the last qualifying row processed that day, searching Q1
                ' through Q4 in order, or 0 when no row qualified.
                drSummary(StringTable.GetString2(257880)) = intTypeID.ToString()
                drSummary(StringTable.GetString2(257884)) = StringTable.GetString2(257888)
                drSummary(StringTable.GetString2(257892)) = datCurrent.Day.ToString()
                drSummary(StringTable.GetString2(257896)) = dblNetTotal
                dtReview.Rows.Add(drSummary)

                ' The bar's Value stays within range because it advances once per processed day
                ' and Maximum was set four above the day count.
                datCurrent = datCurrent.AddDays(1)
                intProgress += 1
                pbStatus.Value = intProgress
            Loop
            Return True
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(257900), ex.Message, "")
        Finally
            ' The progress bar is hidden whether the loop finishes or an exception is handled.
            pbStatus.Hide()
        End Try
    End Function

    ''' <summary>
    ''' Splits a gross amount into deductions, two flat amounts, a tax portion and a net amount. On
    ''' entry dblRate is ignored and replaced. On exit it holds the tax portion as money, not the
    ''' percentage looked up. The results follow from the parameters, the date and the database, and
    ''' the outcome is reported only through the ByRef parameters.
    ''' </summary>
    Private Sub CalculateTaxes(ByVal strTypeID As String, ByVal intID As Integer, ByVal dblAmount As Double, ByRef dblNet As Double, ByRef dblRate As Double, ByRef dblDeduct1 As Double, ByRef dblDeduct2 As Double, ByRef dblFlat1 As Double, ByRef dblFlat2 As Double, ByVal datDay As Date)
        Dim cmdTax As SqlClient.SqlCommand
        Dim rdrTax As SqlClient.SqlDataReader
        Dim dblRemaining As Double
        Dim strSqlLimits As String
        Dim strSqlRates As String = ""

        strSqlLimits = ""
        ' The deduction tiers consume dblRemaining, while dblAmount is reduced separately further
        ' down. Both start equal to the gross amount.
        dblRemaining = dblAmount
        cmdTax = Nothing
        rdrTax = Nothing

        Try
            ' The net amount, rate and both deductions start at zero, but the two flat amounts
            ' keep whatever the caller passed in. A type with no rate row, or an early exit,
            ' leaves them unchanged.
            dblNet = 0
            dblRate = 0
            dblDeduct1 = 0
            dblDeduct2 = 0

            ' Three type codes share one rate query. It reads the percentage and both flat amounts
            ' from the first matching row for this ID and day.
            If strTypeID = StringTable.GetString2(257904) Or strTypeID = StringTable.GetString2(257908) Or strTypeID = StringTable.GetString2(257912) Then
                strSqlLimits = StringTable.GetString2(257916)
                strSqlRates = StringTable.GetString2(257920)
                ' If the looked-up rate SQL is empty, the lookup is skipped, so the rate stays 0
                ' and the flats stay as passed in.
                If strSqlRates <> "" Then
                    cmdTax = New SqlClient.SqlCommand
                    With cmdTax
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strSqlRates
                        .Parameters.Clear()
                        .Parameters.AddWithValue(StringTable.GetString2(257924), intID)
                        .Parameters.AddWithValue(StringTable.GetString2(257928), DateFormatting.FormatDate(CStr(datDay.Date), False, True, True))
                        rdrTax = .ExecuteReader()
                    End With
                    ' Only the first row is read. When there are no rows, the rate stays 0 and the
                    ' flats keep their incoming values.
                    If rdrTax.HasRows Then
                        rdrTax.Read()
                        dblRate = Val(rdrTax(StringTable.GetString2(257932)))
                        dblFlat1 = Val(rdrTax(StringTable.GetString2(257936)))
                        dblFlat2 = Val(rdrTax(StringTable.GetString2(257940)))
                    End If
                    ' The reader must be closed before the limits command runs. Without multiple
                    ' active result sets, an open reader blocks any further command on the same
                    ' connection.
                    rdrTax.Close()
                End If
            ElseIf strTypeID = StringTable.GetString2(257944) Then
                strSqlLimits = StringTable.GetString2(257948)
                ' LoadTaxAmounts fills the rate from its first value, the second flat from its
                ' second value and the first flat from its third value. The kind number 2 or 3
                ' selects which set of its queries runs.
                LoadTaxAmounts(intID, 2, dblRate, dblFlat2, dblFlat1, datDay.Date)
            ElseIf strTypeID = StringTable.GetString2(257952) Then
                strSqlLimits = StringTable.GetString2(257956)
                LoadTaxAmounts(intID, 3, dblRate, dblFlat2, dblFlat1, datDay.Date)
            Else
                ' An unmatched type leaves the net amount, rate and deductions at zero. Exit Sub
                ' still runs the Finally block.
                Exit Sub
            End If

            cmdTax = New SqlClient.SqlCommand
            With cmdTax
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSqlLimits
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(257960), intID)
                .Parameters.AddWithValue(StringTable.GetString2(257964), DateFormatting.FormatDate(CStr(datDay.Date), False, True, True))
                rdrTax = .ExecuteReader()
            End With
            ' Two deduction tiers are taken from the first limits row. In each tier, if the
            ' remaining amount exceeds one column's value, the deduction is another column's
            ' value. Otherwise the deduction is everything that remains. For example, with 150
            ' remaining, a first limit and cap of 100 take 100 and leave 50. A second limit of 80
            ' then takes all 50, leaving 0.
            If rdrTax.HasRows Then
                rdrTax.Read()
                If dblRemaining > Val(rdrTax(StringTable.GetString2(257968))) Then
                    dblDeduct2 = Val(rdrTax(StringTable.GetString2(257972)))
                    dblRemaining -= dblDeduct2
                Else
                    dblDeduct2 = dblRemaining
                    dblRemaining = 0
                End If
                If dblRemaining > 0 Then
                    If dblRemaining > Val(rdrTax(StringTable.GetString2(257976))) Then
                        dblDeduct1 = Val(rdrTax(StringTable.GetString2(257980)))
                        dblRemaining -= dblDeduct1
                    Else
                        dblDeduct1 = dblRemaining
                        dblRemaining = 0
                    End If
                End If
            End If
            rdrTax.Close()

            ' dblAmount is ByVal, so these reductions never reach the caller.
            dblAmount -= dblDeduct2 + dblDeduct1
            ' When the deductions use up the amount exactly, the rate and both flats are zeroed,
            ' so nothing further is charged against a zero base.
            If dblAmount = 0 Then
                dblRate = 0
                dblFlat2 = 0
                dblFlat1 = 0
            End If

            ' The first flat is capped at what remains. For example, a flat of 50 against 30
            ' remaining becomes 30 and leaves 0. A flat of 50 against 200 leaves 150.
            If dblFlat1 > 0 And dblFlat1 > dblAmount Then
                dblFlat1 = dblAmount
                dblAmount = 0
            Else
                dblAmount -= dblFlat1
            End If
            ' Once nothing remains, the second flat is dropped to zero rather than left at its
            ' looked-up value.
            If dblAmount <= 0 Then
                dblFlat2 = 0
            End If

            ' The second flat is capped the same way as the first.
            If dblFlat2 > 0 And dblFlat2 > dblAmount Then
                dblFlat2 = dblAmount
                dblAmount = 0
            Else
                dblAmount -= dblFlat2
            End If
            ' With nothing left after deductions and flats, there is no tax portion and no net
            ' amount.
            If dblAmount <= 0 Then
                dblNet = 0
                dblRate = 0
                Exit Sub
            End If

            ' The remaining amount is treated as already including the rate percentage. For
            ' example, 118 at rate 18 gives 118 divided by 118, times 100, which is a net of 100.
            ' The tax portion is 118 divided by 118, times 18, which is 18. Net plus tax portion
            ' always equals what remained.
            If dblAmount > 0 And dblRate > 0 Then
                dblNet = dblAmount / (100 + dblRate) * 100
                dblRate = dblAmount / (100 + dblRate) * dblRate
            Else
                dblNet = dblAmount
            End If
        Catch ex As SqlClient.SqlException
            ' SQL errors are reported with both the rate and limits SQL texts. Out values set
            ' before the failure stay as they were.
            AppState.HandleError(StringTable.GetString2(257984), ex.Message, strSqlRates & StringTable.GetString2(257988) & strSqlLimits)
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(257992), ex.Message, "")
        Finally
            ' The reader and command are released on every path, including the early Exit Sub and
            ' either catch.
            If rdrTax IsNot Nothing Then
                If Not rdrTax.IsClosed Then
                    rdrTax.Close()
                End If
                rdrTax = Nothing
            End If
            If cmdTax IsNot Nothing Then
                cmdTax.Parameters.Clear()
                cmdTax = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills up to three ByRef values for one ID and day. dblValue3 always comes from a direct
    ''' query. Which queries set dblValue1 and dblValue2 depends on how the start date compares with
    ''' datDay and on whether counting queries return more than one. intKind 2 picks one set of
    ''' queries and any other value picks the second set.
    ''' </summary>
    Private Sub LoadTaxAmounts(ByVal intID As Integer, ByVal intKind As Integer, ByRef dblValue1 As Double, ByRef dblValue2 As Double, ByRef dblValue3 As Double, ByVal datDay As Date)
        Dim blnMulti As Boolean
        Dim datStart As Date
        Dim strFilter As String
        Dim strSql As String = ""
        Dim dtRows As DataTable
        Dim intRow As Integer
        Dim dtRows2 As DataTable
        Dim intRow2 As Integer

        strFilter = ""
        blnMulti = False

        Try
            ' The filter text ends with intID appended, and the kind decides which looked-up
            ' prefix precedes it.
            If intKind = 2 Then
                strFilter = StringTable.GetString2(257996) & intID
            Else
                strFilter = StringTable.GetString2(258000) & intID
            End If

            If intKind = 2 Then
                ' The start date and dblValue3 come from query text converted by CDate and CDbl. A
                ' value those conversions cannot parse throws, and the catch below reports it with
                ' both ByRef values possibly unset.
                datStart = CDate(DatabaseModule.QueryString(StringTable.GetString2(258004) & strFilter & ""))
                dblValue3 = CDbl(DatabaseModule.QueryString(StringTable.GetString2(258008) & strFilter & StringTable.GetString2(258012)))
                ' This branch covers a start date on or after datDay. The ElseIf below covers a
                ' start date strictly before it.
                If datStart.Date >= datDay.Date Then
                    ' A count greater than 1 selects the multi path. A count of 0 or 1 uses the
                    ' two direct filter queries further down.
                    If Val(DatabaseModule.QueryString(StringTable.GetString2(258016) & strFilter & StringTable.GetString2(258020))) > 1 Then
                        blnMulti = True
                    Else
                        blnMulti = False
                    End If
                    If blnMulti Then
                        ' The multi path applies only when this queried date, built from the day
                        ' before datDay and the start date, is on or after datDay. Otherwise the
                        ' direct filter queries are used.
                        If CDate(DatabaseModule.QueryString(StringTable.GetString2(258024) & CStr(datDay.Date.AddDays(-1)) & StringTable.GetString2(258028) & strFilter & StringTable.GetString2(258032) & DateFormatting.FormatDate(CStr(datStart.Date), False, True, True) & StringTable.GetString2(258036))) >= datDay.Date Then
                            If Val(DatabaseModule.QueryString(StringTable.GetString2(258040) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258044))) > 0 Then
                                dtRows = New DataTable
                                strSql = StringTable.GetString2(258048) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258052)
                                AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSql, AppState.DbConnection)
                                AppState.SqlAdapter.Fill(dtRows)
                                ' dblValue1 restarts at zero, but dblValue2 is not reset. One-time
                                ' amounts add to whatever value came in, which from CalculateTaxes
                                ' is the second flat passed by the caller.
                                dblValue1 = 0
                                For intRow = 0 To dtRows.Rows.Count - 1
                                    ' For kind 2, a row counts towards dblValue1 when the days
                                    ' from start to datDay are at most its column value, whatever
                                    ' its frequency. Only rows past that limit and marked OneTime
                                    ' add to dblValue2.
                                    If DateDiff(DateInterval.Day, datStart.Date, datDay.Date) <= dtRows.Rows(intRow)(StringTable.GetString2(258056)) Then
                                        dblValue1 += dtRows.Rows(intRow)(StringTable.GetString2(258060))
                                    ElseIf dtRows.Rows(intRow)(StringTable.GetString2(258064)) = gEnumTaxFrequency.OneTime Then
                                        dblValue2 += dtRows.Rows(intRow)(StringTable.GetString2(258068))
                                    End If
                                Next
                            Else
                                dblValue1 = Val(DatabaseModule.QueryString(StringTable.GetString2(258072) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258076)))
                                ' Each value is zeroed once the day count since the start exceeds
                                ' its own limit, AppState.ScanCount for the first value and
                                ' AppState.FailCount for the second.
                                If DateDiff(DateInterval.Day, datStart.Date, datDay.Date) > AppState.ScanCount Then
                                    dblValue1 = 0
                                End If
                                dblValue2 = Val(DatabaseModule.QueryString(StringTable.GetString2(258080) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258084)))
                                If DateDiff(DateInterval.Day, datStart.Date, datDay.Date) > AppState.FailCount Then
                                    dblValue2 = 0
                                End If
                            End If
                        Else
                            dblValue1 = Val(DatabaseModule.QueryString(StringTable.GetString2(258088) & strFilter & StringTable.GetString2(258092)))
                            dblValue2 = Val(DatabaseModule.QueryString(StringTable.GetString2(258096) & strFilter & StringTable.GetString2(258100)))
                        End If
                    Else
                        dblValue1 = Val(DatabaseModule.QueryString(StringTable.GetString2(258104) & strFilter & StringTable.GetString2(258108)))
                        dblValue2 = Val(DatabaseModule.QueryString(StringTable.GetString2(258112) & strFilter & StringTable.GetString2(258116)))
                    End If
                ElseIf datStart.Date < datDay.Date Then
                    If Val(DatabaseModule.QueryString(StringTable.GetString2(258120) & strFilter & StringTable.GetString2(258124) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258128))) > 1 Then
                        blnMulti = True
                    Else
                        blnMulti = False
                    End If
                    ' When the count exceeds one, neither value is assigned. They keep what the
                    ' caller passed in, which from CalculateTaxes means a zero rate and the
                    ' incoming second flat.
                    If Not blnMulti Then
                        dblValue1 = Val(DatabaseModule.QueryString(StringTable.GetString2(258132) & strFilter & StringTable.GetString2(258136) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258140)))
                        dblValue2 = Val(DatabaseModule.QueryString(StringTable.GetString2(258144) & strFilter & StringTable.GetString2(258148)))
                    End If
                End If
            Else
                ' The second kind mirrors the first, but every query uses its own looked-up text.
                datStart = CDate(DatabaseModule.QueryString(StringTable.GetString2(258152) & strFilter & ""))
                dblValue3 = CDbl(DatabaseModule.QueryString(StringTable.GetString2(258156) & strFilter & StringTable.GetString2(258160)))
                If datStart.Date >= datDay.Date Then
                    If Val(DatabaseModule.QueryString(StringTable.GetString2(258164) & strFilter & StringTable.GetString2(258168))) > 1 Then
                        blnMulti = True
                    Else
                        blnMulti = False
                    End If
                    If blnMulti Then
                        If CDate(DatabaseModule.QueryString(StringTable.GetString2(258172) & CStr(datDay.Date.AddDays(-1)) & StringTable.GetString2(258176) & strFilter & StringTable.GetString2(258180) & DateFormatting.FormatDate(CStr(datStart.Date), False, True, True) & StringTable.GetString2(258184))) >= datDay.Date Then
                            If Val(DatabaseModule.QueryString(StringTable.GetString2(258188) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258192))) > 0 Then
                                dtRows2 = New DataTable
                                ' The literal 0 is concatenated into this query text between two
                                ' looked-up pieces. The kind-2 query has no such value.
                                strSql = StringTable.GetString2(258196) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258200) & 0 & StringTable.GetString2(258204)
                                AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSql, AppState.DbConnection)
                                AppState.SqlAdapter.Fill(dtRows2)
                                dblValue1 = 0
                                For intRow2 = 0 To dtRows2.Rows.Count - 1
                                    ' Kind 3 differs from kind 2 here. A row qualifies only when
                                    ' the day count is at least its column value, and then Daily
                                    ' rows add to dblValue1 while OneTime rows add to dblValue2.
                                    If DateDiff(DateInterval.Day, datStart.Date, datDay.Date) >= dtRows2.Rows(intRow2)(StringTable.GetString2(258208)) Then
                                        If dtRows2.Rows(intRow2)(StringTable.GetString2(258212)) = gEnumTaxFrequency.Daily Then
                                            dblValue1 += dtRows2.Rows(intRow2)(StringTable.GetString2(258216))
                                        ElseIf dtRows2.Rows(intRow2)(StringTable.GetString2(258220)) = gEnumTaxFrequency.OneTime Then
                                            dblValue2 += dtRows2.Rows(intRow2)(StringTable.GetString2(258224))
                                        End If
                                    End If
                                Next
                            Else
                                dblValue1 = Val(DatabaseModule.QueryString(StringTable.GetString2(258228) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258232)))
                                If DateDiff(DateInterval.Day, datStart.Date, datDay.Date) > AppState.ScanCount Then
                                    dblValue1 = 0
                                End If
                                dblValue2 = Val(DatabaseModule.QueryString(StringTable.GetString2(258236) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258240)))
                                If DateDiff(DateInterval.Day, datStart.Date, datDay.Date) > AppState.FailCount Then
                                    dblValue2 = 0
                                End If
                            End If
                        Else
                            dblValue1 = Val(DatabaseModule.QueryString(StringTable.GetString2(258244) & strFilter & StringTable.GetString2(258248)))
                            dblValue2 = Val(DatabaseModule.QueryString(StringTable.GetString2(258252) & strFilter & StringTable.GetString2(258256)))
                        End If
                    Else
                        dblValue1 = Val(DatabaseModule.QueryString(StringTable.GetString2(258260) & strFilter & StringTable.GetString2(258264)))
                        dblValue2 = Val(DatabaseModule.QueryString(StringTable.GetString2(258268) & strFilter & StringTable.GetString2(258272)))
                    End If
                ElseIf datStart.Date < datDay.Date Then
                    If Val(DatabaseModule.QueryString(StringTable.GetString2(258276) & strFilter & StringTable.GetString2(258280) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258284))) > 1 Then
                        blnMulti = True
                    Else
                        blnMulti = False
                    End If
                    If Not blnMulti Then
                        dblValue1 = Val(DatabaseModule.QueryString(StringTable.GetString2(258288) & strFilter & StringTable.GetString2(258292) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258296)))
                        dblValue2 = Val(DatabaseModule.QueryString(StringTable.GetString2(258300) & strFilter & StringTable.GetString2(258304)))
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure is reported and swallowed, so CalculateTaxes continues with whatever
            ' values were assigned before it.
            AppState.HandleError(StringTable.GetString2(258308), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends a copy of each source row to dtTarget, mapping twenty-nine columns by name. Unlike
    ''' AppendTaxRows, the target comes first in the parameter list. A failure stops the copy and
    ''' keeps the rows added so far.
    ''' </summary>
    Private Sub CopyRows(ByRef dtTarget As DataTable, ByVal dtSource As DataTable)
        Dim drNew As DataRow
        Dim intRow As Integer

        Try
            With dtSource
                For intRow = 0 To .Rows.Count - 1
                    drNew = dtTarget.NewRow()
                    drNew(StringTable.GetString2(258312)) = .Rows(intRow)(StringTable.GetString2(258316))
                    drNew(StringTable.GetString2(258320)) = .Rows(intRow)(StringTable.GetString2(258324))
                    drNew(StringTable.GetString2(258328)) = .Rows(intRow)(StringTable.GetString2(258332))
                    drNew(StringTable.GetString2(258336)) = .Rows(intRow)(StringTable.GetString2(258340))
                    drNew(StringTable.GetString2(258344)) = .Rows(intRow)(StringTable.GetString2(258348))
                    drNew(StringTable.GetString2(258352)) = .Rows(intRow)(StringTable.GetString2(258356))
                    drNew(StringTable.GetString2(258360)) = .Rows(intRow)(StringTable.GetString2(258364))
                    drNew(StringTable.GetString2(258368)) = .Rows(intRow)(StringTable.GetString2(258372))
                    drNew(StringTable.GetString2(258376)) = .Rows(intRow)(StringTable.GetString2(258380))
                    drNew(StringTable.GetString2(258384)) = .Rows(intRow)(StringTable.GetString2(258388))
                    drNew(StringTable.GetString2(258392)) = .Rows(intRow)(StringTable.GetString2(258396))
                    drNew(StringTable.GetString2(258400)) = .Rows(intRow)(StringTable.GetString2(258404))
                    drNew(StringTable.GetString2(258408)) = .Rows(intRow)(StringTable.GetString2(258412))
                    drNew(StringTable.GetString2(258416)) = .Rows(intRow)(StringTable.GetString2(258420))
                    drNew(StringTable.GetString2(258424)) = .Rows(intRow)(StringTable.GetString2(258428))
                    drNew(StringTable.GetString2(258432)) = .Rows(intRow)(StringTable.GetString2(258436))
                    drNew(StringTable.GetString2(258440)) = .Rows(intRow)(StringTable.GetString2(258444))
                    drNew(StringTable.GetString2(258448)) = .Rows(intRow)(StringTable.GetString2(258452))
                    drNew(StringTable.GetString2(258456)) = .Rows(intRow)(StringTable.GetString2(258460))
                    drNew(StringTable.GetString2(258464)) = .Rows(intRow)(StringTable.GetString2(258468))
                    drNew(StringTable.GetString2(258472)) = .Rows(intRow)(StringTable.GetString2(258476))
                    drNew(StringTable.GetString2(258480)) = .Rows(intRow)(StringTable.GetString2(258484))
                    drNew(StringTable.GetString2(258488)) = .Rows(intRow)(StringTable.GetString2(258492))
                    drNew(StringTable.GetString2(258496)) = .Rows(intRow)(StringTable.GetString2(258500))
                    drNew(StringTable.GetString2(258504)) = .Rows(intRow)(StringTable.GetString2(258508))
                    drNew(StringTable.GetString2(258512)) = .Rows(intRow)(StringTable.GetString2(258516))
                    drNew(StringTable.GetString2(258520)) = .Rows(intRow)(StringTable.GetString2(258524))
                    drNew(StringTable.GetString2(258528)) = .Rows(intRow)(StringTable.GetString2(258532))
                    drNew(StringTable.GetString2(258536)) = .Rows(intRow)(StringTable.GetString2(258540))
                    dtTarget.Rows.Add(drNew)
                Next
            End With
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(258544), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets up dtSplit's columns and fills dtColumns with one row per split column for the month
    ''' and year of datMonth. BuildDailyTaxReport sizes its split array from dtColumns. It treats
    ''' the last row as the one that receives the remainder, so the row order produced here matters.
    ''' </summary>
    Private Sub BuildSplitColumns(ByVal datMonth As Date, ByRef dtSplit As DataTable, ByRef dtColumns As DataTable)
        Dim cmdColumns As SqlClient.SqlCommand
        Dim rdrColumns As SqlClient.SqlDataReader
        Dim drColumn As DataRow
        Dim colKey() As DataColumn
        Dim strSql As String = ""

        cmdColumns = Nothing
        rdrColumns = Nothing
        colKey = New DataColumn(0) {}

        Try
            Dim colSplit As DataColumnCollection = dtSplit.Columns
            ' The first column is always added, so dtSplit has at least this column even when the
            ' expanded path is off.
            colSplit.Add(StringTable.GetString2(258548))
            ' When AppState.IsCodeExpanded is False, dtColumns gets neither columns nor rows. The
            ' daily report then writes no split values at all.
            If AppState.IsCodeExpanded Then
                With dtColumns.Columns
                    .Add(StringTable.GetString2(258552))
                    .Add(StringTable.GetString2(258556))
                End With

                ' The month and year are concatenated as plain integers into the query text.
                strSql = StringTable.GetString2(258560) & datMonth.Month & StringTable.GetString2(258564) & datMonth.Year & StringTable.GetString2(258568)
                cmdColumns = New SqlClient.SqlCommand
                With cmdColumns
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSql
                    rdrColumns = .ExecuteReader()
                End With

                If rdrColumns.HasRows Then
                    Do While rdrColumns.Read()
                        ' Two members of the column collection are invoked by name through
                        ' CallByName, each with one value from the current reader row. This
                        ' happens once per row the query returns.
                        CallByName(colSplit, StringTable.GetString2(258572), CallType.Method, rdrColumns(StringTable.GetString2(258576)))
                        CallByName(colSplit, StringTable.GetString2(258580), CallType.Method, rdrColumns(StringTable.GetString2(258584)))
                        ' Each reader row becomes one dtColumns row holding two values. The first
                        ' of these columns supplies the column ID that BuildDailyTaxReport passes
                        ' to SplitAmount.
                        drColumn = dtColumns.NewRow()
                        drColumn(StringTable.GetString2(258588)) = rdrColumns(StringTable.GetString2(258592))
                        drColumn(StringTable.GetString2(258596)) = rdrColumns(StringTable.GetString2(258600))
                        dtColumns.Rows.Add(drColumn)
                    Loop
                End If
                ' The reader is closed here on success and in the catch on failure, so the shared
                ' connection is free for the daily queries that follow.
                rdrColumns.Close()
            End If
            colSplit = Nothing

            ' Setting the primary key makes dtSplit reject a second row with the same key value.
            ' It also lets rows be found by that key.
            colKey(0) = dtSplit.Columns(StringTable.GetString2(258604))
            dtSplit.PrimaryKey = colKey
        Catch ex As Exception
            If rdrColumns IsNot Nothing AndAlso Not rdrColumns.IsClosed Then
                rdrColumns.Close()
            End If
            ' This handler passes ex.ToString(), which includes the stack trace, where the other
            ' handlers here pass only the message.
            AppState.HandleError(StringTable.GetString2(258608), ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns one split column's part of dblAmount for an ID, type and day: share times amount
    ''' divided by base, or 0. It returns 0 when the type is not one of the handled codes, when the
    ''' amount is not positive, when a count query returns 0, or when the rate row marks the column
    ''' as excluded. It relies on pStartPeriodDT already being loaded.
    ''' </summary>
    Private Function SplitAmount(ByVal intColumnID As Integer, ByVal intID As Integer, ByVal strTypeID As String, ByVal dblAmount As Double, ByVal dblBase As Double, ByVal datDay As Date) As Double
        Dim blnExcluded As Boolean
        Dim dblShare, dblResult As Double
        Dim datStart As Date
        Dim dvRates As DataView = Nothing
        dblShare = 0
        Dim strSql As String = ""
        dblResult = 0
        blnExcluded = False

        Try
            ' The DefaultView belongs to pStartPeriodDT, so every call overwrites the same shared
            ' filter. Callers read dvRates right away, before the next call changes it.
            dvRates = pStartPeriodDT.DefaultView
            With dvRates
                .RowFilter = StringTable.GetString2(258612) & DateFormatting.FormatDate(CStr(datDay.Date), False, True, True) & StringTable.GetString2(258616) & intColumnID & StringTable.GetString2(258620)
            End With
            ' With no matching rate row, the share stays 0 and any result computed below is 0 as
            ' well.
            If dvRates.Count > 0 Then
                dblShare = Val(dvRates(0)(StringTable.GetString2(258624)))
            End If

            ' Three type codes share this branch and use the base passed in by the caller.
            If strTypeID = StringTable.GetString2(258628) Or strTypeID = StringTable.GetString2(258632) Or strTypeID = StringTable.GetString2(258636) Then
                If dblAmount > 0 Then
                    datStart = CDate(DatabaseModule.QueryString(StringTable.GetString2(258640) & intID & ""))
                    ' The exclusion needs a rate row, a day count since the queried start date
                    ' that reaches one column's value, and a nonzero value in another column.
                    ' Because And does not short-circuit, both comparisons are evaluated once a
                    ' row exists.
                    If dvRates.Count > 0 AndAlso (DateDiff(DateInterval.Day, datStart.Date, datDay.Date) >= dvRates(0)(StringTable.GetString2(258644)) And dvRates(0)(StringTable.GetString2(258648)) <> 0) Then
                        blnExcluded = True
                    End If
                    strSql = StringTable.GetString2(258652) & intID & StringTable.GetString2(258656) & intColumnID & StringTable.GetString2(258660)
                    ' And does not short-circuit here, so the count query runs even for an
                    ' excluded column. For example, a share of 25, an amount of 80 and a base of
                    ' 100 give 25 × 80 / 100, which is 20. A base of 0 produces Infinity or NaN
                    ' rather than an exception, since this is Double division.
                    If Val(DatabaseModule.QueryString(strSql)) > 0 And Not blnExcluded Then
                        dblResult = dblShare * dblAmount / dblBase
                    End If
                End If
            ElseIf strTypeID = StringTable.GetString2(258664) Then
                If dblAmount > 0 Then
                    datStart = CDate(DatabaseModule.QueryString(StringTable.GetString2(258668) & intID & ""))
                    If dvRates.Count > 0 AndAlso (DateDiff(DateInterval.Day, datStart.Date, datDay.Date) >= dvRates(0)(StringTable.GetString2(258672)) And dvRates(0)(StringTable.GetString2(258676)) <> 0) Then
                        blnExcluded = True
                    End If
                    strSql = StringTable.GetString2(258680) & intID & StringTable.GetString2(258684) & intColumnID & StringTable.GetString2(258688)
                    If Val(DatabaseModule.QueryString(strSql)) > 0 And Not blnExcluded Then
                        strSql = StringTable.GetString2(258692) & intID & StringTable.GetString2(258696)
                        ' For this type, the base passed in is discarded and replaced by a queried
                        ' value for the ID.
                        dblBase = Val(DatabaseModule.QueryString(strSql))
                        dblResult = dblShare * dblAmount / dblBase
                    End If
                End If
            ElseIf strTypeID = StringTable.GetString2(258700) Then
                If dblAmount > 0 Then
                    datStart = CDate(DatabaseModule.QueryString(StringTable.GetString2(258704) & intID & ""))
                    If dvRates.Count > 0 AndAlso (DateDiff(DateInterval.Day, datStart.Date, datDay.Date) >= dvRates(0)(StringTable.GetString2(258708)) And dvRates(0)(StringTable.GetString2(258712)) <> 0) Then
                        blnExcluded = True
                    End If
                    strSql = StringTable.GetString2(258716) & intID & StringTable.GetString2(258720) & intColumnID & StringTable.GetString2(258724)
                    If Val(DatabaseModule.QueryString(strSql)) > 0 And Not blnExcluded Then
                        strSql = StringTable.GetString2(258728) & intID & StringTable.GetString2(258732)
                        ' The third branch also replaces the caller's base with a queried value
                        ' before dividing.
                        dblBase = Val(DatabaseModule.QueryString(strSql))
                        dblResult = dblShare * dblAmount / dblBase
                    End If
                End If
            End If

            ' Every path that does not throw reaches here, and dblResult is still 0 unless one of
            ' the three formulas ran.
            SplitAmount = dblResult
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(258736), ex.Message, "")
            ' On error the part is 0. In BuildDailyTaxReport that pushes its whole share into the
            ' last split column.
            SplitAmount = 0
        End Try
    End Function

    ''' <summary>
    ''' Replaces pStartPeriodDT with the rate rows between datFrom and datTo, which SplitAmount
    ''' filters by day and column. The range loaded here must cover every day a later daily report
    ''' asks for. Otherwise SplitAmount finds no row and the share is 0.
    ''' </summary>
    Public Sub LoadRateTable(ByVal datFrom As Date, ByVal datTo As Date)
        Dim daRates As SqlClient.SqlDataAdapter
        Dim strSql As String = ""

        Try
            ' The new empty table is in place before the query runs. If the fill fails,
            ' SplitAmount sees no rows instead of an older table's rows.
            pStartPeriodDT = New DataTable
            pStartPeriodDT.Rows.Clear()
            strSql = StringTable.GetString2(258740)
            daRates = New SqlClient.SqlDataAdapter
            daRates.SelectCommand = New SqlClient.SqlCommand(strSql, AppState.DbConnection)
            ' Both dates are passed as text formatted by DateFormatting.FormatDate rather than as
            ' Date values, so the query receives them as strings.
            daRates.SelectCommand.Parameters.AddWithValue(StringTable.GetString2(258744), DateFormatting.FormatDate(CStr(datFrom), False, True, True))
            daRates.SelectCommand.Parameters.AddWithValue(StringTable.GetString2(258748), DateFormatting.FormatDate(CStr(datTo), False, True, True))
            daRates.Fill(pStartPeriodDT)
            ' The adapter is disposed only after a successful fill. The Finally block just drops
            ' the reference.
            daRates.Dispose()
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(258752), ex.Message, "")
        Finally
            daRates = Nothing
        End Try
    End Sub

End Class
