' Computes daily unit counts and money totals for the activity report by running SQL queries
' against the shared AppState.DbConnection, with each query's text and parameter names taken from
' Resources2.StringTable. A query is narrowed to a single filter id only when filterId is greater
' than zero, and many branches compare the report date with AppState.ReferenceDate to choose
' between queries or to recompute tax amounts. The count helpers each return one scalar and report
' failures through AppState.HandleError with _errorPrefix, returning 0 or a partial value instead
' of throwing. CalculateTotals combines LoadCalculatedTotals, LoadAdjustmentTotals and a further
' CalculateTotals call into three Double totals. Both loaders walk unit rows while opening a
' second reader per unit, and CloseReader releases every reader afterwards.
Partial Public Class DailyActivityReport
#Region "Private variables"

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Runs up to three scalar queries for AppState.ReferenceDate on one command: a first count, a
    ''' remaining count, and a count of units in the approved or unapproved status. When the
    ''' remaining count is positive, the result is remaining minus the other two, floored at zero.
    ''' Otherwise defaultCount is returned unchanged.
    ''' </summary>
    Private Function CountRemainingUnits(ByVal filterId As Integer, ByVal defaultCount As Integer) As Integer
        Dim command As SqlClient.SqlCommand
        Dim result As Integer
        Dim firstCount As Integer
        Dim remaining As Integer
        Dim statusCount As Integer
        Dim sql As String

        sql = ""
        remaining = 0
        statusCount = 0
        firstCount = 0

        command = Nothing
        Try
            ' For each query, a positive filterId appends an extra fragment to the text, and the
            ' matching filter parameter is added only in that case, so the text and the parameter
            ' list stay in step.
            sql = Resources2.StringTable.GetString2(19984)

            If (filterId > 0) Then
                sql += Resources2.StringTable.GetString2(19988)
            End If

            ' A single command object serves all three queries, and each block clears its
            ' parameters first so that values from the previous query are not sent again.
            command = New SqlClient.SqlCommand

            With command
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(19992), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))

                If (filterId > 0) Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(19996), filterId)
                End If

                ' ExecuteScalar returns Object and is converted implicitly to Integer. A database
                ' NULL cannot be converted, so it raises an exception that lands in the Catch
                ' block.
                firstCount = .ExecuteScalar()
            End With

            sql = Resources2.StringTable.GetString2(20000)

            If (filterId > 0) Then
                sql += Resources2.StringTable.GetString2(20004)
            End If

            With command
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(20008), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))

                If (filterId > 0) Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(20012), filterId)
                End If

                remaining = .ExecuteScalar()
            End With

            ' A non-positive remaining count skips the status query entirely, and firstCount then
            ' has no effect on the result.
            If (remaining > 0) Then
                sql = Resources2.StringTable.GetString2(20016)

                If (filterId > 0) Then
                    sql += Resources2.StringTable.GetString2(20020)
                End If

                With command
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Connection = AppState.DbConnection

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(20024), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                    ' Both status values are bound as separate parameters, so the status query
                    ' counts units in either state.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(20028), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.ctApproved)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(20032), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.ctUnapproved)

                    If (filterId > 0) Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(20036), filterId)
                    End If

                    statusCount = .ExecuteScalar()
                End With

                ' Example: remaining 10, statusCount 3 and firstCount 4 give 3. Remaining 5,
                ' statusCount 4 and firstCount 3 give -2, which the next check raises to 0.
                remaining = remaining - statusCount - firstCount

                If (remaining < 0) Then
                    remaining = 0
                End If
            Else
                ' defaultCount is returned as given, so the caller decides the fallback when the
                ' remaining query yields zero or less.
                remaining = defaultCount
            End If

            result = remaining
        Catch ex As Exception
            ' The result on failure is whatever remaining held at that moment. That is 0 before
            ' the second query, or the raw, unsubtracted remaining count if a later step fails.
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(20040), ex.ToString(), sql)

            result = remaining
        Finally
            command = Nothing
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Reads a single value through DatabaseModule.QueryString, using one query for a positive
    ''' filterId and another for everything else, and returns 0 after reporting any failure.
    ''' </summary>
    Private Function ReadConfiguredValue(ByVal filterId As Integer) As Integer

        Dim value As Integer

        Dim sql As String = ""

        Try
            If (filterId > 0) Then
                ' filterId is placed straight into the SQL text rather than bound as a parameter.
                ' Because it is an Integer, only its digits can reach the statement.
                sql = Resources2.StringTable.GetString2(20044) & filterId & ""
            Else
                sql = Resources2.StringTable.GetString2(20048)
            End If

            ' Val parses the leading numeric part of the returned text and yields 0 when there is
            ' none. The Double it returns is then rounded into the Integer.
            value = Val(DatabaseModule.QueryString(sql))

            ReadConfiguredValue = value
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(20052), ex.Message, "")

            ReadConfiguredValue = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns one scalar for reportDate through DatabaseModule.ExecuteScalarString, choosing the
    ''' filtered or unfiltered query text. Any failure is reported and turned into 0.
    ''' </summary>
    Private Function ComputeDailyFigure(ByVal reportDate As DateTime, ByVal filterId As Integer) As Integer

        ' The dictionary holds strings, so the literal 6 and filterId are converted to their text
        ' form when they are added.
        Dim parameters As New Dictionary(Of String, String)
        Dim value As Integer

        Try
            Dim sql As String

            If (filterId > 0) Then
                sql = Resources2.StringTable.GetString2(20056)
            Else
                sql = Resources2.StringTable.GetString2(20060)
            End If

            parameters.Add(Resources2.StringTable.GetString2(20064), 6)
            parameters.Add(Resources2.StringTable.GetString2(20068), DateFormatting.FormatDate(reportDate, False, True, True))

            If (filterId > 0) Then
                parameters.Add(Resources2.StringTable.GetString2(20072), filterId)
            End If

            ' Val returns a Double, and assigning it to an Integer rounds to the nearest whole
            ' number with ties going to even. For example, "12.5" becomes 12 and "13.5" becomes
            ' 14.
            value = Val(DatabaseModule.ExecuteScalarString(sql, parameters))

            ComputeDailyFigure = value
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(20076), ex.Message, "")

            ComputeDailyFigure = 0
        End Try

    End Function

    ''' <summary>
    ''' Builds one of four SQL statements, picked by whether filterId is positive and whether
    ''' reportDate falls on or after AppState.ReferenceDate, and runs it. Depending on the
    ''' AppState.IsPageNumbered and AppState.IsFooterRepeated flags, it then adds the scalars of up
    ''' to two further queries. Any failure along the way makes the whole result 0, even if earlier
    ''' queries had already succeeded.
    ''' </summary>
    Private Function ComputeAdjustedTotal(ByVal reportDate As DateTime, ByVal filterId As Integer) As Integer

        Dim parameters As New Dictionary(Of String, String)
        Dim total As Integer

        Try
            Dim sql As String

            If (filterId > 0) Then
                ' Report dates on or after the reference day use a base query chosen by
                ' AppState.IsMapVisible. Earlier dates use a fixed chain of fragments instead.
                If (reportDate.Date >= AppState.ReferenceDate.Date) Then
                    If (AppState.IsMapVisible = False) Then
                        sql = Resources2.StringTable.GetString2(20080)
                    Else
                        sql = Resources2.StringTable.GetString2(20084)
                    End If

                    ' This compares the formatted date strings, not the DateTime values, so the
                    ' extra fragment depends on how FormatDate's output sorts as text.
                    If (DateFormatting.FormatDate(reportDate, False, True, True) >= DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then
                        sql += Resources2.StringTable.GetString2(20088)
                    End If

                    sql += Resources2.StringTable.GetString2(20092)
                    ' In this branch filterId is written into the SQL text and is also bound as a
                    ' parameter further down.
                    sql += Resources2.StringTable.GetString2(20096) & filterId & Resources2.StringTable.GetString2(20100)
                    sql += Resources2.StringTable.GetString2(20104)
                    sql += Resources2.StringTable.GetString2(20108)

                    ' The assembled fragments are wrapped in a leading and a trailing piece, so
                    ' the final statement is prefix, body, then suffix.
                    sql = Resources2.StringTable.GetString2(20112) & sql & Resources2.StringTable.GetString2(20116)
                Else
                    sql = Resources2.StringTable.GetString2(20120)

                    sql += Resources2.StringTable.GetString2(20124)
                    sql += Resources2.StringTable.GetString2(20128) & filterId & Resources2.StringTable.GetString2(20132)
                    sql += Resources2.StringTable.GetString2(20136)
                    sql += Resources2.StringTable.GetString2(20140)

                    sql = Resources2.StringTable.GetString2(20144) & sql & Resources2.StringTable.GetString2(20148)
                End If
            Else
                If (reportDate.Date >= AppState.ReferenceDate.Date) Then
                    If (AppState.IsMapVisible = False) Then
                        sql = Resources2.StringTable.GetString2(20152)
                    Else
                        sql = Resources2.StringTable.GetString2(20156)
                    End If

                    If (DateFormatting.FormatDate(reportDate, False, True, True) >= DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then
                        sql += Resources2.StringTable.GetString2(20160)
                    End If

                    sql += Resources2.StringTable.GetString2(20164)
                    sql += Resources2.StringTable.GetString2(20168)
                    sql += Resources2.StringTable.GetString2(20172)
                    sql += Resources2.StringTable.GetString2(20176)

                    sql = Resources2.StringTable.GetString2(20180) & sql & Resources2.StringTable.GetString2(20184)
                Else
                    sql = Resources2.StringTable.GetString2(20188)

                    sql += Resources2.StringTable.GetString2(20192)
                    sql += Resources2.StringTable.GetString2(20196)
                    sql += Resources2.StringTable.GetString2(20200)
                    sql += Resources2.StringTable.GetString2(20204)

                    sql = Resources2.StringTable.GetString2(20208) & sql & Resources2.StringTable.GetString2(20212)
                End If
            End If

            ' Both the report date and the reference date are bound for every one of the four
            ' statements, whichever branch built the text.
            parameters.Add(Resources2.StringTable.GetString2(20216), DateFormatting.FormatDate(reportDate, False, True, True))
            parameters.Add(Resources2.StringTable.GetString2(20220), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))

            If (filterId > 0) Then
                parameters.Add(Resources2.StringTable.GetString2(20224), filterId)
            End If

            total = Val(DatabaseModule.ExecuteScalarString(sql, parameters))

            ' When AppState.IsPageNumbered is False, a second query runs with the literal 5 as one
            ' of its parameters, and its scalar is added to the total.
            If (AppState.IsPageNumbered = False) Then
                sql = Resources2.StringTable.GetString2(20228)

                If (filterId > 0) Then
                    sql += Resources2.StringTable.GetString2(20232)
                End If

                sql += Resources2.StringTable.GetString2(20236)

                ' The dictionary is cleared and refilled, because the follow-up query uses its own
                ' parameter names and values.
                parameters.Clear()
                parameters.Add(Resources2.StringTable.GetString2(20240), DateFormatting.FormatDate(reportDate, False, True, True))
                parameters.Add(Resources2.StringTable.GetString2(20244), 5)

                If (filterId > 0) Then
                    parameters.Add(Resources2.StringTable.GetString2(20248), filterId)
                End If

                total = total + Val(DatabaseModule.ExecuteScalarString(sql, parameters))
            End If

            ' The same pattern applies to AppState.IsFooterRepeated: when it is False, a further
            ' query with the literal 4 is run and added. Both flags being False therefore adds two
            ' extra scalars.
            If (AppState.IsFooterRepeated = False) Then
                sql = Resources2.StringTable.GetString2(20252)

                If (filterId > 0) Then
                    sql += Resources2.StringTable.GetString2(20256)
                End If

                sql += Resources2.StringTable.GetString2(20260)

                parameters.Clear()
                parameters.Add(Resources2.StringTable.GetString2(20264), DateFormatting.FormatDate(reportDate, False, True, True))
                parameters.Add(Resources2.StringTable.GetString2(20268), 4)

                If (filterId > 0) Then
                    parameters.Add(Resources2.StringTable.GetString2(20272), filterId)
                End If

                total = total + Val(DatabaseModule.ExecuteScalarString(sql, parameters))
            End If

            ComputeAdjustedTotal = total
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(20276), ex.Message, "")

            ComputeAdjustedTotal = 0
        Finally
            parameters = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns one scalar for reportDate, optionally narrowed by filterId. The query text is built
    ''' from two string-table fragments for each case, and any failure yields 0.
    ''' </summary>
    Private Function ComputeBasicTotal(ByVal reportDate As DateTime, ByVal filterId As Integer) As Integer

        Dim sql As String = ""
        Dim parameters As New Dictionary(Of String, String)
        Dim total As Integer

        Try
            If (filterId > 0) Then
                sql = Resources2.StringTable.GetString2(20280)
                sql += Resources2.StringTable.GetString2(20284)
            Else
                sql = Resources2.StringTable.GetString2(20288)
                sql += Resources2.StringTable.GetString2(20292)
            End If

            parameters.Add(Resources2.StringTable.GetString2(20296), DateFormatting.FormatDate(reportDate, False, True, True))

            If (filterId > 0) Then
                parameters.Add(Resources2.StringTable.GetString2(20300), filterId)
            End If

            total = Val(DatabaseModule.ExecuteScalarString(sql, parameters))

            ComputeBasicTotal = total
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(20304), ex.Message, "")

            ComputeBasicTotal = 0
        Finally
            parameters = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns one scalar, choosing the query text by filterId and by whether reportDate formats to
    ''' the same text as AppState.ReferenceDate.
    ''' </summary>
    Private Function ComputeStatusTotal(ByVal reportDate As DateTime, ByVal filterId As Integer) As Integer
        Dim parameters As New Dictionary(Of String, String)
        Dim total As Integer

        Try
            Dim sql As String

            If (filterId > 0) Then
                ' Equal formatted strings select the same-day query. Any other date, earlier or
                ' later, selects the alternative query.
                If (DateFormatting.FormatDate(reportDate, False, True, True) = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then
                    sql = Resources2.StringTable.GetString2(20308)
                Else
                    sql = Resources2.StringTable.GetString2(20312)
                End If

                sql += Resources2.StringTable.GetString2(20316)
                sql += Resources2.StringTable.GetString2(20320)
            Else
                If (DateFormatting.FormatDate(reportDate, False, True, True) = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then
                    sql = Resources2.StringTable.GetString2(20324)
                Else
                    sql = Resources2.StringTable.GetString2(20328)
                End If

                sql += Resources2.StringTable.GetString2(20332)
                sql += Resources2.StringTable.GetString2(20336)
            End If

            parameters.Add(Resources2.StringTable.GetString2(20340), DateFormatting.FormatDate(reportDate, False, True, True))
            parameters.Add(Resources2.StringTable.GetString2(20344), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))

            If (filterId > 0) Then
                parameters.Add(Resources2.StringTable.GetString2(20348), filterId)
            End If

            total = Val(DatabaseModule.ExecuteScalarString(sql, parameters))

            ComputeStatusTotal = total
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(20352), ex.Message, "")

            ComputeStatusTotal = 0
        Finally
            parameters = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills the three ByRef totals from calculated figures and, unless calculatedOnly is True,
    ''' from adjustment figures and a further CalculateTotals call. The matching parts are summed
    ''' and each sum is passed through AppState.AmountFormat.
    ''' </summary>
    Private Sub CalculateTotals(ByVal reportDate As DateTime, ByVal filterId As Integer, ByRef baseTotal As Double, ByRef adjustedTotal As Double, ByRef historicalTotal As Double, ByVal calculatedOnly As Boolean)
        Dim otherHistorical As Double
        Dim otherBase As Double
        Dim otherAdjusted As Double

        Dim calculatedHistorical As Double
        Dim calculatedBase As Double
        Dim calculatedAdjusted As Double
        Dim adjustmentHistorical As Double
        Dim adjustmentBase As Double
        Dim adjustmentAdjusted As Double

        Try
            ' Any exception inside LoadCalculatedTotals is handled there, so execution continues
            ' here with whatever values it managed to set.
            LoadCalculatedTotals(reportDate, calculatedBase, calculatedAdjusted, calculatedHistorical, filterId)

            ' With calculatedOnly True, the adjustment and other locals stay at 0 and add nothing
            ' to the sums.
            If (calculatedOnly = False) Then
                LoadAdjustmentTotals(reportDate, adjustmentBase, adjustmentAdjusted, adjustmentHistorical, filterId)

                ' The values returned by this call fill the other* locals, which form the third
                ' part of each sum.
                CalculateTotals(reportDate, otherBase, otherAdjusted, otherHistorical, filterId)
            End If

            ' The sum is passed through Format with the pattern in AppState.AmountFormat and
            ' converted back to Double. Each total keeps only the precision that pattern
            ' produces.
            baseTotal = Format(calculatedBase + adjustmentBase + otherBase, AppState.AmountFormat)
            adjustedTotal = Format(calculatedAdjusted + adjustmentAdjusted + otherAdjusted, AppState.AmountFormat)
            historicalTotal = Format(calculatedHistorical + adjustmentHistorical + otherHistorical, AppState.AmountFormat)
        Catch ex As Exception
            ' If an exception reaches this point before the assignments, the ByRef totals keep the
            ' values the caller passed in.
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(20356), ex.Message, "")
        End Try
    End Sub

    Private Sub LoadCalculatedTotals(ByVal reportDate As DateTime, ByRef baseTotal As Double, ByRef adjustedTotal As Double, ByRef historicalTotal As Double, ByVal filterId As Integer)
        ' A separate command is used for the per-unit detail query, so the unit reader opened on
        ' the main command stays open while the details are read.
        Dim detailCommand As New SqlClient.SqlCommand
        Dim command As SqlClient.SqlCommand = Nothing
        Dim unitAmount As Double
        Dim summaryFirst As Double
        Dim summarySecond As Double

        Dim detailReader As SqlClient.SqlDataReader = Nothing
        Dim unitReader As SqlClient.SqlDataReader = Nothing
        Dim summaryReader As SqlClient.SqlDataReader = Nothing

        Try
            Dim unitDate As DateTime

            Dim unitId As Integer

            Dim sql As String

            Dim rate As Double
            Dim fixedAmount As Double
            Dim extraAmount As Double

            Dim taxBuilder As TaxReportBuilder

            sql = Resources2.StringTable.GetString2(20360)

            command = New SqlClient.SqlCommand

            With command
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql

                ' The summary query is bound to the earlier of reportDate and the reference date.
                ' Example: with a reference date of the 10th, a report date of the 8th binds the
                ' 8th, while the 12th binds the 10th.
                If (reportDate.Date < AppState.ReferenceDate.Date) Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(20364), DateFormatting.FormatDate(reportDate, False, True, True))
                Else
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(20368), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                End If

                summaryReader = .ExecuteReader()
            End With

            If (summaryReader.HasRows = True) Then
                summaryReader.Read()
                summaryFirst = summaryReader(Resources2.StringTable.GetString2(20372))
                summarySecond = summaryReader(Resources2.StringTable.GetString2(20376))
            End If

            ' The summary reader must be closed before the unit query opens another reader on the
            ' same shared connection.
            summaryReader.Close()

            ' The formatted text of the two dates, compared as strings, together with filterId,
            ' picks one of four unit queries.
            If (DateFormatting.FormatDate(reportDate, False, True, True) <= DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then
                If (filterId > 0) Then
                    sql = Resources2.StringTable.GetString2(20380)
                Else
                    sql = Resources2.StringTable.GetString2(20384)
                End If
            Else
                If (filterId > 0) Then
                    sql = Resources2.StringTable.GetString2(20388)
                Else
                    sql = Resources2.StringTable.GetString2(20392)
                End If
            End If

            command = New SqlClient.SqlCommand

            With command
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(20396), DateFormatting.FormatDate(reportDate, False, True, True))

                If (filterId > 0) Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(20400), filterId)
                End If

                unitReader = .ExecuteReader()
            End With

            ' The totals are zeroed only when units exist. With no rows, the ByRef arguments keep
            ' the values the caller passed in.
            If (unitReader.HasRows = True) Then
                baseTotal = 0
                adjustedTotal = 0
                historicalTotal = 0

                ' For each unit row, the code reads the id and amount, adds a formatted historical
                ' figure from the detail query, adds the base column, and adds either the read
                ' amount or a recomputed tax amount to the adjusted total.
                While (unitReader.Read() = True)
                    unitAmount = 0

                    unitId = unitReader(Resources2.StringTable.GetString2(20404))
                    unitDate = unitReader(Resources2.StringTable.GetString2(20408))
                    unitAmount += Val(unitReader(Resources2.StringTable.GetString2(20412)))

                    sql = Resources2.StringTable.GetString2(20416)

                    With detailCommand
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = sql

                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(20420), DateFormatting.FormatDate(reportDate, False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(20424), unitId)

                        ' The detail reader opens while the unit reader is still open on
                        ' AppState.DbConnection, which SqlClient allows only when the connection
                        ' permits multiple active result sets.
                        detailReader = .ExecuteReader()
                    End With

                    If (detailReader.HasRows = True) Then
                        detailReader.Read()
                        ' Each unit's historical value is formatted with AppState.AmountFormat and
                        ' converted back before it is added, so rounding is applied per row rather
                        ' than once at the end.
                        historicalTotal += Format(detailReader(Resources2.StringTable.GetString2(20428)), AppState.AmountFormat)
                    End If

                    detailReader.Close()

                    baseTotal += Val(unitReader(Resources2.StringTable.GetString2(20432)))

                    ' For report dates up to the reference date, the adjusted amount stays the
                    ' column value already read. Only later dates are recomputed through
                    ' TaxReportBuilder.
                    If (DateFormatting.FormatDate(reportDate, False, True, True) <= DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then
                    Else
                        taxBuilder = New TaxReportBuilder

                        unitAmount = 0

                        rate = 0
                        fixedAmount = 0
                        extraAmount = 0

                        ' rate, fixedAmount and extraAmount are reset just before this call, so
                        ' values from the previous unit cannot carry into this one.
                        taxBuilder.CalculateTaxAmounts(unitId, 1, rate, fixedAmount, extraAmount, reportDate)

                        ' Example: a column value of 200 with rate 10, fixedAmount 5 and
                        ' extraAmount 2 gives 200 * 10 / 100 + 5 + 2 = 27.
                        unitAmount = Val(unitReader(Resources2.StringTable.GetString2(20436))) * rate / 100 + fixedAmount + extraAmount
                    End If

                    adjustedTotal += unitAmount
                End While
            End If

            unitReader.Close()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(20440), ex.Message, "")
        Finally
            ' The readers are closed in the Finally block as well, so an exception in the middle
            ' of the loop still releases any reader left open.
            CloseReader(detailReader)
            CloseReader(unitReader)
            CloseReader(summaryReader)
            summaryReader = Nothing
            unitReader = Nothing
            detailReader = Nothing

            If (IsNothing(command) = False) Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors LoadCalculatedTotals for adjustment rows: a summary query, then a unit query bound
    ''' to both reportDate and the reference date, with a detail query per unit. Tax recomputation
    ''' uses 2 instead of 1 as the second argument of CalculateTaxAmounts.
    ''' </summary>
    Private Sub LoadAdjustmentTotals(ByVal reportDate As DateTime, ByRef baseTotal As Double, ByRef adjustedTotal As Double, ByRef historicalTotal As Double, ByVal filterId As Integer)

        Dim command As SqlClient.SqlCommand = Nothing

        Dim detailCommand As New SqlClient.SqlCommand

        Dim detailReader As SqlClient.SqlDataReader = Nothing
        Dim unitReader As SqlClient.SqlDataReader = Nothing
        Dim summaryReader As SqlClient.SqlDataReader = Nothing

        Try
            Dim unitDate As DateTime

            Dim rate As Double
            Dim fixedAmount As Double
            Dim unitAmount As Double
            Dim extraAmount As Double
            Dim summaryValue As Double

            Dim unitId As Integer

            Dim sql As String
            Dim taxBuilder As TaxReportBuilder

            ' The inner Try reports errors through AppState.HandleError, while the outer Finally
            ' block always releases the readers and clears the command.
            Try
                sql = Resources2.StringTable.GetString2(20444)
                command = New SqlClient.SqlCommand

                With command
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql

                    If (reportDate.Date < AppState.ReferenceDate.Date) Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(20448), DateFormatting.FormatDate(reportDate, False, True, True))
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(20452), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                    End If

                    summaryReader = .ExecuteReader()
                End With

                If (summaryReader.HasRows = True) Then
                    summaryReader.Read()
                    summaryValue = summaryReader(Resources2.StringTable.GetString2(20456))
                End If

                summaryReader.Close()

                If (filterId > 0) Then
                    sql = Resources2.StringTable.GetString2(20460)
                Else
                    sql = Resources2.StringTable.GetString2(20464)
                End If

                ' Unlike LoadCalculatedTotals, the totals are zeroed before the unit query runs,
                ' so an empty result returns zeros rather than the caller's values.
                baseTotal = 0
                adjustedTotal = 0
                historicalTotal = 0

                ' The main command is reused here, which works only because the summary reader was
                ' closed just before.
                With command
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(20468), DateFormatting.FormatDate(reportDate, False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(20472), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))

                    If (filterId > 0) Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(20476), filterId)
                    End If

                    unitReader = .ExecuteReader()
                End With

                If (unitReader.HasRows = True) Then
                    While (unitReader.Read() = True)
                        unitAmount = 0

                        unitId = unitReader(Resources2.StringTable.GetString2(20480))
                        unitDate = unitReader(Resources2.StringTable.GetString2(20484))

                        unitAmount += Val(unitReader(Resources2.StringTable.GetString2(20488)))

                        sql = Resources2.StringTable.GetString2(20492)

                        With detailCommand
                            .Parameters.Clear()
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .CommandText = sql

                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(20496), DateFormatting.FormatDate(reportDate, False, True, True))
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(20500), unitId)

                            detailReader = .ExecuteReader()
                        End With

                        If (detailReader.HasRows = True) Then
                            detailReader.Read()
                            historicalTotal += Format(detailReader(Resources2.StringTable.GetString2(20504)), AppState.AmountFormat)
                        End If

                        detailReader.Close()

                        baseTotal += Val(unitReader(Resources2.StringTable.GetString2(20508)))

                        ' As in LoadCalculatedTotals, only report dates that format after the
                        ' reference date are recomputed from tax rates. Earlier or equal dates
                        ' keep the column value.
                        If (DateFormatting.FormatDate(reportDate, False, True, True) <= DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then
                        Else

                            taxBuilder = New TaxReportBuilder

                            unitAmount = 0

                            rate = 0
                            fixedAmount = 0
                            extraAmount = 0

                            taxBuilder.CalculateTaxAmounts(unitId, 2, rate, fixedAmount, extraAmount, reportDate)

                            unitAmount = Val(unitReader(Resources2.StringTable.GetString2(20512))) * rate / 100 + fixedAmount + extraAmount
                        End If

                        adjustedTotal += unitAmount
                    End While
                End If

                unitReader.Close()
            Catch ex As Exception
                ' A failure partway through leaves the totals holding whatever had been added
                ' before the exception.
                AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(20516), ex.Message, "")
            End Try
        Finally
            CloseReader(detailReader)
            CloseReader(unitReader)
            CloseReader(summaryReader)
            summaryReader = Nothing
            unitReader = Nothing
            detailReader = Nothing

            If (IsNothing(command) = False) Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Closes a reader only when it exists and is still open, so the Finally blocks can pass
    ''' readers that are Nothing or were already closed in the normal flow.
    ''' </summary>
    Private Sub CloseReader(ByVal reader As SqlClient.SqlDataReader)
        If (IsNothing(reader) = False) AndAlso (reader.IsClosed = False) Then
            reader.Close()
        End If
    End Sub
#End Region

End Class
