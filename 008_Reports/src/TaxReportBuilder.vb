' Builds a report table and computes per-entity tax amounts from SQL queries run on the
' application's shared database connection. BuildReport assembles SQL text from string-table
' fragments and the formatted as-of date, and runs four queries through the shared
' AppState.SqlAdapter. It then passes each result to AddRows, which copies the fields row by row
' into the caller's table. CalculateTaxAmounts picks a key column from io and reads a reference
' date and last amount for that key. Then, depending on how that date compares with dd and on a
' count query, it fills the two ByRef amounts either from scalar queries or by summing the rows of
' a detail table. Each method wraps its work in Try/Catch and reports errors through
' AppState.HandleError instead of rethrowing, so callers see a failure only as BuildReport's False
' result or as outputs left unchanged or partly set.
Imports ELTETIX.Libraries.Enumerations
Imports Resources2

''' <summary>
''' Holds no fields; every member works through AppState's shared connection and adapter and the
''' shared StringTable and DateFormatting helpers, so there is no per-instance state to set up.
''' </summary>
Public Class TaxReportBuilder


    ''' <summary>
    ''' Fills reportTable with the combined rows of four queries for asOfDate and returns True. On
    ''' any exception the Catch reports it and the function ends without a Return, so Visual Basic
    ''' yields the default False. The caller's table is changed in place: its rows are cleared and
    ''' six columns are appended, so it must not already hold those column names.
    ''' </summary>
    Public Function BuildReport(ByRef reportTable As DataTable, ByVal asOfDate As Date) As Boolean

        ' Reused for each of the four queries in turn; each assignment replaces the previous text
        ' entirely.
        Dim sqlText As String = ""
        ' The fragments are all built before any query runs because several are spliced into more
        ' than one query, and each embeds the same formatted asOfDate.
        Dim rangeFilterA As String = ""
        Dim rangeFilterB As String = ""
        Dim rangeFilterC As String = ""
        Dim filter6B As String = ""
        Dim filter5B As String = ""
        Dim filter6C As String = ""
        Dim filter5C As String = ""
        Dim filter1A As String = ""
        Dim filter2A As String = ""
        Dim filter3A As String = ""
        Dim filter1B As String = ""
        Dim filter2B As String = ""
        Dim filter3B As String = ""
        Dim filter1C As String = ""
        Dim filter2C As String = ""
        Dim filter3C As String = ""
        Dim filter1D As String = ""
        Dim filter2D As String = ""
        Dim filter3D As String = ""
        Dim dateFilter1 As String = ""
        Dim dateFilter2 As String = ""
        Dim dateFilter3 As String = ""
        Dim dateFilter4 As String = ""
        Dim dateFilter5 As String = ""


        Try

            ' Each range fragment interleaves the literal codes 1, 2 and 3 between string-table
            ' pieces and then appends the formatted date; A, B and C differ only in their
            ' surrounding pieces.
            rangeFilterA = StringTable.GetString2(249760) & 1 & StringTable.GetString2(249764) & 2 & StringTable.GetString2(249768) & 3 & _
                           StringTable.GetString2(249772) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249776)

            rangeFilterB = StringTable.GetString2(249780) & 1 & StringTable.GetString2(249784) & 2 & StringTable.GetString2(249788) & 3 & _
                           StringTable.GetString2(249792) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249796)

            ' The 6 and 5 fragments have the same shape with a single code, and only the second
            ' and third queries use them.
            filter6B = StringTable.GetString2(249800) & 6 & StringTable.GetString2(249804) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249808)

            filter5B = StringTable.GetString2(249812) & 5 & StringTable.GetString2(249816) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249820)

            rangeFilterC = StringTable.GetString2(249824) & 1 & StringTable.GetString2(249828) & 2 & StringTable.GetString2(249832) & 3 & _
                           StringTable.GetString2(249836) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249840)

            filter6C = StringTable.GetString2(249844) & 6 & StringTable.GetString2(249848) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249852)

            filter5C = StringTable.GetString2(249856) & 5 & StringTable.GetString2(249860) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249864)

            ' The numbered 1/2/3 fragments with suffixes A, B, C and D each feed exactly one of
            ' the four queries, matched by suffix.
            filter1A = StringTable.GetString2(249868) & 1 & StringTable.GetString2(249872) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249876)

            filter2A = StringTable.GetString2(249880) & 2 & StringTable.GetString2(249884) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249888)

            filter3A = StringTable.GetString2(249892) & 3 & StringTable.GetString2(249896) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249900)

            filter1B = StringTable.GetString2(249904) & 1 & StringTable.GetString2(249908) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249912)

            filter2B = StringTable.GetString2(249916) & 2 & StringTable.GetString2(249920) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249924)

            filter3B = StringTable.GetString2(249928) & 3 & StringTable.GetString2(249932) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249936)

            filter1C = StringTable.GetString2(249940) & 1 & StringTable.GetString2(249944) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249948)

            filter2C = StringTable.GetString2(249952) & 2 & StringTable.GetString2(249956) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249960)

            filter3C = StringTable.GetString2(249964) & 3 & StringTable.GetString2(249968) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249972)

            filter1D = StringTable.GetString2(249976) & 1 & StringTable.GetString2(249980) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249984)

            filter2D = StringTable.GetString2(249988) & 2 & StringTable.GetString2(249992) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(249996)

            filter3D = StringTable.GetString2(250000) & 3 & StringTable.GetString2(250004) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(250008)

            ' These fragments carry only the date and appear only in the first query, in the order
            ' 5, 4, 2, 3, 1.
            dateFilter1 = StringTable.GetString2(250012) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(250016)
            dateFilter2 = StringTable.GetString2(250020) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(250024)
            dateFilter3 = StringTable.GetString2(250028) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(250032)
            dateFilter4 = StringTable.GetString2(250036) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(250040)
            dateFilter5 = StringTable.GetString2(250044) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(250048)

            ' The first query is the largest: it uses rangeFilterA twice and also inlines the
            ' formatted date six more times. The date goes into the SQL text as a string, so
            ' FormatDate's output must be a form the database accepts.
            sqlText = StringTable.GetString2(250052) & dateFilter5 & StringTable.GetString2(250056) & dateFilter4 & _
                      StringTable.GetString2(250060) & filter1A & StringTable.GetString2(250064) & filter2A & _
                      StringTable.GetString2(250068) & filter3A & StringTable.GetString2(250072) & rangeFilterA & _
                      StringTable.GetString2(250076) & rangeFilterA & _
                      StringTable.GetString2(250080) & DateFormatting.FormatDate(asOfDate, False, True, True) & _
                      StringTable.GetString2(250084) & DateFormatting.FormatDate(asOfDate, False, True, True) & _
                      StringTable.GetString2(250088) & DateFormatting.FormatDate(asOfDate, False, True, True) & _
                      StringTable.GetString2(250092) & DateFormatting.FormatDate(asOfDate, False, True, True) & _
                      StringTable.GetString2(250096) & DateFormatting.FormatDate(asOfDate, False, True, True) & _
                      StringTable.GetString2(250100) & dateFilter2 & StringTable.GetString2(250104) & dateFilter3 & _
                      StringTable.GetString2(250108) & dateFilter1 & _
                      StringTable.GetString2(250112) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(250116)

            Dim table1 As DataTable = New DataTable
            ' A fresh adapter is stored in the shared AppState.SqlAdapter, fills a new table and
            ' is then disposed. Fill opens the connection itself if it is closed and returns it to
            ' that state, so nothing here opens it.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sqlText, AppState.DbConnection)
            AppState.SqlAdapter.Fill(table1)
            AppState.SqlAdapter.Dispose()

            ' Second query: the date first, then the B fragments, rangeFilterB twice, then
            ' filter6B and filter5B. The third query has the same layout with the C fragments.
            sqlText = StringTable.GetString2(250120) & DateFormatting.FormatDate(asOfDate, False, True, True) & _
                      StringTable.GetString2(250124) & filter1B & StringTable.GetString2(250128) & filter2B & _
                      StringTable.GetString2(250132) & filter3B & StringTable.GetString2(250136) & rangeFilterB & _
                      StringTable.GetString2(250140) & rangeFilterB & StringTable.GetString2(250144) & filter6B & _
                      StringTable.GetString2(250148) & filter5B & _
                      StringTable.GetString2(250152) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(250156)

            Dim table2 As DataTable = New DataTable
            ' Same adapter cycle as the first query; the previous adapter was already disposed, so
            ' reassigning the shared field drops nothing still in use.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sqlText, AppState.DbConnection)
            AppState.SqlAdapter.Fill(table2)
            AppState.SqlAdapter.Dispose()

            sqlText = StringTable.GetString2(250160) & DateFormatting.FormatDate(asOfDate, False, True, True) & _
                      StringTable.GetString2(250164) & filter1C & StringTable.GetString2(250168) & filter2C & _
                      StringTable.GetString2(250172) & filter3C & StringTable.GetString2(250176) & rangeFilterC & _
                      StringTable.GetString2(250180) & rangeFilterC & StringTable.GetString2(250184) & filter6C & _
                      StringTable.GetString2(250188) & filter5C & _
                      StringTable.GetString2(250192) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(250196)

            Dim table3 As DataTable = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sqlText, AppState.DbConnection)
            AppState.SqlAdapter.Fill(table3)
            AppState.SqlAdapter.Dispose()

            ' The fourth query uses only the D fragments and the date, with no range, 5 or 6
            ' fragments.
            sqlText = StringTable.GetString2(250200) & filter1D & StringTable.GetString2(250204) & filter2D & _
                      StringTable.GetString2(250208) & filter3D & _
                      StringTable.GetString2(250212) & DateFormatting.FormatDate(asOfDate, False, True, True) & StringTable.GetString2(250216)

            Dim table4 As DataTable = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sqlText, AppState.DbConnection)
            AppState.SqlAdapter.Fill(table4)
            AppState.SqlAdapter.Dispose()


            ' Clearing happens only after all four queries have succeeded, so a failing query
            ' leaves the caller's existing rows untouched.
            reportTable.Rows.Clear()

            ' Add(name) creates String-typed columns. Add throws DuplicateNameException if a name
            ' is already present, which the Catch would report, so calling this twice on the same
            ' table fails here.
            Dim newcol As DataColumnCollection = reportTable.Columns
            newcol.Add("idunit")
            newcol.Add("ElapsedDays")
            newcol.Add("CashCollected")
            newcol.Add("BOF Sales")
            newcol.Add("AdvanceRent")
            newcol.Add("LastMonthRent")
            ' Only the local reference is dropped; the columns stay on reportTable.
            newcol = Nothing

            ' Rows are appended in query order, so all rows of table1 come before those of table2,
            ' and so on. AddRows catches its own errors, so a failure in one call doesn't stop the
            ' later calls or the True return.
            Me.AddRows(reportTable, table1)
            Me.AddRows(reportTable, table2)
            Me.AddRows(reportTable, table3)
            Me.AddRows(reportTable, table4)
            Return True

        Catch ex As Exception
            AppState.HandleError("getMonitoring", ex.Message, "")
        End Try

    End Function
    ''' <summary>
    ''' Copies every row of sourceTable into targetTable, mapping source fields to target fields by
    ''' name and adding one computed field. targetTable must already have every target column, or
    ''' the indexer throws and the Catch ends the whole copy. Rows added before the failure stay in
    ''' targetTable, and the half-filled row is never attached.
    ''' </summary>
    Private Sub AddRows(ByRef targetTable As DataTable, ByVal sourceTable As DataTable)

        Dim dr As DataRow
        Dim irow As Integer

        Try

            With sourceTable
                ' For an empty source the range 0 To -1 runs no iterations and nothing is added.
                For irow = 0 To .Rows.Count - 1
                    ' NewRow builds a row with targetTable's schema but doesn't attach it; the row
                    ' joins the table only at Rows.Add below.
                    dr = targetTable.NewRow

                    ' Each of these lines copies one value unchanged, DBNull included, from a
                    ' named source column to a named target column.
                    dr(StringTable.GetString2(250248)) = .Rows(irow)(StringTable.GetString2(250252))
                    dr(StringTable.GetString2(250256)) = .Rows(irow)(StringTable.GetString2(250260))
                    dr(StringTable.GetString2(250264)) = .Rows(irow)(StringTable.GetString2(250268))
                    dr(StringTable.GetString2(250272)) = .Rows(irow)(StringTable.GetString2(250276))
                    dr(StringTable.GetString2(250280)) = .Rows(irow)(StringTable.GetString2(250284))
                    dr(StringTable.GetString2(250288)) = .Rows(irow)(StringTable.GetString2(250292))
                    dr(StringTable.GetString2(250296)) = .Rows(irow)(StringTable.GetString2(250300))
                    dr(StringTable.GetString2(250304)) = .Rows(irow)(StringTable.GetString2(250308))
                    dr(StringTable.GetString2(250312)) = .Rows(irow)(StringTable.GetString2(250316))
                    dr(StringTable.GetString2(250320)) = .Rows(irow)(StringTable.GetString2(250324))
                    dr(StringTable.GetString2(250328)) = .Rows(irow)(StringTable.GetString2(250332))
                    dr(StringTable.GetString2(250336)) = .Rows(irow)(StringTable.GetString2(250340))
                    dr(StringTable.GetString2(250344)) = .Rows(irow)(StringTable.GetString2(250348))
                    dr(StringTable.GetString2(250352)) = .Rows(irow)(StringTable.GetString2(250356))
                    dr(StringTable.GetString2(250360)) = .Rows(irow)(StringTable.GetString2(250364))
                    dr(StringTable.GetString2(250368)) = .Rows(irow)(StringTable.GetString2(250372))
                    dr(StringTable.GetString2(250376)) = .Rows(irow)(StringTable.GetString2(250380))
                    ' Val turns each value into a Double from its leading numeric text, so values
                    ' 1200 and 300 give 1500 instead of being joined as text.
                    dr("LastMonth") = Val(.Rows(irow)("totalsum")) + Val(.Rows(irow)("totalsumrent"))
                    dr(StringTable.GetString2(250396)) = .Rows(irow)(StringTable.GetString2(250400))
                    dr(StringTable.GetString2(250404)) = .Rows(irow)(StringTable.GetString2(250408))
                    dr(StringTable.GetString2(250412)) = .Rows(irow)(StringTable.GetString2(250416))
                    dr(StringTable.GetString2(250420)) = .Rows(irow)(StringTable.GetString2(250424))
                    dr(StringTable.GetString2(250428)) = .Rows(irow)(StringTable.GetString2(250432))
                    dr(StringTable.GetString2(250436)) = .Rows(irow)(StringTable.GetString2(250440))
                    dr(StringTable.GetString2(250444)) = .Rows(irow)(StringTable.GetString2(250448))
                    dr(StringTable.GetString2(250452)) = .Rows(irow)(StringTable.GetString2(250456))
                    dr(StringTable.GetString2(250460)) = .Rows(irow)(StringTable.GetString2(250464))
                    dr(StringTable.GetString2(250468)) = .Rows(irow)(StringTable.GetString2(250472))
                    dr(StringTable.GetString2(250476)) = .Rows(irow)(StringTable.GetString2(250480))
                    dr(StringTable.GetString2(250484)) = .Rows(irow)(StringTable.GetString2(250488))

                    ' Adding checks the row against targetTable's constraints. A rejected row
                    ' raises an exception that ends the loop through the Catch.
                    targetTable.Rows.Add(dr)

                Next

            End With

        Catch ex As Exception
            AppState.HandleError("getMonitoring", ex.Message, "")
        End Try

    End Sub


    ''' <summary>
    ''' Computes two amounts for one unit, building or company as of date dd and returns them
    ''' through amountnotrequired and amountrequired. It also sets lastamount from the entity's own
    ''' record. ids is spliced into a key filter whose column io selects. The amounts come from
    ''' scalar queries or from summing a detail table, depending on how the entity's stored date
    ''' compares with dd and on whether a count query exceeds 1.
    ''' </summary>
    Public Sub CalculateTaxAmounts(ByVal ids As Integer, ByVal io As Integer, ByRef amountnotrequired As Double, ByRef amountrequired As Double, ByRef lastamount As Double, ByVal dd As Date)
        ' Holds the SQL text for the detail-table fill and is used only in the summing branches.
        Dim cond As String = ""
        Dim dacc As New DataTable
        ' Records whether the count query returned more than 1; each branch sets it before reading
        ' it.
        Dim zedge As Boolean = False
        Dim getid As String = ""
        Try
            ' Any io other than 1 or 2, including 0 or negative values, falls to the company key.
            If io = 1 Then 'for unit
                ' The key filter is built once, e.g. io 1 with ids 42 gives idunits =42, and is
                ' appended into the later queries.
                getid = "idunits =" & ids
            ElseIf io = 2 Then 'for building
                getid = "idbuilding =" & ids
            Else
                getid = "idcompany =" & ids
            End If

            ' The entity's reference date; every branch compares its Date part with dd.Date, so
            ' times of day are ignored.
            Dim datetoday As Date

            If io = 1 Then 'for unit
                ' The QueryString result is converted implicitly to Date, which needs Option
                ' Strict Off. Text that isn't a date raises InvalidCastException, which the Catch
                ' below reports with getid.
                datetoday = DatabaseModule.QueryString(StringTable.GetString2(250508) & getid & "")
                ' Set before any branching, so lastamount is filled even on paths where the two
                ' amounts are left as the caller passed them.
                lastamount = DatabaseModule.QueryString(StringTable.GetString2(250512) & getid & StringTable.GetString2(250516))

                ' The two cases split on the reference date being on or after dd, or before it.
                ' DateDiff(Day, datetoday, dd) is therefore zero or negative in this case and
                ' positive in the other; a reference date 9 days after dd gives -9.
                If datetoday.Date >= dd.Date Then

                    'check if may isang pangalawang lease
                    If Val(DatabaseModule.QueryString(StringTable.GetString2(250520) & getid & StringTable.GetString2(250524))) > 1 Then
                        zedge = True
                    Else
                        zedge = False
                    End If

                    ' A count above 1 leads to the detail path. A count of 0 or 1, or non-numeric
                    ' text that Val turns into 0, takes the scalar path below.
                    If zedge = True Then

                        ' Both sides pass through FormatDate before >=, so this compares strings,
                        ' and the outcome follows the character order of FormatDate's output. The
                        ' inner query's range runs from the day before dd to Now.
                        If DateFormatting.FormatDate(DatabaseModule.QueryString(StringTable.GetString2(250528) & DateFormatting.FormatDateRange(dd.Date.AddDays(-1), Now) & _
                                StringTable.GetString2(250532) & getid & StringTable.GetString2(250536) & DateFormatting.FormatDate(dd.Date, False, True, True) & _
                                StringTable.GetString2(250540)), False, True, True) >= DateFormatting.FormatDate(dd.Date, False, True, True) Then

                            ' A positive count selects per-row summing; otherwise the amounts come
                            ' from two scalar queries, each capped by a day limit.
                            If Val(DatabaseModule.QueryString(StringTable.GetString2(250544) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250548))) > 0 Then
                                Dim dtotal As New DataTable
                                cond = StringTable.GetString2(250552) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250556)
                                ' Replaces the shared AppState.SqlAdapter with this query's
                                ' adapter.
                                AppState.SqlAdapter = New SqlClient.SqlDataAdapter(cond, AppState.DbConnection)
                                AppState.SqlAdapter.Fill(dtotal)

                                ' Both amounts are zeroed before the loop, so the loop does not
                                ' add to whatever value the caller passed in.
                                amountnotrequired = 0
                                amountrequired = 0
                                ' Rows whose threshold column is at least the day difference go to
                                ' amountnotrequired. The rest count toward amountrequired only
                                ' when their frequency column equals Quarterly. With a difference
                                ' of -9, a row with threshold 0 goes to amountnotrequired, and a
                                ' Quarterly row with threshold -10 goes to amountrequired. The +=
                                ' on row values is late-bound.
                                For i = 0 To dtotal.Rows.Count - 1
                                    If DateDiff(DateInterval.Day, datetoday.Date, dd.Date) <= dtotal.Rows(i)(StringTable.GetString2(250560)) Then
                                        amountnotrequired += dtotal.Rows(i)(StringTable.GetString2(250564))
                                    ElseIf dtotal.Rows(i)(StringTable.GetString2(250568)) = gEnumTaxFrequency.Quarterly Then
                                        amountrequired += dtotal.Rows(i)(StringTable.GetString2(250572))
                                    End If
                                Next

                            Else
                                ' Each amount is read and then zeroed when the day difference
                                ' exceeds AppState.ScanCount or AppState.FailCount respectively.
                                ' For example, a difference of 45 with ScanCount 30 gives
                                ' amountnotrequired 0. Val makes a non-numeric result 0.
                                amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250576) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250580)))
                                If DateDiff(DateInterval.Day, datetoday.Date, dd.Date) > AppState.ScanCount Then
                                    amountnotrequired = 0
                                End If

                                amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250584) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250588)))
                                If DateDiff(DateInterval.Day, datetoday.Date, dd.Date) > AppState.FailCount Then
                                    amountrequired = 0
                                End If
                            End If

                        Else
                            ' When the formatted-date test fails, both amounts come from
                            ' key-filtered scalar queries and the method ends early.
                            amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250592) & getid & StringTable.GetString2(250596)))
                            amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250600) & getid & StringTable.GetString2(250604)))
                            Return
                        End If

                    Else
                        ' Count of 1 or less: two key-filtered scalar queries, then an early
                        ' return.
                        amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250608) & getid & StringTable.GetString2(250612)))
                        amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250616) & getid & StringTable.GetString2(250620)))
                        Return
                    End If

                ElseIf datetoday.Date < dd.Date Then

                    'check if may isang pangalawang lease
                    If Val(DatabaseModule.QueryString(StringTable.GetString2(250624) & getid & StringTable.GetString2(250628) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250632))) > 1 Then
                        zedge = True
                    Else
                        zedge = False
                    End If

                    ' Same structure as the on-or-after case, except that the count query also
                    ' takes dd and the detail loop below uses the opposite threshold test.
                    If zedge = True Then

                        If DateFormatting.FormatDate(DatabaseModule.QueryString(StringTable.GetString2(250636) & DateFormatting.FormatDateRange(dd.Date.AddDays(-1), Now) & _
                                StringTable.GetString2(250640) & getid & StringTable.GetString2(250644) & DateFormatting.FormatDate(dd.Date, False, True, True) & _
                                StringTable.GetString2(250648)), False, True, True) >= DateFormatting.FormatDate(dd.Date, False, True, True) Then

                            If Val(DatabaseModule.QueryString(StringTable.GetString2(250652) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250656))) > 0 Then
                                Dim dtotal As New DataTable
                                ' This detail query splices a literal 0 between its fragments,
                                ' which the on-or-after query for units does not.
                                cond = StringTable.GetString2(250660) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250664) & 0 & StringTable.GetString2(250668)
                                AppState.SqlAdapter = New SqlClient.SqlDataAdapter(cond, AppState.DbConnection)
                                AppState.SqlAdapter.Fill(dtotal)

                                amountnotrequired = 0
                                amountrequired = 0
                                ' The day difference is positive here. A row counts only when the
                                ' difference is at least its threshold; then Monthly rows add to
                                ' amountnotrequired, Quarterly rows add to amountrequired, and
                                ' rows of any other frequency add nothing. A difference of 30 with
                                ' threshold 30 counts, while threshold 31 does not.
                                For i = 0 To dtotal.Rows.Count - 1
                                    If DateDiff(DateInterval.Day, datetoday.Date, dd.Date) >= dtotal.Rows(i)(StringTable.GetString2(250672)) Then
                                        If dtotal.Rows(i)(StringTable.GetString2(250676)) = gEnumTaxFrequency.Monthly Then
                                            amountnotrequired += dtotal.Rows(i)(StringTable.GetString2(250680))
                                        ElseIf dtotal.Rows(i)(StringTable.GetString2(250684)) = gEnumTaxFrequency.Quarterly Then
                                            amountrequired += dtotal.Rows(i)(StringTable.GetString2(250688))
                                        End If
                                    End If
                                Next
                            Else
                                amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250692) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250696)))
                                If DateDiff(DateInterval.Day, datetoday.Date, dd.Date) > AppState.ScanCount Then
                                    amountnotrequired = 0
                                End If

                                amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250700) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250704)))
                                If DateDiff(DateInterval.Day, datetoday.Date, dd.Date) > AppState.FailCount Then
                                    amountrequired = 0
                                End If
                            End If

                        Else
                            amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250708) & getid & StringTable.GetString2(250712)))
                            amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250716) & getid & StringTable.GetString2(250720)))
                            Return
                        End If

                    Else
                        ' Here the count query and the first amount also take dd, while the second
                        ' amount filters by key only.
                        amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250724) & getid & StringTable.GetString2(250728) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250732)))
                        amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250736) & getid & StringTable.GetString2(250740)))
                        Return
                    End If

                End If

            ElseIf io = 2 Then 'for building
                ' The building case repeats the unit logic, with its own string-table fragments
                ' for each query.
                datetoday = DatabaseModule.QueryString(StringTable.GetString2(250744) & getid & "")
                lastamount = DatabaseModule.QueryString(StringTable.GetString2(250748) & getid & StringTable.GetString2(250752))

                If datetoday.Date >= dd.Date Then

                    'check if may isang pangalawang lease
                    If Val(DatabaseModule.QueryString(StringTable.GetString2(250756) & getid & StringTable.GetString2(250760))) > 1 Then
                        zedge = True
                    Else
                        zedge = False
                    End If

                    If zedge = True Then

                        If DateFormatting.FormatDate(DatabaseModule.QueryString(StringTable.GetString2(250764) & DateFormatting.FormatDateRange(dd.Date.AddDays(-1), Now) & _
                                StringTable.GetString2(250768) & getid & StringTable.GetString2(250772) & DateFormatting.FormatDate(dd.Date, False, True, True) & _
                                StringTable.GetString2(250776)), False, True, True) >= DateFormatting.FormatDate(dd.Date, False, True, True) Then

                            If Val(DatabaseModule.QueryString(StringTable.GetString2(250780) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250784))) > 0 Then
                                Dim dtotal As New DataTable
                                cond = StringTable.GetString2(250788) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250792)
                                AppState.SqlAdapter = New SqlClient.SqlDataAdapter(cond, AppState.DbConnection)
                                AppState.SqlAdapter.Fill(dtotal)

                                amountnotrequired = 0
                                amountrequired = 0
                                For i = 0 To dtotal.Rows.Count - 1
                                    ' Same test as the unit on-or-after loop: threshold at least
                                    ' the zero-or-negative difference goes to amountnotrequired,
                                    ' otherwise only Quarterly rows go to amountrequired.
                                    If DateDiff(DateInterval.Day, datetoday.Date, dd.Date) <= dtotal.Rows(i)(StringTable.GetString2(250796)) Then
                                        amountnotrequired += dtotal.Rows(i)(StringTable.GetString2(250800))
                                    ElseIf dtotal.Rows(i)(StringTable.GetString2(250804)) = gEnumTaxFrequency.Quarterly Then
                                        amountrequired += dtotal.Rows(i)(StringTable.GetString2(250808))
                                    End If
                                Next

                            Else
                                amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250812) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250816)))
                                If DateDiff(DateInterval.Day, datetoday.Date, dd.Date) > AppState.ScanCount Then
                                    amountnotrequired = 0
                                End If

                                amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250820) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250824)))
                                If DateDiff(DateInterval.Day, datetoday.Date, dd.Date) > AppState.FailCount Then
                                    amountrequired = 0
                                End If
                            End If

                        Else
                            amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250828) & getid & StringTable.GetString2(250832)))
                            amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250836) & getid & StringTable.GetString2(250840)))
                            Return
                        End If

                    Else
                        amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250844) & getid & StringTable.GetString2(250848)))
                        amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250852) & getid & StringTable.GetString2(250856)))
                        Return
                    End If

                ElseIf datetoday.Date < dd.Date Then

                    'check if may isang pangalawang lease
                    If Val(DatabaseModule.QueryString(StringTable.GetString2(250860) & getid & StringTable.GetString2(250864) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250868))) > 1 Then
                        zedge = True
                    Else
                        zedge = False
                    End If

                    ' For buildings whose reference date is before dd, only the count-of-1-or-less
                    ' path assigns anything. When the count exceeds 1, both amounts keep the
                    ' values the caller passed in, and only lastamount has changed.
                    If zedge = False Then
                        amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250872) & getid & StringTable.GetString2(250876) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250880)))
                        amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250884) & getid & StringTable.GetString2(250888)))
                        Return
                    End If

                End If

            Else
                ' The company case, reached for any io other than 1 or 2, follows the unit logic
                ' with its own fragments.
                datetoday = DatabaseModule.QueryString(StringTable.GetString2(250892) & getid & "")
                lastamount = DatabaseModule.QueryString(StringTable.GetString2(250896) & getid & StringTable.GetString2(250900))

                If datetoday.Date >= dd.Date Then

                    'check if may isang pangalawang lease
                    If Val(DatabaseModule.QueryString(StringTable.GetString2(250904) & getid & StringTable.GetString2(250908))) > 1 Then
                        zedge = True
                    Else
                        zedge = False
                    End If

                    If zedge = True Then

                        If DateFormatting.FormatDate(DatabaseModule.QueryString(StringTable.GetString2(250912) & DateFormatting.FormatDateRange(dd.Date.AddDays(-1), Now) & _
                                StringTable.GetString2(250916) & getid & StringTable.GetString2(250920) & DateFormatting.FormatDate(dd.Date, False, True, True) & _
                                StringTable.GetString2(250924)), False, True, True) >= DateFormatting.FormatDate(dd.Date, False, True, True) Then

                            If Val(DatabaseModule.QueryString(StringTable.GetString2(250928) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250932))) > 0 Then
                                Dim dtotal As New DataTable
                                ' Like the unit before-dd query, this detail query splices a
                                ' literal 0 between its fragments.
                                cond = StringTable.GetString2(250936) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250940) & 0 & StringTable.GetString2(250944)
                                AppState.SqlAdapter = New SqlClient.SqlDataAdapter(cond, AppState.DbConnection)
                                AppState.SqlAdapter.Fill(dtotal)

                                amountnotrequired = 0
                                amountrequired = 0
                                For i = 0 To dtotal.Rows.Count - 1
                                    ' Same test as the unit before-dd loop: the difference must
                                    ' reach the row's threshold, then Monthly rows go to
                                    ' amountnotrequired and Quarterly rows to amountrequired.
                                    If DateDiff(DateInterval.Day, datetoday.Date, dd.Date) >= dtotal.Rows(i)(StringTable.GetString2(250948)) Then
                                        If dtotal.Rows(i)(StringTable.GetString2(250952)) = gEnumTaxFrequency.Monthly Then
                                            amountnotrequired += dtotal.Rows(i)(StringTable.GetString2(250956))
                                        ElseIf dtotal.Rows(i)(StringTable.GetString2(250960)) = gEnumTaxFrequency.Quarterly Then
                                            amountrequired += dtotal.Rows(i)(StringTable.GetString2(250964))
                                        End If
                                    End If
                                Next
                            Else
                                amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250968) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250972)))
                                If DateDiff(DateInterval.Day, datetoday.Date, dd.Date) > AppState.ScanCount Then
                                    amountnotrequired = 0
                                End If

                                amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250976) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(250980)))
                                If DateDiff(DateInterval.Day, datetoday.Date, dd.Date) > AppState.FailCount Then
                                    amountrequired = 0
                                End If
                            End If

                        Else
                            amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250984) & getid & StringTable.GetString2(250988)))
                            amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(250992) & getid & StringTable.GetString2(250996)))
                            Return
                        End If

                    Else
                        amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(251000) & getid & StringTable.GetString2(251004)))
                        amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(251008) & getid & StringTable.GetString2(251012)))
                        Return
                    End If

                ElseIf datetoday.Date < dd.Date Then

                    'check if may isang pangalawang lease
                    If Val(DatabaseModule.QueryString(StringTable.GetString2(251016) & getid & StringTable.GetString2(251020) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(251024))) > 1 Then
                        zedge = True
                    Else
                        zedge = False
                    End If

                    ' As for buildings, a count above 1 here assigns nothing, so both amounts keep
                    ' the caller's values and only lastamount has been set.
                    If zedge = False Then
                        amountnotrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(251028) & getid & StringTable.GetString2(251032) & DateFormatting.FormatDate(dd.Date, False, True, True) & StringTable.GetString2(251036)))
                        amountrequired = Val(DatabaseModule.QueryString(StringTable.GetString2(251040) & getid & StringTable.GetString2(251044)))
                        Return
                    End If

                End If
            End If

        Catch ex As Exception
            ' Reports the error with getid so the message identifies the key. ByRef outputs
            ' assigned before the failure keep those values, because nothing resets them.
            AppState.HandleError("getMonitoring", ex.Message, getid)
        End Try

    End Sub
End Class
