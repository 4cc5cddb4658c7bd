' Writes per-hour, per-day and per-period records for one control number and then refreshes the
' output built from them. Each public method takes its command text from StringTable, runs it on
' the shared AppState.DbConnection, and then calls BuildStatistics followed by ExportReport, so
' every save that gets that far ends by rebuilding the statistics and the export. SaveDailyRecords
' and SyncPeriodRecords also call RunPostProcessing first, and take their per-day figures from
' LoadMetrics or DatabaseModule.CalculateRates. Each method catches its own exceptions and passes
' them to AppState.HandleError instead of rethrowing them, so the caller sees no failure and the
' remaining steps are skipped.
Imports System.Data.SqlClient
Imports Resources2

Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' Reads rows for the control number and writes one record per row, each one hour long, then
    ''' rebuilds statistics and the export. If anything throws, the handler logs it, and
    ''' BuildStatistics and ExportReport do not run for that call.
    ''' </summary>
    Public Sub SaveHourlyRecords(ByVal controlNumber As String, ByVal startDate As Date, ByVal displayStart As Date, ByVal stopDate As Date,
                   ByVal displayStop As Date, ByVal isUpdate As Boolean, ByVal discount As Double, ByVal isPosted As Boolean)

        Dim sql As String = "" 'SQL Statement String'

        Dim personNumber As Integer = 0
        Dim interval As Integer = 0

        Dim insertCommand As SqlCommand = Nothing
        Dim selectCommand As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing

        Try

            ' currentTime starts at startDate and moves forward by each row's own interval. The
            ' rows therefore set the gaps between records, and every record still spans exactly
            ' one hour.
            Dim currentTime As Date = startDate

            ' The control number is placed directly into the SQL text with each single quote
            ' doubled, so a quote in the value cannot end the quoted literal early.
            sql = StringTable.GetString2(95936) & _
                        Replace(controlNumber, "'", "''") & StringTable.GetString2(95940)

            selectCommand = New SqlCommand
            ' A single insert command is created once and reused for every row the reader returns.
            ' Its parameters are cleared and added again on each pass.
            insertCommand = New SqlCommand

            With selectCommand
                .CommandText = sql
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()

                reader = .ExecuteReader

                While reader.Read

                    ' Both columns are converted with CInt, so a null or non-numeric value throws
                    ' and sends control to the error handler.
                    personNumber = CInt(reader(StringTable.GetString2(95944)))
                    interval = CInt(reader(StringTable.GetString2(95948)))

                    sql = StringTable.GetString2(95952)

                    With insertCommand
                        .CommandText = sql
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text

                        With .Parameters
                            .Clear()
                            ' Named parameters are used, so the order in which they are added does
                            ' not matter to SqlClient. The window runs from currentTime to one
                            ' hour later.
                            .AddWithValue(StringTable.GetString2(95956), currentTime)
                            .AddWithValue(StringTable.GetString2(95960), currentTime.AddHours(1))
                            .AddWithValue(StringTable.GetString2(95964), controlNumber)
                            .AddWithValue(StringTable.GetString2(95968), personNumber)
                        End With

                        .ExecuteNonQuery()

                    End With

                    ' For example, with a start of 08:00 and intervals of 2 and 3 on the first two
                    ' rows, the records cover 08:00 to 09:00 and 10:00 to 11:00. The next start
                    ' would be 13:00.
                    currentTime = currentTime.AddHours(interval)

                End While

            End With

            ' This runs only after the reader loop finishes, so the statistics see every record
            ' inserted above. The True argument here differs from SaveStatus, which passes False.
            BuildStatistics(controlNumber, discount, startDate, displayStart, stopDate, displayStop, isUpdate, isPosted, True, "", -1, False, #12:00:00 AM#)
            ExportReport(controlNumber, isUpdate, isPosted, "", -1, False, #12:00:00 AM#)

        Catch ex As Exception

            Call AppState.HandleError(_logPrefix + StringTable.GetString2(95972), ex.ToString, "")

        Finally

            ' The reader is closed only if it was opened and is still open. An exception thrown
            ' before ExecuteReader leaves it as Nothing.
            If reader IsNot Nothing Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
            End If

            If selectCommand IsNot Nothing Then
                selectCommand.Parameters.Clear()
                selectCommand = Nothing
            End If

            If insertCommand IsNot Nothing Then
                insertCommand.Parameters.Clear()
                insertCommand = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' If isExisting is False, this writes one record per interval of intervalDays days from
    ''' startDate. If isExisting is True and parentNumber is nonzero, it instead runs two
    ''' parameterized statements that tie the control number to parentNumber, shiftNumber and
    ''' periodNumber. Both paths then run post-processing, statistics and the export.
    ''' </summary>
    Public Sub SaveDailyRecords(ByVal controlNumber As String, ByVal startDate As Date, ByVal displayStart As Date, ByVal stopDate As Date,
                   ByVal displayStop As Date, ByVal isUpdate As Boolean, ByVal discount As Double, ByVal isPosted As Boolean,
                   ByVal ownerNumber As Integer, ByVal positionNumber As Integer, ByVal defaultPosition As Integer, ByVal profileNumber As Integer,
                   ByVal shiftNumber As Integer, ByVal unitNumber As Integer, ByVal intervalDays As Integer, ByVal scheduleType As Integer, ByVal periodNumber As Integer,
                   ByVal isRegular As Boolean, ByVal periodValues As Integer(), ByVal isExisting As Boolean, ByVal parentNumber As Integer, ByVal isReviewed As Boolean)

        Dim command As SqlCommand = Nothing

        Try

            Dim sql As String = "" 'SQL Statement String'

            Dim regularHours As Double
            Dim hours As Integer = 0

            ' This dictionary is used only in the isExisting branch, where it carries parameter
            ' values as strings for DatabaseModule.
            Dim values As New Dictionary(Of String, String)

            Dim currentDate As Date

            If Not isExisting Then

                ' The notice is sent before any record is written, so it goes out even if a later
                ' insert fails.
                SendFailureNotice(controlNumber)

                command = New SqlCommand

                currentDate = startDate

                ' The loop stops at stopDate exclusive, except when startDate equals stopDate,
                ' where it runs once. For example, with start day 1, stop day 15 and intervalDays
                ' 7, it writes records for day 1 and day 8. The next step, day 15, is not before
                ' the stop.
                While currentDate < stopDate Or (startDate = stopDate And currentDate = startDate)

                    ' The hour totals are reset on every pass because LoadMetrics fills them
                    ' through its arguments for the current date.
                    hours = 0
                    regularHours = 0.0
                    Dim sickHours As Double = 0.0
                    Dim scheduledSickHours As Double = 0.0

                    Dim vacationHours As Double = 0.0
                    Dim holidayHours As Double = 0.0
                    Dim otherHours As Double = 0.0

                    LoadMetrics(profileNumber, hours, regularHours, sickHours, scheduledSickHours, vacationHours, holidayHours, otherHours,
                          currentDate, scheduleType, shiftNumber, periodNumber)

                    sql = StringTable.GetString2(95976)

                    With command
                        .CommandText = sql
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection
                        .Parameters.Clear()
                        .Parameters.AddWithValue(StringTable.GetString2(95980), -1)

                        ' Schedule type 3 always uses defaultPosition. Any other type uses
                        ' positionNumber when it is positive, and -1 otherwise.
                        If scheduleType <> 3 Then
                            If positionNumber > 0 Then
                                .Parameters.AddWithValue(StringTable.GetString2(95984), positionNumber)
                            Else
                                .Parameters.AddWithValue(StringTable.GetString2(95988), -1)
                            End If

                        Else
                            scheduleType = 3
                            .Parameters.AddWithValue(StringTable.GetString2(95992), defaultPosition)
                        End If

                        .Parameters.AddWithValue(StringTable.GetString2(95996), currentDate)
                        ' The end date makes the span inclusive. A record starting on day 8 with
                        ' intervalDays 7 ends on day 14.
                        .Parameters.AddWithValue(StringTable.GetString2(96000), currentDate.AddDays(intervalDays - 1))
                        .Parameters.AddWithValue(StringTable.GetString2(96004), intervalDays)
                        .Parameters.AddWithValue(StringTable.GetString2(96008), hours)
                        .Parameters.AddWithValue(StringTable.GetString2(96012), regularHours)
                        .Parameters.AddWithValue(StringTable.GetString2(96016), sickHours)
                        .Parameters.AddWithValue(StringTable.GetString2(96020), scheduledSickHours)
                        .Parameters.AddWithValue(StringTable.GetString2(96024), vacationHours)
                        .Parameters.AddWithValue(StringTable.GetString2(96028), holidayHours)
                        .Parameters.AddWithValue(StringTable.GetString2(96032), otherHours)
                        ' These five parameters are always sent as zero from this path, and
                        ' SyncPeriodRecords does the same when it extends a period.
                        .Parameters.AddWithValue(StringTable.GetString2(96036), 0)
                        .Parameters.AddWithValue(StringTable.GetString2(96040), 0)
                        .Parameters.AddWithValue(StringTable.GetString2(96044), 0)
                        .Parameters.AddWithValue(StringTable.GetString2(96048), 0)
                        .Parameters.AddWithValue(StringTable.GetString2(96052), 0)
                        ' _isActive is a class field, so the value sent here depends on state set
                        ' elsewhere in the loader.
                        .Parameters.AddWithValue(StringTable.GetString2(96056), _isActive)
                        .Parameters.AddWithValue(StringTable.GetString2(96060), controlNumber)

                        ' When isRegular is True, the value sent is always False. Otherwise it is
                        ' the inverse of isReviewed.
                        If isRegular Then
                            .Parameters.AddWithValue(StringTable.GetString2(96064), Not isRegular)
                        Else
                            .Parameters.AddWithValue(StringTable.GetString2(96068), Not isReviewed)
                        End If

                        .ExecuteNonQuery()

                    End With

                    currentDate = currentDate.AddDays(intervalDays)

                End While

                ' The totals are computed once, after all interval records exist, using the period
                ' number as a string and the original startDate.
                CalculateTotal(CStr(periodNumber), periodValues, startDate)

            Else

                ' If parentNumber is 0, this branch writes nothing, and control goes straight on
                ' to post-processing.
                If parentNumber <> 0 Then

                    ' Discount is stored on the instance before the statements run.
                    ' BuildStatistics later gets the same value as an argument.
                    Me.Discount = discount

                    sql = StringTable.GetString2(96072)

                    ' Numeric values are converted with CStr because the helper takes a
                    ' string-to-string dictionary. The same dictionary is cleared and reused for
                    ' the second statement.
                    values = New Dictionary(Of String, String)
                    With values
                        .Clear()
                        .Add(StringTable.GetString2(96076), CStr(parentNumber))
                        .Add(StringTable.GetString2(96080), controlNumber)
                    End With

                    DatabaseModule.ExecuteNonQueryWithParameters(sql, values)

                    sql = StringTable.GetString2(96084)

                    With values
                        .Clear()
                        .Add(StringTable.GetString2(96088), CStr(shiftNumber))
                        .Add(StringTable.GetString2(96092), CStr(periodNumber))
                        .Add(StringTable.GetString2(96096), controlNumber)
                    End With

                    DatabaseModule.ExecuteNonQueryWithParameters(sql, values)

                End If

            End If

            ' Post-processing runs on every path that reaches this point, including the one that
            ' wrote nothing, and always before statistics and the export.
            RunPostProcessing(controlNumber, isPosted)
            BuildStatistics(controlNumber, discount, startDate, displayStart, stopDate, displayStop, isUpdate, isPosted, True, "", -1, False, #12:00:00 AM#)
            ExportReport(controlNumber, isUpdate, isPosted, "", -1, False, #12:00:00 AM#)

        Catch ex As Exception

            Call AppState.HandleError(_logPrefix + StringTable.GetString2(96100), ex.ToString, "")

        Finally

            command = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Picks one of two statements depending on whether the status number goes up, and then
    ''' rebuilds statistics and the export. BuildStatistics gets False here instead of the True
    ''' passed by the save methods.
    ''' </summary>
    Public Sub SaveStatus(ByVal newStatus As Integer, ByVal oldStatus As Integer, ByVal startDate As Date, ByVal stopDate As Date,
                   ByVal displayStart As Date, ByVal displayStop As Date, ByVal controlNumber As String, ByVal isUpdate As Boolean,
                   ByVal isPosted As Boolean, ByVal discount As Double)

        Dim sql As String = "" 'SQL Statement String'
        Dim command As SqlCommand = Nothing

        Try

            ' A status that stays the same counts as not increasing, so it takes the second
            ' statement.
            If newStatus > oldStatus Then

                sql = StringTable.GetString2(96104)

            Else

                sql = StringTable.GetString2(96108)

            End If

            command = New SqlCommand

            With command
                .CommandText = sql
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()

                .Parameters.AddWithValue(StringTable.GetString2(96112), controlNumber)

                ' This condition mirrors the choice above, so the date-range parameter is added
                ' only for the second statement. It is built from stopDate and displayStop.
                If newStatus <= oldStatus Then
                    .Parameters.AddWithValue(StringTable.GetString2(96116), DateFormatting.FormatDateRange(stopDate, displayStop))
                End If

                .ExecuteNonQuery()

            End With

            BuildStatistics(controlNumber, discount, startDate, displayStart, stopDate, displayStop, isUpdate, isPosted, False, "", -1, False, #12:00:00 AM#)
            ExportReport(controlNumber, isUpdate, isPosted, "", -1, False, #12:00:00 AM#)

        Catch ex As Exception

            Call AppState.HandleError(_logPrefix + StringTable.GetString2(96120), ex.ToString, "")

        Finally

            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Brings existing records into line when the stay length changes from oldLength to newLength
    ''' days. The isExtending path writes daily rows from the profile metrics. The other path adds
    ''' one period record for the added days, or runs a statement keyed on stopDate when the length
    ''' shrinks. It then decides from the reference date whether BuildStatistics is told that
    ''' something changed.
    ''' </summary>
    Public Sub SyncPeriodRecords(ByVal controlNumber As String, ByVal parentNumber As Integer, ByVal profileNumber As Integer, ByVal dayCount As Integer,
                   ByVal newLength As Integer, ByVal oldLength As Integer, ByVal isExtending As Boolean, ByVal startDate As Date,
                   ByVal displayStart As Date, ByVal stopDate As Date, ByVal displayStop As Date, ByVal discount As Double,
                   ByVal isUpdate As Boolean, ByVal unitNumber As Integer, ByVal intervalDays As Integer, ByVal isPosted As Boolean, ByVal periodValues As Integer(),
                   ByVal periodNumber As Integer, ByVal isRegular As Boolean, ByVal isReviewed As Boolean)

        ' This flag goes to BuildStatistics at the end. It is set in the extending path and when
        ' rates are recalculated, and cleared if the changed range starts on or before
        ' AppState.ReferenceDate.
        Dim changed As Boolean = False

        Dim sql As String = "" 'SQL Statement String'
        Dim hours As Integer = 0
        Dim regularHours As Double
        Dim sickHours As Double
        Dim scheduledSickHours As Double
        Dim vacationHours As Double
        Dim holidayHours As Double
        Dim otherHours As Double

        Dim command As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing

        Dim values As Dictionary(Of String, String)

        Dim currentDate As Date
        Dim periodStart As Date
        Dim periodEnd As Date
        Dim recordDate As Date

        Dim scheduleStart As Date
        Dim scheduleStop As Date
        Dim interval As Integer
        Dim unit As Integer

        Dim intervalHours As Double

        Dim profileReader As SqlDataReader = Nothing
        Dim intervalStart As Date

        Dim periodCount As Integer


        Try

            values = New Dictionary(Of String, String)

            ' The totals start at zero so that a path which never calls LoadMetrics or
            ' CalculateRates writes zeros, not leftovers.
            hours = 0
            regularHours = 0.0
            sickHours = 0.0
            scheduledSickHours = 0.0
            vacationHours = 0.0
            holidayHours = 0.0
            otherHours = 0.0

            If isExtending Then

                ' The metrics are loaded once, for the last day of the new length (startDate plus
                ' newLength minus 1). When the length grows, every added daily row reuses these
                ' same figures.
                LoadMetrics(profileNumber, hours, regularHours, sickHours, scheduledSickHours, vacationHours, holidayHours, otherHours,
                     DateAdd(DateInterval.Day, newLength - 1, startDate), unitNumber, intervalDays, 0)
                changed = True


                If newLength > oldLength Then

                    sql = StringTable.GetString2(96124)

                    ' The first day written is startDate plus oldLength plus 1. For example, with
                    ' start day 1 and oldLength 3, rows are written for day 5 through stopDate
                    ' inclusive, one per day.
                    currentDate = DateAdd(DateInterval.Day, oldLength + 1, startDate)
                    command = New SqlCommand


                    While currentDate <= stopDate
                        With command
                            .CommandText = sql
                            .CommandType = CommandType.Text
                            .Connection = AppState.DbConnection

                            .Parameters.Clear()
                            .Parameters.AddWithValue(StringTable.GetString2(96128), -1)
                            .Parameters.AddWithValue(StringTable.GetString2(96132), parentNumber)
                            .Parameters.AddWithValue(StringTable.GetString2(96136), 1)
                            .Parameters.AddWithValue(StringTable.GetString2(96140), hours)
                            .Parameters.AddWithValue(StringTable.GetString2(96144), regularHours)
                            .Parameters.AddWithValue(StringTable.GetString2(96148), sickHours)
                            .Parameters.AddWithValue(StringTable.GetString2(96152), scheduledSickHours)
                            .Parameters.AddWithValue(StringTable.GetString2(96156), vacationHours)
                            .Parameters.AddWithValue(StringTable.GetString2(96160), holidayHours)
                            .Parameters.AddWithValue(StringTable.GetString2(96164), otherHours)
                            .Parameters.AddWithValue(StringTable.GetString2(96168), controlNumber)

                            .ExecuteNonQuery()

                        End With

                        currentDate = DateAdd(DateInterval.Day, 1, currentDate)

                    End While

                    command.Parameters.Clear()
                    command = Nothing


                Else

                    ' When the length does not grow, this path first runs a statement keyed on the
                    ' control number and the formatted stopDate. It then reads schedule details
                    ' and rebuilds daily rows from them.
                    sql = StringTable.GetString2(96172)
                    command = New SqlCommand

                    With command
                        .CommandText = sql
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection

                        .Parameters.Clear()
                        .Parameters.AddWithValue(StringTable.GetString2(96176), controlNumber)
                        .Parameters.AddWithValue(StringTable.GetString2(96180), DateFormatting.FormatDate(CStr(stopDate), False, True, True))

                        .ExecuteNonQuery()

                    End With

                    sql = StringTable.GetString2(96184)

                    command.CommandType = CommandType.Text
                    command.CommandText = sql
                    command.Connection = AppState.DbConnection

                    command.Parameters.Clear()
                    command.Parameters.AddWithValue(StringTable.GetString2(96188), controlNumber)

                    reader = command.ExecuteReader

                    ' Only the first row is read. If there are no rows, the schedule dates,
                    ' interval and unit keep their default values, and those defaults are what the
                    ' next statement and the loop use.
                    If reader.HasRows Then

                        reader.Read()

                        scheduleStart = CDate(DateFormatting.FormatDate(CStr(reader(StringTable.GetString2(96192))), True, True, True))
                        scheduleStop = CDate(DateFormatting.FormatDate(CStr(reader(StringTable.GetString2(96196))), True, True, True))
                        interval = CInt(reader(StringTable.GetString2(96200)))
                        ' A null unit column becomes 0.
                        unit = CInt(IIf(IsDBNull(reader(StringTable.GetString2(96204))), 0, reader(StringTable.GetString2(96208))))

                    End If

                    reader.Close()

                    command.Parameters.Clear()

                    ' The command text is made by joining two string-table entries into one batch.
                    sql = StringTable.GetString2(96212)

                    sql += StringTable.GetString2(96216)

                    With command
                        .CommandText = sql
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection

                        .Parameters.Clear()
                        .Parameters.AddWithValue(StringTable.GetString2(96220), controlNumber)
                        .Parameters.AddWithValue(StringTable.GetString2(96224), DateFormatting.FormatDate(CStr(scheduleStart), False, True, True))
                        .Parameters.AddWithValue(StringTable.GetString2(96228), DateFormatting.FormatDate(CStr(scheduleStop), False, True, True))
                        .Parameters.AddWithValue(StringTable.GetString2(96232), interval)
                        .Parameters.AddWithValue(StringTable.GetString2(96236), unit)

                        .ExecuteNonQuery()

                    End With

                    sql = StringTable.GetString2(96240)

                    currentDate = scheduleStart

                    ' Unlike the growing path, this loop reloads the metrics for each day from
                    ' scheduleStart up to the day before stopDate. Each row therefore gets that
                    ' day's own figures.
                    While currentDate < stopDate
                        LoadMetrics(profileNumber, hours, regularHours, sickHours, scheduledSickHours, vacationHours, holidayHours, otherHours,
                             currentDate.Date, unitNumber, intervalDays, 0)

                        With command
                            .CommandText = sql
                            .CommandType = CommandType.Text

                            .Connection = AppState.DbConnection

                            .Parameters.Clear()
                            .Parameters.AddWithValue(StringTable.GetString2(96244), -1)
                            .Parameters.AddWithValue(StringTable.GetString2(96248), parentNumber)
                            .Parameters.AddWithValue(StringTable.GetString2(96252), 1)
                            .Parameters.AddWithValue(StringTable.GetString2(96256), regularHours)
                            .Parameters.AddWithValue(StringTable.GetString2(96260), sickHours)
                            .Parameters.AddWithValue(StringTable.GetString2(96264), scheduledSickHours)
                            .Parameters.AddWithValue(StringTable.GetString2(96268), vacationHours)
                            .Parameters.AddWithValue(StringTable.GetString2(96272), holidayHours)
                            .Parameters.AddWithValue(StringTable.GetString2(96276), otherHours)
                            .Parameters.AddWithValue(StringTable.GetString2(96280), controlNumber)
                            ' hours is added last, but parameters bind by name in SqlClient, so
                            ' the position does not matter.
                            .Parameters.AddWithValue(StringTable.GetString2(96284), hours)

                            .ExecuteNonQuery()

                        End With

                        currentDate = DateAdd(DateInterval.Day, 1, currentDate)

                    End While

                    command.Parameters.Clear()

                End If

                ' Post-processing runs in both sub-paths of the extending branch.
                RunPostProcessing(controlNumber, isPosted)

            Else

                ' The dayCount argument is overwritten here, so the value passed in is never used.
                dayCount = newLength - oldLength

                If newLength > oldLength Then

                    ' For example, with start day 1, oldLength 3 and newLength 5, dayCount is 2.
                    ' The period then covers day 4 through day 5, which is startDate plus
                    ' newLength minus 1.
                    periodStart = DateAdd(DateInterval.Day, oldLength, startDate)
                    periodEnd = DateAdd(DateInterval.Day, oldLength + (dayCount - 1), startDate)

                    sql = StringTable.GetString2(96288) & _
                        Replace(controlNumber, "'", "''") & StringTable.GetString2(96292)

                    command = New SqlCommand
                    With command
                        .CommandText = sql
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection
                        profileReader = .ExecuteReader

                    End With

                    ' Each row overwrites the previous one, so the last row wins. With no rows,
                    ' intervalHours stays 0 and intervalStart keeps its default date.
                    While profileReader.Read
                        ' Val returns 0 for text that does not start with a number, instead of
                        ' throwing.
                        intervalHours = Val(profileReader(StringTable.GetString2(96296)))
                        intervalStart = CDate(profileReader(StringTable.GetString2(96300)))
                    End While

                    profileReader.Close()

                    command.Parameters.Clear()

                    ' The field is set before CalculateTotal runs, with intervalDays carried in
                    ' the class's current-period state.
                    _currentPeriod = intervalDays

                    CalculateTotal(CStr(periodNumber), periodValues, intervalStart)
                    ' The comparison is made after CalculateTotal has run. If intervalHours
                    ' matches _averageValue, LoadMetrics supplies the figures and fills
                    ' periodCount through its hours slot. Otherwise CalculateRates fills them from
                    ' the rate and count tables.
                    If intervalHours = _averageValue Then
                        LoadMetrics(profileNumber, periodCount, regularHours, sickHours, scheduledSickHours, vacationHours, holidayHours, otherHours,
                                         periodStart, unitNumber, intervalDays, periodNumber)
                    Else
                        DatabaseModule.CalculateRates(unitNumber, intervalHours, periodNumber, regularHours, sickHours, scheduledSickHours, vacationHours, holidayHours, otherHours,
                                         periodStart, AdultCount, intervalDays, StayLength, _isActive, IsMemberRate, _rateTable, _countTable, periodCount)
                        ' The fallback scalar query builds its text from the two integers, and the
                        ' period start is passed as a parameter. A non-numeric result becomes 0
                        ' through Val.
                        If periodCount <= 0 Then

                            sql = StringTable.GetString2(96304) & CStr(intervalDays) & StringTable.GetString2(96308) & CStr(periodNumber)

                            values.Clear()
                            values.Add(StringTable.GetString2(96312), DateFormatting.FormatDate(CStr(periodStart), False, True, True))
                            periodCount = CInt(Val(DatabaseModule.ExecuteScalarString(sql, values)))

                        End If
                        ' Only the recalculated-rates path marks the data as changed, not the
                        ' LoadMetrics path.
                        changed = True
                    End If

                    sql = StringTable.GetString2(96316)


                    ' The command created for the profile query is reused here. Its reader was
                    ' closed above, which frees it to run another statement.
                    command.CommandText = sql
                    command.CommandType = CommandType.Text

                    command.Connection = AppState.DbConnection
                    command.Parameters.Clear()
                    command.Parameters.AddWithValue(StringTable.GetString2(96320), -1)
                    command.Parameters.AddWithValue(StringTable.GetString2(96324), parentNumber)
                    command.Parameters.AddWithValue(StringTable.GetString2(96328), periodStart)
                    command.Parameters.AddWithValue(StringTable.GetString2(96332), periodEnd)
                    command.Parameters.AddWithValue(StringTable.GetString2(96336), dayCount)

                    command.Parameters.AddWithValue(StringTable.GetString2(96340), periodCount)
                    command.Parameters.AddWithValue(StringTable.GetString2(96344), regularHours)
                    command.Parameters.AddWithValue(StringTable.GetString2(96348), sickHours)
                    command.Parameters.AddWithValue(StringTable.GetString2(96352), scheduledSickHours)
                    command.Parameters.AddWithValue(StringTable.GetString2(96356), vacationHours)
                    command.Parameters.AddWithValue(StringTable.GetString2(96360), holidayHours)
                    command.Parameters.AddWithValue(StringTable.GetString2(96364), otherHours)
                    command.Parameters.AddWithValue(StringTable.GetString2(96368), 0)
                    command.Parameters.AddWithValue(StringTable.GetString2(96372), 0)
                    command.Parameters.AddWithValue(StringTable.GetString2(96376), 0)
                    command.Parameters.AddWithValue(StringTable.GetString2(96380), 0)
                    command.Parameters.AddWithValue(StringTable.GetString2(96384), 0)
                    command.Parameters.AddWithValue(StringTable.GetString2(96388), _isActive)

                    ' As in SaveDailyRecords, isRegular True always sends False. Otherwise the
                    ' inverse of isReviewed is sent.
                    If isRegular Then
                        command.Parameters.AddWithValue(StringTable.GetString2(96392), Not isRegular)
                    Else
                        command.Parameters.AddWithValue(StringTable.GetString2(96396), Not isReviewed)
                    End If

                    command.Parameters.AddWithValue(StringTable.GetString2(96400), controlNumber)
                    command.ExecuteNonQuery()

                    RunPostProcessing(controlNumber, isPosted)

                Else

                    ' When newLength equals oldLength, this path writes nothing and skips
                    ' post-processing. Statistics and the export still run below.
                    If newLength < oldLength Then

                        sql = StringTable.GetString2(96404)
                        command = New SqlCommand

                        With command
                            .CommandText = sql
                            .CommandType = CommandType.Text
                            .Connection = AppState.DbConnection

                            .Parameters.Clear()
                            .Parameters.AddWithValue(StringTable.GetString2(96408), controlNumber)
                            .Parameters.AddWithValue(StringTable.GetString2(96412), DateFormatting.FormatDate(CStr(stopDate), False, True, True))
                            .ExecuteNonQuery()

                        End With

                    End If

                End If

            End If

            ' recordDate is the first day after the old length. For example, with start day 1 and
            ' oldLength 3 it is day 4, and if AppState.ReferenceDate is day 5, changed is forced
            ' to False.
            recordDate = DateAdd(DateInterval.Day, oldLength, startDate)

            If recordDate <= AppState.ReferenceDate Then
                changed = False
            End If

            ' The True argument and recordDate are passed to both calls here, whereas the other
            ' methods pass False and a zero date.
            BuildStatistics(controlNumber, discount, startDate, displayStart, stopDate, displayStop, isUpdate, isPosted, changed, "", -1, True, recordDate)
            ExportReport(controlNumber, isUpdate, isPosted, "", -1, True, recordDate)

        Catch ex As Exception

            Call AppState.HandleError(_logPrefix + StringTable.GetString2(96416), ex.ToString, "")

        Finally

            If reader IsNot Nothing Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
            End If

            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If

            ' The profile reader is closed separately, since it can stay open if an exception is
            ' thrown between ExecuteReader and its Close call.
            If profileReader IsNot Nothing Then
                If Not profileReader.IsClosed Then
                    profileReader.Close()
                End If
            End If

            values = Nothing

        End Try

    End Sub


End Class
