' Works out, for each calendar day from startDate to endDate and each item listed by a totals
' query, how many of that item remain after five kinds of usage are taken away. Three queries are
' read into tables and scanned day by day. Within each day, runs of adjacent rows with the same
' item id are folded into one count, stored in _cacheUnits, _cacheDays or _cacheDetails under the
' key (date text, item id). Two more queries fill _extraCounts and _cacheCosts directly, and a
' sixth fills _cacheTotals. A final pass looks up each day and item in all five count tables and
' writes the total minus their sum into the returned table.
Imports ELTETIX.Libraries
Imports ELTETIX.Libraries.Enumerations
Partial Public Class DailyActivityReport
#Region "Reorder Functions"

    ''' <summary>
    ''' Returns rows of (date text, item id, remaining), or Nothing when any step throws. A filterId
    ''' of 0 or less means no filter: each query then leaves out its filter clause and its filter
    ''' parameter. If endDate is earlier than startDate, every day loop runs zero times, so the
    ''' result has its columns but no rows.
    ''' </summary>
    Public Function BuildDailySummary(ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal includeSameDay As Boolean, Optional ByVal filterId As Integer = 0) As DataTable
        Dim sqlText As String = "" 'this string contains the SQL
        Dim dateText As String = "" 'this string contains the query date in string format
        ' Formatted with the same FormatDate flags as each day's dateText, so equality tests
        ' between the two, and against row fields, compare like with like.
        Dim referenceDateText As String = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)
        Dim currentDate As DateTime = startDate
        ' The upper bound is 1, so this array holds two columns; it is reused as the two-part
        ' primary key of each table built below. set_columns holds the single key column of
        ' _cacheTotals.
        Dim columns(1) As DataColumn
        Dim set_columns(0) As DataColumn

        Dim dataadapter As SqlClient.SqlDataAdapter = Nothing
        Dim row, spareRow As DataRow
        Dim queryTable, resultTable As DataTable

        ' These row counters are also moved by hand inside the grouping loops, not only by their
        ' For statements.
        Dim unitRow As Integer 'this value is used as a counter for the current row
        Dim dayRow As Integer
        Dim detailRow As Integer
        Dim totalRow As Integer
        Dim unitCount As Integer
        Dim dayCount As Integer
        Dim detailCount As Integer
        Dim usedTotal As Integer
        Dim itemId As Integer

        Dim itemTotal As Integer
        Dim remaining As Integer

        Try

            ' The SQL is built from the resource string table. The filter piece goes between the
            ' fixed parts only when filterId is positive, and the filter parameter below is added
            ' under the same test, so the two must stay in step.
            sqlText = ResourceStrings.StringTable.GetString(18436)
            sqlText &= ResourceStrings.StringTable.GetString(18440)
            sqlText &= ResourceStrings.StringTable.GetString(18444)
            If filterId > 0 Then sqlText &= ResourceStrings.StringTable.GetString(18448)
            sqlText &= ResourceStrings.StringTable.GetString(18452)

            queryTable = New DataTable
            dataadapter = New SqlClient.SqlDataAdapter
            dataadapter.SelectCommand = New SqlClient.SqlCommand(sqlText, AppState.DbConnection)

            With dataadapter.SelectCommand

                'initialize values for SQL
                With .Parameters
                    .Clear()
                    ' Dates are passed as formatted text, not as DateTime values.
                    .AddWithValue(ResourceStrings.StringTable.GetString(18456), DateFormatting.FormatDate(startDate, False, True, True))
                    .AddWithValue(ResourceStrings.StringTable.GetString(18460), DateFormatting.FormatDate(endDate, False, True, True))
                    If filterId > 0 Then .AddWithValue(ResourceStrings.StringTable.GetString(18464), filterId)
                End With

            End With

            dataadapter.Fill(queryTable)
            ' The grouping loop scans the merged table, not the raw one, and expects rows for the
            ' same item id to sit next to each other.
            queryTable = MergeConsecutiveRecords(queryTable)

            'initialize useful values and datatable
            _cacheUnits = New DataTable

            With _cacheUnits

                ' Columns are added without a type, so they default to String.
                .Columns.Add(ResourceStrings.StringTable.GetString(18468))
                .Columns.Add(ResourceStrings.StringTable.GetString(18472))
                .Columns.Add(ResourceStrings.StringTable.GetString(18476))

                ' Rows.Find later matches this key with the date text first and the item id
                ' second. Adding a second row with the same pair throws, which goes to the Catch
                ' and makes the method return Nothing.
                columns(0) = .Columns(ResourceStrings.StringTable.GetString(18480))
                columns(1) = .Columns(ResourceStrings.StringTable.GetString(18484))
                .PrimaryKey = columns

            End With

            currentDate = startDate

            ' The range includes endDate; currentDate moves one day per pass.
            Do Until currentDate > endDate

                dateText = DateFormatting.FormatDate(currentDate, False, True, True)

                ' Worked example with item ids A, A, B: at row 0, itemId is A; rows 0 and 1 are
                ' counted and row 2 stops the inner loop. The row (day, A, count) is added and
                ' unitRow steps back to 1, so Next moves to 2. B is then read, row 2 is counted,
                ' and unitRow reaches 3, the end. After the row (day, B, count) is added, unitRow
                ' steps back to 2 and Next ends the loop.
                For unitRow = 0 To queryTable.Rows.Count - 1

                    itemId = Val(queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18488)))

                    ' The first pass always runs, because itemId was just read from this row. The
                    ' loop stops at the first row whose id differs or at the end of the table.
                    Do Until itemId <> Val(queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18568)))

                        ' Rows that pass this reference-date and flag test face the same three
                        ' counting tests as the other rows, applied inside this branch.
                        If queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18492)) = referenceDateText And queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18496)) = False Then

                            ' Half-open range: a row counts when its start field is on or before
                            ' the day and its end field is after it. All these comparisons are on
                            ' formatted text, so their order follows the text FormatDate produces.
                            If queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18500)) <= dateText And queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18504)) > dateText Then

                                unitCount += 1

                            ElseIf queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18508)) = dateText And queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18512)) = False And includeSameDay = True And queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18516)) <> "" Then

                                ' Same-day case: the field equals the day, a flag is False,
                                ' includeSameDay is set, and another field is not empty.
                                unitCount += 1

                            ElseIf queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18520)) < dateText And dateText = referenceDateText And queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18524)) = False And includeSameDay = True And queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18528)) <> "" Then

                                ' Reference-day case: the field is before the day, the day is the
                                ' reference date, and the same flag and non-empty checks as the
                                ' same-day case apply.
                                unitCount += 1

                            End If

                        ElseIf queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18532)) <= dateText And queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18536)) > dateText And queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18540)) = False Then

                            ' Rows that fail the reference-date test go through the same half-open
                            ' range test.
                            unitCount += 1

                        ElseIf queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18544)) = dateText And queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18548)) = False And includeSameDay = True And queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18552)) <> "" Then

                            unitCount += 1

                        ElseIf queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18556)) < dateText And dateText = referenceDateText And queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18560)) = False And includeSameDay = True And queryTable.Rows(unitRow)(ResourceStrings.StringTable.GetString(18564)) <> "" Then

                            unitCount += 1

                        End If

                        ' Moves to the next row of the group; the For loop's own step is undone
                        ' further down.
                        unitRow += 1

                        ' Without this exit, the next loop condition would read one row past the
                        ' end of the table.
                        If unitRow = queryTable.Rows.Count Then Exit Do

                    Loop

                    ' One row per item per day is written, even when the count is 0.
                    row = _cacheUnits.NewRow()

                    row(ResourceStrings.StringTable.GetString(18572)) = dateText
                    row(ResourceStrings.StringTable.GetString(18576)) = itemId
                    row(ResourceStrings.StringTable.GetString(18580)) = unitCount

                    _cacheUnits.Rows.Add(row)

                    ' Steps back so Next lands on the first row of the next item's group. The
                    ' count is reset so the next group starts from zero.
                    unitRow -= 1
                    unitCount = 0

                Next

                currentDate = currentDate.AddDays(1)

            Loop

            'all done!
            'recycle the variables
            sqlText = ResourceStrings.StringTable.GetString(18584)
            ' This query also takes referenceDateText as a parameter, and its result goes through
            ' the same merge as the first.
            If filterId > 0 Then sqlText &= ResourceStrings.StringTable.GetString(18588)
            sqlText &= ResourceStrings.StringTable.GetString(18592)

            queryTable = New DataTable
            dataadapter = New SqlClient.SqlDataAdapter
            dataadapter.SelectCommand = New SqlClient.SqlCommand(sqlText, AppState.DbConnection)

            With dataadapter.SelectCommand

                'initialize values for SQL
                With .Parameters
                    .Clear()
                    .AddWithValue(ResourceStrings.StringTable.GetString(18596), DateFormatting.FormatDate(startDate, False, True, True))
                    .AddWithValue(ResourceStrings.StringTable.GetString(18600), DateFormatting.FormatDate(endDate, False, True, True))
                    .AddWithValue(ResourceStrings.StringTable.GetString(18604), referenceDateText)
                    If filterId > 0 Then .AddWithValue(ResourceStrings.StringTable.GetString(18608), filterId)
                End With

            End With

            dataadapter.Fill(queryTable)
            queryTable = MergeConsecutiveRecords(queryTable)

            'initialize useful values and datatable
            _cacheDays = New DataTable

            With _cacheDays

                .Columns.Add(ResourceStrings.StringTable.GetString(18612))
                .Columns.Add(ResourceStrings.StringTable.GetString(18616))
                .Columns.Add(ResourceStrings.StringTable.GetString(18620))

                columns(0) = .Columns(ResourceStrings.StringTable.GetString(18624))
                columns(1) = .Columns(ResourceStrings.StringTable.GetString(18628))
                .PrimaryKey = columns

            End With

            currentDate = startDate

            Do Until currentDate > endDate

                dateText = DateFormatting.FormatDate(currentDate, False, True, True)

                ' Uses the same grouping and step-back scheme as the unit pass above.
                For dayRow = 0 To queryTable.Rows.Count - 1

                    itemId = Val(queryTable.Rows(dayRow)(ResourceStrings.StringTable.GetString(18632)))

                    Do Until itemId <> Val(queryTable.Rows(dayRow)(ResourceStrings.StringTable.GetString(18652)))

                        ' Only two tests apply here: the half-open range test, or a field equal to
                        ' the day when includeSameDay is set and another field is not empty. There
                        ' is no reference-date case in this pass.
                        If queryTable.Rows(dayRow)(ResourceStrings.StringTable.GetString(18636)) <= dateText And queryTable.Rows(dayRow)(ResourceStrings.StringTable.GetString(18640)) > dateText Then

                            dayCount += 1

                        ElseIf queryTable.Rows(dayRow)(ResourceStrings.StringTable.GetString(18644)) = dateText And includeSameDay And queryTable.Rows(dayRow)(ResourceStrings.StringTable.GetString(18648)) <> "" Then

                            dayCount += 1

                        End If

                        dayRow += 1

                        If dayRow = queryTable.Rows.Count Then Exit Do

                    Loop

                    row = _cacheDays.NewRow()

                    row(ResourceStrings.StringTable.GetString(18656)) = dateText
                    row(ResourceStrings.StringTable.GetString(18660)) = itemId
                    row(ResourceStrings.StringTable.GetString(18664)) = dayCount

                    _cacheDays.Rows.Add(row)

                    dayRow -= 1
                    dayCount = 0

                Next

                currentDate = currentDate.AddDays(1)

            Loop

            'All done!
            ' Recycle the variables
            sqlText = ResourceStrings.StringTable.GetString(18668)
            If filterId > 0 Then sqlText &= ResourceStrings.StringTable.GetString(18672)
            sqlText &= ResourceStrings.StringTable.GetString(18676)

            queryTable = New DataTable
            dataadapter = New SqlClient.SqlDataAdapter
            dataadapter.SelectCommand = New SqlClient.SqlCommand(sqlText, AppState.DbConnection)

            With dataadapter.SelectCommand

                'initialize values for SQL
                With .Parameters
                    .Clear()
                    .AddWithValue(ResourceStrings.StringTable.GetString(18680), DateFormatting.FormatDate(startDate, False, True, True))
                    .AddWithValue(ResourceStrings.StringTable.GetString(18684), DateFormatting.FormatDate(endDate, False, True, True))
                    .AddWithValue(ResourceStrings.StringTable.GetString(18688), referenceDateText)
                    If filterId > 0 Then .AddWithValue(ResourceStrings.StringTable.GetString(18692), filterId)
                End With

            End With

            ' These rows are not merged before the scan, unlike the first two queries.
            dataadapter.Fill(queryTable)

            'initialize useful values and datatable
            _cacheDetails = New DataTable

            With _cacheDetails

                .Columns.Add(ResourceStrings.StringTable.GetString(18696))
                .Columns.Add(ResourceStrings.StringTable.GetString(18700))
                .Columns.Add(ResourceStrings.StringTable.GetString(18704))

                columns(0) = .Columns(ResourceStrings.StringTable.GetString(18708))
                columns(1) = .Columns(ResourceStrings.StringTable.GetString(18712))
                .PrimaryKey = columns

            End With

            currentDate = startDate

            Do Until currentDate > endDate

                dateText = DateFormatting.FormatDate(currentDate, False, True, True)

                For detailRow = 0 To queryTable.Rows.Count - 1

                    itemId = Val(queryTable.Rows(detailRow)(ResourceStrings.StringTable.GetString(18716)))

                    Do Until itemId <> Val(queryTable.Rows(detailRow)(ResourceStrings.StringTable.GetString(18740)))

                        ' On the reference day, the range test includes the end field. For
                        ' example, a row whose end field equals the day's text counts on the
                        ' reference day, but on any other day it fails the range test below.
                        If referenceDateText = dateText Then

                            If dateText >= queryTable.Rows(detailRow)(ResourceStrings.StringTable.GetString(18720)) And dateText <= queryTable.Rows(detailRow)(ResourceStrings.StringTable.GetString(18724)) Then

                                detailCount += 1

                            End If

                        ElseIf dateText >= queryTable.Rows(detailRow)(ResourceStrings.StringTable.GetString(18728)) And dateText < queryTable.Rows(detailRow)(ResourceStrings.StringTable.GetString(18732)) Then

                            detailCount += 1

                        ElseIf queryTable.Rows(detailRow)(ResourceStrings.StringTable.GetString(18736)) = dateText And includeSameDay = True Then

                            ' Same-day case: the field equals the day and includeSameDay is set.
                            detailCount += 1

                        End If

                        detailRow += 1

                        If detailRow = queryTable.Rows.Count Then Exit Do

                    Loop

                    row = _cacheDetails.NewRow()

                    row(ResourceStrings.StringTable.GetString(18744)) = dateText
                    row(ResourceStrings.StringTable.GetString(18748)) = itemId
                    row(ResourceStrings.StringTable.GetString(18752)) = detailCount

                    _cacheDetails.Rows.Add(row)

                    ' Step back so Next lands on the next group, as in the earlier passes.
                    detailRow -= 1
                    detailCount = 0

                Next

                currentDate = currentDate.AddDays(1)

            Loop

            ' Unlike the three tables above, this one is filled straight from the query with no
            ' day-by-day pass. Fill matches result columns to these by name, so the key columns
            ' must come back under the names used here for Rows.Find to work.
            _extraCounts = New DataTable

            With _extraCounts

                .Columns.Add(ResourceStrings.StringTable.GetString(18756))
                .Columns.Add(ResourceStrings.StringTable.GetString(18760))
                .Columns.Add(ResourceStrings.StringTable.GetString(18764))

                columns(0) = .Columns(ResourceStrings.StringTable.GetString(18768))
                columns(1) = .Columns(ResourceStrings.StringTable.GetString(18772))

                .PrimaryKey = columns

            End With

            sqlText = ResourceStrings.StringTable.GetString(18776)
            If filterId > 0 Then sqlText &= ResourceStrings.StringTable.GetString(18780)
            sqlText &= ResourceStrings.StringTable.GetString(18784)

            dataadapter = New SqlClient.SqlDataAdapter
            dataadapter.SelectCommand = New SqlClient.SqlCommand(sqlText, AppState.DbConnection)

            With dataadapter.SelectCommand

                'initialize values for SQL
                With .Parameters
                    .Clear()
                    .AddWithValue(ResourceStrings.StringTable.GetString(18788), DateFormatting.FormatDate(startDate, False, True, True))
                    .AddWithValue(ResourceStrings.StringTable.GetString(18792), DateFormatting.FormatDate(endDate, False, True, True))
                    If filterId > 0 Then .AddWithValue(ResourceStrings.StringTable.GetString(18796), filterId)
                End With

            End With
            ' The counts per date and item come from the query itself.
            dataadapter.Fill(_extraCounts)

            _cacheCosts = New DataTable

            With _cacheCosts

                .Columns.Add(ResourceStrings.StringTable.GetString(18800))
                .Columns.Add(ResourceStrings.StringTable.GetString(18804))
                .Columns.Add(ResourceStrings.StringTable.GetString(18808))

                columns(0) = .Columns(ResourceStrings.StringTable.GetString(18812))
                columns(1) = .Columns(ResourceStrings.StringTable.GetString(18816))

                .PrimaryKey = columns

            End With

            sqlText = ResourceStrings.StringTable.GetString(18820)
            If filterId > 0 Then sqlText &= ResourceStrings.StringTable.GetString(18824)
            sqlText &= ResourceStrings.StringTable.GetString(18828)

            dataadapter = New SqlClient.SqlDataAdapter
            dataadapter.SelectCommand = New SqlClient.SqlCommand(sqlText, AppState.DbConnection)

            With dataadapter.SelectCommand

                With .Parameters
                    .Clear()
                    .AddWithValue(ResourceStrings.StringTable.GetString(18832), DateFormatting.FormatDate(startDate, False, True, True))
                    .AddWithValue(ResourceStrings.StringTable.GetString(18836), DateFormatting.FormatDate(endDate, False, True, True))
                    ' Besides the date range, this query takes the Received unit status as a
                    ' parameter.
                    .AddWithValue(ResourceStrings.StringTable.GetString(18840), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Received)
                    If filterId > 0 Then .AddWithValue(ResourceStrings.StringTable.GetString(18844), filterId)
                End With

            End With

            dataadapter.Fill(_cacheCosts)

            sqlText = ResourceStrings.StringTable.GetString(18848)
            ' Unlike the other queries, the filter is joined into the SQL text instead of being
            ' passed as a parameter. filterId is an Integer, so its digits are what goes into the
            ' text.
            If filterId > 0 Then sqlText &= ResourceStrings.StringTable.GetString(18852) & filterId & ResourceStrings.StringTable.GetString(18856)
            sqlText &= ResourceStrings.StringTable.GetString(18860)
            _cacheTotals = New DataTable
            dataadapter = New SqlClient.SqlDataAdapter(sqlText, AppState.DbConnection)
            dataadapter.Fill(_cacheTotals)

            ' The totals table is keyed by a single column.
            set_columns(0) = _cacheTotals.Columns(ResourceStrings.StringTable.GetString(18864))
            _cacheTotals.PrimaryKey = set_columns

            resultTable = New DataTable

            With resultTable
                .Columns.Add(ResourceStrings.StringTable.GetString(18868))
                .Columns.Add(ResourceStrings.StringTable.GetString(18872))
                .Columns.Add(ResourceStrings.StringTable.GetString(18876))

                columns(0) = .Columns(ResourceStrings.StringTable.GetString(18880))
                columns(1) = .Columns(ResourceStrings.StringTable.GetString(18884))

                .PrimaryKey = columns
            End With

            ' The lookup key: index 0 holds the date text and index 1 the item id, in the order of
            ' the two-part keys above.
            Dim objcts(1) As Object

            usedTotal = 0

            currentDate = startDate

            Do Until currentDate > endDate

                dateText = DateFormatting.FormatDate(currentDate, False, True, True)

                ' Each row of _cacheTotals produces one result row per day. Items that appear only
                ' in the count tables never reach the result.
                For totalRow = 0 To _cacheTotals.Rows.Count - 1

                    itemId = Val(_cacheTotals.Rows(totalRow)(ResourceStrings.StringTable.GetString(18888)))

                    objcts(0) = dateText
                    objcts(1) = itemId

                    ' A pair missing from a count table adds nothing. Example: a total of 10, with
                    ' units 3, days 2, details 1, no extra row and costs 1, gives a remaining of
                    ' 3.
                    row = _cacheUnits.Rows.Find(objcts)
                    If Not row Is Nothing Then
                        usedTotal += Val(row(ResourceStrings.StringTable.GetString(18892)))
                    End If

                    row = _cacheDays.Rows.Find(objcts)
                    If Not row Is Nothing Then
                        usedTotal += Val(row(ResourceStrings.StringTable.GetString(18896)))
                    End If

                    row = _cacheDetails.Rows.Find(objcts)
                    If Not row Is Nothing Then
                        usedTotal += Val(row(ResourceStrings.StringTable.GetString(18900)))
                    End If

                    row = _extraCounts.Rows.Find(objcts)
                    If Not row Is Nothing Then
                        usedTotal += Val(row(ResourceStrings.StringTable.GetString(18904)))
                    End If

                    row = _cacheCosts.Rows.Find(objcts)
                    If Not row Is Nothing Then
                        usedTotal += Val(row(ResourceStrings.StringTable.GetString(18908)))
                    End If

                    ' Nothing stops remaining from going below zero when the counted usage exceeds
                    ' the total.
                    itemTotal = _cacheTotals.Rows(totalRow)(ResourceStrings.StringTable.GetString(18912))
                    remaining = itemTotal - usedTotal

                    row = resultTable.NewRow

                    row(ResourceStrings.StringTable.GetString(18916)) = dateText
                    row(ResourceStrings.StringTable.GetString(18920)) = itemId
                    row(ResourceStrings.StringTable.GetString(18924)) = remaining

                    resultTable.Rows.Add(row)

                    ' Reset so the next item's sum starts from zero.
                    usedTotal = 0

                    itemTotal = 0

                    remaining = 0

                Next

                currentDate = currentDate.AddDays(1)

            Loop

            Return resultTable

        Catch ex As Exception

            ' Reports through AppState.HandleError and returns Nothing, so callers must check for
            ' it. The cache fields are replaced one at a time, so after a failure some hold new
            ' tables and others hold tables from an earlier call.
            AppState.HandleError(Me._errorPrefix & ResourceStrings.StringTable.GetString(18928), ex.Message, "")
            BuildDailySummary = Nothing

        Finally

            ' Finally also runs after the Return above; it clears the locals only, and the cache
            ' fields stay filled.
            row = Nothing
            spareRow = Nothing
            queryTable = Nothing

        End Try

    End Function

#End Region

End Class
