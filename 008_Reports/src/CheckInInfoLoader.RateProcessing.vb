' Builds report rows in the database for one report key and then produces the report from them.
' ProcessRates reads the rows stored under the key, fetches detail amounts for each row, may
' adjust them, scales them by AppState.ColumnWidths and writes them back. ProcessBookings and
' ProcessCheckIns get six metric values from LoadMetrics or DatabaseModule.CalculateRates and
' insert rows for hourly slots or stepped day ranges. Every path finishes with RunPostProcessing,
' and the two Process methods after that call BuildStatistics and then ExportReport. All SQL runs
' on the shared AppState.DbConnection and reads counts and rate state from the instance:
' AdultCount, ChildCount, StayLength, _isActive, IsMemberRate, _rateTable and _countTable.
' Exceptions are passed to AppState.HandleError with _logPrefix instead of reaching the caller.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports CrystalDecisions.CrystalReports.Engine
Imports ComponentFactory.Krypton.Toolkit
Imports CrystalDecisions.Shared
Imports System.Net.Mail
Imports ComponentFactory.Krypton.Navigator

Partial Public Class CheckInInfoLoader


    ''' <summary>
    ''' Runs a nested read: the outer reader walks the rows stored under reportKey, and each row
    ''' drives one detail query and one or two parameterised updates. RunPostProcessing runs once at
    ''' the end, but only if every row finished without an exception.
    ''' </summary>
    Public Sub ProcessRates(ByVal reportKey As String, ByVal recordId As Integer, ByVal includeSecondary As Boolean)
        Dim command As New SqlClient.SqlCommand
        ' These hold the five amounts from the current row's detail query and are reset to zero
        ' for each outer row.
        Dim amount0, amount2, amount3, amount4, amount1 As Double
        Dim detailCommand As SqlClient.SqlCommand
        Dim detailReader As SqlClient.SqlDataReader
        Dim parameters As Dictionary(Of String, String)
        ' The readers and detailCommand start as Nothing so the Finally block can test them
        ' whether or not they were ever opened.
        Dim reader As SqlClient.SqlDataReader = Nothing : detailCommand = Nothing : detailReader = Nothing
        Dim lookupValue, quantity As Integer
        Try
            Dim sql As String
            Try
                parameters = New Dictionary(Of String, String)
                ' reportKey is inserted into the SQL text by concatenation and is not sent as a
                ' parameter.
                sql = Resources2.StringTable.GetString2(96420) + reportKey + Resources2.StringTable.GetString2(96424)
                With command
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    reader = .ExecuteReader
                End With
                ' With no rows the loop is skipped, but the reader is still closed and
                ' RunPostProcessing still runs.
                If reader.HasRows Then
                    Do While reader.Read
                        ' A positive AdultCount selects the query built from
                        ' GetIntValue(AdultCount). Otherwise the ChildCount value goes into the
                        ' text as it is, so with AdultCount 0 and ChildCount 2 the number 2 is
                        ' concatenated in.
                        If Me.AdultCount > 0 Then
                            lookupValue = DatabaseModule.GetIntValue(Me.AdultCount)
                            sql = Resources2.StringTable.GetString2(96428) & reader(Resources2.StringTable.GetString2(96432)) & Resources2.StringTable.GetString2(96436) & Resources2.StringTable.GetString2(96440) & lookupValue & Resources2.StringTable.GetString2(96444)
                        Else
                            sql = Resources2.StringTable.GetString2(96448) & reader(Resources2.StringTable.GetString2(96452)) & Resources2.StringTable.GetString2(96456) & Resources2.StringTable.GetString2(96460) & Me.ChildCount & Resources2.StringTable.GetString2(96464)
                        End If
                        ' A new detail command is created for every outer row, so the Finally
                        ' block clears only the last one.
                        detailCommand = New SqlClient.SqlCommand
                        With detailCommand
                            .Parameters.Clear()
                            .CommandType = CommandType.Text
                            .CommandText = sql
                            .Connection = AppState.DbConnection
                            ' The parameter value comes from the current outer row, which ties
                            ' each detail query to that row.
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(96468), reader(Resources2.StringTable.GetString2(96472)))
                            ' The detail reader is opened while the outer reader is still open on
                            ' the same connection, so the connection must allow more than one
                            ' active result set.
                            detailReader = .ExecuteReader
                        End With
                        ' Resetting here makes a row with no detail rows write zeros and not the
                        ' previous row's values.
                        amount0 = 0 : amount1 = 0 : amount2 = 0 : amount3 = 0 : amount4 = 0 : quantity = 0
                        If detailReader.HasRows Then
                            ' Each read overwrites the amounts, so only the last detail row
                            ' counts. If two rows give amount0 values of 10 and then 15, the value
                            ' written is 15.
                            Do While detailReader.Read
                                ' The assignment converts the object implicitly. A DBNull column
                                ' throws InvalidCastException, which goes to the Catch and
                                ' abandons the remaining rows and RunPostProcessing.
                                amount0 = detailReader(Resources2.StringTable.GetString2(96476))
                                amount2 = detailReader(Resources2.StringTable.GetString2(96480))
                                amount3 = detailReader(Resources2.StringTable.GetString2(96484))
                                amount1 = detailReader(Resources2.StringTable.GetString2(96488))
                                amount4 = detailReader(Resources2.StringTable.GetString2(96492))
                                quantity = detailReader(Resources2.StringTable.GetString2(96496))
                            Loop
                        End If
                        ' The detail reader must be closed before the next outer row opens another
                        ' detail reader on the same connection.
                        detailReader.Close()
                        ' Adjustments happen only when both _isActive and IsMemberRate are true.
                        ' Because the call comes after the read and before the scaling, any change
                        ' the helper makes to the amounts is what gets scaled and stored.
                        If Me._isActive And Me.IsMemberRate Then
                            SalesHelpers.ApplyRateAdjustments(Me.StayLength, DateFormatting.FormatDate(reader(Resources2.StringTable.GetString2(96500)), True, True, True), Me._rateTable, Me._countTable, 0, amount0, amount1, amount2, amount3, amount4)
                        End If
                        sql = Resources2.StringTable.GetString2(96504)
                        ' The dictionary is reused, and Add throws on a duplicate key, so it must
                        ' be cleared before each set of parameters.
                        parameters.Clear()
                        ' Each amount is multiplied by the ColumnWidths entry with the same index,
                        ' 0 to 4. For example, amount1 = 12.5 with ColumnWidths(1) = 2 stores 25.
                        ' Because the dictionary holds strings, the products are passed as text.
                        parameters.Add(Resources2.StringTable.GetString2(96508), amount0 * AppState.ColumnWidths(0))
                        parameters.Add(Resources2.StringTable.GetString2(96512), amount1 * AppState.ColumnWidths(1))
                        parameters.Add(Resources2.StringTable.GetString2(96516), amount2 * AppState.ColumnWidths(2))
                        parameters.Add(Resources2.StringTable.GetString2(96520), amount3 * AppState.ColumnWidths(3))
                        parameters.Add(Resources2.StringTable.GetString2(96524), amount4 * AppState.ColumnWidths(4))
                        parameters.Add(Resources2.StringTable.GetString2(96528), quantity)
                        ' This row's identifier comes from the outer reader, so each update
                        ' targets the row that started this iteration.
                        parameters.Add(Resources2.StringTable.GetString2(96532), reader(Resources2.StringTable.GetString2(96536)))
                        parameters.Add(Resources2.StringTable.GetString2(96540), reportKey)
                        DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
                        ' The secondary write repeats the same five scaled amounts keyed only by
                        ' reportKey and leaves out quantity and the row identifier.
                        If includeSecondary = True Then
                            sql = Resources2.StringTable.GetString2(96544)
                            parameters.Clear()
                            parameters.Add(Resources2.StringTable.GetString2(96548), amount0 * AppState.ColumnWidths(0))
                            parameters.Add(Resources2.StringTable.GetString2(96552), amount1 * AppState.ColumnWidths(1))
                            parameters.Add(Resources2.StringTable.GetString2(96556), amount2 * AppState.ColumnWidths(2))
                            parameters.Add(Resources2.StringTable.GetString2(96560), amount3 * AppState.ColumnWidths(3))
                            parameters.Add(Resources2.StringTable.GetString2(96564), amount4 * AppState.ColumnWidths(4))
                            parameters.Add(Resources2.StringTable.GetString2(96568), reportKey)
                            DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
                        End If
                    Loop
                End If
                ' The outer reader is closed before post-processing so the connection has no open
                ' reader when RunPostProcessing runs its commands.
                reader.Close()
                RunPostProcessing(reportKey, includeSecondary)
            Catch ex As Exception
                ' After logging, the method returns normally, and the Finally block below still
                ' closes whatever readers are left open.
                AppState.HandleError(Me._logPrefix + Resources2.StringTable.GetString2(96572), ex.ToString, "")
            End Try
        Finally
            ' After an exception the Finally block closes any reader still open and clears any
            ' command left over, so the shared connection is not left holding a reader.
            If reader IsNot Nothing AndAlso Not reader.IsClosed() Then reader.Close()
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
            If detailReader IsNot Nothing AndAlso Not detailReader.IsClosed() Then detailReader.Close()
            If detailCommand IsNot Nothing Then
                detailCommand.Parameters.Clear()
                detailCommand = Nothing
            End If
            parameters = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs one command built around reportKey, plus a second one when includeSecondary is true,
    ''' matching the secondary writes done by the callers. Its own Catch logs failures, so a caller
    ''' continues to its next step even if this fails.
    ''' </summary>
    Public Sub RunPostProcessing(ByVal reportKey As String, ByVal includeSecondary As Boolean)
        Try
            Dim sql As String
            sql = Resources2.StringTable.GetString2(96576) + reportKey + Resources2.StringTable.GetString2(96580)
            DatabaseModule.ExecuteCommand(sql)
            If includeSecondary = True Then
                sql = Resources2.StringTable.GetString2(96584) + reportKey + Resources2.StringTable.GetString2(96588)
                DatabaseModule.ExecuteCommand(sql)
            End If
        Catch ex As Exception
            AppState.HandleError(Me._logPrefix + Resources2.StringTable.GetString2(96592), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts either one row per hour from the start to the end time or one summary row, depending
    ''' on whether any existing count is found for reportKey, and then runs post-processing,
    ''' statistics and export in that order.
    ''' </summary>
    Public Sub ProcessBookings(ByVal reportKey As String, ByVal recordId As Integer, ByVal startDate As Date, ByVal startTime As Date, ByVal endDate As Date, ByVal endTime As Date, ByVal showDetails As Boolean, ByVal baseRate As Double, ByVal rateMode As Integer, ByVal includeSecondary As Boolean, ByVal propertyId As Integer, ByVal isLocked As Boolean, ByVal useCalculator As Boolean, ByVal isDraft As Boolean)

        ' The six metrics start at zero and get their values only from LoadMetrics or
        ' CalculateRates, and the same values go into every inserted row.
        Dim metric2, metric1, metric6, metric5, metric3, metric4 As Double
        Dim command As SqlClient.SqlCommand
        Dim endSlot, currentSlot, nextSlot As Date
        Dim shiftCount, sessionId As Integer
        Dim sql As String = ""

        command = Nothing
        Dim metricCount As Integer

        Try
            ' Without the calculator, LoadMetrics is called with -1 as its first argument and with
            ' ChildCount. With the calculator, baseRate and all instance counts and rate state go
            ' to DatabaseModule.CalculateRates.
            If Not useCalculator Then
                LoadMetrics(-1, metricCount, metric1, metric2, metric3, metric4, metric5, metric6, startDate, rateMode, Me.ChildCount, propertyId)
            Else
                DatabaseModule.CalculateRates(rateMode, baseRate, propertyId, metric1, metric2, metric3, metric4, metric5, metric6, startDate, Me.AdultCount, Me.ChildCount, Me.StayLength, Me._isActive, Me.IsMemberRate, Me._rateTable, Me._countTable, 0)
            End If

            sql = Resources2.StringTable.GetString2(96596) + reportKey + Resources2.StringTable.GetString2(96600)
            ' Val returns 0 for a result that does not start with a number, and a 0 here sends the
            ' method down the hourly branch.
            shiftCount = Val(DatabaseModule.QueryString(sql))

            ' The text result is converted to Integer implicitly, so a non-numeric value throws
            ' and ends the method in the outer Catch before any insert.
            sessionId = DatabaseModule.QueryString(Resources2.StringTable.GetString2(96604))

            ' The hourly loop tests only the slot start against the end. Start 09:00 and end 12:00
            ' give three slots, 09–10, 10–11 and 11–12. An end of 11:30 also gives three slots,
            ' the last one ending at 12:00. An end at or before the start gives no rows.
            If shiftCount = 0 Then
                'if no shift, expected insert each hour
                currentSlot = DateFormatting.FormatDateRange(startDate, startTime)
                nextSlot = currentSlot.AddHours(1)
                endSlot = DateFormatting.FormatDateRange(endDate, endTime)
                sql = Resources2.StringTable.GetString2(96608)
                ' One command is reused for all slots, so its parameters are cleared on each pass
                ' and each execution carries only that slot's set.
                command = New SqlCommand
                Do While currentSlot < endSlot
                    With command
                        .CommandText = sql
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection
                        .Parameters.Clear()
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96612), sessionId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96616), currentSlot)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96620), nextSlot)
                        ' Each hourly row gets a fixed 1 and five zeros next to the six metrics.
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96624), 1)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96628), metric1)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96632), metric2)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96636), metric3)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96640), metric4)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96644), metric5)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96648), metric6)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96652), 0)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96656), 0)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96660), 0)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96664), 0)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96668), 0)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96672), reportKey)
                        ' When isLocked is true, the value passed is Not isLocked, which is always
                        ' False. Otherwise it is Not isDraft, so a draft gives False and a
                        ' non-draft gives True.
                        If isLocked = True Then
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(96676), Not isLocked)
                        Else
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(96680), Not isDraft)
                        End If
                        .ExecuteNonQuery()
                    End With
                    currentSlot = currentSlot.AddHours(1)
                    nextSlot = currentSlot.AddHours(1)
                Loop
            Else
                'do insert without "name_"
                sql = Resources2.StringTable.GetString2(96684)
                ' The single-row insert has no slot times and carries only the session, the six
                ' metrics and reportKey.
                command = New SqlCommand
                With command
                    .CommandText = sql
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96688), sessionId)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96692), metric1)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96696), metric2)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96700), metric3)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96704), metric4)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96708), metric5)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96712), metric6)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96716), reportKey)
                    .ExecuteNonQuery()
                End With
            End If

            ' Post-processing must run before BuildStatistics and ExportReport, which run in this
            ' order and use this report key's rows.
            RunPostProcessing(reportKey, includeSecondary)

            If useCalculator Then
                ' The two calls differ only in the ninth argument, which equals useCalculator. The
                ' trailing arguments are fixed at an empty string, -1, False and
                ' DateTime.MinValue.
                BuildStatistics(reportKey, baseRate, startDate, startTime, endDate, endTime, showDetails, includeSecondary, True, "", -1, False, System.DateTime.MinValue)
            Else
                BuildStatistics(reportKey, baseRate, startDate, startTime, endDate, endTime, showDetails, includeSecondary, False, "", -1, False, System.DateTime.MinValue)
            End If
            ExportReport(reportKey, showDetails, includeSecondary, "", -1, False, System.DateTime.MinValue)
        Catch ex As Exception
            ' Any failure before this point skips every later step, including the export, and the
            ' caller is not told.
            AppState.HandleError(Me._logPrefix + Resources2.StringTable.GetString2(96720), ex.ToString, "")
        Finally
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Does its work only when no existing count is found for reportKey. It then walks a day range
    ''' read from dicCheckInInfo in steps of frequency days and inserts one row per step. The
    ''' dictionary is read by fixed integer keys, and a missing key throws KeyNotFoundException,
    ''' which the outer Catch logs.
    ''' </summary>
    Public Sub ProcessCheckIns(ByVal reportKey As String, ByVal dicCheckInInfo As Dictionary(Of Integer, String), ByVal staffId As Integer, ByVal recordId As Integer, ByVal startDate As Date, ByVal startTime As Date, ByVal endDate As Date, ByVal endTime As Date, ByVal showDetails As Boolean, ByVal rateMode As Integer, ByVal includeSecondary As Boolean, ByVal propertyId As Integer, ByVal isLocked As Boolean, ByVal useCalculator As Boolean, ByVal isDraft As Boolean)
        Dim metric2, metric1, metric6, metric5, metric3, metric4 As Double
        Dim command As SqlClient.SqlCommand
        Dim idsByDate, countsByDate As Dictionary(Of String, Integer)
        Dim queryParameters As Dictionary(Of String, String)
        Dim endDay, currentDay As Date

        Dim altStaffId, existingCount, frequency, primaryStaffId, itemCount As Integer
        Dim commandParameters As String
        Dim sql As String = ""
        commandParameters = ""
        command = Nothing

        Try
            queryParameters = New Dictionary(Of String, String)
            sql = Resources2.StringTable.GetString2(96724) + reportKey + Resources2.StringTable.GetString2(96728)
            ' With a non-zero count the method does nothing more: no inserts, post-processing,
            ' statistics or export.
            existingCount = Val(DatabaseModule.QueryString(sql))
            If existingCount = 0 Then
                primaryStaffId = Val(dicCheckInInfo.Item(89))
                altStaffId = Val(dicCheckInInfo.Item(90))
                frequency = Val(dicCheckInInfo.Item(171))
                ' Frequency is forced to at least 1 so the day loop always moves forward. A value
                ' of 0 becomes 1, and a value of 7 makes each row cover seven days.
                If frequency <= 0 Then frequency = 1
                If includeSecondary = False Then
                    currentDay = CDate(dicCheckInInfo.Item(96)).Date
                    ' The two entries are compared as raw text. Equal text gives a one-day range,
                    ' while different text that names the same day gives an empty range and no
                    ' rows.
                    If dicCheckInInfo.Item(96) = dicCheckInInfo(98) Then
                        endDay = DateAdd(DateInterval.Day, 1, currentDay.Date).Date
                    Else
                        endDay = CDate(dicCheckInInfo.Item(98)).Date
                    End If
                Else
                    ' Unlike the branch above, these values keep their time of day, so the loop
                    ' compares full date-times.
                    currentDay = CDate(dicCheckInInfo.Item(166))
                    If dicCheckInInfo.Item(166) = dicCheckInInfo(167) Then
                        endDay = DateAdd(DateInterval.Day, 1, currentDay)
                    Else
                        endDay = CDate(dicCheckInInfo.Item(167))
                    End If
                End If

                countsByDate = New Dictionary(Of String, Integer)
                idsByDate = New Dictionary(Of String, Integer)
                ' Both maps are keyed by FormatDate(day, False, True, True) text, and every later
                ' lookup uses that same format. A day missing from a map throws inside the loop,
                ' and the outer Catch then abandons the remaining days.
                LoadLookupMaps(countsByDate, idsByDate, reportKey, includeSecondary)
                Do While currentDay < endDay
                    ' Each day starts from zero for its count and metrics, so one day's values do
                    ' not carry into the next.
                    itemCount = 0
                    metric1 = 0
                    metric2 = 0
                    metric3 = 0
                    metric4 = 0
                    metric5 = 0
                    metric6 = 0

                    If useCalculator = False Then
                        If rateMode = 3 Then
                            ' In rate mode 3, the values at keys 101 and 153 are used in place of
                            ' the per-day maps.
                            LoadMetrics(Val(dicCheckInInfo.Item(101)), itemCount, metric1, metric2, metric3, metric4, metric5, metric6, currentDay, rateMode, Val(dicCheckInInfo.Item(153)), propertyId)
                        Else
                            LoadMetrics(Val(idsByDate(DateFormatting.FormatDate(currentDay, False, True, True))), itemCount, metric1, metric2, metric3, metric4, metric5, metric6, currentDay, rateMode, Val(countsByDate(DateFormatting.FormatDate(currentDay, False, True, True))), propertyId)
                        End If
                    Else
                        If rateMode = 3 Then
                            ' In rate mode 3, the calculator gets -1 where the other branch passes
                            ' AdultCount, and the value at key 153 in place of the per-day count.
                            DatabaseModule.CalculateRates(rateMode, dicCheckInInfo.Item(172), propertyId, metric1, metric2, metric3, metric4, metric5, metric6, currentDay, -1, Val(dicCheckInInfo.Item(153)), Me.StayLength, Me._isActive, Me.IsMemberRate, Me._rateTable, Me._countTable, itemCount)
                        Else
                            DatabaseModule.CalculateRates(rateMode, dicCheckInInfo.Item(172), propertyId, metric1, metric2, metric3, metric4, metric5, metric6, currentDay, Me.AdultCount, Val(countsByDate(DateFormatting.FormatDate(currentDay, False, True, True))), Me.StayLength, Me._isActive, Me.IsMemberRate, Me._rateTable, Me._countTable, itemCount)
                        End If

                        ' A non-positive count from the calculator falls back to a query built
                        ' from the day's mapped count and propertyId, with the day passed as a
                        ' parameter. This lookup reads countsByDate even in rate mode 3, and Val
                        ' turns a non-numeric result into 0.
                        If itemCount <= 0 Then
                            sql = Resources2.StringTable.GetString2(96732) & Val(countsByDate(DateFormatting.FormatDate(currentDay, False, True, True))) & Resources2.StringTable.GetString2(96736) & propertyId
                            queryParameters.Clear()
                            queryParameters.Add(Resources2.StringTable.GetString2(96740), DateFormatting.FormatDate(currentDay, False, True, True))
                            itemCount = Val(DatabaseModule.ExecuteScalarString(sql, queryParameters))
                        End If
                    End If

                    ' Take staffId -1, primaryStaffId 5 and altStaffId -1: the test is false, so
                    ' the shift branch uses 5. With staffId 4 the test is true, and 4 is chosen
                    ' below.
                    If (staffId <> -1 And primaryStaffId <> -1) Or altStaffId <> -1 Then
                        sql = Resources2.StringTable.GetString2(96744)
                        Try
                            command = New SqlCommand
                            With command
                                .CommandText = sql
                                .CommandType = CommandType.Text
                                .Connection = AppState.DbConnection
                                .Parameters.Clear()
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96748), -1)

                                ' The first positive value wins in the order staffId,
                                ' primaryStaffId, altStaffId. Zero counts as missing, so with
                                ' values 0, 0 and 3 the id used is 3, and with none positive it is
                                ' -1.
                                If staffId > 0 Then
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96752), staffId)
                                ElseIf primaryStaffId > 0 Then
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96756), primaryStaffId)
                                ElseIf altStaffId > 0 Then
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96760), altStaffId)
                                Else
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96764), -1)
                                End If

                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96768), currentDay)
                                ' With frequency 7 each row spans seven days inclusive, and the
                                ' loop then advances seven days, so consecutive rows meet without
                                ' overlapping.
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96772), currentDay.AddDays(frequency - 1))
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96776), frequency)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96780), itemCount)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96784), metric1)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96788), metric2)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96792), metric3)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96796), metric4)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96800), metric5)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96804), metric6)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96808), 0)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96812), 0)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96816), 0)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96820), 0)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96824), 0)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96828), Me._isActive)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96832), reportKey)

                                If isLocked = True Then
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96836), Not isLocked)
                                Else
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96840), Not isDraft)
                                End If

                                ' The parameter text is reset and then captured before execution
                                ' so the error log records this command's values and not those of
                                ' an earlier day.
                                commandParameters = ""
                                Dim commonObj As New ELTETIX.Libraries.Common
                                commandParameters = commonObj.GetCommandParameters(command)
                                commonObj = Nothing
                                .ExecuteNonQuery()
                            End With
                        Catch ex As Exception
                            ' This inner Catch logs and lets the loop continue with the next day,
                            ' while a failure outside these blocks stops the whole run.
                            AppState.HandleError(Me._logPrefix + Resources2.StringTable.GetString2(96844), ex.ToString, commandParameters)
                        Finally
                            ' Each day gets a new command that is cleared here, so no parameters
                            ' carry over between days.
                            If command IsNot Nothing Then
                                command.Parameters.Clear()
                                command = Nothing
                            End If
                        End Try
                    Else
                        sql = Resources2.StringTable.GetString2(96848)
                        Try
                            command = New SqlCommand
                            With command
                                .CommandText = sql
                                .CommandType = CommandType.Text
                                .Connection = AppState.DbConnection
                                .Parameters.Clear()
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96852), -1)
                                'this is shift
                                If rateMode <> 3 Then
                                    If staffId = -1 And primaryStaffId <> -1 Then
                                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96856), primaryStaffId)
                                    Else
                                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96860), staffId)
                                    End If
                                Else
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96864), altStaffId)
                                End If
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96868), currentDay)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96872), currentDay.AddDays(frequency - 1))
                                'end date = start date + frequency -1
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96876), frequency)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96880), itemCount)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96884), metric1)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96888), metric2)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96892), metric3)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96896), metric4)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96900), metric5)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96904), metric6)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96908), 0)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96912), 0)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96916), 0)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96920), 0)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96924), 0)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96928), Me._isActive)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(96932), reportKey)
                                If isLocked = True Then
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96936), Not isLocked)
                                Else
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96940), Not isDraft)
                                End If

                                commandParameters = ""
                                Dim commonObj As New ELTETIX.Libraries.Common
                                commandParameters = commonObj.GetCommandParameters(command)
                                commonObj = Nothing
                                .ExecuteNonQuery()
                            End With
                        Catch ex As Exception
                            AppState.HandleError(Me._logPrefix + Resources2.StringTable.GetString2(96944), ex.ToString, commandParameters)
                        Finally
                            If command IsNot Nothing Then
                                command.Parameters.Clear()
                                command = Nothing
                            End If
                        End Try
                    End If
                    ' Stepping by frequency can overshoot the end. A ten-day range with frequency
                    ' 3 gives rows starting on days 0, 3, 6 and 9, and the last row's end date
                    ' runs two days past the range.
                    currentDay = currentDay.AddDays(frequency)
                Loop
                ' As in ProcessBookings, post-processing runs before statistics and export. Here
                ' the rate argument is the value at key 172, and useCalculator picks the ninth
                ' argument.
                RunPostProcessing(reportKey, includeSecondary)
                If useCalculator Then
                    BuildStatistics(reportKey, dicCheckInInfo.Item(172), startDate, startTime, endDate, endTime, showDetails, includeSecondary, True, "", -1, False, System.DateTime.MinValue)
                Else
                    BuildStatistics(reportKey, dicCheckInInfo.Item(172), startDate, startTime, endDate, endTime, showDetails, includeSecondary, False, "", -1, False, System.DateTime.MinValue)
                End If
                ExportReport(reportKey, showDetails, includeSecondary, "", -1, False, System.DateTime.MinValue)
            End If
        Catch ex As Exception
            ' Errors outside the per-day blocks, such as a missing dictionary key or a failed date
            ' conversion, end the method here after logging.
            AppState.HandleError(Me._logPrefix + Resources2.StringTable.GetString2(96948), ex.ToString, "")
        Finally
            If queryParameters IsNot Nothing Then
                queryParameters = Nothing
            End If
        End Try
    End Sub


End Class
