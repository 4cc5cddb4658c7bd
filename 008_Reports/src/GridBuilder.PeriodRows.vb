' Rebuilds the shared _historyTable after the day count of one grid row's period is changed, then
' refreshes the grid from it. BuildPeriodRows reads a duration id for the account and turns it
' into a new day count. It snapshots the current table as a keyed copy, builds an empty table with
' the same column set, and copies the rows above the selected row. One of three branches then
' rebuilds the selected row and the rows after it, depending on whether the selected row's stored
' count is larger than, smaller than or equal to the new count. CalculateOccupancyTax and FillRows
' run last. On any failure the previous table is put back.
Imports ComponentFactory.Krypton.Toolkit
Partial Public Class GridBuilder
 ''' <summary>
 ''' Returns True only when the table was rebuilt and the grid refilled. It returns False when the
 ''' new period would run past _businessDate or when any step inside the Try throws. selectedRow
 ''' must be a valid index in both the grid and the current _historyTable, because the same index is
 ''' used for both.
 ''' </summary>
 Public Function BuildPeriodRows(ByVal selectedRow As Integer, ByVal grid As KryptonDataGridView, ByVal accountId As Integer, ByVal accountLabel As String, ByVal planCode As Integer, ByVal periodValues() As Integer) As Boolean
  Dim rowIndex As Integer = selectedRow
  Dim oldTable As New DataTable
  Dim keyColumns(0) As DataColumn
  ' This runs before the Try block. An empty or non-date tag in cell 0 therefore throws to the
  ' caller instead of reaching the error handler. Only the text before the first "|" is used, as
  ' the start date.
  Dim tagParts() As String = CStr(grid.Rows(rowIndex).Cells(0).Tag).Split("|"c)
  Dim startDate As Date = CDate(tagParts(0))
  Dim amountCode As Integer = 0
  Dim amountRate As Double
  Dim result As Boolean
  Dim query As String
  Dim durationId As Integer
  Dim newDays As Integer
  Dim currentDate As Date
  Dim idx As Integer
  Dim scanIndex As Integer
  Dim copyRow As DataRow
  Dim lookupTotal As Double
  Dim rateTotal As Double
  Dim amountTotal As Double
  Dim dayDate As Date
  Dim periodRow As DataRow
  Dim periodStart As Date
  Dim periodEnd As Date
  Dim dayList As ArrayList
  Dim endRowIndex As Integer
  Dim dayRow As DataRow
  Dim baseRow As DataRow
  Dim baseIndex As Integer
  Dim tailRow As DataRow
  Dim lookupTotal2 As Double
  Dim rateTotal2 As Double
  Dim amountTotal2 As Double
  Dim dayDate2 As Date
  Dim stayRow As DataRow
  Dim nextRow As DataRow
  Dim scanDate As Date
  Dim foundIndex As Long
  Dim followCount As Integer
  Dim fillRow As DataRow
  Dim rangeStart As Date
  Dim rangeEnd As Date
  Dim rangeList As ArrayList
  Dim prevRowIndex As Integer
  Dim gapRow As DataRow
  Dim lastRow As DataRow
  Dim lastIndex As Long
  Dim restRow As DataRow
  Dim sameRow As DataRow
  Dim nextDayRow As DataRow
  ' Holds a reference to the table as it was on entry. The rebuild only reads from a Copy of it
  ' and assigns a brand-new table to _historyTable, so this object stays untouched and the Catch
  ' block can restore it.
  Dim savedTable As DataTable = _historyTable
  Try
   ' The query is the account id placed between two stored text fragments. The single value it
   ' returns must convert to an Integer, or CInt throws and the Catch path runs.
   query = ResourceStrings.StringTable.GetString2(45488) & CStr(accountId) & ResourceStrings.StringTable.GetString2(45492)
   durationId = CInt(DatabaseModule.QueryString(query))
   ' newDays is the length of the new period in days, derived from the start date and the duration
   ' id. Every branch below compares against it.
   newDays = SalesHelpers.ResolveDateRangeDays(startDate, durationId)
   ' Rejects a period that would end after the business date. For example, a start on the 10th
   ' with newDays = 5 gives the 15th, which is refused when _businessDate is the 14th. The
   ' OK/Cancel answer is not read, so result stays False and the method returns without touching
   ' the table.
   If startDate.AddDays(newDays) > _businessDate Then
    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(19, ResourceStrings.StringTable.GetString2(45496)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
    result = False
    Exit Try
   End If
   'DataTable을 복사 후 기존의 테이블은 삭제
   oldTable = _historyTable.Copy
   ' Making this column the primary key of the copy is what lets the later Rows.Find calls look up
   ' old rows by a date value.
   keyColumns(0) = oldTable.Columns(ResourceStrings.StringTable.GetString2(45500))
   oldTable.PrimaryKey = keyColumns
   _historyTable = Nothing
   _historyTable = New DataTable
   ' Columns.Add with only a name creates String columns. Every value stored in the new table is
   ' therefore text, which is why the sums below read values back through Val.
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45504))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45508))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45512))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45516))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45520))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45524))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45528))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45532))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45536))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45540))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45544))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45548))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45552))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45556))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45560))
   _historyTable.Columns.Add(ResourceStrings.StringTable.GetString2(45564))
   ' Rows above the selected one are carried over unchanged apart from this recalculation, and
   ' each is flagged 1 in the first column. When rowIndex is 0 the loop does not run. In either
   ' case idx ends equal to rowIndex, and the equal-length branch further down relies on that.
   For idx = 0 To rowIndex - 1
    copyRow = _historyTable.NewRow()
    copyRow(ResourceStrings.StringTable.GetString2(45568)) = 1
    copyRow(ResourceStrings.StringTable.GetString2(45572)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45576))
    copyRow(ResourceStrings.StringTable.GetString2(45580)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45584))
    copyRow(ResourceStrings.StringTable.GetString2(45588)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45592))
    copyRow(ResourceStrings.StringTable.GetString2(45596)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45600))
    copyRow(ResourceStrings.StringTable.GetString2(45604)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45608))
    copyRow(ResourceStrings.StringTable.GetString2(45612)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45616))
    ' This column is recomputed as the product of two old columns divided by 100. For example, 200
    ' and 10 give 20.
    copyRow(ResourceStrings.StringTable.GetString2(45620)) = Val(Val(oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45624))) * Val(oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45628))) / 100)
    copyRow(ResourceStrings.StringTable.GetString2(45632)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45636))
    copyRow(ResourceStrings.StringTable.GetString2(45640)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45644))
    copyRow(ResourceStrings.StringTable.GetString2(45648)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45652))
    copyRow(ResourceStrings.StringTable.GetString2(45656)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45660))
    copyRow(ResourceStrings.StringTable.GetString2(45664)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45668))
    copyRow(ResourceStrings.StringTable.GetString2(45672)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45676))
    copyRow(ResourceStrings.StringTable.GetString2(45680)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45684))
    copyRow(ResourceStrings.StringTable.GetString2(45688)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45692))
    _historyTable.Rows.Add(copyRow)
   Next idx
   ' Shorter branch: the selected row previously covered more days than newDays. It becomes one
   ' row for the shortened period, followed by one-day rows that fill up to the end of the old
   ' period.
   If CInt(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(45696)).ToString) > newDays Then
    ' Starts one day before the period's first day. That way currentDate.AddDays(1) is the first
    ' day and currentDate.AddDays(newDays) is the last day.
    currentDate = CDate(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(45700)).ToString).AddDays(-1)
    lookupTotal = 0
    rateTotal = 0
    amountTotal = 0
    dayDate = CDate(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(45704)))
    ' Visits exactly newDays days, from the first day through first + newDays - 1. With newDays =
    ' 3 that is d, d+1 and d+2. The formatted date is the key for _codeLookup. It is also passed
    ' through CInt for the two arrays, so the format must be numeric.
    While dayDate <= CDate(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(45708))).AddDays(newDays - 1)
     lookupTotal += _codeLookup(DateFormatting.FormatDate(CStr(dayDate), False, True, True))
     rateTotal += _rateValues(CInt(DateFormatting.FormatDate(CStr(dayDate), False, True, True)))
     amountTotal += _amountValues(CInt(DateFormatting.FormatDate(CStr(dayDate), False, True, True)))
     dayDate = dayDate.AddDays(1)
    End While
    ' The lookup sum becomes a daily average, while the rate and amount sums stay as totals. For
    ' example, lookups of 100, 200 and 300 over 3 days give 200.
    lookupTotal /= newDays
    periodRow = _historyTable.NewRow
    ' The flag is 1 when _lastUpdated falls on or after the period's first day, and 0 otherwise.
    periodRow(ResourceStrings.StringTable.GetString2(45712)) = IIf(_lastUpdated >= currentDate.AddDays(1), 1, 0)
    periodRow(ResourceStrings.StringTable.GetString2(45716)) = currentDate.AddDays(1)
    periodRow(ResourceStrings.StringTable.GetString2(45720)) = currentDate.AddDays(newDays)
    ' amountCode and amountRate are written into the row after CalculateAmount runs with them for
    ' the period's first day.
    Call CalculateAmount(amountCode, amountRate, accountId, currentDate.AddDays(1), planCode)
    periodRow(ResourceStrings.StringTable.GetString2(45724)) = amountCode
    periodRow(ResourceStrings.StringTable.GetString2(45728)) = accountLabel
    periodRow(ResourceStrings.StringTable.GetString2(45732)) = newDays
    periodRow(ResourceStrings.StringTable.GetString2(45736)) = amountRate
    ' This column holds amountRate times the averaged lookup divided by 100. A rate of 10 on an
    ' average of 50000 gives 5000.
    periodRow(ResourceStrings.StringTable.GetString2(45740)) = Val(amountRate * lookupTotal / 100)
    periodRow(ResourceStrings.StringTable.GetString2(45744)) = rateTotal
    periodRow(ResourceStrings.StringTable.GetString2(45748)) = amountTotal
    periodRow(ResourceStrings.StringTable.GetString2(45752)) = lookupTotal
    ' The three-way sum is stored only when the selected old row had a positive value in the
    ' tested column. Otherwise 0 is stored.
    If Val(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(45756))) > 0 Then
     periodRow(ResourceStrings.StringTable.GetString2(45760)) = Val(periodRow(ResourceStrings.StringTable.GetString2(45764))) + Val(periodRow(ResourceStrings.StringTable.GetString2(45768))) + Val(periodRow(ResourceStrings.StringTable.GetString2(45772)))
    Else
     periodRow(ResourceStrings.StringTable.GetString2(45776)) = 0
    End If
    periodRow(ResourceStrings.StringTable.GetString2(45780)) = Val(periodRow(ResourceStrings.StringTable.GetString2(45784))) + Val(periodRow(ResourceStrings.StringTable.GetString2(45788)))
    ' Cell 9 of the selected grid row is copied onto each row this method generates itself. Rows
    ' copied from the old table keep their own values.
    periodRow(ResourceStrings.StringTable.GetString2(45792)) = grid.Rows(rowIndex).Cells(9).Value
    _historyTable.Rows.Add(periodRow)
    ' currentDate now sits on the last day of the shortened period.
    currentDate = currentDate.AddDays(newDays)
    ' Finds the first old row whose days contain currentDate. A row's days run from its start up
    ' to, but not including, its end value. If no row matches, endRowIndex keeps its default of 0.
    For scanIndex = 0 To oldTable.Rows.Count - 1
     periodStart = CDate(oldTable.Rows(scanIndex).Item(ResourceStrings.StringTable.GetString2(45796)))
     periodEnd = CDate(oldTable.Rows(scanIndex).Item(ResourceStrings.StringTable.GetString2(45800)))
     dayList = New ArrayList
     While periodStart < periodEnd
      dayList.Add(periodStart)
      periodStart = periodStart.AddDays(1)
      If dayList.Contains(currentDate) Then
       endRowIndex = scanIndex
       GoTo dur_500
      End If
     End While
    Next scanIndex
