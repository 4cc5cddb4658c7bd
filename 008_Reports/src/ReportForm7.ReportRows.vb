' Builds the rows of a comparative report in which each line holds six figures: the amount for the
' selected period, the amount for the matching prior period, and their difference, then the same
' three from a year start up to each period's end. BuildReportRows runs 32 scalar queries, two per
' figure pair, and turns each result into a Double. The SQL text is pieced together from
' resource-table fragments around the date bounds held in this class's string fields, so those
' fields must be set before the method runs. The figures are then written into
' _reportData.ReportTable in groups of three rows: two detail lines and a line that sums them.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReportForm7
    Inherits KryptonForm

    ''' <summary>
    ''' Used only in the error path, as the opening text of the message passed to
    ''' AppState.HandleError when row building fails.
    ''' </summary>
    Private _reportTitle As String

    ''' <summary>
    ''' Start bounds for the from-year-start queries. _yearFrom pairs with _periodTo for current
    ''' figures, and _priorYearFrom pairs with _priorTo for prior ones. Both are pasted into the SQL
    ''' as text, so their format must match what the surrounding fragments expect.
    ''' </summary>
    Private _yearFrom As String
    Private _priorYearFrom As String

    ''' <summary>
    ''' Bounds for the single-period queries. _periodFrom and _periodTo frame the current figures,
    ''' and _priorFrom and _priorTo frame the prior ones. _periodTo and _priorTo also end the
    ''' from-year-start ranges, so a change here shifts both halves of every row.
    ''' </summary>
    Private _periodFrom As String
    Private _periodTo As String
    Private _priorFrom As String
    Private _priorTo As String

