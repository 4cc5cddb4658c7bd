' Keeps a set of dated entry rows in step with their schedules through the shared
' AppState.DbConnection, which every method here uses as it is and never opens or closes. The
' short methods update, delete or re-date rows with one bound statement each. GenerateDailyEntries
' and GenerateMonthlyEntries work in two stages. First they load the rows that already exist into
' a DataTable keyed on three columns. Then they read the schedule rows and walk each day after
' startDate up to the day before endDate, writing a row only for days that are missing and due
' under the schedule's daily, monthly or yearly rule. Every method catches its own exceptions and
' reports them through AppState.HandleError, so callers get no failure signal.
Partial Public Class CheckInInfoLoader

#Region "  Variables  "

#End Region

#Region "  Casters  "

    ''' <summary>
    ''' Chooses the statement purely from statusType: 0, 1 and 4 share one text, and 2 and 3 each
    ''' have their own. Any other value leaves sql empty, so nothing is executed and nothing is
    ''' logged; statusType 5, for example, returns silently with the row untouched.
    ''' </summary>
    Public Sub UpdateRecordStatus(ByVal code As String, ByVal recordId As Integer, ByVal statusType As Integer)

        Dim sql As String = ""
        ' Declared outside the Try so the Finally block can reach it even when the failure happens
        ' before the command is built.
        Dim command As SqlClient.SqlCommand = Nothing

        Try

            If statusType = 0 Or statusType = 1 Or statusType = 4 Then
                sql = Resources2.StringTable.GetString2(91112)
            ElseIf statusType = 2 Then
                sql = Resources2.StringTable.GetString2(91116)
            ElseIf statusType = 3 Then
                sql = Resources2.StringTable.GetString2(91120)
            End If

            If sql <> "" Then

                command = New SqlClient.SqlCommand

                With command
                    ' ExecuteNonQuery needs a connection that is already open; this method relies
                    ' on AppState.DbConnection being open and leaves it open afterwards.
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.Clear()
                    ' Both values are bound as parameters, so the record id and the code never
                    ' become part of the SQL text.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(91124), recordId)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(91128), code)
                    .ExecuteNonQuery()

                End With

            End If

        Catch ex As SqlClient.SqlException
            ' SQL failures log the statement text plus statusType and recordId so the failing case
            ' can be reproduced. The exception is not rethrown, so the caller carries on as if the
            ' update had run.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(91132), ex.Message, sql & Resources2.StringTable.GetString2(91136) & statusType & Resources2.StringTable.GetString2(91140) & recordId)

        Catch ex As Exception
            ' Failures that are not SqlException, such as a command run on a closed connection,
            ' are logged with the message only.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(91144), ex.Message, "")

        Finally
            ' Runs on success and on failure; the null check covers the path where sql stayed
            ' empty and no command was created.
            If command IsNot Nothing Then
                command.Parameters.Clear() : command = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Removes rows matched by name with a single bound statement. Errors are logged with the full
    ''' exception text, including the stack trace, and then swallowed.
    ''' </summary>
    Public Sub DeleteByName(ByVal name As String)

        Dim sql As String = ""
        Dim command As SqlClient.SqlCommand = Nothing

        Try
            sql = Resources2.StringTable.GetString2(91148)

            command = New SqlClient.SqlCommand
            With command
                .CommandText = sql
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(91152), name)
                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(91156), ex.ToString, "")

        Finally
            If command IsNot Nothing Then
                command.Parameters.Clear() : command = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as DeleteByName but matched on code; nothing is returned, so an error shows
    ''' only in the log.
    ''' </summary>
    Public Sub DeleteByCode(ByVal code As String)

        Dim sql As String = ""
        Dim command As SqlClient.SqlCommand = Nothing

        Try
            sql = Resources2.StringTable.GetString2(91160)

            command = New SqlClient.SqlCommand
            With command
                .CommandText = sql
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(91164), code)
                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(91168), ex.ToString, "")

        Finally
            If command IsNot Nothing Then
                command.Parameters.Clear() : command = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Generates the missing daily-schedule rows for code over the days after startDate and before
    ''' endDate. The defaults, categoryId 0 and an empty filterType, add no extra filter. filterId
    ''' enters the SQL only when filterType matches the expected value, but it is passed to every
    ''' insert. endDate arrives as text while startDate is a Date.
    ''' </summary>
    Public Sub GenerateDailyEntries(ByVal code As String, ByVal endDate As String, ByVal startDate As Date, Optional ByVal categoryId As Integer = 0, Optional ByVal filterType As String = "", Optional ByVal filterId As Integer = -1)

        Dim dateText As String = ""
        Dim isDue As Boolean
        Dim amount As Double
        Dim command As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        ' Holds the parameters for each insert; it is reused across days and cleared before each
        ' fill.
        Dim parameters As Dictionary(Of String, String)
        Dim scheduleStart As Date
        Dim lastDay As Date
        Dim existing As DataTable = Nothing
        Dim currentDate As Date
        ' Three columns and three values because the lookup of existing rows uses a composite key;
        ' both arrays must list the same fields in the same order.
        Dim keyColumns(2) As DataColumn
        Dim keyValues(2) As Object
        Dim sql As String
        Dim frequency As Integer

        Try
            parameters = New Dictionary(Of String, String)

            ' endDate is converted from text into the Date held in lastDay, and the day loop stops
            ' at the day before it.
            lastDay = DateFormatting.FormatDate(endDate, True, True, True)

            existing = New DataTable

            command = New SqlClient.SqlCommand
            With command
                ' Single quotes in code are doubled before code is joined into the text, so a
                ' quote inside code stays part of the literal. categoryId and filterId are
                ' integers and are appended directly.
                sql = Resources2.StringTable.GetString2(91172) & Replace(code, "'", "''") & Resources2.StringTable.GetString2(91176)
                ' A category restriction is added only for positive ids, so the default 0 covers
                ' all categories.
                If categoryId > 0 Then
                    sql &= Resources2.StringTable.GetString2(91180) & categoryId & Resources2.StringTable.GetString2(91184)
                End If
                ' The filterId restriction applies only when filterType equals this particular
                ' value; any other filterType, including the default empty string, leaves it out.
                If filterType = Resources2.StringTable.GetString2(91188) Then
                    sql &= Resources2.StringTable.GetString2(91192) & filterId & Resources2.StringTable.GetString2(91196)
                End If

                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' startDate is bound as the text form produced by FormatDate.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(91200), DateFormatting.FormatDate(startDate, False, True, True))

                reader = .ExecuteReader

                ' Load reads the reader to its end, so every existing row for these filters is in
                ' memory before the schedules are walked.
                existing.Load(reader)

                keyColumns(0) = existing.Columns(Resources2.StringTable.GetString2(91204))
                keyColumns(1) = existing.Columns(Resources2.StringTable.GetString2(91208))
                keyColumns(2) = existing.Columns(Resources2.StringTable.GetString2(91212))
                ' A three-column primary key lets Rows.Find look a row up by the three values in
                ' keyValues in one call. If the loaded rows contain duplicate key values, setting
                ' the key throws and the method ends in the Catch without inserting anything.
                existing.PrimaryKey = keyColumns

            End With

            ' The reader must be closed before the next ExecuteReader on the same connection,
            ' since a connection without multiple active result sets allows only one open reader.
            reader.Close()
            command.Parameters.Clear()
            command = Nothing

            ' The second query lists the schedule rows and is filtered the same way as the first,
            ' so existing rows and schedules cover the same set.
            sql = Resources2.StringTable.GetString2(91216) & Replace(code, "'", "''") & Resources2.StringTable.GetString2(91220)
            If categoryId > 0 Then
                sql &= Resources2.StringTable.GetString2(91224) & categoryId & Resources2.StringTable.GetString2(91228)
            End If
            If filterType = Resources2.StringTable.GetString2(91232) Then
                sql &= Resources2.StringTable.GetString2(91236) & filterId & Resources2.StringTable.GetString2(91240)
            End If

            command = New SqlClient.SqlCommand
            With command
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' Two dates are bound here: the day after startDate and startDate itself.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(91244), DateFormatting.FormatDate(startDate.AddDays(1), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(91248), DateFormatting.FormatDate(startDate, False, True, True))

                reader = .ExecuteReader()
            End With

            ' With no schedule rows the method writes nothing.
            If reader.HasRows Then

                Do While reader.Read

                    ' Each schedule row restarts its walk at the day after startDate, so every
                    ' schedule is checked against the full range.
                    dateText = DateFormatting.FormatDate(startDate.AddDays(1), False, True, True)

                    currentDate = DateFormatting.FormatDate(dateText, True, True, True)

                    ' The schedule's own start date is read once per schedule row and anchors the
                    ' monthly and yearly rules.
                    scheduleStart = reader.Item(Resources2.StringTable.GetString2(91252))

                    ' Dates are compared as FormatDate text, so the loop depends on that text
                    ' sorting in date order. The range runs from the day after startDate through
                    ' the day before lastDay: with startDate on the 1st and endDate on the 5th,
                    ' the 2nd, 3rd and 4th are visited.
                    Do While DateFormatting.FormatDate(currentDate, False, True, True) <= DateFormatting.FormatDate(lastDay.AddDays(-1), False, True, True)

                        keyValues(0) = reader.Item(Resources2.StringTable.GetString2(91256))
                        keyValues(1) = DateFormatting.FormatDate(currentDate, False, True, True)
                        keyValues(2) = reader.Item(Resources2.StringTable.GetString2(91260))

                        ' Find returns Nothing when no existing row has these three values, and
                        ' only then is the day considered for an insert.
                        Dim existingRow As DataRow = existing.Rows.Find(keyValues)

                        If existingRow Is Nothing Then

                            isDue = False

                            frequency = 0
                            ' Frequency falls back to 1 when the boolean column is False and the
                            ' numeric column reads as 0 through Val. Otherwise it comes from a
                            ' third column, where Val turns non-numeric text into 0; 0 matches no
                            ' case, so such a day is never due.
                            If reader.Item(Resources2.StringTable.GetString2(91264)) = False And Val(reader.Item(Resources2.StringTable.GetString2(91268))) = 0 Then
                                frequency = 1
                            Else
                                frequency = CInt(Val(reader.Item(Resources2.StringTable.GetString2(91272))))
                            End If

                            ' Frequency 1 is due every day, and 2 and 3 apply the monthly and
                            ' yearly rules. Any other value leaves isDue False.
                            Select Case frequency
                                Case 1
                                    isDue = True

                                Case 2
                                    ' DateDiff by month counts calendar month boundaries crossed,
                                    ' not whole months. A schedule starting on the 31st of one
                                    ' month is therefore already one month old on the 1st of the
                                    ' next, and days in the start month itself are never due.
                                    If DateDiff(DateInterval.Month, scheduleStart, currentDate) >= 1 Then
                                        ' A schedule that starts on the last day of its month
                                        ' fires on the last day of every later month; a start on
                                        ' 31 January fires on 28 or 29 February, 31 March and 30
                                        ' April.
                                        If scheduleStart.Day = Date.DaysInMonth(Year(scheduleStart), Month(scheduleStart)) Then
                                            If currentDate.Day = Date.DaysInMonth(Year(currentDate), Month(currentDate)) Then
                                                isDue = True
                                            End If
                                        Else
                                            ' Otherwise the day of month must equal the last two
                                            ' characters of this column read as a number. A value
                                            ' ending in 15 fires on the 15th, and months without
                                            ' that day are skipped.
                                            If currentDate.Day = Val(Right(reader.Item(Resources2.StringTable.GetString2(91276)), 2)) Then
                                                isDue = True
                                            End If
                                        End If
                                    End If

                                Case 3
                                    ' Yearly schedules need at least one calendar year boundary
                                    ' crossed and the same month as the start, and the day is then
                                    ' chosen as in the monthly rule. A start on 29 February, the
                                    ' last day of that month, fires on 28 February in years
                                    ' without a leap day.
                                    If DateDiff(DateInterval.Year, scheduleStart, currentDate) >= 1 And scheduleStart.Month = currentDate.Month Then
                                        If scheduleStart.Day = Date.DaysInMonth(Year(scheduleStart), Month(scheduleStart)) Then
                                            If currentDate.Day = Date.DaysInMonth(Year(currentDate), Month(currentDate)) Then
                                                isDue = True
                                            End If
                                        Else
                                            If currentDate.Day = Val(Right(reader.Item(Resources2.StringTable.GetString2(91280)), 2)) Then
                                                isDue = True
                                            End If
                                        End If
                                    End If
                            End Select

                            ' The amount depends on where the day falls against
                            ' AppState.ReferenceDate. The same day takes OutputAmount01, a later
                            ' day takes OutputAmount02, and an earlier day is computed by
                            ' RunDailyTotalsProcedure. The test uses FormatDate text and runs even
                            ' for days that turn out not to be due.
                            If dateText = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                                amount = AppState.OutputAmount01
                            ElseIf dateText > DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                                amount = AppState.OutputAmount02
                            Else
                                amount = AppState.RunDailyTotalsProcedure(currentDate)
                            End If

                            ' The insert text is built from fixed pieces plus one value from the
                            ' schedule row joined in directly.
                            sql = Resources2.StringTable.GetString2(91284) & reader.Item(Resources2.StringTable.GetString2(91288)) & Resources2.StringTable.GetString2(91292) & Resources2.StringTable.GetString2(91296)

                            ' The optional piece is added under the same filterType test used for
                            ' the two queries above.
                            If filterType = Resources2.StringTable.GetString2(91300) Then
                                sql &= Resources2.StringTable.GetString2(91304)
                            End If

                            sql &= Resources2.StringTable.GetString2(91308)

                            ' Only due days are written. The dictionary is cleared first because
                            ' Add throws on a key still present from the previous day.
                            If isDue Then
                                Call parameters.Clear()
                                Call parameters.Add(Resources2.StringTable.GetString2(91312), CStr(amount))
                                Call parameters.Add(Resources2.StringTable.GetString2(91316), DateFormatting.FormatDate(currentDate, False, True, True))
                                Call parameters.Add(Resources2.StringTable.GetString2(91320), code)
                                Call parameters.Add(Resources2.StringTable.GetString2(91324), filterId)
                                Call parameters.Add(Resources2.StringTable.GetString2(91328), DateFormatting.FormatDate(startDate.AddDays(1), False, True, True))
                                Call DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
                                ' Marks the default TapeChartForm instance for refresh. It is set
                                ' after each insert, so any write leaves it True.
                                My.Forms.TapeChartForm.IsRefreshNeeded = True
                            End If

                        End If

                        ' The day always advances, whether it was skipped, not due or written.
                        ' dateText is kept equal to the text of currentDate so the amount test
                        ' sees the current day.
                        currentDate = currentDate.AddDays(1)

                        dateText = DateFormatting.FormatDate(currentDate, False, True, True)

                    Loop

                Loop

            End If

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(91332), ex.ToString, "")

        Finally
            ' Cleanup runs on every exit path: the loaded table is disposed, any open reader is
            ' closed and the command's parameters are released.
            existing.Dispose()
            If reader IsNot Nothing Then
                reader.Close()
            End If
            If command IsNot Nothing Then
                command.Parameters.Clear() : command = Nothing
            End If
            parameters = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Works like GenerateDailyEntries, with three differences. Both queries also filter on typeId.
    ''' The frequency comes straight from a schedule column matched against the Daily, Monthly and
    ''' Yearly enumeration members. Each due day's insert values are prepared by a
    ''' SalesEntry.BuildSchedule call.
    ''' </summary>
    Public Sub GenerateMonthlyEntries(ByVal code As String, ByVal endDate As String, ByVal startDate As Date, ByVal typeId As Integer, Optional ByVal categoryId As Integer = 0, Optional ByVal filterType As String = "", Optional ByVal filterId As Integer = -1)

        Dim dateText As String = ""
        Dim isDue As Boolean
        Dim amount As Double
        Dim reader As SqlClient.SqlDataReader = Nothing
        ' Passed to BuildSchedule, then bound twice in the insert and used for the percentage
        ' parameter. It starts at 0 and is not reset between days in this method.
        Dim scheduleAmount As Double
        Dim command As SqlClient.SqlCommand = Nothing
        Dim parameters As Dictionary(Of String, String)
        Dim scheduleStart As Date
        Dim lastDay As Date
        Dim existing As DataTable = Nothing
        Dim currentDate As Date
        Dim entry As SalesEntry = Nothing
        Dim keyColumns(2) As DataColumn
        Dim sql As String
        Dim keyValues(2) As Object
        ' Passed to BuildSchedule like scheduleAmount; its value after that call decides the
        ' remark flag in the insert.
        Dim remark As String = ""

        Try
            parameters = New Dictionary(Of String, String)

            lastDay = DateFormatting.FormatDate(endDate, True, True, True)

            existing = New DataTable

            ' typeId is joined in as an integer and code with its single quotes doubled; the
            ' optional category and filter pieces follow the same rules as in the daily version.
            sql = Resources2.StringTable.GetString2(91336) & typeId & Resources2.StringTable.GetString2(91340) & Replace(code, "'", "''") & Resources2.StringTable.GetString2(91344)
            If categoryId > 0 Then
                sql &= Resources2.StringTable.GetString2(91348) & categoryId & Resources2.StringTable.GetString2(91352)
            End If
            If filterType = Resources2.StringTable.GetString2(91356) Then
                sql &= Resources2.StringTable.GetString2(91360) & filterId & Resources2.StringTable.GetString2(91364)
            End If
            command = New SqlClient.SqlCommand
            With command
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(91368), DateFormatting.FormatDate(startDate, False, True, True))
                reader = .ExecuteReader()
                Call existing.Load(reader)
                keyColumns(0) = existing.Columns(Resources2.StringTable.GetString2(91372))
                keyColumns(1) = existing.Columns(Resources2.StringTable.GetString2(91376))
                keyColumns(2) = existing.Columns(Resources2.StringTable.GetString2(91380))
                ' Same three-column key as in the daily version; keyValues below must follow this
                ' column order.
                existing.PrimaryKey = keyColumns
            End With

            ' Closed before the schedule query because only one reader can be open on the
            ' connection without multiple active result sets.
            reader.Close()
            command.Parameters.Clear()
            command = Nothing

            sql = Resources2.StringTable.GetString2(91384) & typeId & Resources2.StringTable.GetString2(91388) & Replace(code, "'", "''") & Resources2.StringTable.GetString2(91392)

            If categoryId > 0 Then
                sql &= Resources2.StringTable.GetString2(91396) & categoryId & Resources2.StringTable.GetString2(91400)
            End If
            If filterType = Resources2.StringTable.GetString2(91404) Then
                sql &= Resources2.StringTable.GetString2(91408) & filterId & Resources2.StringTable.GetString2(91412)
            End If

            ' One SalesEntry instance serves every schedule row and every day.
            entry = New SalesEntry

            command = New SqlClient.SqlCommand
            With command
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(91416), DateFormatting.FormatDate(startDate, False, True, True))

                ' Unlike the daily version, this reader stays open for the whole walk, so
                ' BuildSchedule and the insert helper run while it is open.
                reader = .ExecuteReader()

                If reader.HasRows Then

                    Do While reader.Read

                        dateText = DateFormatting.FormatDate(startDate.AddDays(1), False, True, True)

                        currentDate = DateFormatting.FormatDate(dateText, True, True, True)

                        scheduleStart = reader.Item(Resources2.StringTable.GetString2(91420))

                        Do While DateFormatting.FormatDate(currentDate, False, True, True) <= DateFormatting.FormatDate(lastDay.AddDays(-1), False, True, True)

                            keyValues(0) = reader.Item(Resources2.StringTable.GetString2(91424))
                            keyValues(1) = DateFormatting.FormatDate(currentDate, False, True, True)
                            keyValues(2) = reader.Item(Resources2.StringTable.GetString2(91428))

                            Dim existingRow As DataRow = existing.Rows.Find(keyValues)

                            If existingRow Is Nothing Then

                                isDue = False

                                ' Any frequency value outside the three listed members leaves
                                ' isDue False.
                                Select Case reader.Item(Resources2.StringTable.GetString2(91432))
                                    Case ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Daily
                                        isDue = True

                                    Case ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Monthly
                                        ' Same month and last-day rules as in the daily version.
                                        ' At least one calendar month boundary must lie after the
                                        ' schedule start. The day is then either the month end or
                                        ' the number taken from the last two characters of this
                                        ' column.
                                        If DateDiff(DateInterval.Month, scheduleStart, currentDate) >= 1 Then
                                            If scheduleStart.Day = Date.DaysInMonth(Year(scheduleStart), Month(scheduleStart)) Then
                                                If currentDate.Day = Date.DaysInMonth(Year(currentDate), Month(currentDate)) Then
                                                    isDue = True
                                                End If
                                            Else
                                                If currentDate.Day = Val(Right(reader.Item(Resources2.StringTable.GetString2(91436)), 2)) Then
                                                    isDue = True
                                                End If
                                            End If
                                        End If

                                    Case ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Yearly
                                        ' Yearly: a later calendar year in the start month, then
                                        ' the same day rule.
                                        If DateDiff(DateInterval.Year, scheduleStart, currentDate) >= 1 And scheduleStart.Month = currentDate.Month Then
                                            If scheduleStart.Day = Date.DaysInMonth(Year(scheduleStart), Month(scheduleStart)) Then
                                                If currentDate.Day = Date.DaysInMonth(Year(currentDate), Month(currentDate)) Then
                                                    isDue = True
                                                End If
                                            Else
                                                If currentDate.Day = Val(Right(reader.Item(Resources2.StringTable.GetString2(91440)), 2)) Then
                                                    isDue = True
                                                End If
                                            End If
                                        End If
                                End Select

                                ' Amount selection matches the daily version: the reference day,
                                ' later days and earlier days each take a different source.
                                If dateText = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                                    amount = AppState.OutputAmount01
                                ElseIf dateText > DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                                    amount = AppState.OutputAmount02
                                Else
                                    amount = AppState.RunDailyTotalsProcedure(currentDate)
                                End If

                                ' Called for every missing day, due or not. The column compared to
                                ' 1 yields False when it equals 1 and True otherwise, and only
                                ' filterId 3 passes True in the later flag.
                                Call entry.BuildSchedule(code, Val(reader.Item(Resources2.StringTable.GetString2(91444))), 1, currentDate, IIf(reader.Item(Resources2.StringTable.GetString2(91448)) = 1, False, True), amount, IIf(filterId = 3, True, False), False, scheduleAmount, 0, False, Nothing, remark)

                                ' The insert text is built from fixed pieces and one value from
                                ' the schedule row.
                                sql = Resources2.StringTable.GetString2(91452) & reader.Item(Resources2.StringTable.GetString2(91456)) & Resources2.StringTable.GetString2(91460) & Resources2.StringTable.GetString2(91464)

                                If filterType = Resources2.StringTable.GetString2(91468) Then
                                    sql &= Resources2.StringTable.GetString2(91472)
                                End If

                                sql &= Resources2.StringTable.GetString2(91476)

                                If isDue Then
                                    ' Cleared first because Dictionary.Add throws on a key already
                                    ' added for the previous day.
                                    Call parameters.Clear()
                                    Call parameters.Add(Resources2.StringTable.GetString2(91480), CStr(scheduleAmount))
                                    Call parameters.Add(Resources2.StringTable.GetString2(91484), CStr(scheduleAmount))
                                    Call parameters.Add(Resources2.StringTable.GetString2(91488), CStr(amount))
                                    Call parameters.Add(Resources2.StringTable.GetString2(91492), DateFormatting.FormatDate(currentDate, False, True, True))
                                    Call parameters.Add(Resources2.StringTable.GetString2(91496), remark)
                                    ' The flag is 1 exactly when remark is non-empty.
                                    Call parameters.Add(Resources2.StringTable.GetString2(91500), IIf(remark <> "", 1, 0))
                                    Call parameters.Add(Resources2.StringTable.GetString2(91504), code)
                                    Call parameters.Add(Resources2.StringTable.GetString2(91508), filterId)
                                    Call parameters.Add(Resources2.StringTable.GetString2(91512), DateFormatting.FormatDate(startDate.AddDays(1), False, True, True))
                                    ' Takes Balance percent of scheduleAmount. With scheduleAmount
                                    ' 200 and Balance 15 the product is 30, which is formatted
                                    ' with a pattern from the string table, read back with Val and
                                    ' sent as text.
                                    Call parameters.Add(Resources2.StringTable.GetString2(91516), CStr(Val(Format(scheduleAmount * Balance / 100, Resources2.StringTable.GetString2(91520)))))
                                    Call DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
                                    My.Forms.TapeChartForm.IsRefreshNeeded = True
                                End If

                            End If

                            ' Advances every day regardless of outcome and keeps dateText in step
                            ' for the amount test.
                            currentDate = currentDate.AddDays(1)

                            dateText = DateFormatting.FormatDate(currentDate, False, True, True)

                        Loop

                    Loop

                End If

            End With

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(91524), ex.ToString, "")

        Finally
            entry = Nothing
            ' Disposes the table and closes the reader on every exit path.
            existing.Dispose()
            If reader IsNot Nothing Then
                reader.Close()
            End If
            If command IsNot Nothing Then
                command.Parameters.Clear() : command = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Deletes rows matching key with one bound statement; failures are logged and swallowed.
    ''' </summary>
    Public Sub DeleteByKey(ByVal key As String)

        Dim sql As String = ""
        Dim command As SqlClient.SqlCommand = Nothing

        Try
            sql = Resources2.StringTable.GetString2(91528)

            command = New SqlClient.SqlCommand
            With command
                .CommandText = sql
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(91532), key)
                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(91536), ex.ToString, "")

        Finally
            If command IsNot Nothing Then
                command.Parameters.Clear() : command = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Sets the date on rows matching key. entryDate is bound as a Date value rather than as
    ''' FormatDate text as in the generators.
    ''' </summary>
    Public Sub UpdateEntryDate(ByVal key As String, ByVal entryDate As Date)

        Dim sql As String = ""
        Dim command As SqlClient.SqlCommand = Nothing

        Try
            sql = Resources2.StringTable.GetString2(91540)

            command = New SqlClient.SqlCommand
            With command
                .CommandText = sql
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(91544), key)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(91548), entryDate)
                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(91552), ex.ToString, "")

        Finally
            If command IsNot Nothing Then
                command.Parameters.Clear() : command = Nothing
            End If
        End Try

    End Sub

#End Region

End Class
