' Builds a daily sheet for the date in dtpDate and shows it in the flxDailySheet grid.
' btnShow_Click recreates dtDailyData, has TaxReportBuilder.BuildReport fill it, then calls
' showing. showing loads day totals through LoadDailyTotals, groups the rows by a sort key with
' subtotals and a grand total, and copies the result into the grid. CheckCase splits each row with
' a positive amount into net, tax, deduction and charge parts, and CheckMAFRoom shares the tax
' across per-market columns when AppState.IsCodeExpanded is set. Three summary rows near the end
' of the grid are shown or hidden by three check boxes, and the export and print buttons pass the
' finished grid to ReportController.
Imports System.Data.SqlClient
Imports FlexCell
Imports Resources2

''' <summary>
''' Form state lives in two fields: the builder that fills dtDailyData, and the table itself.
''' showing and its helpers also read dtpDate directly, so the picker value when Show is clicked
''' decides the queries of that run.
''' </summary>
Public Class DailySheetForm3

    'Current Procedure Name
    Private m_strCPN As String = _
    My.Resources.ProcedureName
    ''' <summary>
    ''' Created once in the Load handler and reused by btnShow_Click to fill dtDailyData. CheckCase
    ''' builds its own instances instead of using this one. Released in FormClosing.
    ''' </summary>
    Private clsBSDMTRS As TaxReportBuilder
    ''' <summary>
    ''' Source rows for the sheet. add_columns replaces it on each Show click and BuildReport fills
    ''' it; showing then reads it by column position through a sorted view.
    ''' </summary>
    Private dtDailyData As DataTable

    ''' <summary>
    ''' Replaces dtDailyData with a new table instead of clearing the old one, so repeated Show
    ''' clicks never hit existing column names or carry rows over. Column order matters because
    ''' showing reads the filled table by position, for example Item(4), Item(17) and Item(23).
    ''' Inserting or reordering a column here would shift those reads.
    ''' </summary>
    Private Sub add_columns()
        dtDailyData = New DataTable
        With dtDailyData.Columns
            .Add(StringTable.GetString2(315488))
            .Add(StringTable.GetString2(315492))
            .Add(StringTable.GetString2(315496))
            .Add(StringTable.GetString2(315500))
            .Add(StringTable.GetString2(315504))
            .Add(StringTable.GetString2(315508))
            .Add(StringTable.GetString2(315512))
            .Add(StringTable.GetString2(315516))
            .Add(StringTable.GetString2(315520))
            .Add(StringTable.GetString2(315524))
            .Add(StringTable.GetString2(315528))
            .Add(StringTable.GetString2(315532))
            .Add(StringTable.GetString2(315536))
            .Add(StringTable.GetString2(315540))
            .Add(StringTable.GetString2(315544))
            .Add(StringTable.GetString2(315548))
            .Add(StringTable.GetString2(315552))
            .Add(StringTable.GetString2(315556))
            .Add(StringTable.GetString2(315560))
            .Add(StringTable.GetString2(315564))
            .Add(StringTable.GetString2(315568))
            .Add(StringTable.GetString2(315572))
            .Add(StringTable.GetString2(315576))
            .Add(StringTable.GetString2(315580))
        End With
    End Sub

    ''' <summary>
    ''' Builds the whole report in one pass. It first fills dtReport with four header rows, a blank
    ''' row, a date row and three empty rows, the last two of which become the column heading. For
    ''' each sort-key group it then adds a label row, one detail row per source row and a subtotal
    ''' row. A spacer, the grand total and the summary rows follow. Finally it copies dtReport into
    ''' flxDailySheet and styles it.
    ''' </summary>
    Private Sub showing()
        Dim blnAdvanceRevenue As Boolean = False
        Dim blnFoodSale As Boolean = False
        Dim command As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim dAverageRoomRate As Double
        Dim dOccupancyPercent As Double
        Dim dSummaryValue As Double = 0
        Dim dTotalRoomRevenue As Double = 0
        Dim intTotalOccupiedRooms As Integer = 0
        Dim intTotalRooms As Integer = 0
        Dim nMarketCount As Integer = 0
        Dim dCharge1 As Double = 0
        Dim dCharge2 As Double = 0
        ' Per-group accumulators. After each subtotal row is written they are added into their
        ' dTotal counterparts and reset to zero.
        Dim dSubNetRevenue As Double = 0
        Dim dSubTax As Double = 0
        Dim dSubOther As Double = 0
        Dim dSubDeduction2 As Double = 0
        Dim dSubDeduction1 As Double = 0
        Dim dSubCharge1 As Double = 0
        Dim dSubCharge2 As Double = 0
        Dim dSubSales1 As Double = 0
        Dim dSubSales2 As Double = 0
        Dim dSubSales3 As Double = 0
        Dim dSubSales4 As Double = 0
        Dim dSubSales5 As Double = 0
        ' Grand-total accumulators. They are fed from the per-group values when a group closes,
        ' never directly from detail rows.
        Dim dTotalNetRevenue As Double = 0
        Dim dTotalTax As Double = 0
        Dim dTotalOther As Double = 0
        Dim dTotalDeduction2 As Double = 0
        Dim dTotalDeduction1 As Double = 0
        Dim dTotalCharge1 As Double = 0
        Dim dTotalCharge2 As Double = 0
        Dim dTotalSales1 As Double = 0
        Dim dTotalSales2 As Double = 0
        Dim dTotalSales3 As Double = 0
        Dim dTotalSales4 As Double = 0
        Dim dTotalSales5 As Double = 0
        Dim drRow As DataRow
        Dim dtMarket As DataTable = Nothing
        Dim dtReport As DataTable
        Dim drvSortNew As DataView
        Dim topBlank As Integer
        Dim strSQL As String = ""
        Dim strMarketName As String = ""
        Dim strRowSort As String = ""
        ' Per-market amounts, indexed like the dtMarket rows. arrSubMarket collects one group and
        ' is zeroed after that group's subtotal row; arrTotalMarket keeps the running sum across
        ' groups.
        Dim arrTotalMarket() As Double
        Dim arrSubMarket() As Double
        Dim dTaxAmount As Double = 0
        Dim dDeduction2 As Double = 0
        Dim dNetRevenue As Double = 0
        Dim dDeduction1 As Double = 0
        ' Running sum of the already formatted market shares of one detail row, so the last market
        ' can take whatever remains of the tax.
        Dim dCalculationSum As Double
        Dim dCalculationZero As Double

        Try
            dtReport = New DataTable
            dtMarket = New DataTable
            ' Fills the four totals by reference. LoadDailyTotals reports its own errors, so after
            ' a failed query any value not yet assigned keeps the zero it was declared with, and
            ' the report still builds.
            LoadDailyTotals(intTotalOccupiedRooms, intTotalRooms, dSummaryValue, dTotalRoomRevenue)
            ' Occupancy is a percentage of all rooms. The guard makes a day with no rooms show 0
            ' instead of a division result. Example: 45 occupied of 60 rooms gives 45 * 100 / 60 =
            ' 75. The / operator returns a Double, so any fraction is kept.
            If intTotalRooms = 0 Then
                dOccupancyPercent = 0
            Else
                dOccupancyPercent = intTotalOccupiedRooms * 100 / intTotalRooms
            End If
            ' Average rate per occupied room, computed only when both revenue and occupied rooms
            ' are positive and 0 otherwise. Example: 3000 of revenue over 40 rooms gives 75.
            If dTotalRoomRevenue > 0 And intTotalOccupiedRooms > 0 Then
                dAverageRoomRate = dTotalRoomRevenue / intTotalOccupiedRooms
            Else
                dAverageRoomRate = 0
            End If

            ' Column layout of dtReport: six fixed columns, then one column per market when codes
            ' are expanded, then thirteen more. Market columns therefore start at index 6, which
            ' is why detail and total rows address them as nCol + 6. The table ends up with 19 +
            ' nMarketCount columns.
            With dtReport.Columns
                .Add(StringTable.GetString2(315584))
                .Add(StringTable.GetString2(315588))
                .Add(StringTable.GetString2(315592))
                .Add(StringTable.GetString2(315596))
                .Add(StringTable.GetString2(315600))
                .Add(StringTable.GetString2(315604))

                ' Market columns exist only in expanded mode. The query takes the selected date as
                ' a parameter. Each returned row adds one report column and one dtMarket row,
                ' whose values are later read for the headings and for CheckMAFRoom's arguments.
                If AppState.IsCodeExpanded Then
                    With dtMarket.Columns
                        .Add(StringTable.GetString2(315608))
                        .Add(StringTable.GetString2(315612))
                        .Add(StringTable.GetString2(315616))
                    End With
                    strSQL = StringTable.GetString2(315620)
                    command = New SqlCommand
                    With command
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strSQL
                        ' The date is sent as a parameter in the text form that
                        ' DateFormatting.FormatDate produces.
                        .Parameters.AddWithValue(StringTable.GetString2(315624), DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True))
                        reader = .ExecuteReader
                    End With
                    If reader.HasRows Then
                        While reader.Read
                            ' This line is still inside the With on dtReport.Columns, so it adds a
                            ' report column named from the reader, not a dtMarket column.
                            .Add(reader(StringTable.GetString2(315632)))
                            drRow = dtMarket.NewRow
                            drRow(StringTable.GetString2(315636)) = reader(StringTable.GetString2(315640))
                            drRow(StringTable.GetString2(315644)) = reader(StringTable.GetString2(315648))
                            drRow(StringTable.GetString2(315652)) = reader(StringTable.GetString2(315656))
                            dtMarket.Rows.Add(drRow)
                            ' nMarketCount fixes the array sizes below and every grid column
                            ' offset after the market block.
                            nMarketCount += 1
                        End While
                    End If
                    ' Closed here because CheckCase and CheckMAFRoom later run queries on the same
                    ' AppState.DbConnection. A SqlConnection cannot start another command while a
                    ' reader is open on it unless multiple active result sets are enabled.
                    reader.Close()
                End If

                .Add(StringTable.GetString2(315660))
                .Add(StringTable.GetString2(315664))
                .Add(StringTable.GetString2(315668))
                .Add(StringTable.GetString2(315672))
                .Add(StringTable.GetString2(315676))
                .Add(StringTable.GetString2(315680))
                .Add(StringTable.GetString2(315684))
                .Add(StringTable.GetString2(315688))
                .Add(StringTable.GetString2(315692))
                .Add(StringTable.GetString2(315696))
                .Add(StringTable.GetString2(315700))
                .Add(StringTable.GetString2(315704))
                .Add(StringTable.GetString2(315708))
            End With

            'add header rows
            drRow = dtReport.NewRow
            ' Header block. The grid's row 0 is hidden, so dtReport row n lands in grid row n + 1.
            ' These four rows become grid rows 1 to 4, which the grid code merges, centres and
            ' gives fonts.
            drRow(StringTable.GetString2(315712)) = AppState.headerText1
            dtReport.Rows.Add(drRow)

            drRow = dtReport.NewRow
            drRow(StringTable.GetString2(315716)) = AppState.CurrentUser
            dtReport.Rows.Add(drRow)

            drRow = dtReport.NewRow
            drRow(StringTable.GetString2(315720)) = AppState.ContactInfo
            dtReport.Rows.Add(drRow)

            drRow = dtReport.NewRow
            drRow(StringTable.GetString2(315724)) = AppState.CurrentModule
            dtReport.Rows.Add(drRow)

            'add blank row
            drRow = dtReport.NewRow
            dtReport.Rows.Add(drRow)

            'add row date
            drRow = dtReport.NewRow
            ' This is grid row 6, which is later bolded and centred; grid row 5 above it stays
            ' blank.
            drRow(StringTable.GetString2(315728)) = StringTable.GetString2(315732) & dtpDate.Value.Date
            dtReport.Rows.Add(drRow)

            'Set empty row
            drRow = dtReport.NewRow
            ' Grid row 7; it is merged later and kept out of printing.
            dtReport.Rows.Add(drRow)

            'Set hedding
            topBlank = 8

            ' topBlank = 8 names the grid row of these two empty rows, which are grid rows 8 and 9
            ' (dtReport rows 7 and 8). The grid code writes the column headings into them and
            ' merges each column vertically across the pair.
            drRow = dtReport.NewRow
            dtReport.Rows.Add(drRow)

            drRow = dtReport.NewRow
            dtReport.Rows.Add(drRow)

            ' Sized to the market count. With no markets these are zero-length arrays, so the
            ' loops over Length and over the dtMarket rows do nothing.
            arrSubMarket = New Double(nMarketCount - 1) {}
            arrTotalMarket = New Double(nMarketCount - 1) {}

            ' The grouping below treats a change of the value at position 23 as the end of a
            ' group. It therefore depends on this sort keeping rows with equal values adjacent;
            ' otherwise one key could produce several groups.
            drvSortNew = dtDailyData.DefaultView
            drvSortNew.Sort = StringTable.GetString2(315736)
            ' The For index is also advanced inside the inner While, which consumes one whole
            ' group. nRow -= 1 at the end of the body cancels the For step, so the next pass
            ' starts on the first row of the next group. Example with keys A, A, B, B, B: the
            ' first pass handles rows 0 and 1 and leaves nRow at 2, the decrement makes it 1, and
            ' Next makes it 2. The second pass handles rows 2 to 4, exits at 5, steps back to 4,
            ' and Next ends the loop at 5.
            For nRow As Integer = 0 To drvSortNew.Count - 1
                drRow = dtReport.NewRow
                ' check row sort  and market name
                strRowSort = IIf(IsDBNull(drvSortNew(nRow).Item(23)), StringTable.GetString2(315740), drvSortNew(nRow).Item(23))
                ' The label row shows the text from CheckDayIncome, which is empty for keys that
                ' CheckDayIncome does not match.
                strMarketName = CheckDayIncome(strRowSort)
                drRow(StringTable.GetString2(315744)) = strMarketName
                ' The 1 is a flag value. The styling pass near the end bolds every grid row whose
                ' hidden last column reads 1.
                drRow(StringTable.GetString2(315748)) = 1
                dtReport.Rows.Add(drRow)

                ' Loops while the current row still has the group's key. The exit at the bottom
                ' stops at the end of the view, so this condition never reads past the last row.
                While strRowSort = IIf(IsDBNull(drvSortNew(nRow).Item(23)), StringTable.GetString2(315740), drvSortNew(nRow).Item(23))
                    drRow = dtReport.NewRow
                    ' Descriptive columns are copied straight from source positions 4, 29 and 2.
                    drRow(StringTable.GetString2(315752)) = drvSortNew(nRow).Item(4)
                    drRow(StringTable.GetString2(315756)) = drvSortNew(nRow).Item(29)
                    drRow(StringTable.GetString2(315760)) = drvSortNew(nRow).Item(2)

                    ' Date columns: nulls become empty text, and other values are formatted with
                    ' AppState.dateFormat.
                    If IsDBNull(drvSortNew(nRow).Item(5)) Then
                        drRow(StringTable.GetString2(315764)) = ""
                    Else
                        drRow(StringTable.GetString2(315768)) = IIf(IsDBNull(drvSortNew(nRow).Item(5)), "", Format(CDate(drvSortNew(nRow).Item(5)), AppState.dateFormat))
                    End If
                    If IsDBNull(drvSortNew(nRow).Item(6)) Then
                        drRow(StringTable.GetString2(315772)) = ""
                    Else
                        drRow(StringTable.GetString2(315776)) = Format(CDate(drvSortNew(nRow).Item(6)), AppState.dateFormat)
                    End If

                    ' Only rows with a positive amount at position 17 go through CheckCase. Other
                    ' rows get zero amounts but still show and accumulate most of their sales
                    ' columns.
                    If Val(drvSortNew(nRow).Item(17)) > 0 Then
                        ' The outputs are passed ByRef in CheckCase's order, and its parameter
                        ' names do not match these locals. dTodayRoomSold becomes dNetRevenue,
                        ' dTodayAverageRoomRate becomes dTaxAmount, dTodayRoomRevenue becomes
                        ' dDeduction2, dDayRoomApplicable becomes dDeduction1, dTodayTotalSales
                        ' becomes dCharge1, and dTodayAvailiableRooms becomes dCharge2. Position
                        ' 28 supplies the ID and position 17 the amount.
                        CheckCase(strRowSort, CInt(Val(drvSortNew(nRow).Item(28))), Val(drvSortNew(nRow).Item(17)), dNetRevenue, dTaxAmount, dDeduction2, dDeduction1, dCharge1, dCharge2)
                        drRow(StringTable.GetString2(315780)) = Format(dNetRevenue, AppState.AmountFormat)

                        ' Splits the row's tax over the market columns. Each market except the
                        ' last gets its CheckMAFRoom share, and the last gets the tax minus the
                        ' sum of the others, so the columns add up to dTaxAmount. Shares are
                        ' summed after formatting, so rounding lands in the last market. With a
                        ' two-decimal format, a tax of 100 over three markets with shares of
                        ' 33.333 gives 33.33, 33.33 and 33.34. A single market takes the whole
                        ' tax.
                        If AppState.IsCodeExpanded Then
                            dCalculationSum = 0
                            For nCol As Integer = 0 To dtMarket.Rows.Count - 1
                                If nCol <> dtMarket.Rows.Count - 1 Then
                                    ' CheckMAFRoom receives the market ID and percentage from
                                    ' dtMarket, the record ID from position 28, the row key, the
                                    ' row's tax, and the divisor from position 27.
                                    drRow(nCol + 6) = Format(CheckMAFRoom(CInt(dtMarket.Rows(nCol)(StringTable.GetString2(315784))), Val(dtMarket.Rows(nCol)(StringTable.GetString2(315788))), CInt(Val(drvSortNew(nRow).Item(28))), strRowSort, dTaxAmount, Val(drvSortNew(nRow).Item(27))), AppState.AmountFormat)
                                    ' drRow holds the formatted text, so this adds the rounded
                                    ' value after it is converted back from the string.
                                    dCalculationSum += drRow(nCol + 6)
                                Else
                                    drRow(nCol + 6) = Format(dTaxAmount - dCalculationSum, AppState.AmountFormat)
                                End If
                                ' Collected per group and moved into arrTotalMarket when the
                                ' group's subtotal row is written.
                                arrSubMarket(nCol) += drRow(nCol + 6)
                            Next
                        End If

                        ' Remaining amount columns for the row; one of them is written as a fixed
                        ' 0.
                        drRow(StringTable.GetString2(315792)) = Format(dTaxAmount, AppState.AmountFormat)
                        drRow(StringTable.GetString2(315796)) = Format(dCharge1, AppState.AmountFormat)
                        drRow(StringTable.GetString2(315800)) = Format(dCharge2, AppState.AmountFormat)
                        drRow(StringTable.GetString2(315804)) = Format(0, AppState.AmountFormat)
                        drRow(StringTable.GetString2(315808)) = Format(dDeduction2, AppState.AmountFormat)
                        drRow(StringTable.GetString2(315812)) = Format(dDeduction1, AppState.AmountFormat)
                        ' Sales columns combine source positions: 12 alone, 13 + 14, 15, 18, and
                        ' 19 + 21 + 22.
                        drRow(StringTable.GetString2(315816)) = Format(Val(drvSortNew(nRow).Item(12)), AppState.AmountFormat)
                        drRow(StringTable.GetString2(315820)) = Format(Val(drvSortNew(nRow).Item(13)) + Val(drvSortNew(nRow).Item(14)), AppState.AmountFormat)
                        drRow(StringTable.GetString2(315824)) = Format(Val(drvSortNew(nRow).Item(15)), AppState.AmountFormat)
                        drRow(StringTable.GetString2(315828)) = Format(Val(drvSortNew(nRow).Item(18)), AppState.AmountFormat)
                        drRow(StringTable.GetString2(315832)) = Format(Val(drvSortNew(nRow).Item(19)) + Val(drvSortNew(nRow).Item(21)) + Val(drvSortNew(nRow).Item(22)), AppState.AmountFormat)
                        ' The row total adds four of the cells just written, read back with Val,
                        ' so it works on the formatted values rather than the raw doubles.
                        drRow(StringTable.GetString2(315836)) = Format(Val(drRow(StringTable.GetString2(315840))) + Val(drRow(StringTable.GetString2(315844))) + Val(drRow(StringTable.GetString2(315848))) + Val(drRow(StringTable.GetString2(315852))), AppState.AmountFormat)
                        dtReport.Rows.Add(drRow)

                        ' Group accumulators for the subtotal row. dSubOther is only ever
                        ' increased by 0.
                        dSubNetRevenue += dNetRevenue
                        dSubTax += dTaxAmount
                        dSubOther += 0
                        dSubDeduction2 += dDeduction2
                        dSubDeduction1 += dDeduction1
                        dSubCharge1 += dCharge1
                        dSubCharge2 += dCharge2
                        dSubSales1 += Val(drvSortNew(nRow).Item(12))
                        dSubSales2 = dSubSales2 + Val(drvSortNew(nRow).Item(13)) + Val(drvSortNew(nRow).Item(14))
                        dSubSales3 += Val(drvSortNew(nRow).Item(15))
                        dSubSales4 += Val(drvSortNew(nRow).Item(18))
                        dSubSales5 = dSubSales5 + Val(drvSortNew(nRow).Item(19)) + Val(drvSortNew(nRow).Item(21)) + Val(drvSortNew(nRow).Item(22))
                    Else
                        ' Zero-amount path: every computed column, including each market column,
                        ' is 0. dSubSales1 is not increased on this path, while dSubSales2 to
                        ' dSubSales5 are.
                        drRow(StringTable.GetString2(315856)) = Format(0, AppState.AmountFormat)
                        If AppState.IsCodeExpanded Then
                            dCalculationZero = 0
                            For nCol As Integer = 0 To dtMarket.Rows.Count - 1
                                If nCol <> dtMarket.Rows.Count - 1 Then
                                    drRow(nCol + 6) = Format(0, AppState.AmountFormat)
                                    dCalculationZero += drRow(nCol + 6)
                                Else
                                    drRow(nCol + 6) = Format(0, AppState.AmountFormat)
                                End If
                                arrSubMarket(nCol) += drRow(nCol + 6)
                            Next
                        End If
                        drRow(StringTable.GetString2(315860)) = Format(0, AppState.AmountFormat)
                        drRow(StringTable.GetString2(315864)) = Format(0, AppState.AmountFormat)
                        drRow(StringTable.GetString2(315868)) = Format(0, AppState.AmountFormat)
                        drRow(StringTable.GetString2(315872)) = Format(0, AppState.AmountFormat)
                        drRow(StringTable.GetString2(315876)) = Format(0, AppState.AmountFormat)
                        drRow(StringTable.GetString2(315880)) = Format(0, AppState.AmountFormat)
                        drRow(StringTable.GetString2(315884)) = Format(0, AppState.AmountFormat)
                        drRow(StringTable.GetString2(315888)) = Format(Val(drvSortNew(nRow).Item(13)) + Val(drvSortNew(nRow).Item(14)), AppState.AmountFormat)
                        drRow(StringTable.GetString2(315892)) = Format(Val(drvSortNew(nRow).Item(15)), AppState.AmountFormat)
                        drRow(StringTable.GetString2(315896)) = Format(Val(drvSortNew(nRow).Item(18)), AppState.AmountFormat)
                        drRow(StringTable.GetString2(315900)) = Format(Val(drvSortNew(nRow).Item(19)) + Val(drvSortNew(nRow).Item(21)) + Val(drvSortNew(nRow).Item(22)), AppState.AmountFormat)
                        drRow(StringTable.GetString2(315904)) = Format(Val(drRow(StringTable.GetString2(315908))) + Val(drRow(StringTable.GetString2(315912))) + Val(drRow(StringTable.GetString2(315916))) + Val(drRow(StringTable.GetString2(315920))), AppState.AmountFormat)

                        dtReport.Rows.Add(drRow)

                        dSubSales2 = dSubSales2 + Val(drvSortNew(nRow).Item(13)) + Val(drvSortNew(nRow).Item(14))
                        dSubSales3 += Val(drvSortNew(nRow).Item(15))
                        dSubSales4 += Val(drvSortNew(nRow).Item(18))
                        dSubSales5 = dSubSales5 + Val(drvSortNew(nRow).Item(19)) + Val(drvSortNew(nRow).Item(21)) + Val(drvSortNew(nRow).Item(22))
                    End If
                    ' Move to the next source row and clear the outputs. CheckCase zeroes all six
                    ' of its outputs on entry, which is why dCharge1 and dCharge2 are not cleared
                    ' here.
                    nRow += 1
                    dNetRevenue = 0
                    dTaxAmount = 0
                    dDeduction2 = 0
                    dDeduction1 = 0
                    ' Reaching the end of the view closes the group here, because the While
                    ' condition would otherwise read a row past the end.
                    If nRow = drvSortNew.Count Then
                        Exit While
                    End If
                End While

                'subtotal row of the row sort group
                drRow = dtReport.NewRow
                drRow(StringTable.GetString2(315924)) = ""
                drRow(StringTable.GetString2(315928)) = ""
                drRow(StringTable.GetString2(315932)) = ""
                drRow(StringTable.GetString2(315936)) = ""
                drRow(StringTable.GetString2(315940)) = ""
                drRow(StringTable.GetString2(315944)) = Format(dSubNetRevenue, AppState.AmountFormat)
                If AppState.IsCodeExpanded Then
                    For na As Integer = 0 To arrSubMarket.Length - 1
                        drRow(na + 6) = Format(arrSubMarket(na), AppState.AmountFormat)
                        arrTotalMarket(na) = arrTotalMarket(na) + arrSubMarket(na)
                        arrSubMarket(na) = 0
                    Next
                End If
                drRow(StringTable.GetString2(315948)) = Format(dSubTax, AppState.AmountFormat)
                drRow(StringTable.GetString2(315952)) = Format(dSubOther, AppState.AmountFormat)
                drRow(StringTable.GetString2(315956)) = Format(dSubDeduction2, AppState.AmountFormat)
                drRow(StringTable.GetString2(315960)) = Format(dSubDeduction1, AppState.AmountFormat)
                drRow(StringTable.GetString2(315964)) = Format(dSubSales1, AppState.AmountFormat)
                drRow(StringTable.GetString2(315968)) = Format(dSubSales2, AppState.AmountFormat)
                drRow(StringTable.GetString2(315972)) = Format(dSubSales3, AppState.AmountFormat)
                drRow(StringTable.GetString2(315976)) = Format(dSubSales4, AppState.AmountFormat)
                drRow(StringTable.GetString2(315980)) = Format(dSubSales5, AppState.AmountFormat)
                drRow(StringTable.GetString2(315984)) = Format(dSubCharge1, AppState.AmountFormat)
                drRow(StringTable.GetString2(315988)) = Format(dSubCharge2, AppState.AmountFormat)
                drRow(StringTable.GetString2(315992)) = Format(dSubSales2 + dSubSales3 + dSubSales4 + dSubSales5, AppState.AmountFormat)
                ' The same bold flag as the group label row.
                drRow(StringTable.GetString2(315996)) = 1
                dtReport.Rows.Add(drRow)

                ' Add Accumulate total
                dTotalNetRevenue += dSubNetRevenue
                ' Carry the group into the grand totals, then reset the group accumulators so the
                ' next group starts at zero.
                dTotalTax += dSubTax
                dTotalOther += dSubOther
                dTotalDeduction2 += dSubDeduction2
                dTotalDeduction1 += dSubDeduction1
                dTotalSales1 += dSubSales1
                dTotalSales2 += dSubSales2
                dTotalSales3 += dSubSales3
                dTotalSales4 += dSubSales4
                dTotalSales5 += dSubSales5
                dTotalCharge1 += dSubCharge1
                dTotalCharge2 += dSubCharge2
                dSubCharge1 = 0
                dSubCharge2 = 0
                dSubNetRevenue = 0
                dSubTax = 0
                dSubOther = 0
                dSubDeduction2 = 0
                dSubDeduction1 = 0
                dSubSales1 = 0
                dSubSales2 = 0
                dSubSales3 = 0
                dSubSales4 = 0
                dSubSales5 = 0
                ' Steps back one row so the For loop's own increment lands on the first row of the
                ' next group.
                nRow -= 1
            Next

            'Add skin space
            drRow = dtReport.NewRow
            ' Spacer between the last subtotal and the grand total row.
            dtReport.Rows.Add(drRow)

            'total row
            drRow = dtReport.NewRow
            ' Grand total row, flagged 1 for bold. Its market cells come from arrTotalMarket,
            ' which is sized by the same market count as arrSubMarket.
            drRow(StringTable.GetString2(316000)) = StringTable.GetString2(316004)
            drRow(StringTable.GetString2(316008)) = ""
            drRow(StringTable.GetString2(316012)) = ""
            drRow(StringTable.GetString2(316016)) = ""
            drRow(StringTable.GetString2(316020)) = ""
            drRow(StringTable.GetString2(316024)) = Format(dTotalNetRevenue, AppState.AmountFormat)
            If AppState.IsCodeExpanded Then
                For nr As Integer = 0 To arrSubMarket.Length - 1
                    drRow(nr + 6) = Format(arrTotalMarket(nr), AppState.AmountFormat)
                Next
            End If
            drRow(StringTable.GetString2(316028)) = Format(dTotalTax, AppState.AmountFormat)
            drRow(StringTable.GetString2(316032)) = Format(dTotalOther, AppState.AmountFormat)
            drRow(StringTable.GetString2(316036)) = Format(dTotalDeduction2, AppState.AmountFormat)
            drRow(StringTable.GetString2(316040)) = Format(dTotalDeduction1, AppState.AmountFormat)
            drRow(StringTable.GetString2(316044)) = Format(dTotalSales1, AppState.AmountFormat)
            drRow(StringTable.GetString2(316048)) = Format(dTotalSales2, AppState.AmountFormat)
            drRow(StringTable.GetString2(316052)) = Format(dTotalSales3, AppState.AmountFormat)
            drRow(StringTable.GetString2(316056)) = Format(dTotalSales4, AppState.AmountFormat)
            drRow(StringTable.GetString2(316060)) = Format(dTotalSales5, AppState.AmountFormat)
            drRow(StringTable.GetString2(316064)) = Format(dTotalCharge1, AppState.AmountFormat)
            drRow(StringTable.GetString2(316068)) = Format(dTotalCharge2, AppState.AmountFormat)
            ' The two charge columns appear in the grid only when their grand totals are positive.
            ' These flags set the Visible property of grid columns nMarketCount + 8 and
            ' nMarketCount + 9.
            If dTotalCharge1 > 0 Then
                blnAdvanceRevenue = True
            End If
            If dTotalCharge2 > 0 Then
                blnFoodSale = True
            End If
            drRow(StringTable.GetString2(316072)) = Format(dTotalSales2 + dTotalSales3 + dTotalSales4 + dTotalSales5, AppState.AmountFormat)
            drRow(StringTable.GetString2(316076)) = 1
            dtReport.Rows.Add(drRow)

            drRow = dtReport.NewRow
            ' Blank row before the summary block; the grid code merges it along with the summary
            ' rows.
            dtReport.Rows.Add(drRow)

            'summary rows
            drRow = dtReport.NewRow
            ' Summary rows: the summary value, the occupancy line and the average rate, followed
            ' by one blank row. In the grid these are rows Rows - 4, Rows - 3 and Rows - 2, and
            ' the blank is Rows - 1. The check-box handlers rely on that order.
            drRow(StringTable.GetString2(316080)) = StringTable.GetString2(316084) & dSummaryValue
            dtReport.Rows.Add(drRow)

            drRow = dtReport.NewRow
            ' The occupancy line joins fixed text pieces with the formatted percentage, the
            ' application name and the occupied room count.
            drRow(StringTable.GetString2(316088)) = StringTable.GetString2(316092) & Format(dOccupancyPercent, AppState.AmountFormat) & StringTable.GetString2(316096) & AppState.AppName & StringTable.GetString2(316100) & intTotalOccupiedRooms & StringTable.GetString2(316104)
            dtReport.Rows.Add(drRow)

            drRow = dtReport.NewRow
            drRow(StringTable.GetString2(316108)) = StringTable.GetString2(316112) & Format(dAverageRoomRate, AppState.AmountFormat)
            dtReport.Rows.Add(drRow)

            drRow = dtReport.NewRow
            dtReport.Rows.Add(drRow)

            With flxDailySheet
                ' Redraw is off and the grid is unlocked while it is rebuilt. Setting Rows and
                ' Cols to 1 clears the previous report. The grid is then sized one larger than
                ' dtReport in each direction, because row 0 and column 0 are hidden and data
                ' starts at 1.
                .AutoRedraw = False
                .Locked = False
                .Rows = 1        'clear before run
                .Cols = 1
                .NullText = ""
                .BackColorBkg = Color.White
                .GridColor = AppState.BorderColorPrimary
                .AllowUserReorderColumn = False
                .AllowUserResizing = ResizeEnum.flexResizeNone
                .Font = New Font(StringTable.GetString2(316116), .Font.Size, FontStyle.Regular)
                .Cols = dtReport.Columns.Count + 1
                .Rows = dtReport.Rows.Count + 1

                'Put data in grid rows,cols are index by 1
                For ri As Integer = 1 To dtReport.Rows.Count
                    For ci As Integer = 1 To dtReport.Columns.Count
                        ' dtReport row ri - 1 and column ci - 1 map to grid cell (ri, ci), and
                        ' nulls become empty text.
                        .Cell(ri, ci).Text = IIf(IsDBNull(dtReport.Rows(ri - 1)(ci - 1)), "", dtReport.Rows(ri - 1)(ci - 1))
                        .Cell(ri, ci).Font = New Font(StringTable.GetString2(316120), .Font.Size, FontStyle.Regular)
                    Next
                Next
                ' Hides row 0, column 0 and the last column, which carries only the bold flag.
                .Row(0).Visible = False
                .Column(0).Visible = False
                .Column(.Cols - 1).Visible = False
                ' The final blank row is merged across the visible columns. FixedRows = 7 keeps
                ' the header block fixed, and it is painted white so it does not look like a grid
                ' header.
                .Range(.Rows - 1, 1, .Rows - 1, .Cols - 1).Merge()
                .FixedRows = 7
                .CellBorderColorFixed = Color.White
                .BackColorFixed = Color.White
                .BackColorFixedSel = Color.White
                ' Header rows 1 to 7 each become one merged cell across the visible columns; the
                ' flag column at Cols - 1 is left out.
                .Range(1, 1, 1, .Cols - 2).Merge()
                .Range(2, 1, 2, .Cols - 2).Merge()
                .Range(3, 1, 3, .Cols - 2).Merge()
                .Range(4, 1, 4, .Cols - 2).Merge()
                .Range(5, 1, 5, .Cols - 2).Merge()
                .Range(6, 1, 6, .Cols - 2).Merge()
                .Range(7, 1, 7, .Cols - 2).Merge()

                ' Row 7 stays merged but is excluded from printing.
                .Range(7, 1, 7, .Cols - 1).Printable = False

                'format cell data 
                .Row(1).Height = 35
                ' The title in row 1 is 15 point bold and rows 2 to 4 are 10 point. The date in
                ' row 6 is bold, and all of these rows are centred.
                .Range(1, 1, 1, .Cols - 2).Font = New Font(StringTable.GetString2(316124), 15, FontStyle.Bold)
                .Range(2, 1, 2, .Cols - 2).Font = New Font(StringTable.GetString2(316128), 10, FontStyle.Regular)
                .Range(3, 1, 3, .Cols - 2).Font = New Font(StringTable.GetString2(316132), 10, FontStyle.Regular)
                .Range(4, 1, 4, .Cols - 2).Font = New Font(StringTable.GetString2(316136), 10, FontStyle.Regular)
                .Range(6, 1, 6, .Cols - 2).Font = New Font(StringTable.GetString2(316140), 10, FontStyle.Bold)
                .Range(1, 1, 1, .Cols - 2).Alignment = AlignmentEnum.flexAlignCenterCenter
                .Range(2, 1, 2, .Cols - 2).Alignment = AlignmentEnum.flexAlignCenterCenter
                .Range(3, 1, 3, .Cols - 2).Alignment = AlignmentEnum.flexAlignCenterCenter
                .Range(4, 1, 4, .Cols - 2).Alignment = AlignmentEnum.flexAlignCenterCenter
                .Range(6, 1, 6, .Cols - 2).Alignment = AlignmentEnum.flexAlignCenterCenter

                ' Only the first three rows stay in place when the grid scrolls.
                .FrozenRows = 3

                'Layout grid for write data
                .Cell(topBlank, 1).Text = StringTable.GetString2(316144)
                ' Heading texts for the two-row heading at topBlank; grid column c shows dtReport
                ' column c - 1. The first six headings sit in columns 1 to 6, the markets start at
                ' column 7, and the trailing headings run from nMarketCount + 7 to nMarketCount +
                ' 18. The flag column at nMarketCount + 19 gets no heading.
                .Cell(topBlank, 2).Text = StringTable.GetString2(316148)
                ' A marker in this heading text is replaced by the application name.
                .Cell(topBlank, 3).Text = Replace(StringTable.GetString2(316152), StringTable.GetString2(316156), AppState.AppName)
                .Cell(topBlank, 4).Text = StringTable.GetString2(316160)
                .Cell(topBlank, 5).Text = StringTable.GetString2(316164)
                .Cell(topBlank, 6).Text = StringTable.GetString2(316168)
                For nc As Integer = 0 To dtMarket.Rows.Count - 1
                    ' One heading per market, in dtMarket order, which is also the order in which
                    ' the market columns were added.
                    .Cell(topBlank, nc + 7).Text = CStr(dtMarket.Rows(nc)(StringTable.GetString2(316172)))
                Next

                .Cell(topBlank, nMarketCount + 7).Text = StringTable.GetString2(316176)
                ' The two charge columns take their headings from AppState. These are the columns
                ' hidden when their totals are not positive.
                .Cell(topBlank, nMarketCount + 8).Text = AppState.CodeTitle
                .Cell(topBlank, nMarketCount + 9).Text = AppState.CodeKey
                .Cell(topBlank, nMarketCount + 10).Text = StringTable.GetString2(316180)
                .Cell(topBlank, nMarketCount + 11).Text = StringTable.GetString2(316184)
                .Cell(topBlank, nMarketCount + 12).Text = StringTable.GetString2(316188)
                .Cell(topBlank, nMarketCount + 13).Text = StringTable.GetString2(316192)
                .Cell(topBlank, nMarketCount + 14).Text = StringTable.GetString2(316196)
                .Cell(topBlank, nMarketCount + 15).Text = StringTable.GetString2(316200)
                .Cell(topBlank, nMarketCount + 16).Text = StringTable.GetString2(316204)
                .Cell(topBlank, nMarketCount + 17).Text = StringTable.GetString2(316208)
                .Cell(topBlank, nMarketCount + 18).Text = StringTable.GetString2(316212)

                ' Headings are aligned to the top centre of their cells. For the trailing columns
                ' both heading rows get this setting, since the pair is merged below.
                .Cell(topBlank, 1).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, 2).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, 3).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, 4).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, 5).Alignment = AlignmentEnum.flexAlignCenterTop
                For nc As Integer = 0 To dtMarket.Rows.Count - 1
                    .Cell(topBlank, nc + 6).Alignment = AlignmentEnum.flexAlignCenterTop
                Next
                .Cell(topBlank, nMarketCount + 6).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank + 1, nMarketCount + 6).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, nMarketCount + 7).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank + 1, nMarketCount + 7).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, nMarketCount + 8).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank + 1, nMarketCount + 8).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, nMarketCount + 9).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank + 1, nMarketCount + 9).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, nMarketCount + 10).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank + 1, nMarketCount + 10).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, nMarketCount + 11).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank + 1, nMarketCount + 11).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, nMarketCount + 12).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, nMarketCount + 13).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank + 1, nMarketCount + 13).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, nMarketCount + 14).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, nMarketCount + 15).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank + 1, nMarketCount + 15).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, nMarketCount + 16).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank + 1, nMarketCount + 16).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, nMarketCount + 17).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank + 1, nMarketCount + 17).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank, nMarketCount + 18).Alignment = AlignmentEnum.flexAlignCenterTop
                .Cell(topBlank + 1, nMarketCount + 18).Alignment = AlignmentEnum.flexAlignCenterTop

                'Set wrap text
                .Range(topBlank, 1, topBlank + 1, 1).Merge()
                ' Each heading column is merged down over both heading rows with wrapping on, so
                ' long headings break across the two rows.
                .Range(topBlank, 1, topBlank + 1, 1).WrapText = True
                .Range(topBlank, 2, topBlank + 1, 2).Merge()
                .Range(topBlank, 2, topBlank + 1, 2).WrapText = True
                .Range(topBlank, 3, topBlank + 1, 3).Merge()
                .Range(topBlank, 3, topBlank + 1, 3).WrapText = True
                .Range(topBlank, 4, topBlank + 1, 4).Merge()
                .Range(topBlank, 4, topBlank + 1, 4).WrapText = True
                .Range(topBlank, 5, topBlank + 1, 5).Merge()
                .Range(topBlank, 5, topBlank + 1, 5).WrapText = True
                .Range(topBlank, 6, topBlank + 1, 6).Merge()
                .Range(topBlank, 6, topBlank + 1, 6).WrapText = True
                For na As Integer = 0 To dtMarket.Rows.Count - 1
                    .Range(topBlank, na + 7, topBlank + 1, na + 7).Merge()
                    .Range(topBlank, na + 7, topBlank + 1, na + 7).WrapText = True
                Next
                .Range(topBlank, nMarketCount + 7, topBlank + 1, nMarketCount + 7).Merge()
                .Range(topBlank, nMarketCount + 7, topBlank + 1, nMarketCount + 7).WrapText = True
                .Range(topBlank, nMarketCount + 8, topBlank + 1, nMarketCount + 8).Merge()
                .Range(topBlank, nMarketCount + 8, topBlank + 1, nMarketCount + 8).WrapText = True
                .Range(topBlank, nMarketCount + 9, topBlank + 1, nMarketCount + 9).Merge()
                .Range(topBlank, nMarketCount + 9, topBlank + 1, nMarketCount + 9).WrapText = True
                .Range(topBlank, nMarketCount + 10, topBlank + 1, nMarketCount + 10).Merge()
                .Range(topBlank, nMarketCount + 10, topBlank + 1, nMarketCount + 10).WrapText = True
                .Range(topBlank, nMarketCount + 11, topBlank + 1, nMarketCount + 11).Merge()
                .Range(topBlank, nMarketCount + 11, topBlank + 1, nMarketCount + 11).WrapText = True
                .Range(topBlank, nMarketCount + 12, topBlank + 1, nMarketCount + 12).Merge()
                .Range(topBlank, nMarketCount + 12, topBlank + 1, nMarketCount + 12).WrapText = True
                .Range(topBlank, nMarketCount + 13, topBlank + 1, nMarketCount + 13).Merge()
                .Range(topBlank, nMarketCount + 13, topBlank + 1, nMarketCount + 13).WrapText = True
                .Range(topBlank, nMarketCount + 14, topBlank + 1, nMarketCount + 14).Merge()
                .Range(topBlank, nMarketCount + 14, topBlank + 1, nMarketCount + 14).WrapText = True
                .Range(topBlank, nMarketCount + 15, topBlank + 1, nMarketCount + 15).Merge()
                .Range(topBlank, nMarketCount + 15, topBlank + 1, nMarketCount + 15).WrapText = True
                .Range(topBlank, nMarketCount + 16, topBlank + 1, nMarketCount + 16).Merge()
                .Range(topBlank, nMarketCount + 16, topBlank + 1, nMarketCount + 16).WrapText = True
                .Range(topBlank, nMarketCount + 17, topBlank + 1, nMarketCount + 17).Merge()
                .Range(topBlank, nMarketCount + 17, topBlank + 1, nMarketCount + 17).WrapText = True
                .Range(topBlank, nMarketCount + 18, topBlank + 1, nMarketCount + 18).Merge()
                .Range(topBlank, nMarketCount + 18, topBlank + 1, nMarketCount + 18).WrapText = True
                'Bold Hedding
                For nc As Integer = 1 To .Cols - 1
                    ' Both heading rows are bolded in every column from 1 to the last, the hidden
                    ' flag column included.
                    .Cell(topBlank, nc).FontBold = True
                    .Cell(topBlank + 1, nc).FontBold = True
                Next
                'set style width
                .Column(1).Width = 112
                ' Widths are fixed per column position. Amount columns from 6 onward are aligned
                ' to the bottom right.
                .Column(2).Width = 68
                .Column(3).Width = 68
                .Column(4).Width = 70
                .Column(5).Width = 70
                With .Column(6)
                    .Width = 68
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                End With
                ' Market columns 7 to nMarketCount + 6 share one width.
                For na As Integer = 7 To nMarketCount + 6
                    With .Column(na)
                        .Width = 65
                        .Alignment = AlignmentEnum.flexAlignBottomRight
                    End With
                Next
                With .Column(nMarketCount + 7)
                    .Width = 66
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                End With
                With .Column(nMarketCount + 8)
                    .Width = 60
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                    ' Visible only when the grand total of dCharge1 is positive.
                    .Visible = blnAdvanceRevenue
                End With
                With .Column(nMarketCount + 9)
                    .Width = 60
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                    ' Visible only when the grand total of dCharge2 is positive.
                    .Visible = blnFoodSale
                End With
                With .Column(nMarketCount + 10)
                    ' A width of 0 keeps this column out of view while it stays in the grid.
                    .Width = 0
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                End With
                With .Column(nMarketCount + 11)
                    .Width = 60
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                End With
                With .Column(nMarketCount + 12)
                    .Width = 60
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                End With
                With .Column(nMarketCount + 13)
                    .Width = 62
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                End With
                With .Column(nMarketCount + 14)
                    .Width = 60
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                End With
                With .Column(nMarketCount + 15)
                    .Width = 60
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                End With
                With .Column(nMarketCount + 16)
                    .Width = 68
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                End With
                With .Column(nMarketCount + 17)
                    .Width = 70
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                End With
                With .Column(nMarketCount + 18)
                    .Width = 70
                    .Alignment = AlignmentEnum.flexAlignBottomRight
                End With
                'setstyle total sum row daily subsum row
                For nr As Integer = 1 To .Rows - 1
                    ' Rows whose hidden last column reads 1 are bolded across the whole row.
                    If Val(.Cell(nr, .Cols - 1).Text) = 1 Then
                        .Cell(nr, 1).FontBold = True
                        For nc As Integer = 0 To .Cols - 1
                            .Cell(nr, nc).FontBold = True
                        Next
                    End If
                Next
                'Remove all line data at column last side
                .Range(.Rows - 5, 1, .Rows - 5, .Cols - 2).Merge()
                ' The last five rows, a blank row plus the summary block, are merged across the
                ' visible columns and given 8 point bold text with no borders. Rows Rows - 4 to
                ' Rows - 1 are hidden here; btnShow_Click and the check-box handlers then show the
                ' three summary rows the boxes select.
                For nr As Integer = .Rows - 4 To .Rows - 1
                    .Range(nr, 1, nr, .Cols - 2).Merge()
                    .Range(nr, 1, nr, .Cols - 2).Font = New Font(StringTable.GetString2(316216), 8, FontStyle.Bold)
                    .Cell(nr, 1).Border(EdgeEnum.flexEdgeAll) = LineStyleEnum.flexLineNone
                    .Row(nr).Visible = False
                Next
                ' The trailing blank row is excluded from printing.
                .Range(.Rows - 1, 1, .Rows - 1, .Cols - 2).Printable = False
                ' Protect grid avoid user change.
                .Locked = True
                .Refresh()
                .AutoRedraw = True
            End With
        Catch ex As Exception
            ' A failure stops the build where it stands and is reported; the grid keeps whatever
            ' had been built up to that point.
            AppState.HandleError(m_strCPN + My.Resources.lblInit1, ex.Message, "")
        Finally
            'close to  recordset,sqlconnection
            If reader IsNot Nothing Then
                ' The reader may already be closed after the market query. This covers an
                ' exception that left it open.
                reader.Close()
            End If
            command = Nothing
            reader = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Maps a sort key to its display label by comparing it with seven resource labels and
    ''' returning the matching column resource. A key that matches none of them yields an empty
    ''' string, and so does an exception, which is also reported.
    ''' </summary>
    Private Function CheckDayIncome(ByVal strName As String) As String
        Dim strReturn As String
        Dim strRowSort As String = ""

        Try
            If strName = My.Resources.lblDayIncomeRoomRent Then
                strRowSort = My.Resources.colDayIncomeRoomRent
            ElseIf strName = My.Resources.lblDayIncomeRoomTax Then
                strRowSort = My.Resources.colDayIncomeRoomTax
            ElseIf strName = My.Resources.lblDayIncomeOtherTax Then
                strRowSort = My.Resources.colDayIncomeOtherTax
            ElseIf strName = My.Resources.lblDayIncomeLocalPhone Then
                strRowSort = My.Resources.colDayIncomeLocalPhone
            ElseIf strName = My.Resources.lblDayIncomeLongDistancePhone Then
                strRowSort = My.Resources.colDayIncomeLongDistancePhone
            ElseIf strName = My.Resources.lblDayIncomeCommunicationRevenue Then
                strRowSort = My.Resources.colDayIncomeCommunicationRevenue
            ElseIf strName = My.Resources.lblDayIncomeOtherRevenue Then
                strRowSort = My.Resources.colDayIncomeOtherRevenue
            End If
            strReturn = strRowSort
        Catch ex As Exception
            AppState.HandleError(m_strCPN + StringTable.GetString2(316280), ex.Message, "")
            strReturn = ""
        End Try
        Return strReturn
    End Function

    ''' <summary>
    ''' Splits the amount nRowApplicable into parts and returns them through the ByRef parameters.
    ''' Their names do not describe how showing uses them; see the call there. It picks the tax data
    ''' for the market key, takes up to two allocations, caps the two charges to what is left, and
    ''' splits the rest into net and tax. All six outputs start at zero, and a step that runs out of
    ''' amount returns with the later parts still zero.
    ''' </summary>
    Private Sub CheckCase(ByVal strNameMarket As String, ByVal nIDMarket As Integer, ByVal nRowApplicable As Double, ByRef dTodayRoomSold As Double, _
    ByRef dTodayAverageRoomRate As Double, ByRef dTodayRoomRevenue As Double, ByRef dDayRoomApplicable As Double, _
    ByRef dTodayTotalSales As Double, ByRef dTodayAvailiableRooms As Double)
        Dim command As SqlCommand
        Dim reader As SqlDataReader
        Dim dRemaining As Double
        Dim strSQL As String = ""
        Dim strSQLTax As String = ""
        command = Nothing
        reader = Nothing
        ' dRemaining tracks what the two allocations may still take. nRowApplicable is ByVal, so
        ' reducing it later does not change the caller's value.
        dRemaining = nRowApplicable
        Try
            dTodayRoomSold = 0
            dTodayAverageRoomRate = 0
            dTodayRoomRevenue = 0
            dDayRoomApplicable = 0
            dTodayTotalSales = 0
            dTodayAvailiableRooms = 0
            ' For these three keys the tax rate and both charges come from a query on the market
            ' ID and the selected date, and only its first row is read.
            If strNameMarket = StringTable.GetString2(316284) Or strNameMarket = StringTable.GetString2(316288) Or strNameMarket = StringTable.GetString2(316292) Then
                strSQL = StringTable.GetString2(316296) & nIDMarket & StringTable.GetString2(316300)
                ' The market ID and the formatted date are joined into this query's text, while
                ' the allocation query below passes the date as a parameter.
                strSQLTax = StringTable.GetString2(316304) & nIDMarket & StringTable.GetString2(316308) & DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) & StringTable.GetString2(316312)
                If strSQLTax <> "" Then
                    command = New SqlCommand
                    With command
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strSQLTax
                        reader = .ExecuteReader
                    End With
                    If reader.HasRows Then
                        reader.Read()
                        ' The value goes into the tax-rate slot, which the end of the method uses
                        ' as a percentage.
                        dTodayAverageRoomRate = Val(reader(StringTable.GetString2(316316)))
                        dTodayTotalSales = Val(reader(StringTable.GetString2(316320)))
                        dTodayAvailiableRooms = Val(reader(StringTable.GetString2(316324)))
                    End If
                    reader.Close()
                End If
            ElseIf strNameMarket = StringTable.GetString2(316328) Then
                ' For this key and the next, the tax rate and charges come from
                ' TaxReportBuilder.CalculateTaxAmounts with mode 2 or 3. A new builder is created
                ' for each call.
                strSQL = StringTable.GetString2(316332) & nIDMarket & StringTable.GetString2(316336)
                Dim objBSDMTRS As New TaxReportBuilder
                objBSDMTRS.CalculateTaxAmounts(nIDMarket, 2, dTodayAverageRoomRate, dTodayTotalSales, dTodayAvailiableRooms, dtpDate.Value)
            ElseIf strNameMarket = StringTable.GetString2(316340) Then
                strSQL = StringTable.GetString2(316344) & nIDMarket & StringTable.GetString2(316348)
                Dim objBSDMTRS As New TaxReportBuilder
                objBSDMTRS.CalculateTaxAmounts(nIDMarket, 3, dTodayAverageRoomRate, dTodayTotalSales, dTodayAvailiableRooms, dtpDate.Value)
            End If

            ' strSQL is set only inside the three branches, so an unmatched key ends here with
            ' every output zero.
            If strSQL = "" Then
                dTodayTotalSales = 0
                dTodayAvailiableRooms = 0
                dTodayRoomSold = 0
                dTodayAverageRoomRate = 0
                Exit Sub
            End If

            ' Allocation query for the market with the selected date as a parameter; only the
            ' first row is read.
            command = New SqlCommand
            With command
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue(StringTable.GetString2(316352), DateFormatting.FormatDate(CStr(dtpDate.Value.Date), False, True, True))
                reader = .ExecuteReader
            End With
            If reader.HasRows Then
                reader.Read()
                ' First allocation (dDayRoomApplicable): if the amount left exceeds one field of
                ' the row, the allocation takes another field's value and reduces the remainder;
                ' otherwise it takes the whole remainder. The second allocation
                ' (dTodayRoomRevenue) follows the same rule on the next two fields, and only runs
                ' if something is left.
                If dRemaining > Val(reader(StringTable.GetString2(316356))) Then
                    dDayRoomApplicable = Val(reader(StringTable.GetString2(316360)))
                    dRemaining -= dDayRoomApplicable
                Else
                    dDayRoomApplicable = dRemaining
                    dRemaining = 0
                End If
                If dRemaining > 0 Then
                    If dRemaining > Val(reader(StringTable.GetString2(316364))) Then
                        dTodayRoomRevenue = Val(reader(StringTable.GetString2(316368)))
                        dRemaining -= dTodayRoomRevenue
                    Else
                        dTodayRoomRevenue = dRemaining
                        dRemaining = 0
                    End If
                End If
            End If
            reader.Close()

            ' Both allocations come off the amount. If nothing remains, the charges, net and tax
            ' are zeroed and the allocations keep their computed values.
            nRowApplicable -= dDayRoomApplicable + dTodayRoomRevenue
            If nRowApplicable <= 0 Then
                dTodayTotalSales = 0
                dTodayAvailiableRooms = 0
                dTodayRoomSold = 0
                dTodayAverageRoomRate = 0
                Exit Sub
            End If
            ' Each charge is capped to the amount left. A positive charge larger than the
            ' remainder is cut to the remainder, which then becomes empty; otherwise the charge is
            ' subtracted. dTodayAvailiableRooms (the caller's dCharge2) is taken before
            ' dTodayTotalSales (the caller's dCharge1).
            If dTodayAvailiableRooms > 0 And dTodayAvailiableRooms > nRowApplicable Then
                dTodayAvailiableRooms = nRowApplicable
                nRowApplicable = 0
            Else
                nRowApplicable -= dTodayAvailiableRooms
            End If
            ' If nothing is left after the first charge, the second charge is dropped.
            If nRowApplicable <= 0 Then
                dTodayTotalSales = 0
            End If
            If dTodayTotalSales > 0 And dTodayTotalSales > nRowApplicable Then
                dTodayTotalSales = nRowApplicable
                nRowApplicable = 0
            Else
                nRowApplicable -= dTodayTotalSales
            End If
            If nRowApplicable <= 0 Then
                dTodayRoomSold = 0
                dTodayAverageRoomRate = 0
                Exit Sub
            End If
            ' The remainder r includes tax at the rate held in dTodayAverageRoomRate as a
            ' percentage. It is split as net = r / (100 + rate) * 100 and tax = r / (100 + rate) *
            ' rate. Example: an amount of 500 with allocations totalling 50 and charges of 30 and
            ' 20 leaves r = 400; at rate 10 the net is 363.64 and the tax is 36.36. Without a
            ' positive rate, the whole remainder is net and the tax keeps its value.
            If nRowApplicable > 0 And dTodayAverageRoomRate > 0 Then
                dTodayRoomSold = nRowApplicable / (100 + dTodayAverageRoomRate) * 100
                dTodayAverageRoomRate = nRowApplicable / (100 + dTodayAverageRoomRate) * dTodayAverageRoomRate
            Else
                dTodayRoomSold = nRowApplicable
            End If
        Catch ex As Exception
            ' The error is reported, and the outputs keep whatever was assigned before the
            ' failure.
            AppState.HandleError(m_strCPN + StringTable.GetString2(316372), ex.Message, "")
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
            reader = Nothing
            command = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns one market's share of a row's tax as percent * tax / divisor, for example 30 * 50 /
    ''' 100 = 15. The share is computed only for the listed sort keys and only when the tax is
    ''' positive. The check query on date and market must also return a positive first value, and no
    ''' row of its result may trigger the skip test. Otherwise, and on any error, the function
    ''' returns 0.
    ''' </summary>
    Private Function CheckMAFRoom(ByVal nMarketID As Integer, ByVal dPercent As Double, ByVal nRecordID As Integer, ByVal strRowSort As String, ByVal dTaxAmount As Double, ByVal dDivisor As Double) As Double
        Dim dCalculationMAFRoomSold As Double
        Dim dtStart As Date
        Dim dReturn As Double
        Dim strSQL As String = ""
        dCalculationMAFRoomSold = 0
        Try
            If strRowSort = StringTable.GetString2(316376) Or strRowSort = StringTable.GetString2(316380) Or strRowSort = StringTable.GetString2(316384) Then
                If dTaxAmount > 0 Then
                    strSQL = StringTable.GetString2(316388) & nRecordID & StringTable.GetString2(316392) & nMarketID & StringTable.GetString2(316396)
                    ' Start date of the record, read through QueryString by record ID. The number
                    ' of days from it to the selected date is compared against each row of
                    ' dtCheck.
                    dtStart = CDate(DatabaseModule.QueryString(StringTable.GetString2(316400) & nRecordID & ""))
                    Dim dtCheck As New DataTable
                    Dim blnSkip As Boolean = False
                    ' This query text fills dtCheck and is also run again through QueryString
                    ' below, where its first value must be positive.
                    strSQL = StringTable.GetString2(316404) & DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) & StringTable.GetString2(316408) & nMarketID & StringTable.GetString2(316412)
                    ' The adapter is stored in AppState.SqlAdapter, replacing any adapter already
                    ' held there.
                    AppState.SqlAdapter = New SqlDataAdapter(strSQL, AppState.DbConnection)
                    AppState.SqlAdapter.Fill(dtCheck)
                    For nIndex As Integer = 0 To dtCheck.Rows.Count - 1
                        ' A row sets blnSkip when the days elapsed since the start date reach its
                        ' threshold and its second field is non-zero; one such row is enough to
                        ' withhold the share. Example: a start 10 days before the selected date
                        ' with a threshold of 7 gives 10 >= 7.
                        If DateDiff(DateInterval.Day, dtStart.Date, dtpDate.Value) >= dtCheck.Rows(nIndex)(StringTable.GetString2(316416)) And dtCheck.Rows(nIndex)(StringTable.GetString2(316420)) <> 0 Then
                            blnSkip = True
                        End If
                    Next
                    If Val(DatabaseModule.QueryString(strSQL)) > 0 And Not blnSkip Then
                        ' This branch divides by the divisor passed in from the caller's source
                        ' position 27.
                        dCalculationMAFRoomSold = dPercent * dTaxAmount / dDivisor
                    End If
                End If
            ElseIf strRowSort = StringTable.GetString2(316424) Then
                If dTaxAmount > 0 Then
                    strSQL = StringTable.GetString2(316428) & nRecordID & StringTable.GetString2(316432) & nMarketID & StringTable.GetString2(316436)
                    dtStart = CDate(DatabaseModule.QueryString(StringTable.GetString2(316440) & nRecordID & ""))
                    Dim dtCheck As New DataTable
                    Dim blnSkip As Boolean = False
                    strSQL = StringTable.GetString2(316444) & DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) & StringTable.GetString2(316448) & nMarketID & StringTable.GetString2(316452)
                    AppState.SqlAdapter = New SqlDataAdapter(strSQL, AppState.DbConnection)
                    AppState.SqlAdapter.Fill(dtCheck)
                    For nIndex As Integer = 0 To dtCheck.Rows.Count - 1
                        If DateDiff(DateInterval.Day, dtStart.Date, dtpDate.Value) >= dtCheck.Rows(nIndex)(StringTable.GetString2(316456)) And dtCheck.Rows(nIndex)(StringTable.GetString2(316460)) <> 0 Then
                            blnSkip = True
                        End If
                    Next
                    If Val(DatabaseModule.QueryString(strSQL)) > 0 And Not blnSkip Then
                        strSQL = StringTable.GetString2(316464) & nRecordID & StringTable.GetString2(316468)
                        ' Here the divisor comes from a query on the record ID instead of from the
                        ' caller.
                        dDivisor = Val(DatabaseModule.QueryString(strSQL))
                        dCalculationMAFRoomSold = dPercent * dTaxAmount / dDivisor
                    End If
                End If
            ElseIf strRowSort = StringTable.GetString2(316472) Then
                If dTaxAmount > 0 Then
                    strSQL = StringTable.GetString2(316476) & nRecordID & StringTable.GetString2(316480) & nMarketID & StringTable.GetString2(316484)
                    dtStart = CDate(DatabaseModule.QueryString(StringTable.GetString2(316488) & nRecordID & ""))
                    Dim dtCheck As New DataTable
                    Dim blnSkip As Boolean = False
                    strSQL = StringTable.GetString2(316492) & DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) & StringTable.GetString2(316496) & nMarketID & StringTable.GetString2(316500)
                    AppState.SqlAdapter = New SqlDataAdapter(strSQL, AppState.DbConnection)
                    AppState.SqlAdapter.Fill(dtCheck)
                    For nIndex As Integer = 0 To dtCheck.Rows.Count - 1
                        If DateDiff(DateInterval.Day, dtStart.Date, dtpDate.Value) >= dtCheck.Rows(nIndex)(StringTable.GetString2(316504)) And dtCheck.Rows(nIndex)(StringTable.GetString2(316508)) <> 0 Then
                            blnSkip = True
                        End If
                    Next
                    If Val(DatabaseModule.QueryString(strSQL)) > 0 And Not blnSkip Then
                        strSQL = StringTable.GetString2(316512) & nRecordID & StringTable.GetString2(316516)
                        dDivisor = Val(DatabaseModule.QueryString(strSQL))
                        dCalculationMAFRoomSold = dPercent * dTaxAmount / dDivisor
                    End If
                End If
            End If
            ' The share, or 0 when any condition above was not met.
            dReturn = dCalculationMAFRoomSold
        Catch ex As Exception
            AppState.HandleError(m_strCPN + StringTable.GetString2(316520), ex.Message, "")
            dReturn = 0
        End Try
        Return dReturn
    End Function

    Private Sub frmBSHTR_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Drops the references to the builder and the data table when the form closes.
        clsBSDMTRS = Nothing
        dtDailyData = Nothing
    End Sub

    ''' <summary>
    ''' Sets up the form and builds the report at once. The builder must exist before btnShow_Click
    ''' runs, because that handler uses it to fill dtDailyData. The date starts at
    ''' AppState.ReferenceDate, and the occupancy summary row starts visible.
    ''' </summary>
    Private Sub frmBSHTR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Icon = My.Forms.TapeChartForm.Icon

        AllowFormChrome = AppState.allowFormChrome
        clsBSDMTRS = New TaxReportBuilder

        dtpDate.Value = AppState.ReferenceDate

        chkDailyOccupancy.Checked = True
        ' Fills the zoom choices that btnPrint_Click later reads with CInt.
        SalesHelpers.FillQuantityList(cboZoom)

        btnShow_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The order matters: add_columns gives a fresh empty table, BuildReport fills it for the
    ''' selected date, and showing turns it into the grid. showing hides all summary rows, so the
    ''' three check boxes are applied afterwards. Errors are reported, and the cursor is restored on
    ''' both paths.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click

        Me.Cursor = Cursors.WaitCursor
        Try

            'Add blank table structure
            add_columns()
            'Load record into table for display
            clsBSDMTRS.BuildReport(dtDailyData, dtpDate.Value)

            'Execute query
            showing()

            ' Rows - 4 is the summary value row, Rows - 3 the occupancy row and Rows - 2 the
            ' average rate row, as laid out at the end of showing.
            If chkMonthTotal.Checked = True Then
                flxDailySheet.Row(flxDailySheet.Rows - 4).Visible = True
            Else
                flxDailySheet.Row(flxDailySheet.Rows - 4).Visible = False
            End If

            If chkDailyOccupancy.Checked = True Then
                flxDailySheet.Row(flxDailySheet.Rows - 3).Visible = True
            Else
                flxDailySheet.Row(flxDailySheet.Rows - 3).Visible = False
            End If

            If chkAverageRate.Checked = True Then
                flxDailySheet.Row(flxDailySheet.Rows - 2).Visible = True
            Else
                flxDailySheet.Row(flxDailySheet.Rows - 2).Visible = False
            End If
        Catch ex As Exception
            AppState.HandleError(m_strCPN + My.Resources.lblInit, ex.Message, "")
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Exports the grid as it stands, passing ReportKind 1, the report name and the formatted date
    ''' to ReportController.
    ''' </summary>
    Private Sub btnExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToExcel.Click
        Dim clsReport As ReportController = Nothing

        Try
            clsReport = New ReportController
            With clsReport
                .ReportKind = 1
                .ReportName = StringTable.GetString2(316528)
                .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True)
                .ExportGridToExcel(flxDailySheet)
            End With
        Catch ex As Exception
            AppState.HandleError(m_strCPN + My.Resources.lblExportToExcel, ex.Message, "")
        Finally
            clsReport = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same settings as the Excel export, written through ExportGridToHtml.
    ''' </summary>
    Private Sub btnExportToHtml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToHtml.Click
        Dim clsReport As ReportController = Nothing
        Try
            clsReport = New ReportController
            With clsReport
                .ReportKind = 1
                .ReportName = StringTable.GetString2(316536)
                .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True)
                .ExportGridToHtml(flxDailySheet)
            End With
        Catch ex As Exception
            AppState.HandleError(m_strCPN + My.Resources.lblExportToHTML, ex.Message, "")
        Finally
            clsReport = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same report settings as printing, with fixed margins and a subtitle carrying the date. It
    ''' passes False and a fixed 100 to PrintOrExportGrid, where btnPrint_Click passes True and the
    ''' chosen zoom.
    ''' </summary>
    Private Sub btnExportToPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToPDF.Click
        Dim clsReport As ReportController = Nothing
        Try

            clsReport = New ReportController
            With clsReport
                .ReportKind = 1
                .ReportName = StringTable.GetString2(316544)
                .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True)
                .BottomMargin = 2
                .TopMargin = 2
                .LeftMargin = 0
                .RightMargin = 0
                .ReportSubtitle = StringTable.GetString2(316548) & dtpDate.Value.Date
                .PrintOrExportGrid(flxDailySheet, False, 100)
            End With
        Catch ex As Exception
            AppState.HandleError(m_strCPN + My.Resources.lblExportToPDF, ex.Message, "")
        Finally
            clsReport = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Toggles only the summary value row at Rows - 4; a fresh build from Show applies the same
    ''' rule.
    ''' </summary>
    Private Sub chkMonthTotal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMonthTotal.CheckedChanged
        'Check for Remove uncheck month summaries
        If chkMonthTotal.Checked = True Then
            flxDailySheet.Row(flxDailySheet.Rows - 4).Visible = True
        Else
            flxDailySheet.Row(flxDailySheet.Rows - 4).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Toggles only the occupancy row at Rows - 3.
    ''' </summary>
    Private Sub chkDailyOccupancy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDailyOccupancy.CheckedChanged
        'Check for Remove uncheck Daily occupancy
        If chkDailyOccupancy.Checked = True Then
            flxDailySheet.Row(flxDailySheet.Rows - 3).Visible = True
        Else
            flxDailySheet.Row(flxDailySheet.Rows - 3).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Toggles only the average rate row at Rows - 2.
    ''' </summary>
    Private Sub chkAverageRate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAverageRate.CheckedChanged
        'Check for Remove uncheck Average rate by daily
        If chkAverageRate.Checked = True Then
            flxDailySheet.Row(flxDailySheet.Rows - 2).Visible = True
        Else
            flxDailySheet.Row(flxDailySheet.Rows - 2).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Prints at the zoom chosen in cboZoom. A value that CInt cannot convert raises an exception,
    ''' which is reported instead of printing.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim clsReport As ReportController = Nothing

        Try

            clsReport = New ReportController
            With clsReport
                .ReportKind = 1
                .ReportName = StringTable.GetString2(316556)
                .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value.Date), False, True, True)
                .ReportSubtitle = StringTable.GetString2(316560) & dtpDate.Value.Date
                .BottomMargin = 2
                .TopMargin = 2
                .LeftMargin = 0
                .RightMargin = 0
                .PrintOrExportGrid(flxDailySheet, True, CInt(cboZoom.Text))
            End With

        Catch ex As Exception
            AppState.HandleError(m_strCPN + My.Resources.lblPrint, ex.Message, "")
        Finally
            clsReport = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Runs four or five scalar queries that share one parameter set (formatted date, month, year
    ''' and the constants 6 and 9) and returns the results by reference. Each result goes through
    ''' Val. SQL errors are reported with the failing query text and the date, and other errors
    ''' without them. Outputs assigned before a failure keep their values.
    ''' </summary>
    Private Sub LoadDailyTotals(ByRef nOccupiedRooms As Integer, ByRef nTotalRooms As Integer, ByRef dSummaryValue As Double, ByRef dRoomRevenue As Double)
        Dim dicParams As Dictionary(Of String, String)
        Dim strSQL As String = ""
        dicParams = Nothing
        Try
            dicParams = New Dictionary(Of String, String)
            dicParams.Clear()
            dicParams.Add(StringTable.GetString2(316568), DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True))
            dicParams.Add(StringTable.GetString2(316572), CStr(Month(dtpDate.Value)))
            dicParams.Add(StringTable.GetString2(316576), CStr(Year(dtpDate.Value)))
            dicParams.Add(StringTable.GetString2(316580), CStr(6))
            dicParams.Add(StringTable.GetString2(316584), CStr(9))
            strSQL = StringTable.GetString2(316588)
            nOccupiedRooms = CInt(Val(DatabaseModule.ExecuteScalarString(strSQL, dicParams)))
            ' In borderless mode, a second query's count is added to the occupied rooms.
            If AppState.IsBorderless Then
                strSQL = StringTable.GetString2(316592)
                nOccupiedRooms = CInt(nOccupiedRooms + Val(DatabaseModule.ExecuteScalarString(strSQL, dicParams)))
            End If
            strSQL = StringTable.GetString2(316596)
            nTotalRooms = CInt(Val(DatabaseModule.ExecuteScalarString(strSQL, dicParams)))
            strSQL = StringTable.GetString2(316600)
            dSummaryValue = Val(DatabaseModule.ExecuteScalarString(strSQL, dicParams))
            strSQL = StringTable.GetString2(316604)
            dRoomRevenue = Val(DatabaseModule.ExecuteScalarString(strSQL, dicParams))
        Catch ex As SqlException
            AppState.HandleError(m_strCPN + StringTable.GetString2(316608), ex.Message, strSQL & StringTable.GetString2(316612) & CStr(dtpDate.Value))
        Catch ex As Exception
            AppState.HandleError(m_strCPN + StringTable.GetString2(316616), ex.Message, "")
        Finally
            ' The dictionary is cleared and released whether or not a query failed.
            If dicParams IsNot Nothing Then
                dicParams.Clear()
                dicParams = Nothing
            End If
        End Try
    End Sub

End Class