dur_500:
    ' Adds one single-day row for each day after the shortened period, up to the end value of the
    ' old row found above. Each new row has the same date in both date columns and a count of 1.
    While currentDate < CDate(oldTable.Rows(endRowIndex).Item(ResourceStrings.StringTable.GetString2(45908)))
     dayRow = _historyTable.NewRow
     dayRow(ResourceStrings.StringTable.GetString2(45804)) = IIf(_lastUpdated >= currentDate.AddDays(1), 1, 0)
     dayRow(ResourceStrings.StringTable.GetString2(45808)) = currentDate.AddDays(1)
     dayRow(ResourceStrings.StringTable.GetString2(45812)) = currentDate.AddDays(1)
     ' A one-day period keeps the caller's account id and label. Longer periods price the filler
     ' days with account id 1 and use AppState.AlertTitle as the label.
     If (newDays = 1) Then
      Call CalculateAmount(amountCode, amountRate, accountId, currentDate.AddDays(1), planCode)
      dayRow(ResourceStrings.StringTable.GetString2(45816)) = accountLabel
     Else
      Call CalculateAmount(amountCode, amountRate, 1, currentDate.AddDays(1), planCode)
      dayRow(ResourceStrings.StringTable.GetString2(45820)) = AppState.AlertTitle
     End If
     dayRow(ResourceStrings.StringTable.GetString2(45824)) = amountCode
     dayRow(ResourceStrings.StringTable.GetString2(45828)) = 1
     dayRow(ResourceStrings.StringTable.GetString2(45832)) = amountRate
     ' Each day row takes that single day's lookup, rate and amount values directly, with no
     ' averaging. It reads the same numeric date key used in the loop above.
     dayRow(ResourceStrings.StringTable.GetString2(45836)) = _codeLookup(DateFormatting.FormatDate(CStr(dayRow(ResourceStrings.StringTable.GetString2(45840))), False, True, True))
     dayRow(ResourceStrings.StringTable.GetString2(45844)) = Val(amountRate * dayRow(ResourceStrings.StringTable.GetString2(45848)) / 100)
     dayRow(ResourceStrings.StringTable.GetString2(45852)) = _rateValues(CInt(DateFormatting.FormatDate(CStr(dayRow(ResourceStrings.StringTable.GetString2(45856))), False, True, True)))
     dayRow(ResourceStrings.StringTable.GetString2(45860)) = _amountValues(CInt(DateFormatting.FormatDate(CStr(dayRow(ResourceStrings.StringTable.GetString2(45864))), False, True, True)))
     If Val(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(45868))) > 0 Then
      dayRow(ResourceStrings.StringTable.GetString2(45872)) = Val(dayRow(ResourceStrings.StringTable.GetString2(45876))) + Val(dayRow(ResourceStrings.StringTable.GetString2(45880))) + Val(dayRow(ResourceStrings.StringTable.GetString2(45884)))
     Else
      dayRow(ResourceStrings.StringTable.GetString2(45888)) = 0
     End If
     dayRow(ResourceStrings.StringTable.GetString2(45892)) = Val(dayRow(ResourceStrings.StringTable.GetString2(45896))) + Val(dayRow(ResourceStrings.StringTable.GetString2(45900)))
     dayRow(ResourceStrings.StringTable.GetString2(45904)) = grid.Rows(rowIndex).Cells(9).Value
     _historyTable.Rows.Add(dayRow)
     currentDate = currentDate.AddDays(1)
    End While
    ' Looks up the old row whose key equals the day after the last generated day. IndexOf gives -1
    ' when no such row exists, and then nothing further is copied.
    baseRow = oldTable.Rows.Find(currentDate.AddDays(1))
    baseIndex = oldTable.Rows.IndexOf(baseRow)
    If baseIndex <> -1 Then
     ' The upper bound comes from the grid, not from oldTable. The old table must therefore have
     ' at least as many rows as the grid.
     For idx = baseIndex To grid.Rows.Count - 1
      tailRow = _historyTable.NewRow
      tailRow(ResourceStrings.StringTable.GetString2(45912)) = 1
      tailRow(ResourceStrings.StringTable.GetString2(45916)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45920))
      tailRow(ResourceStrings.StringTable.GetString2(45924)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45928))
      tailRow(ResourceStrings.StringTable.GetString2(45932)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45936))
      tailRow(ResourceStrings.StringTable.GetString2(45940)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45944))
      tailRow(ResourceStrings.StringTable.GetString2(45948)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45952))
      tailRow(ResourceStrings.StringTable.GetString2(45956)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45960))
      tailRow(ResourceStrings.StringTable.GetString2(45964)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45968))
      tailRow(ResourceStrings.StringTable.GetString2(45972)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45976))
      tailRow(ResourceStrings.StringTable.GetString2(45980)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45984))
      tailRow(ResourceStrings.StringTable.GetString2(45988)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(45992))
      ' This summed column is recomputed from two of the values just copied rather than taken from
      ' the old row.
      tailRow(ResourceStrings.StringTable.GetString2(45996)) = Val(tailRow(ResourceStrings.StringTable.GetString2(46000))) + Val(tailRow(ResourceStrings.StringTable.GetString2(46004)))
      tailRow(ResourceStrings.StringTable.GetString2(46008)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46012))
      tailRow(ResourceStrings.StringTable.GetString2(46016)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46020))
      _historyTable.Rows.Add(tailRow)
     Next idx
    End If
   ElseIf CInt(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46024)).ToString) < newDays Then
    lookupTotal2 = 0
    rateTotal2 = 0
    amountTotal2 = 0
    dayDate2 = CDate(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46028)))
    ' This uses the same newDays-day window and averaging as the shorter branch, anchored on the
    ' selected row's own date column.
    While dayDate2 <= CDate(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46032))).AddDays(newDays - 1)
     lookupTotal2 += _codeLookup(DateFormatting.FormatDate(CStr(dayDate2), False, True, True))
     rateTotal2 += _rateValues(CInt(DateFormatting.FormatDate(CStr(dayDate2), False, True, True)))
     amountTotal2 += _amountValues(CInt(DateFormatting.FormatDate(CStr(dayDate2), False, True, True)))
     dayDate2 = dayDate2.AddDays(1)
    End While
    lookupTotal2 /= newDays
    stayRow = _historyTable.NewRow
    stayRow(ResourceStrings.StringTable.GetString2(46036)) = 1
    stayRow(ResourceStrings.StringTable.GetString2(46040)) = oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46044))
    ' The end date is the start + newDays - 1. For example, a start on the 1st with 4 days ends on
    ' the 4th.
    stayRow(ResourceStrings.StringTable.GetString2(46048)) = CDate(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46052)).ToString).AddDays(newDays - 1)
    Call CalculateAmount(amountCode, amountRate, accountId, CDate(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46056))), planCode)
    stayRow(ResourceStrings.StringTable.GetString2(46060)) = amountCode
    stayRow(ResourceStrings.StringTable.GetString2(46064)) = accountLabel
    stayRow(ResourceStrings.StringTable.GetString2(46068)) = newDays
    stayRow(ResourceStrings.StringTable.GetString2(46072)) = amountRate
    stayRow(ResourceStrings.StringTable.GetString2(46076)) = Val(amountRate * lookupTotal2 / 100)
    stayRow(ResourceStrings.StringTable.GetString2(46080)) = rateTotal2
    stayRow(ResourceStrings.StringTable.GetString2(46084)) = amountTotal2
    stayRow(ResourceStrings.StringTable.GetString2(46088)) = lookupTotal2
    If Val(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46092))) > 0 Then
     stayRow(ResourceStrings.StringTable.GetString2(46096)) = Val(stayRow(ResourceStrings.StringTable.GetString2(46100))) + Val(stayRow(ResourceStrings.StringTable.GetString2(46104))) + Val(stayRow(ResourceStrings.StringTable.GetString2(46108)))
    Else
     stayRow(ResourceStrings.StringTable.GetString2(46112)) = 0
    End If
    stayRow(ResourceStrings.StringTable.GetString2(46116)) = Val(stayRow(ResourceStrings.StringTable.GetString2(46120))) + Val(stayRow(ResourceStrings.StringTable.GetString2(46124)))
    stayRow(ResourceStrings.StringTable.GetString2(46128)) = grid.Rows(rowIndex).Cells(9).Value
    _historyTable.Rows.Add(stayRow)
    ' currentDate is set to the last day of the lengthened period, so the rows added next begin
    ' the day after it.
    currentDate = CDate(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46132)).ToString).AddDays(newDays - 1)
    nextRow = oldTable.Rows.Find(currentDate)
    scanDate = currentDate
    foundIndex = -1
    ' Probes the next Rows.Count days after the period for a matching key in the old table.
    ' followCount ends at 0 only when none of those days matched a key.
    For scanIndex = 0 To oldTable.Rows.Count - 1
     nextRow = oldTable.Rows.Find(scanDate.AddDays(1))
     If nextRow IsNot Nothing Then foundIndex = oldTable.Rows.IndexOf(nextRow)
     scanDate = scanDate.AddDays(1)
     If foundIndex <> -1 Then
      followCount += 1
     Else
      followCount = 0
     End If
    Next scanIndex
    If followCount = 0 Then
     ' With no later old rows, single-day rows are added up to the day before the business date.
     ' If currentDate is the 20th and _businessDate is the 23rd, rows for the 21st and 22nd are
     ' added. These rows carry only the flag, dates, code, label, count, rate and grid value.
     While currentDate < _businessDate.AddDays(-1)
      fillRow = _historyTable.NewRow
      fillRow(ResourceStrings.StringTable.GetString2(46136)) = IIf(_lastUpdated >= currentDate.AddDays(1), 1, 0)
      fillRow(ResourceStrings.StringTable.GetString2(46140)) = currentDate.AddDays(1)
      fillRow(ResourceStrings.StringTable.GetString2(46144)) = currentDate.AddDays(1)
      If (newDays = 1) Then
       Call CalculateAmount(amountCode, amountRate, accountId, currentDate.AddDays(1), planCode)
       fillRow(ResourceStrings.StringTable.GetString2(46148)) = accountLabel
      Else
       Call CalculateAmount(amountCode, amountRate, 1, currentDate.AddDays(1), planCode)
       fillRow(ResourceStrings.StringTable.GetString2(46152)) = AppState.AlertTitle
      End If
      fillRow(ResourceStrings.StringTable.GetString2(46156)) = amountCode
      fillRow(ResourceStrings.StringTable.GetString2(46160)) = 1
      fillRow(ResourceStrings.StringTable.GetString2(46164)) = amountRate
      fillRow(ResourceStrings.StringTable.GetString2(46168)) = grid.Rows(rowIndex).Cells(9).Value
      _historyTable.Rows.Add(fillRow)
      currentDate = currentDate.AddDays(1)
     End While
    Else
     ' Finds the old row whose days contain currentDate, using the same start-inclusive,
     ' end-exclusive test as the shorter branch. prevRowIndex + 1 is that row.
     For scanIndex = 0 To oldTable.Rows.Count - 1
      rangeStart = CDate(oldTable.Rows(scanIndex).Item(ResourceStrings.StringTable.GetString2(46172)))
      rangeEnd = CDate(oldTable.Rows(scanIndex).Item(ResourceStrings.StringTable.GetString2(46176)))
      rangeList = New ArrayList
      While rangeStart < rangeEnd
       rangeList.Add(rangeStart)
       rangeStart = rangeStart.AddDays(1)
       If rangeList.Contains(currentDate) Then
        prevRowIndex = scanIndex - 1
        GoTo dur_2000
       End If
      End While
     Next scanIndex
