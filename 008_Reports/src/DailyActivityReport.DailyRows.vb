' Fills a FlexCell grid with one row per calendar day in a chosen range, then a final
' totals-and-averages row. Lookup tables for the range and for the same range one year earlier are
' loaded before the day loop, and each day's figures come from helper calls plus primary-key
' lookups into those tables. Rows collect in a local DataTable that is bound to the grid twice:
' empty at the start so the headers show during loading, and filled at the end, when headers,
' colours and alignment are applied again. A progress bar advances once per day and four more
' times during the totals and formatting phases, and it is hidden in a Finally block.
Imports FlexCell


Partial Public Class DailyActivityReport

    ''' <summary>
    ''' Both grid and progress bar are changed in place. When singleDay is True, only the day equal
    ''' to AppState.ReferenceDate gets computed figures and every other day gets placeholder text. A
    ''' unitId above zero appends an extra clause to the totals queries. If toDate is before
    ''' fromDate, the day loop never runs and only the totals row is produced.
    ''' </summary>
    Public Sub BuildReport(ByRef e As FlexCell.Grid, ByVal fromDate As Date, ByVal toDate As Date, ByVal unitId As Integer, ByVal singleDay As Boolean, ByRef progress As ProgressBar)
        Dim clm As Integer
        Dim clm1a As Double

        Dim clm2 As Double
        Dim clm11a As Double

        Dim clm3 As Integer
        Dim clm12a As Double

        Dim clm4 As Integer
        Dim clm13a As Double
        Dim clm5 As Integer
        Dim clm14a As Double
        Dim clm6 As Integer
        Dim clm15a As Double
        Dim clm7 As Double
        Dim clm8 As Double
        Dim clm9 As Double
        Dim clm10a As Double
        Dim irow As DataRow
        Dim i2 As Integer
        Dim dt As DataTable
        Dim rw As DataRow
        Dim d As Date
        Dim cr As Date
        Dim cloanped As Integer
        Dim clprpcd As Integer
        Dim cltotjp As Integer
        Dim cltotjptrg As Integer
        Dim clptc As Double

        Dim loanped As Integer

        Dim lf As Integer
        Dim rnd1 As Integer
        Dim rnd2 As Integer

        Dim xday As Integer
        ' One-element key array reused for every Rows.Find call, so each lookup table needs a
        ' single-column primary key holding dates in the same FormatDate format.
        Dim keyx() As Object
        ReDim keyx(0)
        Dim w As String = ""
        Dim w2 As String = ""

        xday = 0
        i2 = 0
        rnd2 = 0
        rnd1 = 0
        lf = 0
        Try
            Try


                'Grid headers.

                dt = New DataTable
                ' Twenty columns are added in a fixed order. The totals loop reads cells by
                ' position as colIndex - 1, so inserting or reordering a column shifts every total
                ' and average.
                With dt.Columns
                    .Add(Resources2.StringTable.GetString2(19228))
                    .Add(Resources2.StringTable.GetString2(19232))
                    .Add(Resources2.StringTable.GetString2(19236))
                    .Add(Resources2.StringTable.GetString2(19240))
                    .Add(Resources2.StringTable.GetString2(19244))
                    .Add(Resources2.StringTable.GetString2(19248))
                    .Add(Resources2.StringTable.GetString2(19252))
                    .Add(Resources2.StringTable.GetString2(19256))
                    .Add(Resources2.StringTable.GetString2(19260))
                    .Add(Resources2.StringTable.GetString2(19264))
                    .Add(Resources2.StringTable.GetString2(19268))
                    .Add(Resources2.StringTable.GetString2(19272))
                    .Add(Resources2.StringTable.GetString2(19276))
                    .Add(Resources2.StringTable.GetString2(19280))
                    .Add(Resources2.StringTable.GetString2(19284))
                    .Add(Resources2.StringTable.GetString2(19288))
                    .Add(Resources2.StringTable.GetString2(19292))
                    .Add(Resources2.StringTable.GetString2(19296))
                    .Add(Resources2.StringTable.GetString2(19300))
                    .Add(Resources2.StringTable.GetString2(19304))
                End With


                If fromDate.Year = toDate.Year Then
                    w = fromDate.Year
                    w2 = fromDate.AddYears(-1).Year
                Else
                    w = fromDate.Year & Resources2.StringTable.GetString2(19308) & toDate.Year
                    w2 = fromDate.AddYears(-1).Year & Resources2.StringTable.GetString2(19312) & toDate.AddYears(-1).Year
                End If

                ' The empty table is bound first so the styled header row is visible while the
                ' slower data loading runs.
                With e
                    .AutoRedraw = False
                    .DataSource = Nothing
                    .SetDataBinding(dt)
                    .Locked = True

                    ' Grid column 1 holds the raw date, which the weekday colouring later parses
                    ' with CDate, so it must stay bound even while hidden.
                    e.Column(0).Visible = False
                    e.Column(1).Visible = False

                    .BackColorFixed = AppState.BackColorPrimary
                    .BackColorFixedSel = AppState.BackColorSecondary
                    .GridColor = AppState.BorderColorPrimary
                    .CellBorderColorFixed = AppState.BorderColorSecondary

                    With .Row(0)
                        .Height = 45

                    End With
                    ' Row 0 is the header. Columns 2 to 20 get the highlight colour and bold font.
                    For i1 As Integer = 2 To 20
                        .Cell(0, i1).ForeColor = AppState.ColorHighlight
                        .Cell(0, i1).FontBold = True
                    Next
                    .Cell(0, 2).Text = MessageCatalog.GetText(7, Resources2.StringTable.GetString2(19316))
                    ' The catalog text contains a token that is swapped for the application name.
                    ' The same pattern repeats on several headers below.
                    .Cell(0, 3).Text = Replace(MessageCatalog.GetText(8, Resources2.StringTable.GetString2(19320)), Resources2.StringTable.GetString2(19324), AppState.AppName)
                    .Cell(0, 4).Text = Replace(MessageCatalog.GetText(6, Resources2.StringTable.GetString2(19328)), Resources2.StringTable.GetString2(19332), AppState.AppName)
                    .Cell(0, 5).Text = Replace(MessageCatalog.GetText(1936, Resources2.StringTable.GetString2(19336)), Resources2.StringTable.GetString2(19340), AppState.AppName)
                    .Cell(0, 6).Text = MessageCatalog.GetText(10, Resources2.StringTable.GetString2(19344))
                    .Cell(0, 7).Text = MessageCatalog.GetText(11, Resources2.StringTable.GetString2(19348))
                    .Cell(0, 8).Text = MessageCatalog.GetText(12, Resources2.StringTable.GetString2(19352))
                    .Cell(0, 9).Text = MessageCatalog.GetText(13, Resources2.StringTable.GetString2(19356))
                    .Cell(0, 10).Text = MessageCatalog.GetText(14, Resources2.StringTable.GetString2(19360))
                    .Cell(0, 11).Text = MessageCatalog.GetText(15, Resources2.StringTable.GetString2(19364))
                    .Cell(0, 12).Text = MessageCatalog.GetText(16, Resources2.StringTable.GetString2(19368))
                    .Cell(0, 13).Text = MessageCatalog.GetText(17, Resources2.StringTable.GetString2(19372))

                    .Cell(0, 14).Text = MessageCatalog.GetText(2375, Resources2.StringTable.GetString2(19376))
                    .Cell(0, 15).Text = MessageCatalog.GetText(2376, Resources2.StringTable.GetString2(19380)).Replace(Resources2.StringTable.GetString2(19384), AppState.AppName)
                    .Cell(0, 16).Text = MessageCatalog.GetText(2377, Resources2.StringTable.GetString2(19388))


                    ' Headers for columns 17 to 20 join catalog text 2378 to the header text of a
                    ' current-range column, and this pairs each year-earlier column with its
                    ' current-range counterpart.
                    .Cell(0, 18).Text = MessageCatalog.GetText(2378, Resources2.StringTable.GetString2(19392)) & Resources2.StringTable.GetString2(19396) & MessageCatalog.GetText(2375, Resources2.StringTable.GetString2(19400))
                    .Cell(0, 19).Text = MessageCatalog.GetText(2378, Resources2.StringTable.GetString2(19404)) & Resources2.StringTable.GetString2(19408) & MessageCatalog.GetText(2376, Resources2.StringTable.GetString2(19412)).Replace(Resources2.StringTable.GetString2(19416), AppState.AppName)

                    .Cell(0, 20).Text = MessageCatalog.GetText(2378, Resources2.StringTable.GetString2(19420)) & Resources2.StringTable.GetString2(19424) & MessageCatalog.GetText(2377, Resources2.StringTable.GetString2(19428))
                    .Cell(0, 17).Text = MessageCatalog.GetText(2378, Resources2.StringTable.GetString2(19432)) & Resources2.StringTable.GetString2(19436) & MessageCatalog.GetText(2279, Resources2.StringTable.GetString2(19440))
                    .Range(0, 3, 0, .Cols - 1).Alignment = AlignmentEnum.CenterMiddle

                    ' The shared style is applied after the header text, so it takes effect on top
                    ' of the colours set above.
                    ApplyGridStyle(e)

                    .Locked = False
                    .AutoRedraw = True
                    .Refresh()
                End With

                'Date range generation.
                d = fromDate
                ' Counts the range inclusively. For 1 to 7 March, DateDiff gives 6 and xday is 7.
                ' The maximum of 11 then leaves four extra steps for the updates made after the
                ' loop.
                xday = CInt(DateDiff(DateInterval.Day, fromDate, toDate) + 1)
                progress.Maximum = xday + 4
                progress.Minimum = 0
                progress.Show()

                'Generates the datasets before.

                CreateLookupTables()
                ' Must run after CreateLookupTables, because it fills the three keyed tables that
                ' the day loop searches for the current range.
                LoadAndAccumulateRecords(_keyedTable1, _keyedTable2, _keyedTable3, DateFormatting.FormatDate(fromDate.Date, False, True, True), DateFormatting.FormatDate(toDate.Date, False, True, True), unitId, singleDay)
                ' Fills the second set of tables for the same range shifted back one year. The day
                ' loop looks these up with dates shifted back one year.
                LoadAndAccumulateRecords(_adjustTable, _auditTable, _balanceTable, DateFormatting.FormatDate(fromDate.Date.AddYears(-1).Date, False, True, True), DateFormatting.FormatDate(toDate.Date.AddYears(-1).Date, False, True, True), unitId, singleDay)

                'Day cycle.
                While d <= toDate


                    ' Every per-day figure is reset so that a missing lookup row leaves zero
                    ' rather than the previous day's value. clm10a is not reset here.
                    clm = 0
                    clm11a = 0
                    clm1a = 0
                    clm2 = 0
                    cltotjp = 0
                    cltotjptrg = 0
                    clm3 = 0
                    clm12a = 0
                    clm4 = 0
                    clm13a = 0

                    clm5 = 0
                    clm14a = 0
                    clm15a = 0

                    clm6 = 0
                    clm7 = 0
                    clm8 = 0
                    clm9 = 0
                    loanped = 0
                    rnd2 = 0

                    clptc = 0
                    cloanped = 0
                    clprpcd = 0


                    'BASE Count

                    If singleDay = False Or d = AppState.ReferenceDate Then

                        ' Re-read on every day; it is the starting figure that the balance in clm
                        ' is worked down from.
                        loanped = ReadConfiguredValue(unitId)

                        clm3 = ComputeDailyFigure(d, unitId)
                        clm4 = ComputeAdjustedTotal(d, unitId)
                        clm5 = ComputeBasicTotal(d, unitId)
                        clm6 = ComputeStatusTotal(d, unitId)
                        ' Called twice: once for the current day into clm7 to clm9, and once for
                        ' the same day a year earlier into clm10a to clm12a. The row shows the
                        ' second set only as a sum.
                        CalculateTotals(d, unitId, clm7, clm8, clm9, singleDay)
                        CalculateTotals(d.AddYears(-1).Date, unitId, clm10a, clm11a, clm12a, singleDay)

                        ' The current day's formatted date is the key for the three current-range
                        ' tables.
                        keyx(0) = DateFormatting.FormatDate(d.Date, False, True, True)
                        irow = _keyedTable1.Rows.Find(keyx)
                        If irow Is Nothing = False Then
                            ' cloanped comes from one of three columns. Single-day mode uses the
                            ' first. Multi-day mode uses the second minus clm6 on the reference
                            ' date, and the third on any other day.
                            If singleDay Then
                                cloanped = irow(Resources2.StringTable.GetString2(19444))
                            Else
                                If d.Date = AppState.ReferenceDate.Date Then
                                    cloanped = CInt(irow(Resources2.StringTable.GetString2(19448))) - clm6
                                Else
                                    cloanped = irow(Resources2.StringTable.GetString2(19452))
                                End If
                            End If

                        End If
                        irow = _keyedTable2.Rows.Find(keyx)
                        If irow Is Nothing = False Then clprpcd = irow(Resources2.StringTable.GetString2(19456))
                        irow = _keyedTable3.Rows.Find(keyx)
                        If irow Is Nothing = False Then clptc = Val(irow(Resources2.StringTable.GetString2(19460)))

                        ' Percentage guarded against a zero divisor. For example, cloanped 45 and
                        ' clprpcd 60 give 45 / 60 * 100 = 75.
                        If clprpcd <> 0 Then clm2 = (CDbl(cloanped) / CDbl(clprpcd)) * 100
                        ' Per-unit ratio computed only when both figures are positive. For
                        ' example, clptc 900 and cloanped 45 give 20; otherwise it stays 0.
                        If clptc > 0 And cloanped > 0 Then clm14a = clptc / cloanped

                        ' The key is re-pointed to the date one year earlier before searching the
                        ' three year-earlier tables.
                        keyx(0) = DateFormatting.FormatDate(d.Date.AddYears(-1).Date, False, True, True)
                        irow = _adjustTable.Rows.Find(keyx)
                        If irow Is Nothing = False Then
                            cltotjp = irow(Resources2.StringTable.GetString2(19464))
                        End If
                        irow = _auditTable.Rows.Find(keyx)
                        If irow Is Nothing = False Then
                            cltotjptrg = irow(Resources2.StringTable.GetString2(19468))
                        End If

                        irow = _balanceTable.Rows.Find(keyx)
                        If irow Is Nothing = False Then clm13a = Val(irow(Resources2.StringTable.GetString2(19472)))

                        ' Same percentage and ratio rules as the current-range figures, applied to
                        ' the year-earlier values.
                        If cltotjptrg <> 0 Then clm1a = (CDbl(cltotjp) / CDbl(cltotjptrg)) * 100
                        If clm13a > 0 And cltotjp > 0 Then clm15a = clm13a / cltotjp

                        ' The balance subtracts the three daily figures from loanped. The
                        ' single-day reference date also subtracts lf from CountRemainingUnits.
                        ' For example, loanped 100, clm3 20, clm4 10 and clm5 5 give 65 in
                        ' multi-day mode.
                        If singleDay And d = AppState.ReferenceDate Then

                            lf = CountRemainingUnits(unitId, clm6)

                            clm = loanped - (clm3 + clm4 + clm5 + lf)
                        ElseIf singleDay = False Then

                            clm = loanped - (clm3 + clm4 + clm5)
                        Else
                            clm = 0
                        End If

                        'CM cases computed in this date.
                        rnd2 = GetCountForDate(d, unitId)

                        'CM cases included in balance.
                        If AppState.IsMapVisible = False And singleDay = False And clm5 > 0 Then
                            ' rnd2 is added back only when the map is hidden and the day has a
                            ' positive clm5 (multi-day) or clm6 (single-day). With the map visible
                            ' in single-day mode, rnd1 is added as well.
                            clm = clm + rnd2
                        ElseIf singleDay And AppState.IsMapVisible = False And clm6 > 0 Then
                            clm = clm + rnd2
                        ElseIf singleDay And AppState.IsMapVisible = True And clm6 > 0 Then
                            ' rnd1 is computed only on this path, right before it is used, so its
                            ' stale value from earlier days never reaches clm.
                            rnd1 = ComputeDateCode(d, unitId)
                            clm = clm + rnd1 + rnd2
                        End If

                        ' Count columns receive integers. Amount columns receive text formatted
                        ' with AppState.AmountFormat.
                        rw = dt.NewRow
                        rw(Resources2.StringTable.GetString2(19476)) = d
                        ' The visible label is the date in a catalog-supplied pattern followed by
                        ' the abbreviated weekday name, using the system's first day of week.
                        rw(Resources2.StringTable.GetString2(19480)) = Format(d, Resources2.StringTable.GetString2(19484)) & Resources2.StringTable.GetString2(19488) & WeekdayName(Weekday(d, FirstDayOfWeek.System), True, FirstDayOfWeek.System)
                        rw(Resources2.StringTable.GetString2(19492)) = clm  '2
                        rw(Resources2.StringTable.GetString2(19496)) = loanped  '3
                        rw(Resources2.StringTable.GetString2(19500)) = clm3 '4
                        rw(Resources2.StringTable.GetString2(19504)) = clm4 '5
                        rw(Resources2.StringTable.GetString2(19508)) = clm5 '6
                        rw(Resources2.StringTable.GetString2(19512)) = clm6 '7
                        ' clm4 and clm5 are also shown as a combined figure.
                        rw(Resources2.StringTable.GetString2(19516)) = clm4 + clm5

                        ' Every amount cell is text formatted with the pattern in
                        ' AppState.AmountFormat. The totals loop reads these cells back with Val.
                        rw(Resources2.StringTable.GetString2(19520)) = Format(clm7, AppState.AmountFormat)
                        rw(Resources2.StringTable.GetString2(19524)) = Format(clm8, AppState.AmountFormat)
                        rw(Resources2.StringTable.GetString2(19528)) = Format(clm9, AppState.AmountFormat)
                        rw(Resources2.StringTable.GetString2(19532)) = Format(clm7 + clm8 + clm9, AppState.AmountFormat)

                        ' Current-range ratio, count and percentage come next, followed by the
                        ' year-earlier sum, ratio, count and percentage at 291 to 295.
                        rw(Resources2.StringTable.GetString2(19536)) = Format(clm14a, AppState.AmountFormat)
                        rw(Resources2.StringTable.GetString2(19540)) = cloanped
                        rw(Resources2.StringTable.GetString2(19544)) = Format(clm2, AppState.AmountFormat)

                        rw(Resources2.StringTable.GetString2(19548)) = Format(clm10a + clm11a + clm12a, AppState.AmountFormat)

                        rw(Resources2.StringTable.GetString2(19552)) = Format(clm15a, AppState.AmountFormat)
                        rw(Resources2.StringTable.GetString2(19556)) = cltotjp
                        rw(Resources2.StringTable.GetString2(19560)) = Format(clm1a, AppState.AmountFormat)

                    Else

                        ' Days skipped in single-day mode still get a row, so every date in the
                        ' range appears; each column is filled with fixed text instead of figures.
                        rw = dt.NewRow
                        rw(Resources2.StringTable.GetString2(19564)) = d
                        rw(Resources2.StringTable.GetString2(19568)) = Format(d, Resources2.StringTable.GetString2(19572)) & Resources2.StringTable.GetString2(19576) & WeekdayName(Weekday(d, FirstDayOfWeek.System), True, FirstDayOfWeek.System)
                        rw(Resources2.StringTable.GetString2(19580)) = Resources2.StringTable.GetString2(19584)
                        rw(Resources2.StringTable.GetString2(19588)) = Resources2.StringTable.GetString2(19592)  '3
                        rw(Resources2.StringTable.GetString2(19596)) = Resources2.StringTable.GetString2(19600) '4
                        rw(Resources2.StringTable.GetString2(19604)) = Resources2.StringTable.GetString2(19608) '5
                        rw(Resources2.StringTable.GetString2(19612)) = Resources2.StringTable.GetString2(19616) '6
                        rw(Resources2.StringTable.GetString2(19620)) = Resources2.StringTable.GetString2(19624) '7
                        rw(Resources2.StringTable.GetString2(19628)) = Resources2.StringTable.GetString2(19632)


                        rw(Resources2.StringTable.GetString2(19636)) = Resources2.StringTable.GetString2(19640)

                        rw(Resources2.StringTable.GetString2(19644)) = Resources2.StringTable.GetString2(19648)
                        rw(Resources2.StringTable.GetString2(19652)) = Resources2.StringTable.GetString2(19656)
                        rw(Resources2.StringTable.GetString2(19660)) = Resources2.StringTable.GetString2(19664)
                        rw(Resources2.StringTable.GetString2(19668)) = Resources2.StringTable.GetString2(19672)


                        rw(Resources2.StringTable.GetString2(19676)) = Resources2.StringTable.GetString2(19680)
                        rw(Resources2.StringTable.GetString2(19684)) = Resources2.StringTable.GetString2(19688)

                        rw(Resources2.StringTable.GetString2(19692)) = Resources2.StringTable.GetString2(19696)


                        rw(Resources2.StringTable.GetString2(19700)) = Resources2.StringTable.GetString2(19704)

                        rw(Resources2.StringTable.GetString2(19708)) = Resources2.StringTable.GetString2(19712)
                        rw(Resources2.StringTable.GetString2(19716)) = Resources2.StringTable.GetString2(19720)

                    End If

                    ' i2 counts completed days, so the bar reaches xday when the loop ends.
                    dt.Rows.Add(rw)
                    d = d.AddDays(1)
                    i2 += 1
                    progress.Value = i2

                End While
                'Date range generation.

                'Total and average row.
                rw = dt.NewRow
                If AppSettings.ShowParameters = True Then
                    ' With ShowParameters on, the date and short time are joined as text,
                    ' converted back to a Date and passed through ApplyTimeOffset before being
                    ' stored. Otherwise the current moment is stored directly.
                    cr = Date.Now.Date & Resources2.StringTable.GetString2(19724) & Format(Date.Now, AppState.ShortTimePattern)
                    cr = AppState.ApplyTimeOffset(cr)
                    rw(Resources2.StringTable.GetString2(19728)) = cr
                Else
                    rw(Resources2.StringTable.GetString2(19732)) = Date.Now()

                End If

                ' Fixed caption text for the totals row's label cell.
                rw(Resources2.StringTable.GetString2(19736)) = Resources2.StringTable.GetString2(19740)

                Dim columnTotal As Double = 0
                Dim queryText As String = ""
                Dim valueCount As Integer = 0
                Dim fromDateText As String = ""
                Dim toDateText As String = ""
                Dim queryParameters As Dictionary(Of String, String) = Nothing

                ' One dictionary is reused for both database columns and cleared before each
                ' refill.
                queryParameters = New Dictionary(Of String, String)


                ' colIndex is the grid column, and rw(colIndex - 1) is the matching table column. Columns
                ' 3 to 9 are left blank, and totals start at column 10.
                For colIndex As Integer = 3 To 20

                    ' valueCount divides only columns 14, 16, 18 and 20, so it restarts for each
                    ' column.
                    valueCount = 0

                    If colIndex >= 10 Then
                        ' And binds tighter than Or, so this reads as "multi-day, or the reference
                        ' date lies within the range". The range test compares Val of FormatDate
                        ' text, which holds only if that format reads as a number that grows with
                        ' the date.
                        If singleDay = False Or Val(DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) >= Val(DateFormatting.FormatDate(fromDate, False, True, True)) And Val(DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) <= Val(DateFormatting.FormatDate(toDate, False, True, True)) Then

                            ' Column 14 is averaged from the database rather than from the grid.
                            ' Multi-day mode queries the whole range, and single-day mode queries
                            ' the reference date alone.
                            If colIndex = 14 Then
                                fromDateText = DateFormatting.FormatDate(fromDate, False, True, True)
                                toDateText = DateFormatting.FormatDate(toDate, False, True, True)
                                If singleDay = False Then
                                    fromDateText = DateFormatting.FormatDate(fromDate, False, True, True)
                                    toDateText = DateFormatting.FormatDate(toDate, False, True, True)
                                ElseIf Val(DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) >= Val(DateFormatting.FormatDate(fromDate, False, True, True)) And Val(DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) <= Val(DateFormatting.FormatDate(toDate, False, True, True)) Then
                                    fromDateText = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)
                                    toDateText = fromDateText
                                End If
                                queryParameters.Clear()
                                queryParameters.Add(Resources2.StringTable.GetString2(19744), fromDateText)
                                queryParameters.Add(Resources2.StringTable.GetString2(19748), toDateText)
                                queryParameters.Add(Resources2.StringTable.GetString2(19752), unitId)
                                queryText = Resources2.StringTable.GetString2(19756)
                                ' The unit clause is appended only for a positive unitId. The
                                ' unitId parameter is added to the dictionary either way.
                                If unitId > 0 Then
                                    queryText = queryText & Resources2.StringTable.GetString2(19760)
                                End If

                                ' The first query gives the sum and the second the count. The
                                ' division at 437 turns them into an average.
                                columnTotal = Val(DatabaseModule.ExecuteScalarString(queryText, queryParameters))

                                queryText = Resources2.StringTable.GetString2(19764)
                                If unitId > 0 Then queryText = queryText & Resources2.StringTable.GetString2(19768)

                                valueCount = Val(DatabaseModule.ExecuteScalarString(queryText, queryParameters))

                            ElseIf colIndex = 18 Then


                                ' Column 18 runs the same pair of queries over the range shifted
                                ' back one year, in both modes.
                                fromDateText = DateFormatting.FormatDate(fromDate.Date.AddYears(-1).Date, False, True, True)
                                toDateText = DateFormatting.FormatDate(toDate.Date.AddYears(-1).Date, False, True, True)
                                queryParameters.Clear()
                                queryParameters.Add(Resources2.StringTable.GetString2(19772), fromDateText)
                                queryParameters.Add(Resources2.StringTable.GetString2(19776), toDateText)
                                queryParameters.Add(Resources2.StringTable.GetString2(19780), unitId)
                                queryText = Resources2.StringTable.GetString2(19784)
                                If unitId > 0 Then
                                    queryText = queryText & Resources2.StringTable.GetString2(19788)
                                End If

                                columnTotal = Val(DatabaseModule.ExecuteScalarString(queryText, queryParameters))

                                queryText = Resources2.StringTable.GetString2(19792)
                                If unitId > 0 Then queryText = queryText & Resources2.StringTable.GetString2(19796)

                                valueCount = Val(DatabaseModule.ExecuteScalarString(queryText, queryParameters))

                            ElseIf colIndex <> 15 And colIndex <> 19 Then

                                ' Sums the numeric text of every day row. The totals row is not
                                ' yet added to dt, so it never counts itself. For columns 16 and
                                ' 20 it also counts the cells above zero.
                                For rowIndex As Integer = 0 To dt.Rows.Count - 1

                                    columnTotal = columnTotal + Val(dt.Rows(rowIndex).Item(colIndex - 1))

                                    If colIndex = 16 Or colIndex = 20 Then

                                        If Val(dt.Rows(rowIndex).Item(colIndex - 1)) > 0 Then
                                            valueCount = valueCount + 1
                                        End If

                                    End If

                                Next

                            End If

                            ' Averages skip a zero count and keep the raw total. For example,
                            ' cells "10", "0" and "20" in column 16 give a total of 30 and a count
                            ' of 2, so the average is 15.
                            If (colIndex = 14 Or colIndex = 16 Or colIndex = 18 Or colIndex = 20) Then
                                If valueCount > 0 Then
                                    columnTotal = columnTotal / valueCount
                                End If
                            End If

                            If colIndex = 15 Or colIndex = 19 Then
                                ' Columns 15 and 19 have no total and are left blank.
                                rw(colIndex - 1) = ""



                            Else
                                ' columnTotal must be zeroed after each written column, or the next
                                ' column's sum would start from this one.
                                rw(colIndex - 1) = Format(columnTotal, AppState.AmountFormat)
                                columnTotal = 0
                            End If
                        Else
                            ' When single-day mode's reference date falls outside the range, each
                            ' total cell from column 10 on gets fixed text instead of a figure.
                            rw(colIndex - 1) = Resources2.StringTable.GetString2(19800)
                        End If
                    Else
                        rw(colIndex - 1) = ""
                    End If
                Next

                ' Added only after the totals loop, because the loop sums over dt.Rows and must
                ' not read this row.
                dt.Rows.Add(rw)

                queryParameters = Nothing
                'Total and average row.

                i2 += 1
                progress.Value = i2
                'Formats the grid.
                With e
                    .AutoRedraw = False
                    .DataSource = Nothing
                    ' The filled table is bound again, and the header text, colours and alignment
                    ' below are set once more for the rebound grid.
                    .SetDataBinding(dt)
                    .Locked = True

                    e.Column(0).Visible = False
                    e.Column(1).Visible = False


                    .BackColorFixed = AppState.BackColorPrimary
                    .BackColorFixedSel = AppState.BackColorSecondary
                    .GridColor = AppState.BorderColorPrimary
                    .CellBorderColorFixed = AppState.BorderColorSecondary

                    With .Row(0)
                        .Height = 45

                    End With

                    For i1 As Integer = 2 To 20
                        .Cell(0, i1).ForeColor = AppState.ColorHighlight
                        .Cell(0, i1).FontBold = True
                    Next
                    .Cell(0, 2).Text = MessageCatalog.GetText(7, Resources2.StringTable.GetString2(19804))
                    .Cell(0, 3).Text = Replace(MessageCatalog.GetText(8, Resources2.StringTable.GetString2(19808)), Resources2.StringTable.GetString2(19812), AppState.AppName)
                    ' Unlike the first pass, these headers also get a second token replaced with
                    ' fixed text.
                    .Cell(0, 4).Text = Replace(Replace(MessageCatalog.GetText(6, Resources2.StringTable.GetString2(19816)), Resources2.StringTable.GetString2(19820), AppState.AppName), Resources2.StringTable.GetString2(19824), Resources2.StringTable.GetString2(19828))
                    .Cell(0, 5).Text = Replace(Replace(MessageCatalog.GetText(1936, Resources2.StringTable.GetString2(19832)), Resources2.StringTable.GetString2(19836), AppState.AppName), Resources2.StringTable.GetString2(19840), Resources2.StringTable.GetString2(19844))
                    .Cell(0, 6).Text = MessageCatalog.GetText(10, Resources2.StringTable.GetString2(19848))
                    .Cell(0, 7).Text = Replace(MessageCatalog.GetText(11, Resources2.StringTable.GetString2(19852)), Resources2.StringTable.GetString2(19856), Resources2.StringTable.GetString2(19860))
                    .Cell(0, 8).Text = Replace(MessageCatalog.GetText(12, Resources2.StringTable.GetString2(19864)), Resources2.StringTable.GetString2(19868), Resources2.StringTable.GetString2(19872))
                    .Cell(0, 9).Text = Replace(MessageCatalog.GetText(13, Resources2.StringTable.GetString2(19876)), Resources2.StringTable.GetString2(19880), Resources2.StringTable.GetString2(19884))
                    .Cell(0, 10).Text = MessageCatalog.GetText(14, Resources2.StringTable.GetString2(19888))
                    .Cell(0, 11).Text = Replace(MessageCatalog.GetText(15, Resources2.StringTable.GetString2(19892)), Resources2.StringTable.GetString2(19896), Resources2.StringTable.GetString2(19900))
                    .Cell(0, 12).Text = MessageCatalog.GetText(16, Resources2.StringTable.GetString2(19904))
                    .Cell(0, 13).Text = MessageCatalog.GetText(17, Resources2.StringTable.GetString2(19908))

                    .Cell(0, 14).Text = MessageCatalog.GetText(2375, Resources2.StringTable.GetString2(19912))
                    .Cell(0, 15).Text = MessageCatalog.GetText(2376, Resources2.StringTable.GetString2(19916)).Replace(Resources2.StringTable.GetString2(19920), AppState.AppName)
                    .Cell(0, 16).Text = MessageCatalog.GetText(2377, Resources2.StringTable.GetString2(19924))
                    .Cell(0, 18).Text = MessageCatalog.GetText(2378, Resources2.StringTable.GetString2(19928)) & Resources2.StringTable.GetString2(19932) & MessageCatalog.GetText(2375, Resources2.StringTable.GetString2(19936))
                    .Cell(0, 19).Text = Resources2.StringTable.GetString2(19940) & MessageCatalog.GetText(2376, Resources2.StringTable.GetString2(19944)).Replace(Resources2.StringTable.GetString2(19948), AppState.AppName)
                    .Cell(0, 20).Text = MessageCatalog.GetText(2378, Resources2.StringTable.GetString2(19952)) & Resources2.StringTable.GetString2(19956) & MessageCatalog.GetText(2377, Resources2.StringTable.GetString2(19960))
                    .Cell(0, 17).Text = MessageCatalog.GetText(2378, Resources2.StringTable.GetString2(19964)) & Resources2.StringTable.GetString2(19968) & MessageCatalog.GetText(2279, Resources2.StringTable.GetString2(19972))
                    ' Wrapping lets the long combined headers fit the 45-pixel header row.
                    .Range(0, 3, 0, .Cols - 1).WrapText = True
                    .Range(0, 3, 0, .Cols - 1).Alignment = AlignmentEnum.CenterMiddle

                    ' Data rows start at grid row 1. The last grid row is the totals row.
                    For i1 As Integer = 1 To e.Rows - 1

                        If i1 < e.Rows - 1 Then
                            ' The hidden date in column 1 gives a Sunday-based weekday, 1 to 7,
                            ' which minus one indexes AppState.CodeSource. A matching entry turns
                            ' the day label red. The totals row is excluded by the i1 test.
                            If AppState.CodeSource(Weekday(CDate(e.Cell(i1, 1).Text), vbSunday) - 1) = Resources2.StringTable.GetString2(19976) Then
                                e.Cell(i1, 2).ForeColor = Color.Red
                            Else
                                e.Cell(i1, 2).ForeColor = AppState.ColorHighlight
                            End If
                        End If
                        ' Also covers the totals row: every body row gets the same height and
                        ' right-aligned numeric columns.
                        .Row(i1).Height = 19
                        .Cell(i1, 10).Alignment = AlignmentEnum.RightMiddle
                        .Cell(i1, 11).Alignment = AlignmentEnum.RightMiddle
                        .Cell(i1, 12).Alignment = AlignmentEnum.RightMiddle
                        .Cell(i1, 13).Alignment = AlignmentEnum.RightMiddle
                        .Cell(i1, 14).Alignment = AlignmentEnum.RightMiddle
                        .Cell(i1, 16).Alignment = AlignmentEnum.RightMiddle
                        .Cell(i1, 20).Alignment = AlignmentEnum.RightMiddle
                        .Cell(i1, 17).Alignment = AlignmentEnum.RightMiddle
                        .Cell(i1, 18).Alignment = AlignmentEnum.RightMiddle
                        .Cell(i1, 15).Alignment = AlignmentEnum.RightMiddle
                        .Cell(i1, 19).Alignment = AlignmentEnum.RightMiddle
                        .Cell(i1, 2).BackColor = AppState.BackColorPrimary
                        .Cell(i1, 2).FontBold = True

                        ' Colours for several count columns come from _columnMap entries, which
                        ' must hold valid ARGB values.
                        .Cell(i1, 3).ForeColor = Color.FromArgb(_columnMap(1))
                        .Cell(i1, 5).ForeColor = Color.FromArgb(_columnMap(6))
                        .Cell(i1, 7).ForeColor = Color.FromArgb(_columnMap(7))
                        .Cell(i1, 9).ForeColor = Color.FromArgb(_columnMap(2))
                        .Cell(i1, 8).ForeColor = Color.FromArgb(_columnMap(4))

                        ' Background pairs 13/17, 14/18, 16/20 and 15/19 give each current-range
                        ' column and its year-earlier counterpart the same colour.
                        .Cell(i1, 13).BackColor = Color.LightYellow
                        .Cell(i1, 17).BackColor = Color.LightYellow

                        .Cell(i1, 14).BackColor = Color.LightCyan
                        .Cell(i1, 18).BackColor = Color.LightCyan

                        .Cell(i1, 16).BackColor = Color.LightPink
                        .Cell(i1, 20).BackColor = Color.LightPink

                        .Cell(i1, 15).BackColor = Color.LavenderBlush
                        .Cell(i1, 19).BackColor = Color.LavenderBlush


                    Next

                    ' The two progress steps here and the final one after the formatting block
                    ' complete the four extra steps reserved in the maximum.
                    i2 += 1
                    progress.Value = i2
                    ' Only the totals row's computed columns, 10 to 20, are bolded.
                    For i1 As Integer = 10 To 20
                        e.Cell(e.Rows - 1, i1).FontBold = True
                    Next
                    i2 += 1
                    progress.Value = i2

                    ' Columns 16 and 20 hold the averaged ratios and get a fixed width.
                    .Column(16).Width = 60
                    .Column(20).Width = 60

                    ApplyGridStyle(e)
                    .AutoRedraw = True
                    .Refresh()

                End With
                'Formats the grid.
                i2 += 1
                progress.Value = i2



            Catch ex As Exception
                ' Any failure during loading, querying or formatting is reported through
                ' AppState.HandleError with the class prefix, and the grid keeps whatever was
                ' bound last.
                AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(19980), ex.Message, "")

            End Try
        Finally
            ' Runs on success and on failure, so the progress bar never stays visible after the
            ' method returns.
            progress.Hide()
        End Try


    End Sub

End Class
