' Sums several database counts for one item on each day of a date range and compares the total
' with a capacity plus a percentage tolerance, also read from the database. It returns True on the
' first day whose total reaches that limit and False when no day does. intMode chooses between two
' sets of per-day queries, and blnUseLimitCheck hands the whole decision to IsWithinLimit instead.
' Every query goes through DatabaseModule, with SQL text from StringTable, dates formatted by
' DateFormatting and shared state read from AppState. One parameter dictionary is cleared and
' refilled for each query.
Imports System.Data.SqlClient
Imports Resources2

Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' Walks dtpStartDate to dtpEndDate one day at a time. intExtraCount is added to every day's
    ''' total, not once for the whole range, and it also decides whether reaching the limit exactly
    ''' counts. A filter argument of zero or less adds no filter text to its query. When
    ''' strGroupCode resolves to a group and intMode is zero or less, the item ID can change from
    ''' day to day. Errors are passed to AppState.HandleError, and the function then returns False.
    ''' </summary>
    Public Function IsQuotaExceeded(ByVal dtpStartDate As Date, ByVal dtpEndDate As Date, ByVal intItemID As Integer, _
            ByVal intFilterA As Integer, ByVal intFilterB As Integer, ByVal intFilterC As Integer, _
            ByVal dtpStartTime As Date, ByVal dtpEndTime As Date, _
            Optional ByVal strGroupCode As String = "", _
            Optional ByVal intExtraCount As Integer = 0, _
            Optional ByVal intMode As Integer = 0, _
            Optional ByVal blnUseLimitCheck As Boolean = False) As Boolean

        ' Both values are declared outside the day loop, so they keep the previous day's values
        ' when a later capacity query returns no row. Before the first row is read they are zero,
        ' which makes the limit zero.
        Dim ldblTolerancePercent As Double
        Dim lintCapacity As Integer
        Dim lblnUseGroupLookup As Boolean
        Dim lcmdGetCapacity As SqlCommand
        Dim lrdrGetCapacity As SqlDataReader
        Dim ldicParameters As Dictionary(Of String, String)
        Dim dtpLoopDate As Date
        Dim lintExtraDayCount As Integer
        Dim lintCountC As Integer
        Dim lintPrinterCountA As Integer
        Dim lintCountA As Integer
        Dim lintTotalCount As Integer
        Dim lintBaseCount As Integer
        Dim lintBaseCountB As Integer
        Dim lintPrinterCountB As Integer
        Dim lintCountB As Integer
        ' Holds the most recent positive item ID found by the group lookup, starting from
        ' intItemID, so a day without a match reuses the last one found.
        Dim lintLastItemID As Integer
        Dim lstrSQL As String = ""

        lintLastItemID = intItemID
        lblnUseGroupLookup = False
        lcmdGetCapacity = Nothing
        lrdrGetCapacity = Nothing

        Try
            ' When _isDirty is set, the caller's start time is replaced by AppState.LastBackupTime
            ' before any query uses it. This affects every start-day window below.
            If _isDirty Then
                dtpStartTime = AppState.LastBackupTime
            End If

            ' VB's And is not short-circuit, so both operands are evaluated. The group lookup is
            ' used only when strGroupCode is non-empty, logging is enabled and the query's result
            ' is greater than 1.
            If strGroupCode <> "" And AppState.IsLogEnabled Then
                ' Single quotes are doubled so the group code can sit inside a quoted SQL literal
                ' built by concatenation.
                lstrSQL = StringTable.GetString2(94784) & strGroupCode.Replace("'", "''") & StringTable.GetString2(94788)
                ' Val reads the leading number of the returned string and gives 0 for empty or
                ' non-numeric text, so such a result leaves the group lookup off.
                If Val(DatabaseModule.QueryString(lstrSQL)) > 1 Then
                    lblnUseGroupLookup = True
                End If
            Else
                lblnUseGroupLookup = False
            End If

            lstrSQL = ""
            ' One dictionary is reused for every query. Each query clears it first, because
            ' Dictionary.Add throws when a key is already present.
            ldicParameters = New Dictionary(Of String, String)

            ' A zero or negative intMode takes the fuller path, which adds base and printer
            ' counts. A positive intMode takes the shorter path further down.
            If intMode <= 0 Then
                If blnUseLimitCheck Then
                    ' Returns IsWithinLimit's answer directly and skips the day loop. The
                    ' group-code query above has already run by this point.
                    Return IsWithinLimit(intFilterA, intFilterB, intFilterC, intItemID, dtpStartDate, dtpEndDate, dtpStartTime, dtpEndTime, 0)
                End If

                ' The loop compares only the date parts, so the time of day on dtpStartDate and
                ' dtpEndDate does not affect which days are visited. If the start date is after
                ' the end date, the loop body never runs and the function returns False.
                dtpLoopDate = dtpStartDate
                Do While dtpLoopDate.Date <= dtpEndDate.Date

                    ' Resolves the item ID for this particular day from the group code. For
                    ' example, with 0 on Tuesday after 17 on Monday, Tuesday uses 17. If the first
                    ' day returns 0, the caller's intItemID is used.
                    If lblnUseGroupLookup Then
                        lstrSQL = StringTable.GetString2(94792) & strGroupCode.Replace("'", "''") & StringTable.GetString2(94796) & DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True) & StringTable.GetString2(94800)
                        intItemID = CInt(Val(DatabaseModule.QueryString(lstrSQL)))
                        If intItemID <= 0 Then
                            intItemID = lintLastItemID
                        Else
                            lintLastItemID = intItemID
                        End If
                    End If

                    ' Both base counts are reset on each day, because they are only queried for
                    ' days after AppState.ReferenceDate. Days on or before that date must add
                    ' nothing to the total.
                    lintBaseCount = 0
                    lintBaseCountB = 0

                    If dtpLoopDate.Date > AppState.ReferenceDate Then
                        ' Days other than the last, and a single-day range, use one statement.
                        ' Only the final day of a multi-day range uses the other statement.
                        If dtpLoopDate.Date <> dtpEndDate.Date Or dtpStartDate.Date = dtpEndDate.Date Then
                            lstrSQL = StringTable.GetString2(94804)
                        Else
                            lstrSQL = StringTable.GetString2(94808)
                        End If
                        ' The filter value is concatenated into the SQL as an integer literal
                        ' rather than passed as a parameter.
                        If intFilterA > 0 Then
                            lstrSQL = lstrSQL & StringTable.GetString2(94812) & intFilterA & StringTable.GetString2(94816)
                        End If
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(94820), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        ' Picks the time window for the day. The last day of a multi-day range
                        ' uses the previous day combined with dtpEndTime. The start day uses
                        ' dtpStartTime. Any other day uses AppState.LastBackupTime minus four
                        ' minutes. A single-day range fails the first test and therefore gets the
                        ' start-day window.
                        If dtpLoopDate.Date = dtpEndDate.Date And dtpStartDate.Date <> dtpEndDate.Date Then
                            ldicParameters.Add(StringTable.GetString2(94824), DateFormatting.FormatDateRange(dtpLoopDate.AddDays(-1), dtpEndTime))
                        ElseIf dtpStartDate.Date = dtpLoopDate.Date Then
                            ldicParameters.Add(StringTable.GetString2(94828), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                        Else
                            ldicParameters.Add(StringTable.GetString2(94832), DateFormatting.FormatDateRange(dtpLoopDate, AppState.LastBackupTime.AddMinutes(-4)))
                        End If
                        ldicParameters.Add(StringTable.GetString2(94836), CStr(1))
                        ldicParameters.Add(StringTable.GetString2(94840), CStr(intItemID))
                        ' Val returns a Double and CInt rounds it half to even, so a scalar of
                        ' "12" gives 12 and an empty result gives 0.
                        lintBaseCount = CInt(Val(DatabaseModule.ExecuteScalarString(lstrSQL, ldicParameters)))
                    End If

                    ' Second base count, using the same day tests and window rules as the first
                    ' one. It also passes AppState.ReferenceDate as a parameter and uses filter B
                    ' in place of filter A.
                    If dtpLoopDate.Date > AppState.ReferenceDate Then
                        If dtpLoopDate.Date <> dtpEndDate.Date Or dtpStartDate.Date = dtpEndDate.Date Then
                            lstrSQL = StringTable.GetString2(94844)
                        Else
                            lstrSQL = StringTable.GetString2(94848)
                        End If
                        If intFilterB > 0 Then
                            lstrSQL = lstrSQL & StringTable.GetString2(94852) & intFilterB & StringTable.GetString2(94856)
                        End If
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(94860), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        If dtpLoopDate.Date = dtpEndDate.Date And dtpStartDate.Date <> dtpEndDate.Date Then
                            ldicParameters.Add(StringTable.GetString2(94864), DateFormatting.FormatDateRange(dtpLoopDate.AddDays(-1), dtpEndTime))
                        ElseIf dtpStartDate.Date = dtpLoopDate.Date Then
                            ldicParameters.Add(StringTable.GetString2(94868), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                        Else
                            ldicParameters.Add(StringTable.GetString2(94872), DateFormatting.FormatDateRange(dtpLoopDate, AppState.LastBackupTime.AddMinutes(-4)))
                        End If
                        ldicParameters.Add(StringTable.GetString2(94876), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(94880), CStr(1))
                        ldicParameters.Add(StringTable.GetString2(94884), CStr(intItemID))
                        lintBaseCountB = CInt(Val(DatabaseModule.ExecuteScalarString(lstrSQL, ldicParameters)))
                    End If

                    ' Days are matched by comparing formatted date strings. The start-day test
                    ' comes first, so a single-day range always takes the start-day query, never
                    ' the end-day one.
                    If DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True) = DateFormatting.FormatDate(CStr(dtpStartDate), False, True, True) Then
                        lstrSQL = StringTable.GetString2(94888)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(94892), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(94896), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                        ldicParameters.Add(StringTable.GetString2(94900), CStr(intItemID))
                        ldicParameters.Add(StringTable.GetString2(94904), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    ElseIf DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True) = DateFormatting.FormatDate(CStr(dtpEndDate), False, True, True) Then
                        lstrSQL = StringTable.GetString2(94908)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(94912), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(94916), DateFormatting.FormatDateRange(dtpLoopDate, dtpEndTime))
                        ldicParameters.Add(StringTable.GetString2(94920), CStr(intItemID))
                    Else
                        lstrSQL = StringTable.GetString2(94924)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(94928), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(94932), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(94936), CStr(intItemID))
                    End If
                    If intFilterA > 0 Then
                        lstrSQL = lstrSQL & StringTable.GetString2(94940) & intFilterA & StringTable.GetString2(94944)
                    End If
                    ' Count A for the day, with filter A applied when it is positive.
                    lintCountA = CInt(Val(DatabaseModule.ExecuteScalarString(lstrSQL, ldicParameters)))

                    If DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True) = DateFormatting.FormatDate(CStr(dtpStartDate), False, True, True) Then
                        ' The integers here are concatenated into the SQL text as literals, not
                        ' passed as parameters.
                        lstrSQL = StringTable.GetString2(94948) & 2 & StringTable.GetString2(94952) & 3 & StringTable.GetString2(94956) & 5 & StringTable.GetString2(94960) & 4 & StringTable.GetString2(94964)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(94968), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(94972), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                        ldicParameters.Add(StringTable.GetString2(94976), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(94980), CStr(intItemID))
                    ElseIf DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True) = DateFormatting.FormatDate(CStr(dtpEndDate), False, True, True) Then
                        lstrSQL = StringTable.GetString2(94984)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(94988), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(94992), DateFormatting.FormatDateRange(dtpLoopDate, dtpEndTime))
                        ldicParameters.Add(StringTable.GetString2(94996), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(95000), CStr(intItemID))
                    Else
                        lstrSQL = StringTable.GetString2(95004)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(95008), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(95012), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(95016), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(95020), CStr(intItemID))
                    End If
                    ' Count B is narrowed by filter B, while count A above used filter A. Each of
                    ' the three filters belongs to its own count.
                    If intFilterB > 0 Then
                        lstrSQL = lstrSQL & StringTable.GetString2(95024) & intFilterB & StringTable.GetString2(95028)
                    End If
                    lintCountB = CInt(Val(DatabaseModule.ExecuteScalarString(lstrSQL, ldicParameters)))

                    ' Count C follows the same start, end and middle day pattern. Its parameters
                    ' are added in a different order and filter C is applied.
                    If DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True) = DateFormatting.FormatDate(CStr(dtpStartDate), False, True, True) Then
                        lstrSQL = StringTable.GetString2(95032)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(95036), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                        ldicParameters.Add(StringTable.GetString2(95040), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(95044), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(95048), CStr(intItemID))
                    ElseIf DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True) = DateFormatting.FormatDate(CStr(dtpEndDate), False, True, True) Then
                        lstrSQL = StringTable.GetString2(95052)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(95056), DateFormatting.FormatDateRange(dtpLoopDate, dtpEndTime))
                        ldicParameters.Add(StringTable.GetString2(95060), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(95064), CStr(intItemID))
                    Else
                        lstrSQL = StringTable.GetString2(95068)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(95072), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(95076), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(95080), CStr(intItemID))
                    End If
                    If intFilterC > 0 Then
                        lstrSQL = lstrSQL & StringTable.GetString2(95084) & intFilterC & StringTable.GetString2(95088)
                    End If
                    lintCountC = CInt(Val(DatabaseModule.ExecuteScalarString(lstrSQL, ldicParameters)))

                    ' The two printer counts are queried only when AppState.IsPrinterReady is set.
                    ' Otherwise both are forced to zero, so they add nothing to the total.
                    If AppState.IsPrinterReady Then
                        If DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True) = DateFormatting.FormatDate(CStr(dtpStartDate), False, True, True) Then
                            lstrSQL = StringTable.GetString2(95092)
                            ldicParameters.Clear()
                            ldicParameters.Add(StringTable.GetString2(95096), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                            ldicParameters.Add(StringTable.GetString2(95100), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                            ldicParameters.Add(StringTable.GetString2(95104), CStr(intItemID))
                        ElseIf DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True) = DateFormatting.FormatDate(CStr(dtpEndDate), False, True, True) Then
                            lstrSQL = StringTable.GetString2(95108)
                            ldicParameters.Clear()
                            ldicParameters.Add(StringTable.GetString2(95112), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                            ldicParameters.Add(StringTable.GetString2(95116), DateFormatting.FormatDateRange(dtpLoopDate, dtpEndTime))
                            ldicParameters.Add(StringTable.GetString2(95120), CStr(intItemID))
                        Else
                            lstrSQL = StringTable.GetString2(95124)
                            ldicParameters.Clear()
                            ldicParameters.Add(StringTable.GetString2(95128), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                            ldicParameters.Add(StringTable.GetString2(95132), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                            ldicParameters.Add(StringTable.GetString2(95136), CStr(intItemID))
                        End If
                        If intFilterA > 0 Then
                            lstrSQL = lstrSQL & StringTable.GetString2(95140) & intFilterA & StringTable.GetString2(95144)
                        End If
                        ' The printer count A query takes filter A, and printer count B below
                        ' takes filter B, matching the non-printer counts.
                        lintPrinterCountA = CInt(Val(DatabaseModule.ExecuteScalarString(lstrSQL, ldicParameters)))

                        If DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True) = DateFormatting.FormatDate(CStr(dtpStartDate), False, True, True) Then
                            lstrSQL = StringTable.GetString2(95148)
                            ldicParameters.Clear()
                            ldicParameters.Add(StringTable.GetString2(95152), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                            ldicParameters.Add(StringTable.GetString2(95156), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                            ldicParameters.Add(StringTable.GetString2(95160), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                            ldicParameters.Add(StringTable.GetString2(95164), CStr(intItemID))
                        ElseIf DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True) = DateFormatting.FormatDate(CStr(dtpEndDate), False, True, True) Then
                            lstrSQL = StringTable.GetString2(95168)
                            ldicParameters.Clear()
                            ldicParameters.Add(StringTable.GetString2(95172), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                            ldicParameters.Add(StringTable.GetString2(95176), DateFormatting.FormatDateRange(dtpLoopDate, dtpEndTime))
                            ldicParameters.Add(StringTable.GetString2(95180), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                            ldicParameters.Add(StringTable.GetString2(95184), CStr(intItemID))
                        Else
                            lstrSQL = StringTable.GetString2(95188)
                            ldicParameters.Clear()
                            ldicParameters.Add(StringTable.GetString2(95192), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                            ldicParameters.Add(StringTable.GetString2(95196), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                            ldicParameters.Add(StringTable.GetString2(95200), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                            ldicParameters.Add(StringTable.GetString2(95204), CStr(intItemID))
                        End If
                        If intFilterB > 0 Then
                            lstrSQL = lstrSQL & StringTable.GetString2(95208) & intFilterB & StringTable.GetString2(95212)
                        End If
                        lintPrinterCountB = CInt(Val(DatabaseModule.ExecuteScalarString(lstrSQL, ldicParameters)))
                    Else
                        lintPrinterCountB = 0
                        lintPrinterCountA = 0
                    End If

                    ' The extra-day count is taken for every day except the last day of a
                    ' multi-day range. For example, Mon to Wed queries Mon and Tue only, while a
                    ' Mon to Mon range queries Mon.
                    If dtpLoopDate.Date < dtpEndDate.Date Or dtpStartDate.Date = dtpEndDate.Date Then
                        lstrSQL = StringTable.GetString2(95216) & 6 & StringTable.GetString2(95220) & intItemID & StringTable.GetString2(95224)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(95228), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        lintExtraDayCount = CInt(Val(DatabaseModule.ExecuteScalarString(lstrSQL, ldicParameters)))
                    Else
                        lintExtraDayCount = 0
                    End If

                    ' Nine terms make up the day's total. intExtraCount is added again on every
                    ' day of the range.
                    lintTotalCount = lintCountA + lintCountB + lintCountC + intExtraCount + lintExtraDayCount + lintPrinterCountA + lintPrinterCountB + lintBaseCount + lintBaseCountB

                    ' The capacity is read per day because the group lookup may have changed
                    ' intItemID for this day. The ID is concatenated into the SQL text.
                    lstrSQL = StringTable.GetString2(95232) & intItemID & StringTable.GetString2(95236)
                    ' A new command runs on the shared AppState.DbConnection. Its reader is closed
                    ' before the next query on the same connection.
                    lcmdGetCapacity = New SqlCommand
                    With lcmdGetCapacity
                        .Parameters.Clear()
                        .CommandText = lstrSQL
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        lrdrGetCapacity = .ExecuteReader()
                    End With
                    ' Only the first row is read. Without a row, the capacity and tolerance from
                    ' the previous day, or zero on the first day, stay in use.
                    If lrdrGetCapacity.HasRows Then
                        lrdrGetCapacity.Read()
                        lintCapacity = CInt(lrdrGetCapacity(StringTable.GetString2(95240)))
                        ldblTolerancePercent = CDbl(lrdrGetCapacity(StringTable.GetString2(95244)))
                    End If
                    lrdrGetCapacity.Close()
                    lcmdGetCapacity.Parameters.Clear()
                    lcmdGetCapacity = Nothing

                    ' The limit is the capacity plus the tolerance percentage, rounded half to
                    ' even by Math.Round. For example, capacity 25 at 10% gives 27.5, which rounds
                    ' to 28. With intExtraCount 0, a total of 28 already returns True. With any
                    ' other intExtraCount, the total must be at least 29.
                    If intExtraCount = 0 Then
                        If lintTotalCount >= Math.Round(lintCapacity + lintCapacity * ldblTolerancePercent / 100, 0) Then
                            Return True
                        End If
                    Else
                        If lintTotalCount > Math.Round(lintCapacity + lintCapacity * ldblTolerancePercent / 100, 0) Then
                            Return True
                        End If
                    End If

                    ' DateAdd keeps the time of day, so the loop compares dates only. The end
                    ' day is visited even when dtpStartDate has a later time of day than
                    ' dtpEndDate. Example: Mon 08:00 to Wed 07:00 checks Mon, Tue and Wed.
                    dtpLoopDate = DateAdd(DateInterval.Day, 1, dtpLoopDate)
                Loop
            Else
                ' The positive-mode path makes the same blnUseLimitCheck hand-off. Its day loop
                ' uses the caller's intItemID throughout, and it adds no base or printer counts.
                If blnUseLimitCheck Then
                    Return IsWithinLimit(intFilterA, intFilterB, intFilterC, intItemID, dtpStartDate, dtpEndDate, dtpStartTime, dtpEndTime, 0)
                End If

                dtpLoopDate = dtpStartDate
                Do While dtpLoopDate.Date <= dtpEndDate.Date

                    ' On the day equal to AppState.ReferenceDate, a different statement is used
                    ' that takes an extra date parameter. Every day in this path uses dtpStartTime
                    ' for its window, including the end day.
                    If AppState.ReferenceDate = dtpLoopDate.Date Then
                        lstrSQL = StringTable.GetString2(95248) & intItemID & StringTable.GetString2(95252) & 2 & StringTable.GetString2(95256) & 3 & StringTable.GetString2(95260) & 7 & StringTable.GetString2(95264)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(95268), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                        ldicParameters.Add(StringTable.GetString2(95272), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                    Else
                        lstrSQL = StringTable.GetString2(95276) & intItemID & StringTable.GetString2(95280)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(95284), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                    End If
                    If intFilterA > 0 Then
                        lstrSQL = lstrSQL & StringTable.GetString2(95288) & intFilterA & StringTable.GetString2(95292)
                    End If
                    lintCountA = CInt(Val(DatabaseModule.ExecuteScalarString(lstrSQL, ldicParameters)))

                    If AppState.ReferenceDate = dtpLoopDate.Date Then
                        lstrSQL = StringTable.GetString2(95296) & 7 & StringTable.GetString2(95300) & intItemID & StringTable.GetString2(95304)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(95308), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                        ldicParameters.Add(StringTable.GetString2(95312), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                    Else
                        lstrSQL = StringTable.GetString2(95316) & intItemID & StringTable.GetString2(95320)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(95324), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                    End If
                    ' This suffix and the ReferenceDate parameter are added after either branch,
                    ' so both forms of the count B query receive them. The parameter is added
                    ' after Clear, so its key cannot collide.
                    lstrSQL &= StringTable.GetString2(95328)
                    ldicParameters.Add(StringTable.GetString2(95332), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    If intFilterB > 0 Then
                        lstrSQL = lstrSQL & StringTable.GetString2(95336) & intFilterB & StringTable.GetString2(95340)
                    End If
                    lintCountB = CInt(Val(DatabaseModule.ExecuteScalarString(lstrSQL, ldicParameters)))

                    If AppState.ReferenceDate = dtpLoopDate.Date Then
                        lstrSQL = StringTable.GetString2(95344) & intItemID & StringTable.GetString2(95348)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(95352), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                        ldicParameters.Add(StringTable.GetString2(95356), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                    Else
                        lstrSQL = StringTable.GetString2(95360) & intItemID & StringTable.GetString2(95364)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(95368), DateFormatting.FormatDateRange(dtpLoopDate, dtpStartTime))
                    End If
                    ' The same suffix-and-parameter step as for count B, here applied to count C
                    ' before filter C is appended.
                    lstrSQL &= StringTable.GetString2(95372)
                    ldicParameters.Add(StringTable.GetString2(95376), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    If intFilterC > 0 Then
                        lstrSQL = lstrSQL & StringTable.GetString2(95380) & intFilterC & StringTable.GetString2(95384)
                    End If
                    lintCountC = CInt(Val(DatabaseModule.ExecuteScalarString(lstrSQL, ldicParameters)))

                    ' Reset before the test, so the last day of a multi-day range contributes
                    ' zero.
                    lintExtraDayCount = 0
                    ' The same rule as in the other path decides which days are counted. Here the
                    ' integer is passed as a parameter value instead of being concatenated into
                    ' the SQL.
                    If dtpLoopDate.Date < dtpEndDate.Date Or dtpStartDate.Date = dtpEndDate.Date Then
                        lstrSQL = StringTable.GetString2(95388) & intItemID & StringTable.GetString2(95392)
                        ldicParameters.Clear()
                        ldicParameters.Add(StringTable.GetString2(95396), DateFormatting.FormatDate(CStr(dtpLoopDate), False, True, True))
                        ldicParameters.Add(StringTable.GetString2(95400), CStr(6))
                        lintExtraDayCount = CInt(Val(DatabaseModule.ExecuteScalarString(lstrSQL, ldicParameters)))
                    End If

                    ' Five terms make up this path's total, with no base or printer counts.
                    lintTotalCount = lintCountA + lintCountB + lintCountC + intExtraCount + lintExtraDayCount

                    lstrSQL = StringTable.GetString2(95404) & intItemID & StringTable.GetString2(95408)
                    lcmdGetCapacity = New SqlCommand
                    With lcmdGetCapacity
                        .Parameters.Clear()
                        .CommandText = lstrSQL
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        lrdrGetCapacity = .ExecuteReader()
                    End With
                    ' As in the other path, a missing row leaves the previous capacity and
                    ' tolerance in place.
                    If lrdrGetCapacity.HasRows Then
                        lrdrGetCapacity.Read()
                        lintCapacity = CInt(lrdrGetCapacity(StringTable.GetString2(95412)))
                        ldblTolerancePercent = CDbl(lrdrGetCapacity(StringTable.GetString2(95416)))
                    End If
                    lrdrGetCapacity.Close()
                    lcmdGetCapacity.Parameters.Clear()
                    lcmdGetCapacity = Nothing

                    ' The same rounding and threshold rule as the other path: at least the limit
                    ' when intExtraCount is 0, strictly above it otherwise.
                    If intExtraCount = 0 Then
                        If lintTotalCount >= Math.Round(lintCapacity + lintCapacity * ldblTolerancePercent / 100, 0) Then
                            Return True
                        End If
                    Else
                        If lintTotalCount > Math.Round(lintCapacity + lintCapacity * ldblTolerancePercent / 100, 0) Then
                            Return True
                        End If
                    End If

                    dtpLoopDate = DateAdd(DateInterval.Day, 1, dtpLoopDate)
                Loop
            End If

            ' Reached only when every day in the range stayed under its limit, or when the range
            ' contained no days.
            Return False

        Catch ex As Exception
            ' The error is logged and the function then leaves the Try block without a Return, so
            ' it gives the default Boolean value, False.
            AppState.HandleError(_logPrefix & StringTable.GetString2(95420), ex.Message, "")
        Finally
            ' Closes a reader that an exception left open. On the normal path it is already closed
            ' and the command is already Nothing, so this block does nothing.
            If lrdrGetCapacity IsNot Nothing AndAlso Not lrdrGetCapacity.IsClosed Then
                lrdrGetCapacity.Close()
            End If
            If lcmdGetCapacity IsNot Nothing Then
                lcmdGetCapacity.Parameters.Clear()
                lcmdGetCapacity = Nothing
            End If
        End Try

    End Function

End Class
