' Posts a user's assignment over a span of days and returns an empty string on success or a
' message when something stops it. When endOffset is greater than startOffset and a count query
' for the user is positive, the user's current assignment values are read. Each day from startDate
' plus startOffset is then handled: days passing a per-day check are posted according to postMode,
' and other days get a statement built around AppState.LastBackupTime. When that count is zero the
' span is written in bulk according to postMode instead. When endOffset is not greater, two
' statements run for endDate unless keepExisting is set. WriteOverlapEntries follows each posting
' step, and class fields such as _branchId, ChildCount, HoverIndex, _city, _lastName and _code are
' read or written along the way.
Imports System.Data.SqlClient
Partial Public Class CheckInInfoLoader


    ''' <summary>
    ''' jobCodeKey is ByVal and may be overwritten from the database on the per-day path, so the
    ''' caller's value mainly drives the bulk path; originalJobCodeKey matters only in the postMode
    ''' 2 per-day branch.
    ''' </summary>
    Public Function ApplyRoster(userId As String, endOffset As Integer, startOffset As Integer, startDate As Date, startTime As Date, endDate As Date, endTime As Date, postMode As Integer,
                          keepExisting As Boolean, roleId As Integer, jobCodeKey As Integer, Optional skipPosting As Boolean = False,
                          Optional unusedOption As Integer = 0, Optional originalJobCodeKey As Integer = 0) As String
        Dim sql As String = ""
        Dim postedCount As Integer = 0
        Dim command As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim postCommand As SqlCommand = Nothing
        Dim postReader As SqlDataReader = Nothing
        Dim workShift As Integer = 0
        Dim bidType As Integer = 0
        Dim dayCount As Integer = 0
        Dim bidGroup As Integer = 0
        Dim awardId As Integer = 0
        Dim originRole As Integer = 0
        Dim shiftId As Integer = 0
        Dim currentDate As Date
        Dim queryParameters As Dictionary(Of String, String)

        Try
            ' postMode 3 means no posting at all: the method returns before any query.
            If postMode = 3 Then
                Return ""
            End If

            queryParameters = New Dictionary(Of String, String)
            ' One @UserID entry serves every helper call below, so in those statements the user id
            ' is bound rather than joined into the text.
            queryParameters.Add("@UserID", userId)

            postedCount = 0

            ' With skipPosting True nothing is read or written.
            If skipPosting Then Return ""

            ' endOffset greater than startOffset selects the counted path; otherwise only the
            ' closing step near the end may run.
            If endOffset > startOffset Then
                ' The text result of the user count query is read with Val. A positive result
                ' enables the per-day path, while 0 or non-numeric text sends control to the bulk
                ' path in the Else.
                If Val(DatabaseModule.QueryStringWithParameters(DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(100168), "@UserID", Resources2.StringTable.GetString2(100172)), queryParameters)) > 0 Then
                    ' ParameterBetween places the @UserID placeholder between two fixed pieces,
                    ' and the value itself is bound just below.
                    sql = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(100176), "@UserID", Resources2.StringTable.GetString2(100180))
                    command = New SqlCommand
                    With command
                        .CommandText = sql
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection

                        .Parameters.AddWithValue("@UserID", userId)
                        reader = .ExecuteReader
                    End With
                    If Not skipPosting Then
                        ' Every row is read and each overwrites the previous values, so the last
                        ' row wins. With no rows the values stay 0 and jobCodeKey keeps the
                        ' caller's value.
                        While reader.Read
                            workShift = reader.Item(Resources2.StringTable.GetString2(100184))
                            bidType = reader.Item(Resources2.StringTable.GetString2(100188))
                            bidGroup = reader.Item(Resources2.StringTable.GetString2(100192))
                            jobCodeKey = reader.Item(Resources2.StringTable.GetString2(100196))
                            awardId = reader.Item(Resources2.StringTable.GetString2(100200))
                            originRole = reader.Item(Resources2.StringTable.GetString2(100204))
                            shiftId = reader.Item(Resources2.StringTable.GetString2(100208))
                        End While
                    Else
                        workShift = reader.Item(Resources2.StringTable.GetString2(100212))
                        bidType = reader.Item(Resources2.StringTable.GetString2(100216))
                        bidGroup = reader.Item(Resources2.StringTable.GetString2(100220))
                        jobCodeKey = reader.Item(Resources2.StringTable.GetString2(100224))
                        awardId = reader.Item(Resources2.StringTable.GetString2(100228))
                        originRole = reader.Item(Resources2.StringTable.GetString2(100232))
                        shiftId = reader.Item(Resources2.StringTable.GetString2(100236))
                    End If

                    ' Closed before the day loop runs its further queries.
                    reader.Close()

                    ' dayCount days are handled, starting at startDate plus startOffset. With
                    ' startOffset 2 and endOffset 5, dayCount is 3 and the days are startDate plus
                    ' 2, 3 and 4; the Exit For stops the loop before dayIndex reaches dayCount.
                    dayCount = endOffset - startOffset
                    For dayIndex As Integer = 0 To dayCount
                        If dayIndex = dayCount Then Exit For
                        ' Per-day check: the FormatDate text of the day is appended to the query.
                        ' A positive count sends the day to the postMode handling; otherwise the
                        ' Else writes a statement for that day.
                        If Val(DatabaseModule.QueryStringWithParameters(DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(100240), "@UserID", Resources2.StringTable.GetString2(100244)) + DateFormatting.FormatDate(DateAdd(DateInterval.Day, startOffset + dayIndex, startDate), False, True, True) + Resources2.StringTable.GetString2(100248), queryParameters)) > 0 Then
                            ' postMode 0 runs one statement for the day carrying the values read
                            ' above.
                            If postMode = 0 Then   'Post to myself only.
                                sql = Resources2.StringTable.GetString2(100252) + jobCodeKey.ToString + Resources2.StringTable.GetString2(100256) + bidType.ToString + Resources2.StringTable.GetString2(100260) + workShift.ToString + Resources2.StringTable.GetString2(100264) + bidGroup.ToString + Resources2.StringTable.GetString2(100268) + awardId.ToString + Resources2.StringTable.GetString2(100272) + originRole.ToString + DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(100276), "@UserID", Resources2.StringTable.GetString2(100280)) + DateFormatting.FormatDate(DateAdd(DateInterval.Day, startOffset + dayIndex, startDate), False, True, True) + Resources2.StringTable.GetString2(100284)
                                DatabaseModule.ExecuteNonQueryWithParameters(sql, queryParameters)
                            ElseIf postMode = 1 Then  'post as award then to myself
                                ' postMode 1 first checks awardId for the day and then runs one of
                                ' two statements depending on the result.
                                If Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(100288) + awardId.ToString + Resources2.StringTable.GetString2(100292) + DateFormatting.FormatDate(DateAdd(DateInterval.Day, startOffset + dayIndex, startDate), False, True, True) + Resources2.StringTable.GetString2(100296))) > 0 Then
                                    sql = Resources2.StringTable.GetString2(100300) + jobCodeKey.ToString + Resources2.StringTable.GetString2(100304) + bidType.ToString + Resources2.StringTable.GetString2(100308) + workShift.ToString + Resources2.StringTable.GetString2(100312) + bidGroup.ToString + Resources2.StringTable.GetString2(100316) + awardId.ToString + Resources2.StringTable.GetString2(100320) + originRole.ToString + DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(100324), "@UserID", Resources2.StringTable.GetString2(100328)) + DateFormatting.FormatDate(DateAdd(DateInterval.Day, startOffset + dayIndex, startDate), False, True, True) + Resources2.StringTable.GetString2(100332)
                                    DatabaseModule.ExecuteNonQueryWithParameters(sql, queryParameters)
                                Else
                                    sql = Resources2.StringTable.GetString2(100336) + jobCodeKey.ToString + Resources2.StringTable.GetString2(100340) + bidType.ToString + Resources2.StringTable.GetString2(100344) + workShift.ToString + Resources2.StringTable.GetString2(100348) + bidGroup.ToString + Resources2.StringTable.GetString2(100352) + awardId.ToString + Resources2.StringTable.GetString2(100356) + originRole.ToString + DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(100360), "@UserID", Resources2.StringTable.GetString2(100364)) + DateFormatting.FormatDate(DateAdd(DateInterval.Day, startOffset + dayIndex, startDate), False, True, True) + Resources2.StringTable.GetString2(100368)
                                    DatabaseModule.ExecuteNonQueryWithParameters(sql, queryParameters)
                                End If
                            ElseIf postMode = 2 Then  'post as in AbsOriginRole only.
                                ' postMode 2 checks originRole for the day before posting.
                                If Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(100372) + originRole.ToString + Resources2.StringTable.GetString2(100376) + DateFormatting.FormatDate(DateAdd(DateInterval.Day, startOffset + dayIndex, startDate), False, True, True) + Resources2.StringTable.GetString2(100380))) > 0 Then
                                    ' When jobCodeKey differs from a positive originalJobCodeKey,
                                    ' the whole span from startDate plus startOffset up to the day
                                    ' before endDate is walked each time this branch is reached,
                                    ' and only days with no row for jobCodeKey get a new one.
                                    ' Otherwise a single statement posts the day as in the other
                                    ' modes.
                                    If jobCodeKey <> originalJobCodeKey And originalJobCodeKey > 0 Then
                                        'Only do this add or remove, if there is a date gap since the very
                                        'beginning.
                                        currentDate = DateAdd(DateInterval.Day, startOffset, startDate)
                                        Do While currentDate < endDate
                                            sql = Resources2.StringTable.GetString2(100384) + DateFormatting.FormatDate(currentDate, False, True, True) + DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(100388), "@UserID", Resources2.StringTable.GetString2(100392)) + jobCodeKey.ToString + Resources2.StringTable.GetString2(100396)
                                            ' A False result from QueryHasRowsWithParameters means
                                            ' the day has no row yet, so one is written.
                                            If DatabaseModule.QueryHasRowsWithParameters(sql, queryParameters) = False Then
                                                ' The first day is bounded by startTime and the day
                                                ' before endDate by endTime. Each day in between
                                                ' runs from five minutes after
                                                ' AppState.LastBackupTime on that day to five
                                                ' minutes before it on the next. In a three-day span
                                                ' the first day uses startTime, the middle day the
                                                ' backup-time window and the last day endTime.
                                                If currentDate.Date = startDate.Date Then
                                                    ' ClientModuleId, ReferenceDate and Now are joined
                                                    ' in with CStr, so their text follows the current
                                                    ' culture settings.
                                                    sql = Resources2.StringTable.GetString2(100400) + DateFormatting.FormatDateRange(currentDate, startTime) + Resources2.StringTable.GetString2(100404) + DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, 1, currentDate), startTime) + Resources2.StringTable.GetString2(100408) + workShift.ToString + Resources2.StringTable.GetString2(100412) + bidType.ToString + Resources2.StringTable.GetString2(100416) + ChildCount.ToString + Resources2.StringTable.GetString2(100420) + jobCodeKey.ToString + Resources2.StringTable.GetString2(100424) + awardId.ToString + Resources2.StringTable.GetString2(100428) + originRole.ToString + Resources2.StringTable.GetString2(100432) + shiftId.ToString + Resources2.StringTable.GetString2(100436) + CStr(AppState.ClientModuleId) + Resources2.StringTable.GetString2(100440) + CStr(AppState.ReferenceDate) + Resources2.StringTable.GetString2(100444) + CStr(Now) + DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(100448), "@UserID", Resources2.StringTable.GetString2(100452))
                                                ElseIf currentDate.Date = endDate.AddDays(-1).Date Then
                                                    sql = Resources2.StringTable.GetString2(100456) + DateFormatting.FormatDateRange(currentDate, endTime) + Resources2.StringTable.GetString2(100460) + DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, 1, currentDate), endTime) + Resources2.StringTable.GetString2(100464) + workShift.ToString + Resources2.StringTable.GetString2(100468) + bidType.ToString + Resources2.StringTable.GetString2(100472) + ChildCount.ToString + Resources2.StringTable.GetString2(100476) + jobCodeKey.ToString + Resources2.StringTable.GetString2(100480) + awardId.ToString + Resources2.StringTable.GetString2(100484) + originRole.ToString + Resources2.StringTable.GetString2(100488) + shiftId.ToString + Resources2.StringTable.GetString2(100492) + CStr(AppState.ClientModuleId) + Resources2.StringTable.GetString2(100496) + CStr(AppState.ReferenceDate) + Resources2.StringTable.GetString2(100500) + CStr(Now) + DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(100504), "@UserID", Resources2.StringTable.GetString2(100508))
                                                Else
                                                    sql = Resources2.StringTable.GetString2(100512) + DateFormatting.FormatDateRange(currentDate, AppState.LastBackupTime.AddMinutes(5)) + Resources2.StringTable.GetString2(100516) + DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, 1, currentDate), AppState.LastBackupTime.AddMinutes(-5)) + Resources2.StringTable.GetString2(100520) + workShift.ToString + Resources2.StringTable.GetString2(100524) + bidType.ToString + Resources2.StringTable.GetString2(100528) + ChildCount.ToString + Resources2.StringTable.GetString2(100532) + jobCodeKey.ToString + Resources2.StringTable.GetString2(100536) + awardId.ToString + Resources2.StringTable.GetString2(100540) + originRole.ToString + Resources2.StringTable.GetString2(100544) + shiftId.ToString + Resources2.StringTable.GetString2(100548) + CStr(AppState.ClientModuleId) + Resources2.StringTable.GetString2(100552) + CStr(AppState.ReferenceDate) + Resources2.StringTable.GetString2(100556) + CStr(Now) + DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(100560), "@UserID", Resources2.StringTable.GetString2(100564))
                                                End If
                                                DatabaseModule.ExecuteNonQueryWithParameters(sql, queryParameters)
                                            End If
                                            currentDate = DateAdd(DateInterval.Day, 1, currentDate)
                                        Loop
                                    Else
                                        sql = Resources2.StringTable.GetString2(100568) + jobCodeKey.ToString + Resources2.StringTable.GetString2(100572) + bidType.ToString + Resources2.StringTable.GetString2(100576) + workShift.ToString + Resources2.StringTable.GetString2(100580) + bidGroup.ToString + Resources2.StringTable.GetString2(100584) + awardId.ToString + Resources2.StringTable.GetString2(100588) + originRole.ToString + DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(100592), "@UserID", Resources2.StringTable.GetString2(100596)) + DateFormatting.FormatDate(DateAdd(DateInterval.Day, startOffset + dayIndex, startDate), False, True, True) + Resources2.StringTable.GetString2(100600)
                                        DatabaseModule.ExecuteNonQueryWithParameters(sql, queryParameters)
                                    End If
                                End If
                            End If
                            ' Called after every day on this path, whichever branch ran.
                            WriteOverlapEntries(userId, startDate, endDate, startTime, endTime)
                        Else
                            ' Days failing the check get a statement spanning from five minutes
                            ' after AppState.LastBackupTime to endTime, with the remaining values
                            ' bound, including the user id and an empty string.
                            sql = Resources2.StringTable.GetString2(100604) + DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(5), False) + Resources2.StringTable.GetString2(100608) + DateFormatting.FormatDateTime(endTime, False) + Resources2.StringTable.GetString2(100612)
                            ' A new command is created for each such day.
                            postCommand = New SqlCommand
                            With postCommand
                                .CommandText = sql
                                .CommandType = CommandType.Text
                                .Connection = AppState.DbConnection
                                .Parameters.Clear()
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(100616), AppState.ClientModuleId)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(100620), AppState.ReferenceDate)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(100624), Now)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(100628), "")
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(100632), userId)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(100636), Resources2.StringTable.GetString2(100640))
                                .ExecuteNonQuery()
                            End With

                            WriteOverlapEntries(userId, startDate, endDate, startTime, endTime)
                        End If
                    Next

                Else
                    ' Bulk path, postMode 0: the shift and type for jobCodeKey are read first,
                    ' keeping the last row's values, or 0 when there are no rows.
                    If postMode = 0 Then   'Post to myself only.
                        sql = Resources2.StringTable.GetString2(100644) + jobCodeKey.ToString
                        command = New SqlCommand
                        With command
                            .CommandText = sql
                            .CommandType = CommandType.Text
                            .Connection = AppState.DbConnection

                            reader = .ExecuteReader
                        End With

                        Do While reader.Read
                            workShift = reader.Item(Resources2.StringTable.GetString2(100648))
                            bidType = reader.Item(Resources2.StringTable.GetString2(100652))
                        Loop
                        reader.Close()
                        ' Closed because the same command object is reused for the per-day writes
                        ' below.
                        reader = Nothing


                        ' Built once and reused for every day; only the bound parameters change.
                        sql = Resources2.StringTable.GetString2(100656) + workShift.ToString + Resources2.StringTable.GetString2(100660) + bidType.ToString + Resources2.StringTable.GetString2(100664) + ChildCount.ToString + Resources2.StringTable.GetString2(100668) + jobCodeKey.ToString + Resources2.StringTable.GetString2(100672)

                        currentDate = DateAdd(DateInterval.Day, startOffset, startDate)
                        Do While currentDate < endDate
                            ' Loads availability for each day from currentDate to endDate.
                            ' Afterwards a non-empty _city or _lastName stores a lookup for
                            ' jobCodeKey in _code and ends the method early with _errorResult or
                            ' _firstName, so later days are not written and WriteOverlapEntries is
                            ' not called.
                            LoadUnitAvailability(_branchId, ChildCount, currentDate, endDate, shiftId, originRole, awardId, -1, keepExisting, startTime, endTime, False, False, userId)
                            If _city <> "" Then
                                _code = DatabaseModule.QueryString(Resources2.StringTable.GetString2(100676) + jobCodeKey.ToString + Resources2.StringTable.GetString2(100680))
                                Return _errorResult
                            End If
                            If _lastName <> "" Then
                                _code = DatabaseModule.QueryString(Resources2.StringTable.GetString2(100684) + jobCodeKey.ToString + Resources2.StringTable.GetString2(100688))
                                Return _firstName
                            End If

                            ' Parameters are cleared each day so the set does not grow across
                            ' iterations.
                            With command
                                .CommandText = sql
                                .CommandType = CommandType.Text
                                .Connection = AppState.DbConnection
                                .Parameters.Clear()
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(100692), AppState.ClientModuleId)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(100696), AppState.ReferenceDate)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(100700), Now)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(100704), "")
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(100708), userId)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(100712), Resources2.StringTable.GetString2(100716))

                                ' The start and end of the day's range follow the same first-day,
                                ' last-day and middle-day rule as the postMode 2 walk.
                                If currentDate.Date = startDate.Date Then
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(100720), DateFormatting.FormatDateRange(currentDate.Date, startTime))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(100724), DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, 1, currentDate.Date), startTime))
                                ElseIf currentDate.Date = endDate.AddDays(-1).Date Then
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(100728), DateFormatting.FormatDateRange(currentDate.Date, endTime))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(100732), DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, 1, currentDate.Date), endTime))
                                Else
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(100736), DateFormatting.FormatDateRange(currentDate.Date, AppState.LastBackupTime.AddMinutes(5)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(100740), DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, 1, currentDate.Date), AppState.LastBackupTime.AddMinutes(-5)))
                                End If
                                .ExecuteNonQuery()
                            End With

                            currentDate = DateAdd(DateInterval.Day, 1, currentDate)
                        Loop

                        WriteOverlapEntries(userId, startDate, endDate, startTime, endTime)
                        ' Returns here, so postMode 0 skips the shared command below.
                        Return ""

                    ElseIf postMode = 1 Then  'post as award 
                        ' postMode 1: if AppState.ReferenceDate is on or after endDate, the
                        ' statement gets only the day before endDate; otherwise it gets the
                        ' reference date as well.
                        If AppState.ReferenceDate.Date >= endDate.Date Then
                            sql = Resources2.StringTable.GetString2(100744) + DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(5), False) + Resources2.StringTable.GetString2(100748) + DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(5), False) + Resources2.StringTable.GetString2(100752) + DateFormatting.FormatDate(endDate.AddDays(-1), False, True, True) + Resources2.StringTable.GetString2(100756)
                        Else
                            sql = Resources2.StringTable.GetString2(100760) + DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(5), False) + Resources2.StringTable.GetString2(100764) + DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(5), False) + Resources2.StringTable.GetString2(100768) + DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) + Resources2.StringTable.GetString2(100772) + DateFormatting.FormatDate(endDate.AddDays(-1), False, True, True) + Resources2.StringTable.GetString2(100776)
                        End If

                    ElseIf postMode = 2 Then  'post as in AbsOriginRole only.

                        ' postMode 2 uses the day after startDate through the day before endDate.
                        sql = Resources2.StringTable.GetString2(100780) + DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(5), False) + Resources2.StringTable.GetString2(100784) + DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(5), False) + Resources2.StringTable.GetString2(100788) + DateFormatting.FormatDate(startDate.AddDays(1), False, True, True) + Resources2.StringTable.GetString2(100792) + DateFormatting.FormatDate(endDate.AddDays(-1), False, True, True) + Resources2.StringTable.GetString2(100796)

                    End If

                    ' Shared by postModes 1 and 2. The user id, roleId, _branchId and HoverIndex
                    ' are bound along with the client module id, the reference date and the
                    ' current time.
                    command = New SqlCommand
                    With command
                        .CommandText = sql
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection
                        .Parameters.Clear()
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(100800), AppState.ClientModuleId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(100804), AppState.ReferenceDate)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(100808), Now)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(100812), userId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(100816), roleId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(100820), _branchId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(100824), HoverIndex)
                        .ExecuteNonQuery()
                    End With

                    WriteOverlapEntries(userId, startDate, endDate, startTime, endTime)
                End If
            ElseIf Not keepExisting Then
                ' A fresh dictionary replaces the @UserID one and holds the two entries these
                ' statements need.
                queryParameters = New Dictionary(Of String, String)
                With queryParameters
                    .Clear()
                    .Add(Resources2.StringTable.GetString2(100828), userId)
                    .Add(Resources2.StringTable.GetString2(100832), DateFormatting.FormatDate(endDate, False, True, True))
                End With
                sql = Resources2.StringTable.GetString2(100836)
                DatabaseModule.ExecuteNonQueryWithParameters(sql, queryParameters)
                sql = Resources2.StringTable.GetString2(100840)
                DatabaseModule.ExecuteNonQueryWithParameters(sql, queryParameters)
                WriteOverlapEntries(userId, startDate, endDate, startTime, endTime)
            End If
            Return ""
        Catch ex As Exception
            ' Failures are logged and their message returned, so a non-empty result means posting
            ' stopped part-way.
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(100844), ex.Message, "")
            Return ex.Message
        Finally
            ' Closes any reader left open by an early return or an exception.
            If reader IsNot Nothing Then
                reader.Close()
            End If
            reader = Nothing
            command = Nothing
            queryParameters = Nothing
        End Try
    End Function

End Class