#Region "Planning Budgeting Functions "

    ''' <summary>
    ''' Runs every query first and adds rows only afterwards. A failing query therefore stops the
    ''' method before any row is added. A failure while filling rows leaves the rows already passed
    ''' to Rows.Add in the table. Existing rows are never cleared here, so each call appends to
    ''' whatever the table already holds.
    ''' </summary>
    Private Sub BuildReportRows()

        ' Any exception from a query, a conversion or a column assignment jumps to the Catch
        ' below. That ends the method with no rethrow, so the caller gets no signal beyond what
        ' HandleError does.
        Try

            ' Slots 2 to 8 of the single-period figures are declared up front. Slot 1 is declared
            ' where it is first assigned, because its values are also copied to form fields. Slot
            ' n of the current, prior and diff sets always refers to the same report line.
            Dim periodCurrent2, periodPrior2, periodDiff2 As Double
            Dim periodCurrent3, periodPrior3, periodDiff3 As Double
            Dim periodCurrent4, periodPrior4, periodDiff4 As Double
            Dim periodCurrent5, periodPrior5, periodDiff5 As Double
            Dim periodCurrent6, periodPrior6, periodDiff6 As Double
            Dim periodCurrent7, periodPrior7, periodDiff7 As Double
            Dim periodCurrent8, periodPrior8, periodDiff8 As Double

            ' These are the from-year-start counterparts of the period slots above, using the same
            ' numbering. Slot n here and slot n there end up side by side in the same table row.
            Dim totalCurrent2, totalPrior2, totalDiff2 As Double
            Dim totalCurrent3, totalPrior3, totalDiff3 As Double
            Dim totalCurrent4, totalPrior4, totalDiff4 As Double
            Dim totalCurrent5, totalPrior5, totalDiff5 As Double
            Dim totalCurrent6, totalPrior6, totalDiff6 As Double
            Dim totalCurrent7, totalPrior7, totalDiff7 As Double
            Dim totalCurrent8, totalPrior8, totalDiff8 As Double

            ' One string is reused for every query. Each assignment replaces it completely, so no
            ' text from an earlier query carries over.
            Dim sql As String = ""
            Dim datrow As DataRow

            ' Each query is three resource fragments with the two bounds spliced between them. The
            ' current-period pair uses _periodFrom and _periodTo, and the prior query below uses
            ' _priorFrom and _priorTo.
            sql = ResourceStrings.StringTable.GetString2(382412) + _periodFrom + ResourceStrings.StringTable.GetString2(382416) + _periodTo + ResourceStrings.StringTable.GetString2(382420)
            ' QueryString is expected to return a single value. CDbl converts it to Double. If the
            ' text is not numeric, CDbl throws and control goes to the Catch.
            Dim periodCurrent1 As Double = CDbl(DatabaseModule.QueryString(sql))
            ' The three slot-1 period figures are copied onto the form as _amountOne, _amountTwo
            ' and _amountThree. The year figures follow as _amountFour to _amountSix, so these six
            ' fields mirror the first report row.
            Me._amountOne = periodCurrent1
            sql = ResourceStrings.StringTable.GetString2(382424) + _priorFrom + ResourceStrings.StringTable.GetString2(382428) + _priorTo + ResourceStrings.StringTable.GetString2(382432)
            Dim periodPrior1 As Double = CDbl(DatabaseModule.QueryString(sql))
            Me._amountTwo = periodPrior1
            ' The difference is current minus prior, so a drop gives a negative value. For
            ' example, current 1500 and prior 1200 give 300. Current 900 and prior 1200 give -300.
            Dim periodDiff1 As Double = periodCurrent1 - periodPrior1
            Me._amountThree = periodDiff1

            ' Slots 2 to 8 repeat the slot-1 pattern with their own fragments: a current query, a
            ' prior query, then the difference. Only the fragment IDs change between slots. The
            ' bound fields stay the same.
            sql = ResourceStrings.StringTable.GetString2(382436) + _periodFrom + ResourceStrings.StringTable.GetString2(382440) + _periodTo + ResourceStrings.StringTable.GetString2(382444)
            periodCurrent2 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382448) + _priorFrom + ResourceStrings.StringTable.GetString2(382452) + _priorTo + ResourceStrings.StringTable.GetString2(382456)
            periodPrior2 = CDbl(DatabaseModule.QueryString(sql))
            periodDiff2 = periodCurrent2 - periodPrior2

            sql = ResourceStrings.StringTable.GetString2(382460) + _periodFrom + ResourceStrings.StringTable.GetString2(382464) + _periodTo + ResourceStrings.StringTable.GetString2(382468)
            periodCurrent3 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382472) + _priorFrom + ResourceStrings.StringTable.GetString2(382476) + _priorTo + ResourceStrings.StringTable.GetString2(382480)
            periodPrior3 = CDbl(DatabaseModule.QueryString(sql))
            periodDiff3 = periodCurrent3 - periodPrior3

            sql = ResourceStrings.StringTable.GetString2(382484) + _periodFrom + ResourceStrings.StringTable.GetString2(382488) + _periodTo + ResourceStrings.StringTable.GetString2(382492)
            periodCurrent4 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382496) + _priorFrom + ResourceStrings.StringTable.GetString2(382500) + _priorTo + ResourceStrings.StringTable.GetString2(382504)
            periodPrior4 = CDbl(DatabaseModule.QueryString(sql))
            periodDiff4 = periodCurrent4 - periodPrior4

            sql = ResourceStrings.StringTable.GetString2(382508) + _periodFrom + ResourceStrings.StringTable.GetString2(382512) + _periodTo + ResourceStrings.StringTable.GetString2(382516)
            periodCurrent5 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382520) + _priorFrom + ResourceStrings.StringTable.GetString2(382524) + _priorTo + ResourceStrings.StringTable.GetString2(382528)
            periodPrior5 = CDbl(DatabaseModule.QueryString(sql))
            periodDiff5 = periodCurrent5 - periodPrior5

            sql = ResourceStrings.StringTable.GetString2(382532) + _periodFrom + ResourceStrings.StringTable.GetString2(382536) + _periodTo + ResourceStrings.StringTable.GetString2(382540)
            periodCurrent6 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382544) + _priorFrom + ResourceStrings.StringTable.GetString2(382548) + _priorTo + ResourceStrings.StringTable.GetString2(382552)
            periodPrior6 = CDbl(DatabaseModule.QueryString(sql))
            periodDiff6 = periodCurrent6 - periodPrior6

            sql = ResourceStrings.StringTable.GetString2(382556) + _periodFrom + ResourceStrings.StringTable.GetString2(382560) + _periodTo + ResourceStrings.StringTable.GetString2(382564)
            periodCurrent7 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382568) + _priorFrom + ResourceStrings.StringTable.GetString2(382572) + _priorTo + ResourceStrings.StringTable.GetString2(382576)
            periodPrior7 = CDbl(DatabaseModule.QueryString(sql))
            periodDiff7 = periodCurrent7 - periodPrior7

            sql = ResourceStrings.StringTable.GetString2(382580) + _periodFrom + ResourceStrings.StringTable.GetString2(382584) + _periodTo + ResourceStrings.StringTable.GetString2(382588)
            periodCurrent8 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382592) + _priorFrom + ResourceStrings.StringTable.GetString2(382596) + _priorTo + ResourceStrings.StringTable.GetString2(382600)
            periodPrior8 = CDbl(DatabaseModule.QueryString(sql))
            periodDiff8 = periodCurrent8 - periodPrior8

            ' The from-year-start queries begin here. The current figure spans _yearFrom to
            ' _periodTo, and the prior figure spans _priorYearFrom to _priorTo. Each reaches from
            ' the year start up to the end of its own period.
            sql = ResourceStrings.StringTable.GetString2(382604) + _yearFrom + ResourceStrings.StringTable.GetString2(382608) + _periodTo + ResourceStrings.StringTable.GetString2(382612)
            Dim totalCurrent1 As Double = CDbl(DatabaseModule.QueryString(sql))
            Me._amountFour = totalCurrent1
            sql = ResourceStrings.StringTable.GetString2(382616) + _priorYearFrom + ResourceStrings.StringTable.GetString2(382620) + _priorTo + ResourceStrings.StringTable.GetString2(382624)
            Dim totalPrior1 As Double = CDbl(DatabaseModule.QueryString(sql))
            Me._amountFive = totalPrior1
            ' _amountSix is computed again from the same two values rather than copied from
            ' totalDiff1, so both hold the same number.
            Dim totalDiff1 As Double = totalCurrent1 - totalPrior1
            Me._amountSix = totalCurrent1 - totalPrior1

            ' Slots 2 to 8 of the year figures follow the same current, prior and difference
            ' pattern with their own fragment IDs.
            sql = ResourceStrings.StringTable.GetString2(382628) + _yearFrom + ResourceStrings.StringTable.GetString2(382632) + _periodTo + ResourceStrings.StringTable.GetString2(382636)
            totalCurrent2 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382640) + _priorYearFrom + ResourceStrings.StringTable.GetString2(382644) + _priorTo + ResourceStrings.StringTable.GetString2(382648)
            totalPrior2 = CDbl(DatabaseModule.QueryString(sql))
            totalDiff2 = totalCurrent2 - totalPrior2

            sql = ResourceStrings.StringTable.GetString2(382652) + _yearFrom + ResourceStrings.StringTable.GetString2(382656) + _periodTo + ResourceStrings.StringTable.GetString2(382660)
            totalCurrent3 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382664) + _priorYearFrom + ResourceStrings.StringTable.GetString2(382668) + _priorTo + ResourceStrings.StringTable.GetString2(382672)
            totalPrior3 = CDbl(DatabaseModule.QueryString(sql))
            totalDiff3 = totalCurrent3 - totalPrior3

            sql = ResourceStrings.StringTable.GetString2(382676) + _yearFrom + ResourceStrings.StringTable.GetString2(382680) + _periodTo + ResourceStrings.StringTable.GetString2(382684)
            totalCurrent4 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382688) + _priorYearFrom + ResourceStrings.StringTable.GetString2(382692) + _priorTo + ResourceStrings.StringTable.GetString2(382696)
            totalPrior4 = CDbl(DatabaseModule.QueryString(sql))
            totalDiff4 = totalCurrent4 - totalPrior4

            sql = ResourceStrings.StringTable.GetString2(382700) + _yearFrom + ResourceStrings.StringTable.GetString2(382704) + _periodTo + ResourceStrings.StringTable.GetString2(382708)
            totalCurrent5 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382712) + _priorYearFrom + ResourceStrings.StringTable.GetString2(382716) + _priorTo + ResourceStrings.StringTable.GetString2(382720)
            totalPrior5 = CDbl(DatabaseModule.QueryString(sql))
            totalDiff5 = totalCurrent5 - totalPrior5

            sql = ResourceStrings.StringTable.GetString2(382724) + _yearFrom + ResourceStrings.StringTable.GetString2(382728) + _periodTo + ResourceStrings.StringTable.GetString2(382732)
            totalCurrent6 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382736) + _priorYearFrom + ResourceStrings.StringTable.GetString2(382740) + _priorTo + ResourceStrings.StringTable.GetString2(382744)
            totalPrior6 = CDbl(DatabaseModule.QueryString(sql))
            totalDiff6 = totalCurrent6 - totalPrior6

            sql = ResourceStrings.StringTable.GetString2(382748) + _yearFrom + ResourceStrings.StringTable.GetString2(382752) + _periodTo + ResourceStrings.StringTable.GetString2(382756)
            totalCurrent7 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382760) + _priorYearFrom + ResourceStrings.StringTable.GetString2(382764) + _priorTo + ResourceStrings.StringTable.GetString2(382768)
            totalPrior7 = CDbl(DatabaseModule.QueryString(sql))
            totalDiff7 = totalCurrent7 - totalPrior7

            sql = ResourceStrings.StringTable.GetString2(382772) + _yearFrom + ResourceStrings.StringTable.GetString2(382776) + _periodTo + ResourceStrings.StringTable.GetString2(382780)
            totalCurrent8 = CDbl(DatabaseModule.QueryString(sql))
            sql = ResourceStrings.StringTable.GetString2(382784) + _priorYearFrom + ResourceStrings.StringTable.GetString2(382788) + _priorTo + ResourceStrings.StringTable.GetString2(382792)
            totalPrior8 = CDbl(DatabaseModule.QueryString(sql))
            totalDiff8 = totalCurrent8 - totalPrior8

            ' NewRow creates a row with the table's schema but does not add it. Nothing shows in
            ' the table until Rows.Add, so every row here is filled completely before it is added.
            datrow = _reportData.ReportTable.NewRow

            ' Each row uses its own resource key for the label column and for each of the six
            ' amount columns. The keys differ row by row, so a column rename must be made in the
            ' resource table, not here.
            datrow.Item(ResourceStrings.StringTable.GetString2(382796)) = AppState.AppName + ResourceStrings.StringTable.GetString2(382800)
            ' Format turns each Double into text using AppState.AmountFormat before it is stored.
            ' The row therefore holds the figure as shaped by that format string.
            datrow.Item(ResourceStrings.StringTable.GetString2(382804)) = Format(periodCurrent1, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382808)) = Format(periodPrior1, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382812)) = Format(periodDiff1, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382816)) = Format(totalCurrent1, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382820)) = Format(totalPrior1, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382824)) = Format(totalDiff1, AppState.AmountFormat)
            ' The last column tags the row with a RowKind value. Each three-row group shares one
            ' kind: the first group is NetIncome, the second OperatingReceipts, the third
            ' OperatingExpenses and the fourth CostOfGoodsSold.
            datrow.Item(ResourceStrings.StringTable.GetString2(382828)) = RowKind.NetIncome

            ' The row is added before the next NewRow, so rows appear in the table in the order
            ' they are built here.
            _reportData.ReportTable.Rows.Add(datrow)
            datrow = _reportData.ReportTable.NewRow

            ' The second label joins AppState.AppName and AppState.ExportFileName with resource
            ' text between and after them. The row carries slot 2 of both figure sets.
            datrow.Item(ResourceStrings.StringTable.GetString2(382832)) = AppState.AppName + ResourceStrings.StringTable.GetString2(382836) + AppState.ExportFileName + ResourceStrings.StringTable.GetString2(382840)
            datrow.Item(ResourceStrings.StringTable.GetString2(382844)) = Format(periodCurrent2, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382848)) = Format(periodPrior2, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382852)) = Format(periodDiff2, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382856)) = Format(totalCurrent2, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382860)) = Format(totalPrior2, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382864)) = Format(totalDiff2, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382868)) = RowKind.NetIncome

            _reportData.ReportTable.Rows.Add(datrow)
            datrow = _reportData.ReportTable.NewRow

            ' The third row of each group gets a fixed label from the resource table rather than
            ' one built from AppState values.
            datrow.Item(ResourceStrings.StringTable.GetString2(382872)) = ResourceStrings.StringTable.GetString2(382876)

            ' The subtotal adds the two detail rows column by column. The difference column stays
            ' consistent because (c1 - p1) + (c2 - p2) equals (c1 + c2) - (p1 + p2). For example,
            ' 1500/1200 and 400/500 give 1900/1700 with a difference of 300 + (-100) = 200.
            datrow.Item(ResourceStrings.StringTable.GetString2(382880)) = Format(periodCurrent1 + periodCurrent2, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382884)) = Format(periodPrior1 + periodPrior2, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382888)) = Format(periodDiff1 + periodDiff2, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382892)) = Format(totalCurrent1 + totalCurrent2, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382896)) = Format(totalPrior1 + totalPrior2, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382900)) = Format(totalDiff1 + totalDiff2, AppState.AmountFormat)

            datrow.Item(ResourceStrings.StringTable.GetString2(382904)) = RowKind.NetIncome

            _reportData.ReportTable.Rows.Add(datrow)
            datrow = _reportData.ReportTable.NewRow

            ' The second group starts here. Its detail rows carry slots 3 and 4, and their labels
            ' come from AppState.ExportFileName.
            datrow.Item(ResourceStrings.StringTable.GetString2(382908)) = AppState.ExportFileName
            datrow.Item(ResourceStrings.StringTable.GetString2(382912)) = Format(periodCurrent3, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382916)) = Format(periodPrior3, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382920)) = Format(periodDiff3, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382924)) = Format(totalCurrent3, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382928)) = Format(totalPrior3, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382932)) = Format(totalDiff3, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382936)) = RowKind.OperatingReceipts

            _reportData.ReportTable.Rows.Add(datrow)
            datrow = _reportData.ReportTable.NewRow

            ' Only the resource suffix separates this label from the row above, so the two detail
            ' lines of the group share the ExportFileName text.
            datrow.Item(ResourceStrings.StringTable.GetString2(382940)) = AppState.ExportFileName + ResourceStrings.StringTable.GetString2(382944)
            datrow.Item(ResourceStrings.StringTable.GetString2(382948)) = Format(periodCurrent4, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382952)) = Format(periodPrior4, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382956)) = Format(periodDiff4, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382960)) = Format(totalCurrent4, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382964)) = Format(totalPrior4, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382968)) = Format(totalDiff4, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382972)) = RowKind.OperatingReceipts

            _reportData.ReportTable.Rows.Add(datrow)
            datrow = _reportData.ReportTable.NewRow

            ' This is the subtotal of slots 3 and 4, built the same way as the first group's third
            ' row.
            datrow.Item(ResourceStrings.StringTable.GetString2(382976)) = ResourceStrings.StringTable.GetString2(382980)

            datrow.Item(ResourceStrings.StringTable.GetString2(382984)) = Format(periodCurrent3 + periodCurrent4, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382988)) = Format(periodPrior3 + periodPrior4, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382992)) = Format(periodDiff3 + periodDiff4, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(382996)) = Format(totalCurrent3 + totalCurrent4, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(383000)) = Format(totalPrior3 + totalPrior4, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(383004)) = Format(totalDiff3 + totalDiff4, AppState.AmountFormat)
            datrow.Item(ResourceStrings.StringTable.GetString2(383008)) = RowKind.OperatingReceipts

            ' Up to here six rows have been added whenever no exception occurred. The next two
            ' groups are optional, so the table ends up with 6, 9 or 12 new rows.
            _reportData.ReportTable.Rows.Add(datrow)

            ' Only the current from-year-start figure of slot 5 decides whether the whole group
            ' appears. A value of zero or below skips all three rows, even if slot 6 has amounts.
            ' For example, totalCurrent5 = 0 and totalCurrent6 = 250 add nothing. The slot 5 and 6
            ' queries have already run either way.
            If totalCurrent5 > 0 Then
                datrow = _reportData.ReportTable.NewRow

                ' The detail labels of this group come from AppState.CodeTitle. The second detail
                ' row adds a resource suffix to it.
                datrow.Item(ResourceStrings.StringTable.GetString2(383012)) = AppState.CodeTitle
                datrow.Item(ResourceStrings.StringTable.GetString2(383016)) = Format(periodCurrent5, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383020)) = Format(periodPrior5, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383024)) = Format(periodDiff5, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383028)) = Format(totalCurrent5, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383032)) = Format(totalPrior5, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383036)) = Format(totalDiff5, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383040)) = RowKind.OperatingExpenses

                _reportData.ReportTable.Rows.Add(datrow)
                datrow = _reportData.ReportTable.NewRow

                datrow.Item(ResourceStrings.StringTable.GetString2(383044)) = AppState.CodeTitle + ResourceStrings.StringTable.GetString2(383048)
                datrow.Item(ResourceStrings.StringTable.GetString2(383052)) = Format(periodCurrent6, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383056)) = Format(periodPrior6, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383060)) = Format(periodDiff6, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383064)) = Format(totalCurrent6, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383068)) = Format(totalPrior6, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383072)) = Format(totalDiff6, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383076)) = RowKind.OperatingExpenses

                _reportData.ReportTable.Rows.Add(datrow)
                datrow = _reportData.ReportTable.NewRow

                ' This subtotal of slots 5 and 6 exists only when the guard above passed, so it
                ' never appears without its two detail rows.
                datrow.Item(ResourceStrings.StringTable.GetString2(383080)) = ResourceStrings.StringTable.GetString2(383084)

                datrow.Item(ResourceStrings.StringTable.GetString2(383088)) = Format(periodCurrent5 + periodCurrent6, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383092)) = Format(periodPrior5 + periodPrior6, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383096)) = Format(periodDiff5 + periodDiff6, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383100)) = Format(totalCurrent5 + totalCurrent6, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383104)) = Format(totalPrior5 + totalPrior6, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383108)) = Format(totalDiff5 + totalDiff6, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383112)) = RowKind.OperatingExpenses

                _reportData.ReportTable.Rows.Add(datrow)

            End If

            ' This guard is independent of the one above. It checks only totalCurrent7 > 0, so
            ' this group can appear whether or not the previous one did.
            If totalCurrent7 > 0 Then
                datrow = _reportData.ReportTable.NewRow

                ' The labels here are built from AppState.CodeKey. This row carries slot 7, and
                ' the next carries slot 8 with a resource suffix on the same key.
                datrow.Item(ResourceStrings.StringTable.GetString2(383116)) = AppState.CodeKey
                datrow.Item(ResourceStrings.StringTable.GetString2(383120)) = Format(periodCurrent7, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383124)) = Format(periodPrior7, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383128)) = Format(periodDiff7, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383132)) = Format(totalCurrent7, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383136)) = Format(totalPrior7, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383140)) = Format(totalDiff7, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383144)) = RowKind.CostOfGoodsSold

                _reportData.ReportTable.Rows.Add(datrow)
                datrow = _reportData.ReportTable.NewRow

                datrow.Item(ResourceStrings.StringTable.GetString2(383148)) = AppState.CodeKey + ResourceStrings.StringTable.GetString2(383152)
                datrow.Item(ResourceStrings.StringTable.GetString2(383156)) = Format(periodCurrent8, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383160)) = Format(periodPrior8, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383164)) = Format(periodDiff8, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383168)) = Format(totalCurrent8, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383172)) = Format(totalPrior8, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383176)) = Format(totalDiff8, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383180)) = RowKind.CostOfGoodsSold

                _reportData.ReportTable.Rows.Add(datrow)
                datrow = _reportData.ReportTable.NewRow

                ' This is the subtotal of slots 7 and 8. It follows the same column-by-column sum,
                ' so its difference again equals the sum of the two detail differences.
                datrow.Item(ResourceStrings.StringTable.GetString2(383184)) = ResourceStrings.StringTable.GetString2(383188)

                datrow.Item(ResourceStrings.StringTable.GetString2(383192)) = Format(periodCurrent7 + periodCurrent8, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383196)) = Format(periodPrior7 + periodPrior8, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383200)) = Format(periodDiff7 + periodDiff8, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383204)) = Format(totalCurrent7 + totalCurrent8, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383208)) = Format(totalPrior7 + totalPrior8, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383212)) = Format(totalDiff7 + totalDiff8, AppState.AmountFormat)
                datrow.Item(ResourceStrings.StringTable.GetString2(383216)) = RowKind.CostOfGoodsSold

                _reportData.ReportTable.Rows.Add(datrow)

            End If

            ' This only clears the local reference. Rows already added stay in the table.
            datrow = Nothing

        Catch ex As Exception
            ' The message starts with _reportTitle followed by resource text, and ex.Message gives
            ' the details. Because the exception is handled here, rows added before the failure
            ' remain in the table.
            AppState.HandleError(Me._reportTitle + ResourceStrings.StringTable.GetString2(383220), ex.Message, "")
        End Try

    End Sub

#End Region

End Class
