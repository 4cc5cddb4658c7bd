' Rebuilds the class's shared ResultTable around one selected row of a Krypton data grid after
' that row's period is set to a new day count, then reloads the grid. It snapshots ResultTable
' into a keyed copy, starts a fresh table and copies every row before the selected one. It then
' takes one of three branches by comparing the selected row's stored day count with the new one: a
' longer stored span becomes a combined row plus single-day rows, a shorter one becomes a combined
' row plus filler or gap rows, and an equal one is recomputed in place. Rows after the change are
' copied from the snapshot, charges for new rows come from CalculateCharge, and the class field
' LastIndex is rewritten by a query for every row handled. On any exception after the swap, the
' previous ResultTable is put back.
Imports ComponentFactory.Krypton.Toolkit
Imports Reports.ResourceStrings.StringTable

Partial Public Class BillingCalculator
    ''' <summary>
    ''' Returns True only after the table is rebuilt and the grid repopulated. It returns False when
    ''' the limit check stops the work or when an exception is handled. rowIndex addresses the same
    ''' position in the grid, in ResultTable and in its snapshot, so all three must line up row for
    ''' row. mode is passed to SetViewMode, LookupValueText and CalculateCharge, and the values 1 to
    ''' 3 also pick the query for the limit date.
    ''' </summary>
    Public Function RebuildScheduleRows(ByVal rowIndex As Integer, ByVal grid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal planId As Integer, ByVal planName As String, ByVal mode As Integer, ByVal rateIds() As Integer) As Boolean
        Dim rate As Double, limitDate, currentDate As Date, index As Integer
        Dim firstRow, matchCount As Integer, marker As Long
        Dim sourceTable As System.Data.DataTable, startDate As Date, dayCount, planDays As Integer
        Dim rowNo, chargeDays, chargeUnits As Integer, keyColumns() As System.Data.DataColumn, parts() As String
        Dim tagText As String, query As String
        Dim newRow, foundRow As System.Data.DataRow, entryTotal, priceTotal, volumeTotal As Double, dayCursor As Date
        Dim groupId As Integer, summaryRow As System.Data.DataRow, foundIndex As Integer, dateList As System.Collections.ArrayList
        Dim periodStart, periodEnd As Date, dayRow, copyRow As System.Data.DataRow, runningDays As Integer, matchRow As System.Data.DataRow
        Dim entryTotal2, priceTotal2, volumeTotal2 As Double, dayCursor2, nextDate, firstDate, lastDate As Date
        Dim nextRow As Integer, startRow As Long, groupId2 As Integer, headRow, fillRow As System.Data.DataRow, lastRow As Integer
        Dim dateList2 As System.Collections.ArrayList, periodStart2, periodEnd2 As Date, gapRow As System.Data.DataRow, scanIndex As Integer
        Dim tailRow, currentRow, followRow As System.Data.DataRow
        ' Stays Nothing until ResultTable has been swapped out, which is how the handler knows
        ' whether there is an old table to restore.
        Dim savedTable As System.Data.DataTable = Nothing

        sourceTable = New System.Data.DataTable
        ' Set first, so the early exit after the limit message and any exception caught below both
        ' leave the result as False.
        RebuildScheduleRows = False
        ' mode is applied before anything else, even when the limit check later stops the method.
        SetViewMode(mode)
        ' Two-element array with one slot per key column; it is used for the snapshot's key and
        ' then reused for the new table's key.
        keyColumns = New System.Data.DataColumn(1) {}
        ' These steps run outside the Try, so a missing tag or a first part that CDate cannot
        ' parse raises to the caller instead of reaching the handler. Only the first
        ' pipe-separated part of cell 1's tag is read here.
        tagText = CStr(grid.Rows(rowIndex).Cells(1).Tag)
        parts = tagText.Split("|"c)

        startDate = CDate(parts(0))

        ' Both start at zero; the rows below store whatever values these hold after each
        ' CalculateCharge call.
        chargeUnits = 0

        chargeDays = 0

        Try
            ' The plan's day count comes from a query built around planId. CInt raises, sending
            ' control to the handler, if the returned text is not numeric.
            query = GetString2(31324) & planId & GetString2(31328)
            planDays = CInt(DatabaseModule.QueryString(query))

            ' dayCount, the number of days the selected row will now cover, is derived from the
            ' start date and the plan's days; every branch below compares against this count or
            ' spans it.
            dayCount = SalesHelpers.ResolveDateRangeDays(startDate, planDays)

            ' Each mode runs its own query keyed by a value from the selected ResultTable row. For
            ' any other mode, limitDate keeps the default Date value, so the check below stops the
            ' method for any ordinary start date.
            If mode = 1 Then
                limitDate = CDate((DatabaseModule.QueryString((GetString2(31332) & ResultTable.Rows(rowIndex).Item(GetString2(31336)) & ""))))
            ElseIf mode = 2 Then
                limitDate = CDate((DatabaseModule.QueryString((GetString2(31340) & ResultTable.Rows(rowIndex).Item(GetString2(31344)) & ""))))
            ElseIf mode = 3 Then
                limitDate = CDate((DatabaseModule.QueryString((GetString2(31348) & ResultTable.Rows(rowIndex).Item(GetString2(31352)) & ""))))
            End If

            ' The new span may not pass the limit date. Example: a start on the 1st with dayCount
            ' 10 gives the 11th, so a limit of the 10th shows the message and exits, while a limit
            ' of the 11th passes. ResultTable has not been touched yet, so nothing needs
            ' restoring.
            If DateAdd("d", dayCount, startDate) > limitDate Then
                ' The button the user picks is not read; the method exits either way.
                zaldetiaMsgBox.Show(GetString2(31356), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop)
                Exit Function
            End If
            ' DataTable.Copy gives a separate snapshot with both structure and data, so reads from
            ' sourceTable stay stable while ResultTable is replaced. The two-column primary key
            ' lets Rows.Find locate a row by its pair of key values.
            sourceTable = ResultTable.Copy
            keyColumns(0) = sourceTable.Columns(GetString2(31360))
            keyColumns(1) = sourceTable.Columns(GetString2(31364))
            sourceTable.PrimaryKey = keyColumns
            ' From here on ResultTable is rebuilt in place. If an exception follows, the
            ' handler reports the error and puts the old table back.
            savedTable = ResultTable
            ResultTable = Nothing
            ResultTable = New System.Data.DataTable

            ' Columns.Add with only a name creates String columns, so all 21 columns hold text.
            ' That is why numeric cells are read back through Val before any arithmetic below.
            ResultTable.Columns.Add(GetString2(31368))
            ResultTable.Columns.Add(GetString2(31372))
            ResultTable.Columns.Add(GetString2(31376))
            ResultTable.Columns.Add(GetString2(31380))
            ResultTable.Columns.Add(GetString2(31384))
            ResultTable.Columns.Add(GetString2(31388))
            ResultTable.Columns.Add(GetString2(31392))
            ResultTable.Columns.Add(GetString2(31396))
            ResultTable.Columns.Add(GetString2(31400))
            ResultTable.Columns.Add(GetString2(31404))
            ResultTable.Columns.Add(GetString2(31408))
            ResultTable.Columns.Add(GetString2(31412))
            ResultTable.Columns.Add(GetString2(31416))
            ResultTable.Columns.Add(GetString2(31420))
            ResultTable.Columns.Add(GetString2(31424))
            ResultTable.Columns.Add(GetString2(31428))
            ResultTable.Columns.Add(GetString2(31432))
            ResultTable.Columns.Add(GetString2(31436))
            ResultTable.Columns.Add(GetString2(31440))
            ResultTable.Columns.Add(GetString2(31444))
            ResultTable.Columns.Add(GetString2(31448))

            ' With this key in place, Rows.Add raises a ConstraintException for a second row with
            ' the same pair of values. The tail copy in the shorter-span branch checks for this
            ' before adding.
            keyColumns(0) = ResultTable.Columns(GetString2(31452))
            keyColumns(1) = ResultTable.Columns(GetString2(31456))

            ResultTable.PrimaryKey = keyColumns

            ' Rows ahead of the selected one are copied from the snapshot unchanged, apart from
            ' the constant flag, a looked-up text and one computed product. With rowIndex 0 this
            ' loop runs zero times. On exit rowNo equals rowIndex, which the equal-count branch
            ' relies on.
            For rowNo = 0 To (rowIndex - 1)
                newRow = ResultTable.NewRow
                newRow.Item(GetString2(31460)) = 1
                newRow.Item(GetString2(31464)) = sourceTable.Rows(rowNo).Item(GetString2(31468))
                newRow.Item(GetString2(31472)) = sourceTable.Rows(rowNo).Item(GetString2(31476))
                ' LookupValueText turns the stored integer into display text for the current mode;
                ' CInt raises if the cell is not numeric.
                newRow.Item(GetString2(31480)) = LookupValueText(CInt(sourceTable.Rows(rowNo).Item(GetString2(31484))), mode)
                newRow.Item(GetString2(31488)) = sourceTable.Rows(rowNo).Item(GetString2(31492))
                newRow.Item(GetString2(31496)) = sourceTable.Rows(rowNo).Item(GetString2(31500))
                newRow.Item(GetString2(31504)) = sourceTable.Rows(rowNo).Item(GetString2(31508))
                ' LastIndex is a class field, so each iteration overwrites it, and only the value
                ' for the last row processed remains once the method ends.
                LastIndex = CInt(DatabaseModule.QueryString(GetString2(31512) & sourceTable.Rows(rowNo).Item(GetString2(31516)) & ""))
                newRow.Item(GetString2(31520)) = sourceTable.Rows(rowNo).Item(GetString2(31524))
                newRow.Item(GetString2(31528)) = sourceTable.Rows(rowNo).Item(GetString2(31532))
                newRow.Item(GetString2(31536)) = sourceTable.Rows(rowNo).Item(GetString2(31540))
                newRow.Item(GetString2(31544)) = sourceTable.Rows(rowNo).Item(GetString2(31548))
                ' Product of two columns divided by 100; for example, 200 and 15 give 30. Val
                ' reads the leading number of each cell's text.
                newRow.Item(GetString2(31552)) = Val(Val(sourceTable.Rows(rowNo).Item(GetString2(31556))) * Val(sourceTable.Rows(rowNo).Item(GetString2(31560))) / 100)
                newRow.Item(GetString2(31564)) = sourceTable.Rows(rowNo).Item(GetString2(31568))
                newRow.Item(GetString2(31572)) = sourceTable.Rows(rowNo).Item(GetString2(31576))
                newRow.Item(GetString2(31580)) = sourceTable.Rows(rowNo).Item(GetString2(31584))
                newRow.Item(GetString2(31588)) = sourceTable.Rows(rowNo).Item(GetString2(31592))
                newRow.Item(GetString2(31596)) = sourceTable.Rows(rowNo).Item(GetString2(31600))
                newRow.Item(GetString2(31604)) = sourceTable.Rows(rowNo).Item(GetString2(31608))
                newRow.Item(GetString2(31612)) = sourceTable.Rows(rowNo).Item(GetString2(31616))
                newRow.Item(GetString2(31620)) = sourceTable.Rows(rowNo).Item(GetString2(31624))
                ResultTable.Rows.Add(newRow)
            Next
            ' The branch is picked by comparing the selected row's stored day count with dayCount:
            ' a larger count takes this branch, a smaller one the ElseIf below, and an equal one
            ' the final Else. A stored count that is not an integer raises here, and the handler
            ' restores the table.
            If CInt(sourceTable.Rows(rowIndex).Item(GetString2(31628)).ToString) > dayCount Then
                currentDate = CDate(sourceTable.Rows(rowIndex).Item(GetString2(31632)).ToString)
                ' Starting one day early lets every row below use currentDate plus one as its own
                ' date. Example: a row dated the 10th sets currentDate to the 9th, so the combined
                ' row runs from the 10th to the 9th plus dayCount.
                currentDate = DateAdd("d", -1, currentDate)
                entryTotal = 0
                priceTotal = 0
                volumeTotal = 0
                dayCursor = CDate(sourceTable.Rows(rowIndex).Item(GetString2(31636)))
                ' Sums the three daily series over consecutive days, looking each day up by its
                ' formatted text. When both date columns hold the same day, a start on the 5th
                ' with dayCount 3 sums the 5th, 6th and 7th.
                While dayCursor <= CDate(sourceTable.Rows(rowIndex).Item(GetString2(31640))).AddDays(dayCount - 1)
                    entryTotal = entryTotal + Entries(DateFormatting.FormatDate(dayCursor, False, True, True))
                    priceTotal = priceTotal + Prices(DateFormatting.FormatDate(dayCursor, False, True, True))
                    volumeTotal = volumeTotal + Volumes(DateFormatting.FormatDate(dayCursor, False, True, True))

                    dayCursor = dayCursor.AddDays(1)
                End While
                ' Only the entry sum becomes a daily average; price and volume stay as totals.
                ' With dayCount 0 the loop above adds nothing, and this Double division gives NaN
                ' instead of raising.
                entryTotal = entryTotal / dayCount
                summaryRow = ResultTable.NewRow
                ' The flag is 1 when RangeEnd is on or after the row's first day, otherwise 0;
                ' each single-day row below applies the same rule.
                summaryRow.Item(GetString2(31644)) = IIf(RangeEnd >= DateAdd("d", 1, currentDate), 1, 0)
                summaryRow.Item(GetString2(31648)) = DateAdd("d", 1, currentDate)
                summaryRow.Item(GetString2(31652)) = DateAdd("d", dayCount, currentDate)
                summaryRow.Item(GetString2(31656)) = LookupValueText(CInt(sourceTable.Rows(rowIndex).Item(GetString2(31660))), mode)
                summaryRow.Item(GetString2(31664)) = sourceTable.Rows(rowIndex).Item(GetString2(31668))
                summaryRow.Item(GetString2(31672)) = sourceTable.Rows(rowIndex).Item(GetString2(31676))
                summaryRow.Item(GetString2(31680)) = sourceTable.Rows(rowIndex).Item(GetString2(31684))

                LastIndex = CInt(DatabaseModule.QueryString(GetString2(31688) & sourceTable.Rows(rowIndex).Item(GetString2(31692)) & ""))

                ' Charges for the combined row are computed for its first day under planId; the
                ' row then stores chargeUnits, chargeDays and rate as they stand after the call.
                CalculateCharge(chargeUnits, chargeDays, rate, planId, DateAdd("d", 1, currentDate), mode, rateIds)

                summaryRow.Item(GetString2(31696)) = chargeUnits
                summaryRow.Item(GetString2(31700)) = chargeDays
                summaryRow.Item(GetString2(31704)) = planName
                summaryRow.Item(GetString2(31708)) = dayCount
                summaryRow.Item(GetString2(31712)) = rate
                ' Example: a rate of 10 with an average of 40 gives 4.
                summaryRow.Item(GetString2(31716)) = Val(rate * entryTotal / 100)
                summaryRow.Item(GetString2(31720)) = priceTotal
                summaryRow.Item(GetString2(31724)) = volumeTotal
                summaryRow.Item(GetString2(31728)) = entryTotal
                ' A positive value in the selected row's column enables a three-column total on
                ' the new row; otherwise that total is stored as 0. The next line adds two columns
                ' of the new row, which already hold text, so Val converts them back.
                If Val(sourceTable.Rows(rowIndex).Item(GetString2(31732))) > 0 Then
                    summaryRow.Item(GetString2(31736)) = Val(summaryRow.Item(GetString2(31740))) + Val(summaryRow.Item(GetString2(31744))) + Val(summaryRow.Item(GetString2(31748)))
                Else
                    summaryRow.Item(GetString2(31752)) = 0
                End If
                summaryRow.Item(GetString2(31756)) = (Val(summaryRow.Item(GetString2(31760))) + Val(summaryRow.Item(GetString2(31764))))
                ' Grid cell 10 of the selected row is carried into the combined row and into each
                ' single-day row of this branch.
                summaryRow.Item(GetString2(31768)) = grid.Rows(rowIndex).Cells(10).Value
                ResultTable.Rows.Add(summaryRow)

                ' currentDate now sits on the combined row's last day. The search below looks for
                ' the snapshot row whose period contains that day.
                currentDate = DateAdd("d", dayCount, currentDate)

                groupId = 0
                groupId = CInt(sourceTable.Rows(rowIndex).Item(GetString2(31772)))

                ' Among rows sharing the selected row's group value, the first whose period
                ' contains currentDate becomes firstRow. Each period contributes its days from the
                ' start up to the day before its end, because the Contains check follows each Add:
                ' a period from the 1st to the 4th tests the 1st, 2nd and 3rd. If nothing matches,
                ' firstRow keeps its Integer default of 0.
                For index = 0 To (sourceTable.Rows.Count - 1)
                    If groupId = sourceTable.Rows(index).Item(GetString2(31776)) Then
                        periodStart = CDate(sourceTable.Rows(index).Item(GetString2(31780)))
                        periodEnd = CDate(sourceTable.Rows(index).Item(GetString2(31784)))
                        dateList = New System.Collections.ArrayList
                        While periodStart < periodEnd
                            dateList.Add(periodStart)

                            periodStart = DateAdd("d", 1, periodStart)
                            If dateList.Contains(currentDate) = True Then
                                firstRow = index

                                ' Jumping to the label leaves both the While and the For at the
                                ' first match, so later periods that also contain the date are not
                                ' considered.
                                GoTo ssds
                            End If
                        End While
                    End If
                Next

ssds:
                ' Adds one single-day row per day until currentDate reaches the date in firstRow's
                ' column. Example: currentDate on the 12th and a target of the 15th add rows for
                ' the 13th, 14th and 15th, leaving currentDate on the 15th. A target on or before
                ' currentDate adds no rows.
                Do While currentDate < CDate(sourceTable.Rows(firstRow).Item(GetString2(31936)))
                    dayRow = ResultTable.NewRow

                    dayRow.Item(GetString2(31788)) = IIf(RangeEnd >= DateAdd("d", 1, currentDate), 1, 0)
                    dayRow.Item(GetString2(31792)) = DateAdd("d", 1, currentDate)
                    dayRow.Item(GetString2(31796)) = DateAdd("d", 1, currentDate)
                    dayRow.Item(GetString2(31800)) = LookupValueText(CInt(sourceTable.Rows(rowIndex).Item(GetString2(31804))), mode)
                    dayRow.Item(GetString2(31808)) = sourceTable.Rows(rowIndex).Item(GetString2(31812))

                    LastIndex = CInt(DatabaseModule.QueryString(GetString2(31816) & sourceTable.Rows(rowIndex).Item(GetString2(31820)) & ""))
                    dayRow.Item(GetString2(31824)) = sourceTable.Rows(rowIndex).Item(GetString2(31828))
                    dayRow.Item(GetString2(31832)) = sourceTable.Rows(rowIndex).Item(GetString2(31836))
                    ' A one-day plan charges each day under planId and labels it with planName;
                    ' otherwise each extra day is charged under plan id 1 and labelled with
                    ' AlertTitle.
                    If dayCount = 1 Then
                        CalculateCharge(chargeUnits, chargeDays, rate, planId, DateAdd("d", 1, currentDate), mode, rateIds)

                        dayRow.Item(GetString2(31840)) = planName
                    Else
                        CalculateCharge(chargeUnits, chargeDays, rate, 1, DateAdd("d", 1, currentDate), mode, rateIds)

                        dayRow.Item(GetString2(31844)) = AppState.AlertTitle
                    End If
                    dayRow.Item(GetString2(31848)) = chargeUnits
                    dayRow.Item(GetString2(31852)) = chargeDays
                    dayRow.Item(GetString2(31856)) = 1
                    dayRow.Item(GetString2(31860)) = rate

                    ' Daily values are looked up by the date just stored in the row, read back and
                    ' formatted. The charge column is rate times that day's entries divided by
                    ' 100.
                    dayRow.Item(GetString2(31864)) = Entries(DateFormatting.FormatDate(dayRow.Item(GetString2(31868)), False, True, True))
                    dayRow.Item(GetString2(31872)) = Val(rate * dayRow.Item(GetString2(31876)) / 100)
                    dayRow.Item(GetString2(31880)) = Prices(DateFormatting.FormatDate(dayRow.Item(GetString2(31884)), False, True, True))
                    dayRow.Item(GetString2(31888)) = Volumes(DateFormatting.FormatDate(dayRow.Item(GetString2(31892)), False, True, True))
                    If Val(sourceTable.Rows(rowIndex).Item(GetString2(31896))) > 0 Then
                        dayRow.Item(GetString2(31900)) = Val(dayRow.Item(GetString2(31904))) + Val(dayRow.Item(GetString2(31908))) + Val(dayRow.Item(GetString2(31912)))
                    Else
                        dayRow.Item(GetString2(31916)) = 0
                    End If

                    dayRow.Item(GetString2(31920)) = (Val(dayRow.Item(GetString2(31924))) + Val(dayRow.Item(GetString2(31928))))

                    dayRow.Item(GetString2(31932)) = grid.Rows(rowIndex).Cells(10).Value
                    ResultTable.Rows.Add(dayRow)
                    currentDate = DateAdd("d", 1, currentDate)
                Loop

                ' Two-element key in the same order as the snapshot's primary key columns.
                Dim findKey(1) As Object

                ' The default first key value is the day after currentDate. When the selected row
                ' is the last one, findKey(1) stays Nothing. When the next row differs from the
                ' selected one in the compared column, the next row's own values become the key
                ' and currentDate jumps to its date. Otherwise only the second value is taken from
                ' the selected row.
                findKey(0) = DateAdd("d", 1, currentDate)
                If rowIndex < (sourceTable.Rows.Count - 1) Then
                    If sourceTable.Rows(rowIndex).Item(GetString2(31940)).ToString <> sourceTable.Rows(rowIndex + 1).Item(GetString2(31944)).ToString Then
                        findKey(1) = sourceTable.Rows(rowIndex + 1).Item(GetString2(31948)).ToString
                        findKey(0) = sourceTable.Rows(rowIndex + 1).Item(GetString2(31952))
                        currentDate = CDate(sourceTable.Rows(rowIndex + 1).Item(GetString2(31956)))
                    Else
                        findKey(1) = sourceTable.Rows(rowIndex).Item(GetString2(31960)).ToString
                    End If
                End If
                ' Rows.Find uses the primary key. When nothing matches, foundRow is Nothing and
                ' IndexOf returns -1, so the copy below is skipped.
                foundRow = sourceTable.Rows.Find(findKey)
                foundIndex = sourceTable.Rows.IndexOf(foundRow)

                If foundIndex <> -1 Then
                    ' Copies from the found row to the end, bounded by the grid's row count, so
                    ' the snapshot must hold at least as many rows as the grid. Copied rows keep
                    ' their stored values and charges; only the flag, the looked-up text and a
                    ' two-column sum are rewritten.
                    For rowNo = foundIndex To (grid.Rows.Count - 1)
                        copyRow = ResultTable.NewRow

                        copyRow.Item(GetString2(31964)) = 1
                        copyRow.Item(GetString2(31968)) = sourceTable.Rows(rowNo).Item(GetString2(31972))
                        copyRow.Item(GetString2(31976)) = sourceTable.Rows(rowNo).Item(GetString2(31980))
                        copyRow.Item(GetString2(31984)) = LookupValueText(CInt(sourceTable.Rows(rowNo).Item(GetString2(31988))), mode)
                        copyRow.Item(GetString2(31992)) = sourceTable.Rows(rowNo).Item(GetString2(31996))

                        LastIndex = CInt(DatabaseModule.QueryString(GetString2(32000) & sourceTable.Rows(rowNo).Item(GetString2(32004)) & ""))

                        copyRow.Item(GetString2(32008)) = sourceTable.Rows(rowNo).Item(GetString2(32012))
                        copyRow.Item(GetString2(32016)) = sourceTable.Rows(rowNo).Item(GetString2(32020))
                        copyRow.Item(GetString2(32024)) = sourceTable.Rows(rowNo).Item(GetString2(32028))
                        copyRow.Item(GetString2(32032)) = sourceTable.Rows(rowNo).Item(GetString2(32036))
                        copyRow.Item(GetString2(32040)) = sourceTable.Rows(rowNo).Item(GetString2(32044))
                        copyRow.Item(GetString2(32048)) = sourceTable.Rows(rowNo).Item(GetString2(32052))
                        copyRow.Item(GetString2(32056)) = sourceTable.Rows(rowNo).Item(GetString2(32060))
                        copyRow.Item(GetString2(32064)) = sourceTable.Rows(rowNo).Item(GetString2(32068))
                        copyRow.Item(GetString2(32072)) = sourceTable.Rows(rowNo).Item(GetString2(32076))
                        copyRow.Item(GetString2(32080)) = sourceTable.Rows(rowNo).Item(GetString2(32084))

                        copyRow.Item(GetString2(32088)) = Val(copyRow.Item(GetString2(32092))) + Val(copyRow.Item(GetString2(32096)))
                        copyRow.Item(GetString2(32100)) = sourceTable.Rows(rowNo).Item(GetString2(32104))
                        copyRow.Item(GetString2(32108)) = sourceTable.Rows(rowNo).Item(GetString2(32112))

                        ResultTable.Rows.Add(copyRow)
                    Next
                End If

            ElseIf CInt(sourceTable.Rows(rowIndex).Item(GetString2(32116)).ToString) < dayCount Then
                ' Computes the same daily sums and entry average as the longer-span branch, over
                ' the new dayCount days from the selected row's start.
                entryTotal2 = 0
                priceTotal2 = 0
                volumeTotal2 = 0
                dayCursor2 = CDate(sourceTable.Rows(rowIndex).Item(GetString2(32120)))
                While dayCursor2 <= CDate(sourceTable.Rows(rowIndex).Item(GetString2(32124))).AddDays(dayCount - 1)
                    entryTotal2 = entryTotal2 + Entries(DateFormatting.FormatDate(dayCursor2, False, True, True))
                    priceTotal2 = priceTotal2 + Prices(DateFormatting.FormatDate(dayCursor2, False, True, True))
                    volumeTotal2 = volumeTotal2 + Volumes(DateFormatting.FormatDate(dayCursor2, False, True, True))

                    dayCursor2 = dayCursor2.AddDays(1)
                End While
                entryTotal2 = entryTotal2 / dayCount
                headRow = ResultTable.NewRow
                headRow.Item(GetString2(32128)) = 1
                headRow.Item(GetString2(32132)) = sourceTable.Rows(rowIndex).Item(GetString2(32136))
                ' The head row keeps the selected row's start and ends dayCount minus one days
                ' later: a start on the 5th with dayCount 4 ends on the 8th.
                headRow.Item(GetString2(32140)) = CDate(sourceTable.Rows(rowIndex).Item(GetString2(32144)).ToString).AddDays(dayCount - 1)
                headRow.Item(GetString2(32148)) = LookupValueText(CInt(sourceTable.Rows(rowIndex).Item(GetString2(32152))), mode)
                headRow.Item(GetString2(32156)) = sourceTable.Rows(rowIndex).Item(GetString2(32160))

                LastIndex = CInt(DatabaseModule.QueryString(GetString2(32164) & sourceTable.Rows(rowIndex).Item(GetString2(32168)) & ""))

                headRow.Item(GetString2(32172)) = sourceTable.Rows(rowIndex).Item(GetString2(32176))
                headRow.Item(GetString2(32180)) = sourceTable.Rows(rowIndex).Item(GetString2(32184))

                ' Unlike the longer-span branch, charges here are computed for the date taken
                ' directly from the selected row, not for currentDate plus one.
                CalculateCharge(chargeUnits, chargeDays, rate, planId, CDate(sourceTable.Rows(rowIndex).Item(GetString2(32188))), mode, rateIds)

                headRow.Item(GetString2(32192)) = chargeUnits
                headRow.Item(GetString2(32196)) = chargeDays
                headRow.Item(GetString2(32200)) = planName
                headRow.Item(GetString2(32204)) = dayCount
                headRow.Item(GetString2(32208)) = rate
                headRow.Item(GetString2(32212)) = Val(rate * entryTotal2 / 100)
                headRow.Item(GetString2(32216)) = priceTotal2
                headRow.Item(GetString2(32220)) = volumeTotal2
                headRow.Item(GetString2(32224)) = entryTotal2
                If Val(sourceTable.Rows(rowIndex).Item(GetString2(32228))) > 0 Then
                    headRow.Item(GetString2(32232)) = Val(headRow.Item(GetString2(32236))) + Val(headRow.Item(GetString2(32240))) + Val(headRow.Item(GetString2(32244)))
                Else
                    headRow.Item(GetString2(32248)) = 0
                End If
                headRow.Item(GetString2(32252)) = (Val(headRow.Item(GetString2(32256))) + Val(headRow.Item(GetString2(32260))))

                headRow.Item(GetString2(32264)) = grid.Rows(rowIndex).Cells(10).Value
                ResultTable.Rows.Add(headRow)

                Dim searchKey(1) As Object

                searchKey(0) = CDate(sourceTable.Rows(rowIndex).Item(GetString2(32268)).ToString).AddDays(dayCount - 1)
                searchKey(1) = sourceTable.Rows(rowIndex).Item(GetString2(32272)).ToString()
                ' currentDate is set to the head row's last day, and the searches below start from
                ' the day after it.
                currentDate = CDate(sourceTable.Rows(rowIndex).Item(GetString2(32276)).ToString).AddDays(dayCount - 1)

                matchRow = sourceTable.Rows.Find(searchKey)
                nextDate = currentDate

                ' nextDate does not change inside this loop, so every pass looks up the same key.
                ' matchCount ends either at 0, when no snapshot row holds that date and value, or
                ' at the snapshot's row count.
                For index = 0 To (sourceTable.Rows.Count - 1)
                    searchKey(0) = nextDate.AddDays(1)
                    searchKey(1) = sourceTable.Rows(rowIndex).Item(GetString2(32280)).ToString
                    matchRow = sourceTable.Rows.Find(searchKey)
                    If matchRow IsNot Nothing Then
                        matchCount = matchCount + 1
                    Else
                        matchCount = 0
                    End If
                Next

                If matchCount = 0 Then
                    ' With no following row, single-day rows run up to the day before ToDate.
                    ' Example: currentDate on the 8th and ToDate on the 12th add the 9th, 10th and
                    ' 11th. These rows carry the charge fields and grid cell 10, but not the daily
                    ' sums or totals.
                    While currentDate < ToDate.AddDays(-1)
                        fillRow = ResultTable.NewRow

                        fillRow.Item(GetString2(32284)) = IIf(RangeEnd >= DateAdd("d", 1, currentDate), 1, 0)
                        fillRow.Item(GetString2(32288)) = DateAdd("d", 1, currentDate)
                        fillRow.Item(GetString2(32292)) = DateAdd("d", 1, currentDate)
                        fillRow.Item(GetString2(32296)) = LookupValueText(CInt(sourceTable.Rows(rowIndex).Item(GetString2(32300))), mode)
                        fillRow.Item(GetString2(32304)) = sourceTable.Rows(rowIndex).Item(GetString2(32308))

                        LastIndex = CInt(DatabaseModule.QueryString(GetString2(32312) & sourceTable.Rows(rowIndex).Item(GetString2(32316)) & ""))
                        fillRow.Item(GetString2(32320)) = sourceTable.Rows(rowIndex).Item(GetString2(32324))
                        fillRow.Item(GetString2(32328)) = sourceTable.Rows(rowIndex).Item(GetString2(32332))
                        ' Uses the same charging rule as the longer-span branch: planId and
                        ' planName only for a one-day plan, otherwise plan id 1 and AlertTitle.
                        If dayCount = 1 Then
                            CalculateCharge(chargeUnits, chargeDays, rate, planId, DateAdd("d", 1, currentDate), mode, rateIds)

                            fillRow.Item(GetString2(32336)) = planName
                        Else
                            CalculateCharge(chargeUnits, chargeDays, rate, 1, DateAdd("d", 1, currentDate), mode, rateIds)

                            fillRow.Item(GetString2(32340)) = AppState.AlertTitle
                        End If
                        fillRow.Item(GetString2(32344)) = chargeUnits
                        fillRow.Item(GetString2(32348)) = chargeDays
                        fillRow.Item(GetString2(32352)) = 1
                        fillRow.Item(GetString2(32356)) = rate
                        fillRow.Item(GetString2(32360)) = grid.Rows(rowIndex).Cells(10).Value
                        ResultTable.Rows.Add(fillRow)
                        currentDate = DateAdd("d", 1, currentDate)
                    End While

                Else
                    ' Starts at -1 so that, when no period contains currentDate, the gap loop
                    ' reads row 0.
                    lastRow = -1
                    For index = 0 To (sourceTable.Rows.Count - 1)
                        ' Rows are matched on the same column value as the selected row. The
                        ' Contains-after-Add check again leaves out each period's end day.
                        If sourceTable.Rows(index).Item(GetString2(32364)) = sourceTable.Rows(rowIndex).Item(GetString2(32368)) Then
                            periodStart2 = CDate(sourceTable.Rows(index).Item(GetString2(32372)))
                            periodEnd2 = CDate(sourceTable.Rows(index).Item(GetString2(32376)))
                            dateList2 = New System.Collections.ArrayList
                            While periodStart2 < periodEnd2
                                dateList2.Add(periodStart2)

                                periodStart2 = DateAdd("d", 1, periodStart2)
                                If dateList2.Contains(currentDate) = True Then
                                    ' Storing index minus one makes lastRow plus one point back at
                                    ' the matched row in the loop below.
                                    lastRow = (index - 1)

                                    GoTo ssds2
                                End If
                            End While
                        End If
                    Next
ssds2:
                    ' Gap rows fill each day from currentDate plus one up to the matched row's
                    ' date. Unlike filler rows, they also copy four columns from the selected row
                    ' and compute the same totals as the combined rows.
                    While currentDate < CDate(sourceTable.Rows(lastRow + 1).Item(GetString2(32528)))
                        gapRow = ResultTable.NewRow

                        gapRow.Item(GetString2(32380)) = IIf(RangeEnd >= DateAdd("d", 1, currentDate), 1, 0)
                        gapRow.Item(GetString2(32384)) = DateAdd("d", 1, currentDate)
                        gapRow.Item(GetString2(32388)) = DateAdd("d", 1, currentDate)
                        gapRow.Item(GetString2(32392)) = LookupValueText(CInt(sourceTable.Rows(rowIndex).Item(GetString2(32396))), mode)
                        gapRow.Item(GetString2(32400)) = sourceTable.Rows(rowIndex).Item(GetString2(32404))

                        LastIndex = CInt(DatabaseModule.QueryString(GetString2(32408) & sourceTable.Rows(rowIndex).Item(GetString2(32412)) & ""))

                        gapRow.Item(GetString2(32416)) = sourceTable.Rows(rowIndex).Item(GetString2(32420))
                        gapRow.Item(GetString2(32424)) = sourceTable.Rows(rowIndex).Item(GetString2(32428))
                        If dayCount = 1 Then
                            CalculateCharge(chargeUnits, chargeDays, rate, planId, DateAdd("d", 1, currentDate), mode, rateIds)

                            gapRow.Item(GetString2(32432)) = planName
                        Else
                            CalculateCharge(chargeUnits, chargeDays, rate, 1, DateAdd("d", 1, currentDate), mode, rateIds)

                            gapRow.Item(GetString2(32436)) = AppState.AlertTitle
                        End If
                        gapRow.Item(GetString2(32440)) = chargeUnits
                        gapRow.Item(GetString2(32444)) = chargeDays
                        gapRow.Item(GetString2(32448)) = 1
                        gapRow.Item(GetString2(32452)) = rate
                        gapRow.Item(GetString2(32456)) = sourceTable.Rows(rowIndex).Item(GetString2(32460))
                        gapRow.Item(GetString2(32464)) = sourceTable.Rows(rowIndex).Item(GetString2(32468))
                        gapRow.Item(GetString2(32472)) = sourceTable.Rows(rowIndex).Item(GetString2(32476))
                        gapRow.Item(GetString2(32480)) = sourceTable.Rows(rowIndex).Item(GetString2(32484))
                        If Val(sourceTable.Rows(rowIndex).Item(GetString2(32488))) > 0 Then
                            gapRow.Item(GetString2(32492)) = Val(gapRow.Item(GetString2(32496))) + Val(gapRow.Item(GetString2(32500))) + Val(gapRow.Item(GetString2(32504)))
                        Else
                            gapRow.Item(GetString2(32508)) = 0
                        End If

                        gapRow.Item(GetString2(32512)) = (Val(gapRow.Item(GetString2(32516))) + Val(gapRow.Item(GetString2(32520))))

                        gapRow.Item(GetString2(32524)) = grid.Rows(rowIndex).Cells(10).Value
                        ResultTable.Rows.Add(gapRow)
                        currentDate = DateAdd("d", 1, currentDate)
                    End While
                End If

                ' Works out where copying from the snapshot resumes. It walks rows whose compared
                ' column equals the selected row's, adding their day counts and advancing nextRow
                ' from rowIndex until the total reaches dayCount. The next matching row then pulls
                ' nextRow back by the overshoot, or by 2 when the total is exact. Example:
                ' rowIndex 2, dayCount 5 and matching rows of 2 days each give totals 2, 4 and 6,
                ' with nextRow 3, 4 and 5. A fourth match sets nextRow to 5 minus 1, which is 4;
                ' without a fourth match, nextRow stays 5.
                runningDays = 0
                nextRow = rowIndex
                For scanIndex = 0 To (sourceTable.Rows.Count - 1)
                    If sourceTable.Rows(rowIndex).Item(GetString2(32532)).ToString = sourceTable.Rows(scanIndex).Item(GetString2(32536)) Then
                        If runningDays < dayCount Then
                            runningDays = runningDays + sourceTable.Rows(scanIndex).Item(GetString2(32540))
                            nextRow = nextRow + 1
                        ElseIf runningDays >= dayCount Then
                            If runningDays > dayCount Then
                                nextRow = nextRow - (runningDays - dayCount)
                            ElseIf runningDays = dayCount Then
                                nextRow = nextRow - 2
                            End If
                            Exit For
                        End If
                    End If
                Next
                ' A result that is not positive is clamped to 0, so copying then starts from the
                ' first snapshot row.
                If nextRow > 0 Then
                    runningDays = nextRow
                Else
                    runningDays = 0
                End If
                ' ResultTable's row at rowIndex is the head row added above, because exactly
                ' rowIndex rows were copied before it. Its group and date range mark the snapshot
                ' rows that the new span already covers.
                groupId2 = CInt(ResultTable.Rows(rowIndex).Item(GetString2(32544)))
                firstDate = CDate(ResultTable.Rows(rowIndex).Item(GetString2(32548)))
                lastDate = CDate(ResultTable.Rows(rowIndex).Item(GetString2(32552)))
                startRow = runningDays
                If startRow <> -1 Then
                    ' A tail row is built for every snapshot position from startRow to the grid's
                    ' last row, but only some of them are added.
                    For rowNo = CInt(startRow) To (grid.Rows.Count - 1)
                        tailRow = ResultTable.NewRow
                        tailRow.Item(GetString2(32556)) = 1
                        tailRow.Item(GetString2(32560)) = sourceTable.Rows(rowNo).Item(GetString2(32564))
                        tailRow.Item(GetString2(32568)) = sourceTable.Rows(rowNo).Item(GetString2(32572))
                        tailRow.Item(GetString2(32576)) = LookupValueText(CInt(sourceTable.Rows(rowNo).Item(GetString2(32580))), mode)
                        tailRow.Item(GetString2(32584)) = sourceTable.Rows(rowNo).Item(GetString2(32588))

                        LastIndex = CInt(DatabaseModule.QueryString(GetString2(32592) & sourceTable.Rows(rowNo).Item(GetString2(32596)) & ""))

                        tailRow.Item(GetString2(32600)) = sourceTable.Rows(rowNo).Item(GetString2(32604))
                        tailRow.Item(GetString2(32608)) = sourceTable.Rows(rowNo).Item(GetString2(32612))
                        tailRow.Item(GetString2(32616)) = sourceTable.Rows(rowNo).Item(GetString2(32620))
                        tailRow.Item(GetString2(32624)) = sourceTable.Rows(rowNo).Item(GetString2(32628))
                        tailRow.Item(GetString2(32632)) = sourceTable.Rows(rowNo).Item(GetString2(32636))
                        tailRow.Item(GetString2(32640)) = sourceTable.Rows(rowNo).Item(GetString2(32644))
                        tailRow.Item(GetString2(32648)) = sourceTable.Rows(rowNo).Item(GetString2(32652))
                        tailRow.Item(GetString2(32656)) = sourceTable.Rows(rowNo).Item(GetString2(32660))
                        tailRow.Item(GetString2(32664)) = sourceTable.Rows(rowNo).Item(GetString2(32668))
                        tailRow.Item(GetString2(32672)) = sourceTable.Rows(rowNo).Item(GetString2(32676))
                        tailRow.Item(GetString2(32680)) = Val(tailRow.Item(GetString2(32684))) + Val(tailRow.Item(GetString2(32688)))
                        tailRow.Item(GetString2(32692)) = sourceTable.Rows(rowNo).Item(GetString2(32696))
                        tailRow.Item(GetString2(32700)) = sourceTable.Rows(rowNo).Item(GetString2(32704))

                        Dim rowKey(1) As Object
                        rowKey(1) = sourceTable.Rows(rowNo).Item(GetString2(32708))
                        rowKey(0) = sourceTable.Rows(rowNo).Item(GetString2(32712))
                        ' A row is skipped when it belongs to the head row's group and lies within
                        ' the head row's first and last dates, or when its key pair is already in
                        ' ResultTable, where adding it would raise a ConstraintException. VB's And
                        ' and Or evaluate every operand, so all three late-bound comparisons run
                        ' for each row.
                        If (sourceTable.Rows(rowNo).Item(GetString2(32716)) = groupId2 And sourceTable.Rows(rowNo).Item(GetString2(32720)) >= firstDate And sourceTable.Rows(rowNo).Item(GetString2(32724)) <= lastDate) Or ResultTable.Rows.Contains(rowKey) Then
                            Continue For
                        End If
                        ResultTable.Rows.Add(tailRow)
                    Next
                End If

            Else
                ' rowNo still equals rowIndex from the first copy loop, so these reads come from
                ' the selected row of the snapshot. Example: rowIndex 3 runs that loop over 0 to 2
                ' and leaves rowNo at 3.
                currentRow = ResultTable.NewRow
                currentRow.Item(GetString2(32728)) = 1
                currentRow.Item(GetString2(32732)) = sourceTable.Rows(rowNo).Item(GetString2(32736))
                currentRow.Item(GetString2(32740)) = sourceTable.Rows(rowNo).Item(GetString2(32744))
                currentRow.Item(GetString2(32748)) = LookupValueText(CInt(sourceTable.Rows(rowNo).Item(GetString2(32752))), mode)
                currentRow.Item(GetString2(32756)) = sourceTable.Rows(rowNo).Item(GetString2(32760))

                LastIndex = CInt(DatabaseModule.QueryString(GetString2(32764) & sourceTable.Rows(rowNo).Item(GetString2(32768)) & ""))

                currentRow.Item(GetString2(32772)) = sourceTable.Rows(rowNo).Item(GetString2(32776))
                currentRow.Item(GetString2(32780)) = sourceTable.Rows(rowNo).Item(GetString2(32784))

                ' When the selected row already carries planName in this column, the charge is
                ' computed under plan id 1; otherwise it is computed under planId. Either way, the
                ' row then receives planName and dayCount.
                If sourceTable.Rows(rowIndex).Item(GetString2(32788)).ToString = planName Then
                    CalculateCharge(chargeUnits, chargeDays, rate, 1, CDate(sourceTable.Rows(rowNo).Item(GetString2(32792))), mode, rateIds)

                    currentRow.Item(GetString2(32796)) = chargeUnits
                    currentRow.Item(GetString2(32800)) = chargeDays
                Else
                    CalculateCharge(chargeUnits, chargeDays, rate, planId, CDate(sourceTable.Rows(rowNo).Item(GetString2(32804))), mode, rateIds)

                    currentRow.Item(GetString2(32808)) = chargeUnits
                    currentRow.Item(GetString2(32812)) = chargeDays
                End If
                currentRow.Item(GetString2(32816)) = planName
                currentRow.Item(GetString2(32820)) = dayCount
                currentRow.Item(GetString2(32824)) = rate

                currentRow.Item(GetString2(32828)) = LookupValueText(CInt(sourceTable.Rows(rowIndex).Item(GetString2(32832))), mode)
                currentRow.Item(GetString2(32836)) = sourceTable.Rows(rowIndex).Item(GetString2(32840))

                LastIndex = CInt(DatabaseModule.QueryString(GetString2(32844) & sourceTable.Rows(rowIndex).Item(GetString2(32848)) & ""))

                currentRow.Item(GetString2(32852)) = sourceTable.Rows(rowIndex).Item(GetString2(32856))
                currentRow.Item(GetString2(32860)) = sourceTable.Rows(rowIndex).Item(GetString2(32864))
                currentRow.Item(GetString2(32868)) = sourceTable.Rows(rowIndex).Item(GetString2(32872))
                currentRow.Item(GetString2(32876)) = sourceTable.Rows(rowIndex).Item(GetString2(32880))
                currentRow.Item(GetString2(32884)) = sourceTable.Rows(rowIndex).Item(GetString2(32888))
                currentRow.Item(GetString2(32892)) = sourceTable.Rows(rowIndex).Item(GetString2(32896))

                If Val(sourceTable.Rows(rowIndex).Item(GetString2(32900))) > 0 Then
                    currentRow.Item(GetString2(32904)) = (Val(currentRow.Item(GetString2(32908))) + Val(currentRow.Item(GetString2(32912))) + Val(currentRow.Item(GetString2(32916))))
                Else
                    currentRow.Item(GetString2(32920)) = 0
                End If

                currentRow.Item(GetString2(32924)) = (Val(currentRow.Item(GetString2(32928))) + Val(currentRow.Item(GetString2(32932))))

                currentRow.Item(GetString2(32936)) = grid.Rows(rowIndex).Cells(10).Value
                ResultTable.Rows.Add(currentRow)
                currentDate = DateAdd("d", 1, currentDate)

                ' Rows after the selected one are copied from the snapshot as they stand, bounded
                ' by the grid's row count.
                For rowNo = (rowIndex + 1) To (grid.Rows.Count - 1)
                    followRow = ResultTable.NewRow

                    followRow.Item(GetString2(32940)) = 1
                    followRow.Item(GetString2(32944)) = sourceTable.Rows(rowNo).Item(GetString2(32948))
                    followRow.Item(GetString2(32952)) = sourceTable.Rows(rowNo).Item(GetString2(32956))
                    followRow.Item(GetString2(32960)) = LookupValueText(CInt(sourceTable.Rows(rowNo).Item(GetString2(32964))), mode)
                    followRow.Item(GetString2(32968)) = sourceTable.Rows(rowNo).Item(GetString2(32972))

                    LastIndex = CInt(DatabaseModule.QueryString(GetString2(32976) & sourceTable.Rows(rowNo).Item(GetString2(32980)) & ""))

                    followRow.Item(GetString2(32984)) = sourceTable.Rows(rowNo).Item(GetString2(32988))
                    followRow.Item(GetString2(32992)) = sourceTable.Rows(rowNo).Item(GetString2(32996))
                    followRow.Item(GetString2(33000)) = sourceTable.Rows(rowNo).Item(GetString2(33004))
                    followRow.Item(GetString2(33008)) = sourceTable.Rows(rowNo).Item(GetString2(33012))
                    followRow.Item(GetString2(33016)) = sourceTable.Rows(rowNo).Item(GetString2(33020))
                    followRow.Item(GetString2(33024)) = sourceTable.Rows(rowNo).Item(GetString2(33028))
                    followRow.Item(GetString2(33032)) = sourceTable.Rows(rowNo).Item(GetString2(33036))
                    followRow.Item(GetString2(33040)) = sourceTable.Rows(rowNo).Item(GetString2(33044))
                    followRow.Item(GetString2(33048)) = sourceTable.Rows(rowNo).Item(GetString2(33052))
                    followRow.Item(GetString2(33056)) = sourceTable.Rows(rowNo).Item(GetString2(33060))
                    followRow.Item(GetString2(33064)) = sourceTable.Rows(rowNo).Item(GetString2(33068))
                    followRow.Item(GetString2(33072)) = sourceTable.Rows(rowNo).Item(GetString2(33076))
                    followRow.Item(GetString2(33080)) = sourceTable.Rows(rowNo).Item(GetString2(33084))
                    ResultTable.Rows.Add(followRow)
                Next

            End If
            ' Reached only after every branch has finished adding rows. If either call raises, the
            ' handler still restores the old table and the result stays False.
            CalculateRoomRates()
            PopulateGrid(grid, False)
            RebuildScheduleRows = True

        Catch ex As Exception
            ' savedTable is Nothing when the failure came before the swap; in that case
            ' ResultTable is still the original and is left as it is.
            If savedTable IsNot Nothing Then
                ResultTable = savedTable
            End If
            ' The error is reported through AppState.HandleError with the exception's message
            ' only; the function result stays False from its initial assignment.
            AppState.HandleError(Caption & GetString2(33088), ex.Message, "")
        End Try

    End Function

End Class