dur_2000:
     ' Bridges day by day up to the end value of the old row that contains the new period's last
     ' day. Each bridge row copies four values from the selected old row before the sums are
     ' recomputed.
     While currentDate < CDate(oldTable.Rows(prevRowIndex + 1).Item(ResourceStrings.StringTable.GetString2(46284)))
      gapRow = _historyTable.NewRow
      gapRow(ResourceStrings.StringTable.GetString2(46180)) = IIf(_lastUpdated >= currentDate.AddDays(1), 1, 0)
      gapRow(ResourceStrings.StringTable.GetString2(46184)) = currentDate.AddDays(1)
      gapRow(ResourceStrings.StringTable.GetString2(46188)) = currentDate.AddDays(1)
      If (newDays = 1) Then
       Call CalculateAmount(amountCode, amountRate, accountId, currentDate.AddDays(1), planCode)
       gapRow(ResourceStrings.StringTable.GetString2(46192)) = accountLabel
      Else
       Call CalculateAmount(amountCode, amountRate, 1, currentDate.AddDays(1), planCode)
       gapRow(ResourceStrings.StringTable.GetString2(46196)) = AppState.AlertTitle
      End If
      gapRow(ResourceStrings.StringTable.GetString2(46200)) = amountCode
      gapRow(ResourceStrings.StringTable.GetString2(46204)) = 1
      gapRow(ResourceStrings.StringTable.GetString2(46208)) = amountRate
      gapRow(ResourceStrings.StringTable.GetString2(46212)) = oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46216))
      gapRow(ResourceStrings.StringTable.GetString2(46220)) = oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46224))
      gapRow(ResourceStrings.StringTable.GetString2(46228)) = oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46232))
      gapRow(ResourceStrings.StringTable.GetString2(46236)) = oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46240))
      If Val(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46244))) > 0 Then
       gapRow(ResourceStrings.StringTable.GetString2(46248)) = Val(gapRow(ResourceStrings.StringTable.GetString2(46252))) + Val(gapRow(ResourceStrings.StringTable.GetString2(46256))) + Val(gapRow(ResourceStrings.StringTable.GetString2(46260)))
      Else
       gapRow(ResourceStrings.StringTable.GetString2(46264)) = 0
      End If
      gapRow(ResourceStrings.StringTable.GetString2(46268)) = Val(gapRow(ResourceStrings.StringTable.GetString2(46272))) + Val(gapRow(ResourceStrings.StringTable.GetString2(46276)))
      gapRow(ResourceStrings.StringTable.GetString2(46280)) = grid.Rows(rowIndex).Cells(9).Value
      _historyTable.Rows.Add(gapRow)
      currentDate = currentDate.AddDays(1)
     End While
    End If
    ' The copy resumes at the old row keyed on the day after the last filled or bridged day. Old
    ' rows covered by the lengthened period or its filler days are therefore not copied.
    lastRow = oldTable.Rows.Find(currentDate.AddDays(1))
    lastIndex = oldTable.Rows.IndexOf(lastRow)
    If lastIndex <> -1 Then
     For idx = CInt(lastIndex) To grid.Rows.Count - 1
      restRow = _historyTable.NewRow
      restRow(ResourceStrings.StringTable.GetString2(46288)) = 1
      restRow(ResourceStrings.StringTable.GetString2(46292)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46296))
      restRow(ResourceStrings.StringTable.GetString2(46300)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46304))
      restRow(ResourceStrings.StringTable.GetString2(46308)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46312))
      restRow(ResourceStrings.StringTable.GetString2(46316)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46320))
      restRow(ResourceStrings.StringTable.GetString2(46324)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46328))
      restRow(ResourceStrings.StringTable.GetString2(46332)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46336))
      restRow(ResourceStrings.StringTable.GetString2(46340)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46344))
      restRow(ResourceStrings.StringTable.GetString2(46348)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46352))
      restRow(ResourceStrings.StringTable.GetString2(46356)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46360))
      restRow(ResourceStrings.StringTable.GetString2(46364)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46368))
      restRow(ResourceStrings.StringTable.GetString2(46372)) = Val(restRow(ResourceStrings.StringTable.GetString2(46376))) + Val(restRow(ResourceStrings.StringTable.GetString2(46380)))
      restRow(ResourceStrings.StringTable.GetString2(46384)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46388))
      restRow(ResourceStrings.StringTable.GetString2(46392)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46396))
      _historyTable.Rows.Add(restRow)
     Next idx
    End If
   Else
    ' Equal branch: the day count is unchanged. The selected row is rebuilt in place, and every
    ' later row is copied through. Here idx equals rowIndex, left there by the first copy loop.
    sameRow = _historyTable.NewRow
    sameRow(ResourceStrings.StringTable.GetString2(46400)) = 1
    sameRow(ResourceStrings.StringTable.GetString2(46404)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46408))
    sameRow(ResourceStrings.StringTable.GetString2(46412)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46416))
    ' Only the code and rate are recalculated, for the row's own date. The four stored totals that
    ' follow are taken from the old row as they were.
    Call CalculateAmount(amountCode, amountRate, accountId, CDate(oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46420))), planCode)
    sameRow(ResourceStrings.StringTable.GetString2(46424)) = amountCode
    sameRow(ResourceStrings.StringTable.GetString2(46428)) = accountLabel
    sameRow(ResourceStrings.StringTable.GetString2(46432)) = newDays
    sameRow(ResourceStrings.StringTable.GetString2(46436)) = amountRate
    sameRow(ResourceStrings.StringTable.GetString2(46440)) = oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46444))
    sameRow(ResourceStrings.StringTable.GetString2(46448)) = oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46452))
    sameRow(ResourceStrings.StringTable.GetString2(46456)) = oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46460))
    sameRow(ResourceStrings.StringTable.GetString2(46464)) = oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46468))
    If Val(oldTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(46472))) > 0 Then
     sameRow(ResourceStrings.StringTable.GetString2(46476)) = Val(sameRow(ResourceStrings.StringTable.GetString2(46480))) + Val(sameRow(ResourceStrings.StringTable.GetString2(46484))) + Val(sameRow(ResourceStrings.StringTable.GetString2(46488)))
    Else
     sameRow(ResourceStrings.StringTable.GetString2(46492)) = 0
    End If
    sameRow(ResourceStrings.StringTable.GetString2(46496)) = Val(sameRow(ResourceStrings.StringTable.GetString2(46500))) + Val(sameRow(ResourceStrings.StringTable.GetString2(46504)))
    sameRow(ResourceStrings.StringTable.GetString2(46508)) = grid.Rows(rowIndex).Cells(9).Value
    _historyTable.Rows.Add(sameRow)
    currentDate = currentDate.AddDays(1)
    ' Every row after the selected one is copied with its values unchanged and flagged 1.
    For idx = rowIndex + 1 To grid.Rows.Count - 1
     nextDayRow = _historyTable.NewRow
     nextDayRow(ResourceStrings.StringTable.GetString2(46512)) = 1
     nextDayRow(ResourceStrings.StringTable.GetString2(46516)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46520))
     nextDayRow(ResourceStrings.StringTable.GetString2(46524)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46528))
     nextDayRow(ResourceStrings.StringTable.GetString2(46532)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46536))
     nextDayRow(ResourceStrings.StringTable.GetString2(46540)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46544))
     nextDayRow(ResourceStrings.StringTable.GetString2(46548)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46552))
     nextDayRow(ResourceStrings.StringTable.GetString2(46556)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46560))
     nextDayRow(ResourceStrings.StringTable.GetString2(46564)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46568))
     nextDayRow(ResourceStrings.StringTable.GetString2(46572)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46576))
     nextDayRow(ResourceStrings.StringTable.GetString2(46580)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46584))
     nextDayRow(ResourceStrings.StringTable.GetString2(46588)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46592))
     nextDayRow(ResourceStrings.StringTable.GetString2(46596)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46600))
     nextDayRow(ResourceStrings.StringTable.GetString2(46604)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46608))
     nextDayRow(ResourceStrings.StringTable.GetString2(46612)) = oldTable.Rows(idx).Item(ResourceStrings.StringTable.GetString2(46616))
     _historyTable.Rows.Add(nextDayRow)
    Next idx
   End If
   ' Both calls run only once the new table has been fully built by whichever branch applied.
   Call CalculateOccupancyTax()
   Call FillRows(grid, False)
   result = True
  Catch ex As Exception
   ' Puts the reference captured at entry back into _historyTable, so a partly built table is
   ' dropped. result is still False at this point.
   _historyTable = savedTable
   Call AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(46620), ex.Message, String.Empty)
   Exit Try
  End Try
  Return result
 End Function
End Class
