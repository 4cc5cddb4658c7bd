' Computes, for each row of ResultTable, an occupancy tax, two add-on amounts, an averaged
' percentage and their total, then sets status columns from a worktable of the days that were
' billed. The first pass prices a row either in one step, for qualifying multi-day rows, or day by
' day. For each day it resolves three components from season rows read through one shared
' SqlCommand, or, when no record exists, from the DayCodes, DayLabels and DayNotes lookups with
' their date fallbacks. The counters dayCount and roomDayCount, the last matched date uDate and
' the IsBusy flag carry over from row to row, so the order of ResultTable rows changes the
' results. The second pass reads dtUniqueDays, which only the first pass fills.
Imports System.Data.SqlClient

Partial Public Class BillingCalculator

    ''' <summary>
    ''' Works only through shared state and has no arguments or return value. It reads ResultTable,
    ''' ViewMode, ItemCode, Caption and the three day lookups, and callers must populate them first.
    ''' It writes its results back into ResultTable rows, toggles IsBusy, reads a checkbox on
    ''' GuestFolioForm2 and may lower AppState.LastBusinessDate.
    ''' </summary>
    Private Sub CalculateRoomRates()
        ' Text stored in the worktable's third column for each day. Only branches that skip or
        ' exclude a component assign it, so otherwise it keeps whatever an earlier day or row left
        ' in it.
        Dim bDateStr As String = ""
        ' One command object serves every scalar and fill query below. Each use sets Connection,
        ' CommandText and CommandType and clears Parameters before adding its single date
        ' parameter, so no parameter carries over between queries.
        Dim sqlComm As New SqlCommand
        Dim bQuery As String = ""
        ' Integer-keyed map reloaded for every row by LoadNameMap. Keys -1, -2 and -3 block the
        ' lookup fallback for the tax, the first add-on and the second add-on. Any other key
        ' excludes season rows whose key column holds that value.
        Dim uniqueDaysUsed As New Dictionary(Of Integer, String)
        ' Value saved from the previous row for the IsBusy test. It starts at 0, so that test's
        ' first half always passes on the first row.
        Dim lastRoomType As Integer = 0
        Dim sqlDA As SqlDataAdapter = Nothing
        Dim cRes As Boolean
        ' bPercent sums the percentages found for a row and bPercentPosition counts the
        ' contributions. After the day loop the two are turned into an average.
        Dim bPercent As Double
        Dim bDateRate As Double
        ' Last season percentage read from a database row. It is not reset between days or rows,
        ' so it also feeds the later bDateRate1 > 0 test on subsequent days.
        Dim bDateRate1 As Double
        Dim bDateAddonAmount1 As Double
        Dim bDateAddonAmount2 As Double
        Dim bOccupancyPercent As Double
        Dim bOccupancyTax As Double
        Dim bAddonTotal1 As Double
        Dim bAddonTotal2 As Double
        Dim usesDate As Date
        ' Last date whose key matched in one of the three lookups, used as the second fallback
        ' key. It is declared outside the row loop, so it persists across days and rows.
        Dim uDate As Date
        Dim recDateRate As Date
        Dim dayIndex As Integer
        Dim bPercentPosition As Integer
        ' Position of the current day within the running stay, starting at 1. It is compared
        ' against season-row day columns, ScanCount and FailCount. It restarts when the next row's
        ' compared column differs, or, in the per-day path for other rows, after each day of a row
        ' whose flag column is True.
        Dim dayCount As Integer
        Dim daysInRoom As Integer
        ' Running total of daysInRoom over consecutive rows. It is tested against ScanCount and
        ' FailCount to decide whether a row may use the multi-day path.
        Dim roomDayCount As Integer
        ' 0 when the folio checkbox is checked and 1 otherwise. With 1, every lookup-derived
        ' percentage and amount becomes 0, while amounts from database season rows are still
        ' added.
        Dim occTaxMode As Integer
        Dim dtUniqueDays As DataTable
        Dim amountFormat As String
        Dim checkDate As Date
        Dim keyColumns() As DataColumn
        Dim rowIndex As Integer
        Dim skipIndex As Integer
        Dim newRow As DataRow
        Dim dtSeasons As DataTable
        Dim seasonIndex As Integer
        Dim findKey() As Object
        Dim foundRow As DataRow
        Dim billedRow As DataRow
        Dim billedKey() As Object

        ' Format pattern taken from the string table. Each Format(value, amountFormat) assigned to
        ' a Double converts the formatted text back to a number, so stored amounts keep only the
        ' precision that the pattern prints.
        amountFormat = ResourceStrings.StringTable.GetString(33092)

        Try
            'Create a new datatable for storing the unique dates, daily rates, and occupancy tax by day.
            dtUniqueDays = New DataTable
            dtUniqueDays.Rows.Clear()
            ' Columns added by name alone default to the String type, so every value stored in
            ' this worktable, dates included, is held as text.
            dtUniqueDays.Columns.Add(ResourceStrings.StringTable.GetString(33096))
            dtUniqueDays.Columns.Add(ResourceStrings.StringTable.GetString(33100))
            dtUniqueDays.Columns.Add(ResourceStrings.StringTable.GetString(33104))

            'Set a primary key on the unique dates worktable to assure that only unique dates will be added in the system.
            ReDim keyColumns(1)
            ' The composite key on the first two columns lets Rows.Find detect an existing day.
            ' Adding a duplicate key would raise a constraint error, which is why every Rows.Add
            ' below is preceded by a Find.
            keyColumns(0) = dtUniqueDays.Columns(ResourceStrings.StringTable.GetString(33108))
            keyColumns(1) = dtUniqueDays.Columns(ResourceStrings.StringTable.GetString(33112))
            dtUniqueDays.PrimaryKey = keyColumns

            ' Read once from the default form instance, so the checkbox state is fixed for the
            ' whole calculation.
            occTaxMode = IIf(My.Forms.GuestFolioForm2.chkOccupancyTaxCount.Checked, 0, 1)

            ' dayCount is initialised once, not per row. Only the next-row comparison at the end
            ' of an iteration or the per-row flag in the per-day path for other rows restarts it.
            dayCount = 1

            ' When the configuration value is 3 and ReferenceDate is earlier, the shared
            ' LastBusinessDate is moved back to ReferenceDate. This persists in AppState after the
            ' method returns, and the LastBusinessDate fallbacks below then use the reference
            ' date's key.
            If AppState.ConfigValue102 = 3 And AppState.ReferenceDate < AppState.LastBusinessDate Then
                AppState.LastBusinessDate = AppState.ReferenceDate
            End If

            ' First pass, one iteration per ResultTable row. The row's totals are accumulated in
            ' the b-prefixed locals, which are reset before any day is priced.
            For rowIndex = 0 To ResultTable.Rows.Count - 1
                bOccupancyTax = 0
                bAddonTotal1 = 0
                bAddonTotal2 = 0
                ' Rebuilt for every row from ViewMode, ItemCode and a column of the current row,
                ' replacing the empty map created at declaration.
                uniqueDaysUsed = LoadNameMap(ViewMode, ItemCode, ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33116)))
                ' IsBusy is cleared only when the row's flag column is True and either no row has
                ' been processed or lastRoomType differs from this row's value. Otherwise the
                ' state left by the previous row stands. And and Or do not short-circuit, so every
                ' column in the test is read.
                If (lastRoomType = 0 Or lastRoomType <> ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33120))) And ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33124)) = True Then
                    IsBusy = False
                End If
                ' Column values are converted implicitly to Date, Integer and Double on
                ' assignment. usesDate is re-read here for each row, so changes made to it inside
                ' the day loops do not carry to the next row.
                usesDate = ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33128))
                daysInRoom = ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33132))
                bDateRate = ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33136))
                ' The row's own days are included before the multi-day test. A 3-day row after a
                ' 2-day row with no counter reset between them is tested with 5.
                roomDayCount = roomDayCount + daysInRoom
                bPercent = 0
                bPercentPosition = 0
                ' Multi-day candidates have more than one day, get False from IsDateValid, and
                ' keep roomDayCount within ScanCount and FailCount, where 0 means no limit. With
                ' ScanCount 4, a row taking roomDayCount to 5 goes to the other per-day loop.
                ' Because And does not short-circuit, IsDateValid is called for every row.
                If daysInRoom > 1 And AppState.IsDateValid(usesDate, daysInRoom, roomDayCount) = False And (AppState.ScanCount >= roomDayCount Or AppState.ScanCount = 0) And (AppState.FailCount >= roomDayCount Or AppState.FailCount = 0) Then 'Is a multiday
                    ' The whole stay is priced with one lookup per component only when there are
                    ' not multiple records in the range and nothing is excluded. Otherwise each
                    ' day is priced on its own.
                    If AppState.HasMultipleRecordsInRange(usesDate, daysInRoom) = False And uniqueDaysUsed.Count = 0 Then
                        ' Percentage fallback order: the key for usesDate, then uDate, then
                        ' LastBusinessDate (replaced by AppState.OffsetY when the stay starts
                        ' after ReferenceDate), then ReferenceDate. A match on usesDate also makes
                        ' it the new uDate for later lookups and rows.
                        If uniqueDaysUsed.ContainsKey(-1) Then
                            bDateStr = CStr(usesDate)
                        ElseIf DayCodes.ContainsKey(DateFormatting.FormatDate(CStr(usesDate), False, True, True)) Then
                            ' IIf evaluates both of its arguments, so the dictionary lookup runs
                            ' even when occTaxMode is 1 and the result is replaced by 0.
                            bOccupancyPercent = IIf(occTaxMode = 1, 0, DayCodes.Item(DateFormatting.FormatDate(CStr(usesDate), False, True, True)))
                            uDate = usesDate
                        ElseIf DayCodes.ContainsKey(DateFormatting.FormatDate(CStr(uDate), False, True, True)) Then
                            bOccupancyPercent = IIf(occTaxMode = 1, 0, DayCodes.Item(DateFormatting.FormatDate(CStr(uDate), False, True, True)))
                        ElseIf DayCodes.ContainsKey(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)) Then
                            If usesDate > AppState.ReferenceDate Then
                                bOccupancyPercent = IIf(occTaxMode = 1, 0, AppState.OffsetY)
                            Else
                                bOccupancyPercent = IIf(occTaxMode = 1, 0, DayCodes.Item(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))
                            End If
                        Else
                            bOccupancyPercent = IIf(occTaxMode = 1, 0, DayCodes.Item(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))
                        End If
                        ' Same fallback order for the first add-on, using DayLabels, the -2 key
                        ' and AppState.DefaultAddonRate in place of OffsetY.
                        If uniqueDaysUsed.ContainsKey(-2) Then
                            bDateStr = CStr(usesDate)
                        ElseIf DayLabels.ContainsKey(DateFormatting.FormatDate(CStr(usesDate), False, True, True)) Then
                            bDateAddonAmount1 = IIf(occTaxMode = 1, 0, DayLabels.Item(DateFormatting.FormatDate(CStr(usesDate), False, True, True)))
                            uDate = usesDate
                        ElseIf DayLabels.ContainsKey(DateFormatting.FormatDate(CStr(uDate), False, True, True)) Then
                            bDateAddonAmount1 = IIf(occTaxMode = 1, 0, DayLabels.Item(DateFormatting.FormatDate(CStr(uDate), False, True, True)))
                        ElseIf DayLabels.ContainsKey(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)) Then
                            If usesDate > AppState.ReferenceDate Then
                                bDateAddonAmount1 = IIf(occTaxMode = 1, 0, AppState.DefaultAddonRate)
                            Else
                                bDateAddonAmount1 = IIf(occTaxMode = 1, 0, DayLabels.Item(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))
                            End If
                        Else
                            bDateAddonAmount1 = IIf(occTaxMode = 1, 0, DayLabels.Item(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))
                        End If
                        ' Same fallback order for the second add-on, using DayNotes, the -3 key
                        ' and AppState.DefaultExtraRate.
                        If uniqueDaysUsed.ContainsKey(-3) Then
                            bDateStr = CStr(usesDate)
                        ElseIf DayNotes.ContainsKey(DateFormatting.FormatDate(CStr(usesDate), False, True, True)) Then
                            bDateAddonAmount2 = IIf(occTaxMode = 1, 0, DayNotes.Item(DateFormatting.FormatDate(CStr(usesDate), False, True, True)))
                            uDate = usesDate
                        ElseIf DayNotes.ContainsKey(DateFormatting.FormatDate(CStr(uDate), False, True, True)) Then
                            bDateAddonAmount2 = IIf(occTaxMode = 1, 0, DayNotes.Item(DateFormatting.FormatDate(CStr(uDate), False, True, True)))
                        ElseIf DayNotes.ContainsKey(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)) Then
                            If usesDate > AppState.ReferenceDate Then
                                bDateAddonAmount2 = IIf(occTaxMode = 1, 0, AppState.DefaultExtraRate)
                            Else
                                bDateAddonAmount2 = IIf(occTaxMode = 1, 0, DayNotes.Item(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))
                            End If
                        Else
                            bDateAddonAmount2 = IIf(occTaxMode = 1, 0, DayNotes.Item(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))
                        End If
                        ' The tax applies the percentage to the stay's full rate, so a rate of 300
                        ' at 10 percent gives 30. The first add-on is per day, so 5 over 3 days
                        ' gives 15. The second add-on is charged once whatever the length.
                        bOccupancyTax = Format(bOccupancyTax + bDateRate * bOccupancyPercent / 100, amountFormat)
                        bAddonTotal1 = Format(bDateAddonAmount1 * daysInRoom, amountFormat)
                        bAddonTotal2 = Format(bDateAddonAmount2, amountFormat)

                        ' A single lookup percentage counts as one contribution, so a 10 percent
                        ' stay reports an average of 10.
                        If bOccupancyPercent > 0 Then
                            bPercent = bPercent + bOccupancyPercent
                            bPercentPosition = bPercentPosition + 1
                        End If
                        ' No worktable rows are added on this path. dayCount still advances by the
                        ' stay length, so a following row of the same group continues counting
                        ' from the right day.
                        For skipIndex = 1 To daysInRoom
                            usesDate = DateAdd(DateInterval.Day, 1, usesDate)
                            dayCount = dayCount + 1
                        Next

                    Else
                        ' Per-day path: each day resolves the tax percentage, then the first
                        ' add-on, then the second. The three amounts are zeroed first so that
                        ' nothing from the previous day leaks in.
                        For dayIndex = 1 To daysInRoom
                            bOccupancyPercent = 0
                            bDateAddonAmount1 = 0
                            bDateAddonAmount2 = 0

                            'Determine if the current date is a rate display date or not.
                            If AppState.HasRecordInDateRange(usesDate, 1, 0, 0, 0) Then
                                recDateRate = usesDate
                                cRes = True
                            Else
                                'Assume the date is not a rate display date and try to find it's rate record date.
                                bQuery = ResourceStrings.StringTable.GetString(33140)
                                ' The connection comes from AppState.DbConnection and is neither
                                ' opened nor closed here. ExecuteScalar requires an open
                                ' connection, so it must already be open.
                                With sqlComm
                                    .Connection = AppState.DbConnection
                                    .CommandText = bQuery
                                    .CommandType = CommandType.Text
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(33144), DateFormatting.FormatDate(CStr(usesDate), False, True, True))
                                    ' ExecuteScalar returns the first column of the first result
                                    ' row as Object, converted to Date on assignment.
                                    recDateRate = .ExecuteScalar
                                End With
                                If AppState.HasRecordInDateRange(recDateRate, 1, 0, 0, 0) Then
                                    cRes = True
                                Else
                                    cRes = False
                                End If
                            End If
                            seasonIndex = 0
                            ' A fresh DataTable for each component keeps the previous fill's rows
                            ' out of this one.
                            dtSeasons = New DataTable

                            If cRes = True Then
                                dtSeasons.Clear()
                                ' The query text is built from string-table fragments around the
                                ' literal digits 1, 0 and 0, the same values passed to
                                ' HasRecordInDateRange above. Only the record date travels as a
                                ' parameter.
                                bQuery = ResourceStrings.StringTable.GetString(33148) & 1 & ResourceStrings.StringTable.GetString(33152) & 0 & ResourceStrings.StringTable.GetString(33156) & 0 & ResourceStrings.StringTable.GetString(33160)
                                'Set a reference to the command object and run the query.
                                With sqlComm
                                    .CommandText = bQuery
                                    .CommandType = CommandType.Text
                                    .Connection = AppState.DbConnection
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(33164), DateFormatting.FormatDate(CStr(recDateRate), False, True, True))
                                    'Add the result to the sqlDataAdapter object from the database.
                                    sqlDA = New SqlDataAdapter(sqlComm)
                                    'Fill the datatable from the SqlAdapter.
                                    sqlDA.Fill(dtSeasons)
                                    ' The adapter is disposed once Fill has copied the rows, and
                                    ' dtSeasons keeps the data.
                                    sqlDA.Dispose()
                                    ' Every season row that applies adds to the day, so two
                                    ' overlapping rows of 5 and 3 percent give the day 8 percent.
                                    For seasonIndex = 0 To dtSeasons.Rows.Count - 1
                                        ' A row applies when dayCount is within its day-count
                                        ' column or its other column is 0, and its key column is
                                        ' not in uniqueDaysUsed. A row that does not apply marks
                                        ' the day in bDateStr instead.
                                        If (dayCount <= dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33168)) Or dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33172)) = 0) And Not uniqueDaysUsed.ContainsKey(dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33176))) Then
                                            bDateRate1 = dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33180))
                                            ' Adds this row's share of one day's rate: a rate of
                                            ' 300 over 3 days at 10 percent adds 10 per day, or 30
                                            ' for the stay.
                                            bOccupancyTax = bOccupancyTax + bDateRate / daysInRoom * bDateRate1 / 100
                                            ' The raw percentage goes into bPercent here.
                                            ' bPercentPosition is not incremented in this loop;
                                            ' the day is counted once at the later check.
                                            bPercent = bPercent + bDateRate1
                                        Else
                                            bDateStr = DateFormatting.FormatDate(CStr(usesDate), False, True, True)
                                        End If
                                    Next
                                End With
                            ElseIf (AppState.ScanCount = 0 Or dayCount <= AppState.ScanCount) And Not uniqueDaysUsed.ContainsKey(-1) Then
                                If DayCodes.ContainsKey(DateFormatting.FormatDate(CStr(usesDate), False, True, True)) Then
                                    bOccupancyPercent = IIf(occTaxMode = 1, 0, DayCodes.Item(DateFormatting.FormatDate(CStr(usesDate), False, True, True)))
                                    uDate = usesDate
                                ElseIf DayCodes.ContainsKey(DateFormatting.FormatDate(CStr(uDate), False, True, True)) Then
                                    bOccupancyPercent = IIf(occTaxMode = 1, 0, DayCodes.Item(DateFormatting.FormatDate(CStr(uDate), False, True, True)))
                                ElseIf DayCodes.ContainsKey(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)) Then
                                    If usesDate > AppState.ReferenceDate Then
                                        bOccupancyPercent = IIf(occTaxMode = 1, 0, AppState.OffsetY)
                                    Else
                                        bOccupancyPercent = IIf(occTaxMode = 1, 0, DayCodes.Item(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))
                                    End If
                                Else
                                    bOccupancyPercent = IIf(occTaxMode = 1, 0, DayCodes.Item(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))
                                End If
                            Else
                                bDateStr = DateFormatting.FormatDate(CStr(usesDate), False, True, True)
                            End If
                            dtSeasons = New DataTable

                            'Determine if the current date is a rate display date or not.
                            If AppState.HasRecordInDateRange(usesDate, 1, 1, 1, 0) Then
                                recDateRate = usesDate
                                cRes = True
                            Else
                                'Assume the date is not a rate display date and try to find it's rate record date.
                                bQuery = ResourceStrings.StringTable.GetString(33184)
                                With sqlComm
                                    .Connection = AppState.DbConnection
                                    .CommandText = bQuery
                                    .CommandType = CommandType.Text
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(33188), DateFormatting.FormatDate(CStr(usesDate), False, True, True))
                                    recDateRate = .ExecuteScalar
                                End With
                                If AppState.HasRecordInDateRange(recDateRate, 1, 1, 1, 0) Then
                                    cRes = True
                                Else
                                    cRes = False
                                End If
                            End If

                            If cRes = True Then
                                dtSeasons.Clear()
                                ' The literal digits 1, 1 and 1 match the arguments of the record
                                ' test above.
                                bQuery = ResourceStrings.StringTable.GetString(33192) & 1 & ResourceStrings.StringTable.GetString(33196) & 1 & ResourceStrings.StringTable.GetString(33200) & 1 & ""
                                'Set a reference to the command object and run the query.
                                With sqlComm
                                    .CommandText = bQuery
                                    .CommandType = CommandType.Text
                                    .Connection = AppState.DbConnection
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(33204), DateFormatting.FormatDate(CStr(recDateRate), False, True, True))
                                    'Add the result to the sqlDataAdapter object from the database.
                                    sqlDA = New SqlDataAdapter(sqlComm)
                                    'Fill the datatable from the SqlAdapter.
                                    sqlDA.Fill(dtSeasons)
                                    sqlDA.Dispose()
                                    seasonIndex = 0
                                    For seasonIndex = 0 To dtSeasons.Rows.Count - 1
                                        If (dayCount <= dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33208)) Or dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33212)) = 0) And Not uniqueDaysUsed.ContainsKey(dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33216))) Then
                                            ' Each row that applies adds its amount directly to
                                            ' the day's first add-on. Unlike the tax, the amount
                                            ' is not divided by daysInRoom.
                                            bDateAddonAmount1 = bDateAddonAmount1 + dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33220))
                                        Else
                                            bDateStr = DateFormatting.FormatDate(CStr(usesDate), False, True, True)
                                        End If
                                    Next
                                End With
                            ElseIf (AppState.FailCount = 0 Or dayCount <= AppState.FailCount) And Not uniqueDaysUsed.ContainsKey(-2) Then
                                If DayLabels.ContainsKey(DateFormatting.FormatDate(CStr(usesDate), False, True, True)) Then
                                    bDateAddonAmount1 = IIf(occTaxMode = 1, 0, DayLabels.Item(DateFormatting.FormatDate(CStr(usesDate), False, True, True)))
                                    uDate = usesDate
                                ElseIf DayLabels.ContainsKey(DateFormatting.FormatDate(CStr(uDate), False, True, True)) Then
                                    bDateAddonAmount1 = IIf(occTaxMode = 1, 0, DayLabels.Item(DateFormatting.FormatDate(CStr(uDate), False, True, True)))
                                ElseIf DayLabels.ContainsKey(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)) Then
                                    If usesDate > AppState.ReferenceDate Then
                                        bDateAddonAmount1 = IIf(occTaxMode = 1, 0, AppState.DefaultAddonRate)
                                    Else
                                        bDateAddonAmount1 = IIf(occTaxMode = 1, 0, DayLabels.Item(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))
                                    End If
                                Else
                                    bDateAddonAmount1 = IIf(occTaxMode = 1, 0, DayLabels.Item(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))
                                End If
                            Else
                                bDateStr = DateFormatting.FormatDate(CStr(usesDate), False, True, True)
                            End If
                            dtSeasons = New DataTable

                            ' The second add-on uses arguments 1, 1, 2, 0. When usesDate has no
                            ' record, the candidate date comes from AppState.GetServerDate rather
                            ' than a query.
                            If AppState.HasRecordInDateRange(usesDate, 1, 1, 2, 0) Then
                                recDateRate = usesDate
                                cRes = True
                            Else
                                recDateRate = AppState.GetServerDate(usesDate)
                                If AppState.HasRecordInDateRange(recDateRate, 1, 1, 2, 0) Then
                                    cRes = True
                                Else
                                    cRes = False
                                End If
                            End If
                            If cRes = True Then
                                dtSeasons.Clear()
                                bQuery = ResourceStrings.StringTable.GetString(33224) & 1 & ResourceStrings.StringTable.GetString(33228) & 1 & ResourceStrings.StringTable.GetString(33232) & 2 & ""
                                With sqlComm
                                    .Connection = AppState.DbConnection
                                    .CommandType = CommandType.Text
                                    .CommandText = bQuery
                                    'Define the parameters for the query.
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(33236), DateFormatting.FormatDate(CStr(recDateRate), False, True, True))
                                    'Add the result to the SqlDataAdapter object from the database.
                                    sqlDA = New SqlDataAdapter(sqlComm)
                                    'Fill the datatable from the SqlDataAdapter.
                                    sqlDA.Fill(dtSeasons)
                                    sqlDA.Dispose()
                                    seasonIndex = 0
                                    For seasonIndex = 0 To dtSeasons.Rows.Count - 1
                                        If (dayCount <= dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33240)) Or dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33244)) = 0) And Not uniqueDaysUsed.ContainsKey(dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33248))) Then
                                            ' Season amounts for the second add-on accumulate per
                                            ' day like the first, but the total later takes them
                                            ' only on a first day.
                                            bDateAddonAmount2 = bDateAddonAmount2 + dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33252))
                                        Else
                                            bDateStr = DateFormatting.FormatDate(CStr(usesDate), False, True, True)
                                        End If
                                    Next
                                End With
                            ElseIf Not uniqueDaysUsed.ContainsKey(-3) Then
                                ' This fallback has no day-count limit, only the -3 key. When -3
                                ' is excluded, nothing is assigned and bDateStr is left as it was.
                                If DayNotes.ContainsKey(DateFormatting.FormatDate(CStr(usesDate), False, True, True)) Then
                                    bDateAddonAmount2 = IIf(occTaxMode = 1, 0, DayNotes.Item(DateFormatting.FormatDate(CStr(usesDate), False, True, True)))
                                    uDate = usesDate
                                ElseIf DayNotes.ContainsKey(DateFormatting.FormatDate(CStr(uDate), False, True, True)) Then
                                    bDateAddonAmount2 = IIf(occTaxMode = 1, 0, DayNotes.Item(DateFormatting.FormatDate(CStr(uDate), False, True, True)))
                                ElseIf DayNotes.ContainsKey(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)) Then
                                    If usesDate > AppState.ReferenceDate Then
                                        bDateAddonAmount2 = IIf(occTaxMode = 1, 0, AppState.DefaultExtraRate)
                                    Else
                                        bDateAddonAmount2 = IIf(occTaxMode = 1, 0, DayNotes.Item(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))
                                    End If
                                Else
                                    bDateAddonAmount2 = IIf(occTaxMode = 1, 0, DayNotes.Item(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))
                                End If
                            End If

                            ' Applies the lookup percentage to one day's share of the rate. On
                            ' days priced from season rows bOccupancyPercent is still 0, so this
                            ' adds nothing and the tax came from the season loop.
                            bOccupancyTax = Format(bOccupancyTax + bDateRate / daysInRoom * bOccupancyPercent / 100, amountFormat)
                            ' The first add-on sums daily amounts, so 5 per day over 3 days gives
                            ' 15.
                            bAddonTotal1 = Format(bAddonTotal1 + bDateAddonAmount1, amountFormat)
                            ' The second add-on is added only when dayCount is 1, so a stay
                            ' continuing a running count gets none. When the condition fails on a
                            ' single-day row, the total is cleared to 0; longer rows keep what
                            ' they already have.
                            If dayCount = 1 And bDateAddonAmount2 > 0 Then
                                bAddonTotal2 = Format(bAddonTotal2 + bDateAddonAmount2, amountFormat)
                            ElseIf daysInRoom = 1 Then
                                bAddonTotal2 = 0
                            End If

                            ' Counts the day toward the average. Because bDateRate1 keeps its
                            ' value, once any season percentage above 0 has been read, every later
                            ' day is counted here even when it adds 0 to bPercent.
                            If bOccupancyPercent > 0 Or bDateRate1 > 0 Then
                                bPercent = bPercent + bOccupancyPercent
                                bPercentPosition = bPercentPosition + 1
                            End If

                            ' Records the day under the row's key value and the date. The Find
                            ' check skips days already present, so the first row to record a day
                            ' keeps its bDateStr.
                            newRow = dtUniqueDays.NewRow()
                            newRow(ResourceStrings.StringTable.GetString(33256)) = ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33260))
                            newRow(ResourceStrings.StringTable.GetString(33264)) = usesDate
                            newRow(ResourceStrings.StringTable.GetString(33268)) = bDateStr
                            findKey = New Object(1) {}
                            findKey(0) = ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33260))
                            findKey(1) = usesDate
                            foundRow = dtUniqueDays.Rows.Find(findKey)
                            If foundRow Is Nothing Then
                                dtUniqueDays.Rows.Add(newRow)
                            End If
                            ' Here dayCount always increments, so the count carries into the next
                            ' row of the group.
                            dayCount = dayCount + 1
                            usesDate = DateAdd(DateInterval.Day, 1, usesDate)
                        Next
                    End If
                Else

                    ' Per-day path for rows that fail the multi-day test, including every
                    ' single-day row. It resolves the same three components in the same order as
                    ' the loop above.
                    For dayIndex = 1 To daysInRoom
                        bOccupancyPercent = 0
                        bDateAddonAmount1 = 0
                        bDateAddonAmount2 = 0

                        'Determine if the current date is a rate display date or not.
                        If AppState.HasRecordInDateRange(usesDate, 1, 0, 0, 0) Then
                            recDateRate = usesDate
                            cRes = True
                        Else
                            'Assume the date is not a rate display date and try to find it's rate record date.
                            bQuery = ResourceStrings.StringTable.GetString(33272)
                            With sqlComm
                                .Connection = AppState.DbConnection
                                .CommandText = bQuery
                                .CommandType = CommandType.Text
                                .Parameters.Clear()
                                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(33276), DateFormatting.FormatDate(CStr(usesDate), False, True, True))
                                recDateRate = .ExecuteScalar
                            End With
                            If AppState.HasRecordInDateRange(recDateRate, 1, 0, 0, 0) Then
                                cRes = True
                            Else
                                cRes = False
                            End If
                        End If
                        seasonIndex = 0
                        dtSeasons = New DataTable
                        ' When season rows exist, the tax comes only from them. bOccupancyPercent
                        ' stays 0 for the day, so the later per-day tax line adds nothing.
                        If cRes = True Then
                            dtSeasons.Clear()
                            bQuery = ResourceStrings.StringTable.GetString(33280) & 1 & ResourceStrings.StringTable.GetString(33284) & 0 & ResourceStrings.StringTable.GetString(33288) & 0 & ResourceStrings.StringTable.GetString(33292)
                            With sqlComm
                                .CommandText = bQuery
                                .CommandType = CommandType.Text
                                .Connection = AppState.DbConnection
                                .Parameters.Clear()
                                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(33296), DateFormatting.FormatDate(CStr(recDateRate), False, True, True))
                                sqlDA = New SqlDataAdapter(sqlComm)
                                sqlDA.Fill(dtSeasons)
                                sqlDA.Dispose()

                                For seasonIndex = 0 To dtSeasons.Rows.Count - 1
                                    ' Same applicability test as before: the day-count column or a
                                    ' 0 in the other column, and no exclusion by key.
                                    If (dayCount <= dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33300)) Or dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33304)) = 0) And Not uniqueDaysUsed.ContainsKey(dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33308))) Then
                                        bDateRate1 = dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33312))
                                        bOccupancyTax = bOccupancyTax + bDateRate / daysInRoom * bDateRate1 / 100
                                        bPercent = bPercent + bDateRate1
                                    Else
                                        bDateStr = DateFormatting.FormatDate(CStr(usesDate), False, True, True)
                                    End If
                                Next
                            End With
                        ElseIf (AppState.ScanCount = 0 Or dayCount <= AppState.ScanCount) And Not uniqueDaysUsed.ContainsKey(-1) Then
                            If DayCodes.ContainsKey(DateFormatting.FormatDate(CStr(usesDate), False, True, True)) Then
                                bOccupancyPercent = IIf(occTaxMode = 1, 0, DayCodes.Item(DateFormatting.FormatDate(CStr(usesDate), False, True, True)))
                                uDate = usesDate
                            ElseIf DayCodes.ContainsKey(DateFormatting.FormatDate(CStr(uDate), False, True, True)) Then
                                bOccupancyPercent = IIf(occTaxMode = 1, 0, DayCodes.Item(DateFormatting.FormatDate(CStr(uDate), False, True, True)))
                            ElseIf DayCodes.ContainsKey(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)) Then
                                If usesDate > AppState.ReferenceDate Then
                                    bOccupancyPercent = IIf(occTaxMode = 1, 0, AppState.OffsetY)
                                Else
                                    bOccupancyPercent = IIf(occTaxMode = 1, 0, DayCodes.Item(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))
                                End If
                            Else
                                bOccupancyPercent = IIf(occTaxMode = 1, 0, DayCodes.Item(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))
                            End If
                        Else
                            bDateStr = DateFormatting.FormatDate(CStr(usesDate), False, True, True)
                        End If

                        dtSeasons = New DataTable

                        'Determine if the current date is a rate display date or not.
                        If AppState.HasRecordInDateRange(usesDate, 1, 1, 1, 0) Then
                            recDateRate = usesDate
                            cRes = True
                        Else
                            'Assume the date is not a rate display date and try to find it's rate record date.
                            bQuery = ResourceStrings.StringTable.GetString(33316)
                            With sqlComm
                                .Connection = AppState.DbConnection
                                .CommandType = CommandType.Text
                                .CommandText = bQuery
                                .Parameters.Clear()
                                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(33320), DateFormatting.FormatDate(CStr(usesDate), False, True, True))
                                recDateRate = .ExecuteScalar
                            End With
                            If AppState.HasRecordInDateRange(recDateRate, 1, 1, 1, 0) Then
                                cRes = True
                            Else
                                cRes = False
                            End If
                        End If

                        ' Season rows for the first add-on are read with the 1, 1, 1 query built
                        ' below.
                        If cRes = True Then
                            dtSeasons.Clear()
                            bQuery = ResourceStrings.StringTable.GetString(33324) & 1 & ResourceStrings.StringTable.GetString(33328) & 1 & ResourceStrings.StringTable.GetString(33332) & 1 & ""
                            'Set a reference to the command object and run the query.
                            With sqlComm
                                .CommandText = bQuery
                                .CommandType = CommandType.Text
                                .Connection = AppState.DbConnection
                                .Parameters.Clear()
                                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(33336), DateFormatting.FormatDate(CStr(recDateRate), False, True, True))
                                'Add the result to the sqlDataAdapter object from the database.
                                sqlDA = New SqlDataAdapter(sqlComm)
                                'Fill the datatable from the SqlAdapter.
                                sqlDA.Fill(dtSeasons)
                                sqlDA.Dispose()
                                seasonIndex = 0
                                For seasonIndex = 0 To dtSeasons.Rows.Count - 1
                                    If (dayCount <= dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33340)) Or dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33344)) = 0) And Not uniqueDaysUsed.ContainsKey(dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33348))) Then
                                        bDateAddonAmount1 = bDateAddonAmount1 + dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33352))
                                    Else
                                        bDateStr = DateFormatting.FormatDate(CStr(usesDate), False, True, True)
                                    End If
                                Next
                            End With
                        ElseIf (AppState.FailCount = 0 Or dayCount <= AppState.FailCount) And Not uniqueDaysUsed.ContainsKey(-2) Then
                            If DayLabels.ContainsKey(DateFormatting.FormatDate(CStr(usesDate), False, True, True)) Then
                                bDateAddonAmount1 = IIf(occTaxMode = 1, 0, DayLabels.Item(DateFormatting.FormatDate(CStr(usesDate), False, True, True)))
                                uDate = usesDate
                            ElseIf DayLabels.ContainsKey(DateFormatting.FormatDate(CStr(uDate), False, True, True)) Then
                                bDateAddonAmount1 = IIf(occTaxMode = 1, 0, DayLabels.Item(DateFormatting.FormatDate(CStr(uDate), False, True, True)))
                            ElseIf DayLabels.ContainsKey(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)) Then
                                If usesDate > AppState.ReferenceDate Then
                                    bDateAddonAmount1 = IIf(occTaxMode = 1, 0, AppState.DefaultAddonRate)
                                Else
                                    bDateAddonAmount1 = IIf(occTaxMode = 1, 0, DayLabels.Item(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))
                                End If
                            Else
                                bDateAddonAmount1 = IIf(occTaxMode = 1, 0, DayLabels.Item(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))
                            End If
                        Else
                            bDateStr = DateFormatting.FormatDate(CStr(usesDate), False, True, True)
                        End If
                        dtSeasons = New DataTable

                        ' The record date for the second add-on again comes from
                        ' AppState.GetServerDate when usesDate has no record of its own.
                        If AppState.HasRecordInDateRange(usesDate, 1, 1, 2, 0) Then
                            recDateRate = usesDate
                            cRes = True
                        Else
                            recDateRate = AppState.GetServerDate(usesDate)
                            If AppState.HasRecordInDateRange(recDateRate, 1, 1, 2, 0) Then
                                cRes = True
                            Else
                                cRes = False
                            End If
                        End If
                        If cRes = True Then
                            dtSeasons.Clear()
                            bQuery = ResourceStrings.StringTable.GetString(33356) & 1 & ResourceStrings.StringTable.GetString(33360) & 1 & ResourceStrings.StringTable.GetString(33364) & 2 & ""
                            'Set a reference to the command object and run the query.
                            With sqlComm
                                .Connection = AppState.DbConnection
                                .CommandType = CommandType.Text
                                .CommandText = bQuery
                                'Define the parameters for the query.
                                .Parameters.Clear()
                                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(33368), DateFormatting.FormatDate(CStr(recDateRate), False, True, True))
                                'Add the result to the SqlDataAdapter object from the database.
                                sqlDA = New SqlDataAdapter(sqlComm)
                                'Fill the datatable from the SqlDataAdapter.
                                sqlDA.Fill(dtSeasons)
                                sqlDA.Dispose()
                                seasonIndex = 0
                                For seasonIndex = 0 To dtSeasons.Rows.Count - 1
                                    If (dayCount <= dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33372)) Or dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33376)) = 0) And Not uniqueDaysUsed.ContainsKey(dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33380))) Then
                                        bDateAddonAmount2 = bDateAddonAmount2 + dtSeasons.Rows(seasonIndex)(ResourceStrings.StringTable.GetString(33384))
                                    Else
                                        bDateStr = DateFormatting.FormatDate(CStr(usesDate), False, True, True)
                                    End If
                                Next
                            End With
                        ElseIf Not uniqueDaysUsed.ContainsKey(-3) Then
                            ' Fallback through DayNotes, with no day-count limit. It updates uDate
                            ' on a direct match like the other lookups.
                            If DayNotes.ContainsKey(DateFormatting.FormatDate(CStr(usesDate), False, True, True)) Then
                                bDateAddonAmount2 = IIf(occTaxMode = 1, 0, DayNotes.Item(DateFormatting.FormatDate(CStr(usesDate), False, True, True)))
                                uDate = usesDate
                            ElseIf DayNotes.ContainsKey(DateFormatting.FormatDate(CStr(uDate), False, True, True)) Then
                                bDateAddonAmount2 = IIf(occTaxMode = 1, 0, DayNotes.Item(DateFormatting.FormatDate(CStr(uDate), False, True, True)))
                            ElseIf DayNotes.ContainsKey(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)) Then
                                If usesDate > AppState.ReferenceDate Then
                                    bDateAddonAmount2 = IIf(occTaxMode = 1, 0, AppState.DefaultExtraRate)
                                Else
                                    bDateAddonAmount2 = IIf(occTaxMode = 1, 0, DayNotes.Item(DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))
                                End If
                            Else
                                bDateAddonAmount2 = IIf(occTaxMode = 1, 0, DayNotes.Item(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)))
                            End If
                        End If
                        ' Tax for one day: a rate of 300 over 3 days at 10 percent adds 10.
                        bOccupancyTax = Format(bOccupancyTax + bDateRate / daysInRoom * bOccupancyPercent / 100, amountFormat)
                        bAddonTotal1 = Format(bAddonTotal1 + bDateAddonAmount1, amountFormat)
                        ' With dayCount reset to 1 after each day for flagged rows, every day from
                        ' the second on qualifies here. A flagged 3-day row with a second add-on
                        ' of 5 per day can therefore accumulate 15.
                        If dayCount = 1 And bDateAddonAmount2 > 0 Then
                            bAddonTotal2 = Format(bAddonTotal2 + bDateAddonAmount2, amountFormat)
                        ElseIf daysInRoom = 1 Then
                            bAddonTotal2 = 0
                        End If
                        ' Day counted toward the average under the same rule as the per-day path
                        ' above.
                        If bOccupancyPercent > 0 Or bDateRate1 > 0 Then
                            bPercent = bPercent + bOccupancyPercent
                            bPercentPosition = bPercentPosition + 1
                        End If

                        newRow = dtUniqueDays.NewRow()
                        newRow(ResourceStrings.StringTable.GetString(33388)) = ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33392))
                        newRow(ResourceStrings.StringTable.GetString(33396)) = usesDate
                        newRow(ResourceStrings.StringTable.GetString(33400)) = bDateStr
                        findKey = New Object(1) {}
                        findKey(0) = ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33404))
                        findKey(1) = usesDate

                        'Check the unique days worktable to make sure that the current date is not already in the table.
                        foundRow = dtUniqueDays.Rows.Find(findKey)
                        ' Only the first entry for a key and date is kept, so a later row covering
                        ' the same day does not replace its bDateStr.
                        If foundRow Is Nothing Then
                            dtUniqueDays.Rows.Add(newRow)
                        End If
                        ' Unlike the other per-day path, dayCount restarts at 1 after each day
                        ' when the row's flag column is True, so each later day of such a row is
                        ' treated as a first day.
                        If ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33408)) = False Then
                            dayCount = dayCount + 1
                        Else
                            dayCount = 1
                        End If

                        'Increment the loop by 1 day.
                        usesDate = DateAdd(DateInterval.Day, 1, usesDate)
                    Next
                End If
                ' Turns the sum into an average: 30 spread over 3 contributions gives 10,
                ' formatted with amountFormat.
                If bPercentPosition > 0 Then
                    bPercent = Format(bPercent / bPercentPosition, amountFormat)
                End If

                ' When IsBusy is already set from an earlier row and this row's flag column is
                ' True, both add-ons are dropped, leaving only the tax in the total.
                If IsBusy And ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33412)) = True Then
                    bAddonTotal1 = 0
                    bAddonTotal2 = 0
                End If

                ' Writes the row's results. The total adds the three values already rounded by
                ' amountFormat, for example 30 + 15 + 5 = 50.
                ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33416)) = bOccupancyTax
                ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33420)) = bAddonTotal1
                ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33424)) = bAddonTotal2
                ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33428)) = bPercent
                ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33432)) = bOccupancyTax + bAddonTotal1 + bAddonTotal2
                ' Val reads the leading numeric part of each value's text and gives 0 for text
                ' that does not start with a number.
                ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33436)) = Val(ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33440))) + Val(ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33444)))
                ' IsBusy is set only after this row's add-ons have been written, so it affects
                ' only the rows that follow.
                If Not IsBusy And ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33448)) = True Then
                    IsBusy = True
                End If

                ' Saved for the comparison at the start of the next row.
                lastRoomType = ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33452))

                ' When the next row's compared column differs, both counters restart at 1 for the
                ' next group. The last row has no successor and skips the test.
                If rowIndex < ResultTable.Rows.Count - 1 Then
                    If ResultTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(33456)) <> ResultTable.Rows(rowIndex + 1)(ResourceStrings.StringTable.GetString(33460)) Then
                        dayCount = 1
                        roomDayCount = 1
                    End If
                End If
            Next
            ' Cleared before the second pass, which reloads it from each row and uses it as the
            ' first part of the lookup key.
            lastRoomType = 0

            ' Second pass: for each row, walks its dates from the start column to the end column
            ' and stops at the first date found in the worktable. dayIndex is reused here as a row
            ' index.
            For dayIndex = 0 To ResultTable.Rows.Count - 1
                ' If the start date is after the end date, the loop body never runs and the row is
                ' left unchanged.
                checkDate = ResultTable.Rows(dayIndex)(ResourceStrings.StringTable.GetString(33464))
                'Loop through the dates for the current booking record.
                Do While checkDate <= CDate(ResultTable.Rows(dayIndex)(ResourceStrings.StringTable.GetString(33516)))
                    lastRoomType = ResultTable.Rows(dayIndex)(ResourceStrings.StringTable.GetString(33468))
                    ' The key is built as text to match the worktable's String columns: the row's
                    ' value via ToString and the date via FormatDate.
                    billedKey = New Object(1) {}
                    billedKey(0) = lastRoomType.ToString
                    billedKey(1) = DateFormatting.FormatDate(CStr(checkDate), False, True, True)
                    billedRow = dtUniqueDays.Rows.Find(billedKey)
                    ' On a miss, one column is set to 0 and another column's value is copied
                    ' before moving to the next date. If no date matches, the values written on
                    ' the last miss remain.
                    If billedRow Is Nothing Then
                        ResultTable.Rows(dayIndex)(ResourceStrings.StringTable.GetString(33504)) = 0
                        ResultTable.Rows(dayIndex)(ResourceStrings.StringTable.GetString(33508)) = ResultTable.Rows(dayIndex)(ResourceStrings.StringTable.GetString(33512))
                    Else
                        ' On a hit the worktable's value is copied into the row. If the recorded
                        ' text equals the row's formatted date, the status is 1 when another
                        ' column is 0 and 2 otherwise; any other text gives 2. Exit Do stops at
                        ' the first hit.
                        ResultTable.Rows(dayIndex)(ResourceStrings.StringTable.GetString(33472)) = billedRow(ResourceStrings.StringTable.GetString(33476))
                        If billedRow(ResourceStrings.StringTable.GetString(33480)) = DateFormatting.FormatDate(CStr(ResultTable.Rows(dayIndex)(ResourceStrings.StringTable.GetString(33484))), False, True, True) Then
                            If ResultTable.Rows(dayIndex)(ResourceStrings.StringTable.GetString(33488)) = 0 Then
                                ResultTable.Rows(dayIndex)(ResourceStrings.StringTable.GetString(33492)) = 1
                            Else
                                ResultTable.Rows(dayIndex)(ResourceStrings.StringTable.GetString(33496)) = 2
                            End If
                        Else
                            ResultTable.Rows(dayIndex)(ResourceStrings.StringTable.GetString(33500)) = 2
                        End If
                        Exit Do
                    End If
                    checkDate = DateAdd(DateInterval.Day, 1, checkDate)
                    billedRow = Nothing
                Loop
            Next
        Catch ex As Exception
            ' Any failure in either pass ends the whole calculation here. Rows updated before the
            ' failure keep their new values, and the message goes to AppState.HandleError with
            ' Caption and a string-table suffix.
            AppState.HandleError(Caption & ResourceStrings.StringTable.GetString(33520), ex.Message, "")
        End Try
    End Sub

End Class
