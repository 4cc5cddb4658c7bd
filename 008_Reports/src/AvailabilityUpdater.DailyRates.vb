' Regenerates per-company availability and rate rows for a date range and feeds the resulting
' totals into a rates report. RebuildDailyRates reads master rows by a filter key. For each one it
' loads the company's detail rows, runs a fixed sequence of CheckInInfoLoader calls and fills a
' 218-entry label dictionary. It then writes rows either through SaveAvailabilityRows plus one
' PageRecord per day, or through SaveDailyEntries, before showing the report and saving the
' labels. SaveAvailabilityRows inserts one row per block of days for each detail row and, in mode
' 2 only, one row per hour. Both methods use AppState.DbConnection and report exceptions through
' AppState.HandleError instead of rethrowing them.
Imports System.Data.SqlClient

Partial Public Class AvailabilityUpdater

    ''' <summary>
    ''' Rebuilds the availability and rate rows for the given date range
    ''' and fills the report labels with the resulting totals.
    ''' </summary>
    ''' <param name="pFilterId">Key used to select the rows to process</param>
    ''' <param name="pReserved"></param>
    ''' <param name="pStartDate">Start date of the range</param>
    ''' <param name="pEndDate">End date of the range</param>
    ''' <param name="pDays">Number of days to generate</param>
    ''' <param name="pUserName">Current user</param>
    ''' <param name="pSuccess">Result of the operation</param>
    ''' <remarks></remarks>
    Public Sub RebuildDailyRates(ByVal pFilterId As Integer, ByVal pReserved As Integer, ByVal pStartDate As String, ByVal pEndDate As String, ByVal pDays As Integer, ByVal pUserName As String, ByRef pSuccess As Boolean)

        Dim isBoundary As Boolean
        Dim includeHourly As Boolean
        Dim dataAdapter As SqlDataAdapter
        Dim totalA As Double
        Dim totalB As Double
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim labels As Dictionary(Of Integer, String)
        Dim masterTable As New DataTable
        Dim startDate As Date
        Dim endDate As Date
        Dim detailTable As DataTable
        Dim nextBoundary As Date
        Dim currentDate As Date
        Dim limitDate As Date
        Dim categoryId As Integer
        ' companyId, typeId and categoryId are overwritten from every master row before use, so
        ' these initial zeros only matter if an exception is raised before the first row is read.
        Dim companyId As Integer = 0
        Dim intervalDays As Integer
        Dim offsetDays As Integer
        Dim typeId As Integer = 0
        offsetDays = 0
        labels = New Dictionary(Of Integer, String)
        Dim pageRecord As PageRecord
        Dim loader As New CheckInInfoLoader
        categoryId = 0
        nextBoundary = Nothing
        isBoundary = False
        ' A starting value only; it is replaced by label 200 before the day loops use it.
        intervalDays = 1
        dr = Nothing
        cmd = Nothing

        Dim sql As String
        Dim rowIndex As Integer
        Dim key As Integer
        Dim rateValue As Double
        Dim minValue As Integer
        Dim maxValue As Integer

        Try
            cmd = New SqlCommand
            sql = Resources2.StringTable.GetString2(28916)
            pageRecord = New PageRecord
            dataAdapter = New SqlDataAdapter
            cmd = New SqlCommand

            ' The adapter and the later reader share this one command object, so each use has to
            ' reset the parameters, text and connection, as the With blocks below do.
            dataAdapter.SelectCommand = cmd
            With dataAdapter.SelectCommand
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(28920), pFilterId)
            End With
            masterTable.Rows.Clear()
            ' The master query is bound to pFilterId. If it returns no rows the loop is skipped
            ' and pSuccess keeps whatever value the caller passed in.
            dataAdapter.Fill(masterTable)

            If masterTable.Rows.Count <> 0 Then
                detailTable = New DataTable

                For rowIndex = 0 To masterTable.Rows.Count - 1
                    ' Fill appends to an existing table, so the previous company's detail rows are
                    ' cleared first; otherwise row 0 below could still belong to an earlier
                    ' company.
                    detailTable.Rows.Clear()
                    ' The date strings are parsed again for each master row. A string that CDate
                    ' cannot read throws, and the Catch then ends the whole run with pSuccess set
                    ' to False.
                    startDate = CDate(pStartDate)
                    endDate = CDate(pEndDate)
                    includeHourly = CBool(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28924)))
                    offsetDays = CInt(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28928)))

                    labels.Clear()
                    ' Dictionary.Add throws on a duplicate key, so the Clear above is needed
                    ' before these 218 empty entries (keys 0 to 217) are added for each row.
                    For key = 0 To 217
                        labels.Add(key, "")
                    Next

                    companyId = CInt(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28932)))
                    typeId = CInt(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28936)))
                    categoryId = CInt(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28940)))

                    sql = Resources2.StringTable.GetString2(28944)
                    With dataAdapter.SelectCommand
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(28948), companyId)
                    End With
                    dataAdapter.Fill(detailTable)

                    ' These loader calls run for every master row in this fixed order, before the
                    ' detail check, so a company with no detail rows still goes through them.
                    loader.SendFailureNotice(pUserName)
                    loader.SendSuccessNotice(pUserName)
                    loader.SubmitRequest(pUserName)
                    loader.NotifyCategory(companyId, typeId, categoryId, pUserName)
                    loader.UpdateStatus(companyId, pUserName, CStr(1), False)
                    loader.WriteLogEntry(companyId, typeId, -1, CDate(pStartDate), pUserName, False)
                    loader.UpdateStatus(companyId, 1, pUserName)
                    loader.UpdateStatus2(companyId, 1, pUserName)
                    loader.UpdateRecordStatus(pUserName, companyId, 1)
                    loader.LogEvent(pUserName, companyId, 1)
                    loader.SaveRoomRecord(companyId, pUserName, CStr(1), False, CDate(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28952))), CDate(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28956))), False, CDate(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28960))), CDate(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28964))), True)
                    loader.SortOrder = CInt(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28968)))
                    loader.CompanyId = companyId
                    ' ApplyRoster receives the start and end dates twice each, with their time
                    ' parts removed.
                    loader.ApplyRoster(pUserName, pDays, offsetDays, startDate.Date, startDate.Date, endDate.Date, endDate.Date, 1, False, companyId, CInt(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28972))), False, 0, 0)

                    If detailTable.Rows.Count <> 0 Then
                        rateValue = CDbl(detailTable.Rows(0)(Resources2.StringTable.GetString2(28976)))
                        minValue = CInt(detailTable.Rows(0)(Resources2.StringTable.GetString2(28980)))
                        maxValue = CInt(detailTable.Rows(0)(Resources2.StringTable.GetString2(28984)))
                        ' The loader fills the dictionary in place. Reading it back afterwards
                        ' means the report uses whatever dictionary the loader exposes after
                        ' LoadCheckInInfo.
                        loader.Labels = labels
                        loader.LoadCheckInInfo(companyId, labels)
                        labels = loader.Labels

                        ' When offsetDays is less than pDays, availability rows are written for
                        ' days offsetDays up to pDays after the start, plus one page record per
                        ' day. Otherwise SaveDailyEntries handles the row instead.
                        If offsetDays < pDays Then
                            SaveAvailabilityRows(startDate.Date.AddDays(offsetDays), startDate.Date.AddDays(pDays), startDate, endDate, detailTable, masterTable, includeHourly, 1, pUserName)
                            ' Val turns an empty or non-numeric label into 0. With an interval of
                            ' 0 or less, every day from the first one onward counts as a boundary.
                            intervalDays = CInt(Val(labels(200)))
                            currentDate = startDate
                            limitDate = startDate.Date.AddDays(offsetDays)
                            ' Boundaries fall every intervalDays days, counting from the start.
                            ' For example, with an interval of 3 starting at day 0, the first
                            ' boundary is day 2, and days 2, 5, 8 and so on are flagged.
                            nextBoundary = startDate.AddDays(intervalDays - 1)
                            ' The first loop only advances the boundary tracking through the
                            ' offset days and saves nothing. This keeps the boundary pattern
                            ' aligned with the start date rather than with the first saved day.
                            While currentDate < limitDate
                                If currentDate.Date >= nextBoundary.Date Then
                                    isBoundary = True
                                    nextBoundary = currentDate.Date.AddDays(intervalDays)
                                Else
                                    isBoundary = False
                                End If
                                currentDate = currentDate.AddDays(1)
                            End While
                            limitDate = endDate
                            ' This loop compares dates without their time parts and stops before
                            ' endDate, so the end day itself gets no page record.
                            While currentDate.Date < limitDate.Date
                                If currentDate.Date >= nextBoundary.Date Then
                                    isBoundary = True
                                    nextBoundary = currentDate.Date.AddDays(intervalDays)
                                Else
                                    isBoundary = False
                                End If
                                With pageRecord
                                    .SetWidth(categoryId)
                                    .SetDepth(companyId)
                                    .SetHeight(typeId)
                                    ' CInt(True) is -1 in Visual Basic, so boundary days are
                                    ' stored as -1 and other days as 0.
                                    .SetTop(CInt(isBoundary))
                                    .SetLastUpdated(currentDate)
                                    .SetUserName(pUserName)
                                    .Save()
                                End With
                                currentDate = currentDate.AddDays(1)
                            End While
                        Else
                            SaveDailyEntries(pUserName, endDate)
                        End If

                        loader.LoadPaymentMaps(startDate, endDate)
                        loader.BuildStatistics(pUserName, 0, startDate, startDate, endDate, endDate, True, False, False, "", -1, False, Date.MinValue)
                        loader.ExportReport(pUserName, True, False, "", -1, False, Date.MinValue)

                        ' The user name is placed inside the SQL text with its apostrophes
                        ' doubled, so it stays inside a quoted string literal.
                        sql = Resources2.StringTable.GetString2(28988) & Replace(pUserName, "'", "''") & Resources2.StringTable.GetString2(28992)
                        With cmd
                            .Parameters.Clear()
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .CommandText = sql
                            dr = .ExecuteReader()
                        End With
                        ' Each row read overwrites the totals, so only the last row's values
                        ' remain. The totals are declared outside the master loop, so if no rows
                        ' come back they keep the previous master row's values, or 0 on the first
                        ' row.
                        If dr.HasRows Then
                            While dr.Read()
                                totalA = Val(dr(Resources2.StringTable.GetString2(28996)))
                                totalB = Val(dr(Resources2.StringTable.GetString2(29000)))
                            End While
                        End If
                        ' The reader is closed before the adapter runs again for the next master
                        ' row, because the same command and connection are reused.
                        dr.Close()

                        With labels
                            .Item(100) = CStr(pDays)
                            .Item(96) = DateFormatting.FormatDateRange(startDate, startDate)
                            .Item(98) = DateFormatting.FormatDateRange(endDate, endDate)
                            .Item(161) = DateFormatting.FormatDateRange(startDate, startDate)
                            .Item(162) = DateFormatting.FormatDateRange(endDate, endDate)
                            .Item(107) = CStr(totalA)
                            .Item(108) = CStr(totalB)
                            ' Label 128 is totalA + totalB + label 109 + label 110 − label 112 −
                            ' label 113. For example, with 100, 50, 20, 5, 10 and 15 the result is
                            ' 175, then 150. A label left as "" makes CDbl throw, which sends
                            ' control to the Catch.
                            .Item(128) = CStr(totalA + totalB + CDbl(.Item(109)) + CDbl(.Item(110)))
                            .Item(128) = CStr(CDbl(.Item(128)) - CDbl(.Item(112)) - CDbl(.Item(113)))
                            .Item(153) = CStr(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(29004)))
                        End With

                        ' IIf evaluates both of its branches, so the second column is read even
                        ' when the first one is DBNull.
                        My.Forms.GetRatesForm().SetCompany(CInt(IIf(IsDBNull(masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(29008))), 0, masterTable.Rows(rowIndex)(Resources2.StringTable.GetString2(29012)))))
                        My.Forms.GetRatesForm().SetRoomType(typeId)
                        My.Forms.GetRatesForm().ReportLabels = labels
                        My.Forms.GetRatesForm().ShowReport()
                        ' pSuccess is overwritten for each master row that has detail rows, so
                        ' after the loop it holds the result for the last such row.
                        pSuccess = loader.SaveRecord(labels, pUserName, 10)
                    End If
                Next
            End If
        Catch ex As Exception
            ' An exception stops processing of any remaining master rows; rows already saved are
            ' not undone here.
            pSuccess = False
            AppState.HandleError(Resources2.StringTable.GetString2(29016), ex.Message, "")
        Finally
            ' The reader is closed here as well, because an exception may come between
            ' ExecuteReader and the Close inside the loop.
            If dr IsNot Nothing Then dr.Close()
            masterTable = Nothing
            dataAdapter = Nothing
            My.Forms.SetPreviewForm(Nothing)
            ' These loader calls run after every call, whether it succeeds or fails. loader is
            ' created at its declaration, so it is never Nothing here.
            loader.SendFailureNotice(pUserName)
            loader.RunStatement(pUserName)
            loader.SendRequest(pUserName)
            loader.DeleteByCode(pUserName)
            loader.UpdatePayments(pUserName, 0, Nothing, Nothing)
            loader.SubmitRequest(pUserName)
            loader.SendStatusRequest(pUserName, False)
            AppState.LogMessage(pUserName)
            AppState.LogMessage(pUserName)
            loader = Nothing
            pageRecord = Nothing
            If dr IsNot Nothing Then
                dr = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Inserts block rows from pFromDate up to pToDate for each detail row. pMode (1, 2 or 3) picks
    ''' the key column in the master table and the id column in the detail table. The caller's
    ''' tables are shared objects, so the primary key set here stays on the caller's master table.
    ''' </summary>
    Private Sub SaveAvailabilityRows(ByVal pFromDate As Date, ByVal pToDate As Date, ByVal pRangeStart As Date, ByVal pRangeEnd As Date, ByVal pDetailTable As DataTable, ByVal pMasterTable As DataTable, ByVal pIncludeHourly As Boolean, ByVal pMode As Integer, ByVal pUserName As String)

        Dim isActive As Boolean
        Dim adjustment As Double
        Dim rate As Double
        Dim cmd As SqlCommand
        Dim keyColumns() As DataColumn
        Dim parameters As Dictionary(Of String, String)
        Dim currentDate As Date
        Dim duration As Integer
        Dim lowValue As Integer
        Dim itemId As Integer
        Dim highValue As Integer
        Dim capacity As Integer
        Dim loader As CheckInInfoLoader
        Dim dateText As String
        Dim sql As String = ""
        dateText = ""
        rate = 0
        ReDim keyColumns(0)
        cmd = Nothing

        Dim rowIndex As Integer
        Dim hourEnd As Date
        Dim hourStart As Date
        Dim hourNext As Date
        Dim groupId As Integer

        Try
            parameters = New Dictionary(Of String, String)
            cmd = New SqlCommand
            If pMode = 1 Then
                ' Any pMode other than 1, 2 or 3 leaves keyColumns(0) as Nothing and itemId at its
                ' previous value.
                keyColumns(0) = pMasterTable.Columns(Resources2.StringTable.GetString2(29020))
            ElseIf pMode = 2 Then
                keyColumns(0) = pMasterTable.Columns(Resources2.StringTable.GetString2(29024))
            ElseIf pMode = 3 Then
                keyColumns(0) = pMasterTable.Columns(Resources2.StringTable.GetString2(29028))
            End If
            ' Setting a primary key requires unique values in that column. Duplicates make this
            ' assignment throw, and the Catch then reports the error.
            pMasterTable.PrimaryKey = keyColumns
            loader = New CheckInInfoLoader

            For rowIndex = 0 To pDetailTable.Rows.Count - 1
                currentDate = pFromDate
                If pMode = 1 Then
                    itemId = CInt(pDetailTable.Rows(rowIndex)(Resources2.StringTable.GetString2(29032)))
                ElseIf pMode = 2 Then
                    itemId = CInt(pDetailTable.Rows(rowIndex)(Resources2.StringTable.GetString2(29036)))
                ElseIf pMode = 3 Then
                    itemId = CInt(pDetailTable.Rows(rowIndex)(Resources2.StringTable.GetString2(29040)))
                End If
                duration = CInt(pDetailTable.Rows(rowIndex)(Resources2.StringTable.GetString2(29044)))
                rate = CDbl(pDetailTable.Rows(rowIndex)(Resources2.StringTable.GetString2(29048)))
                ' The adjustment is a percentage of the rate. For example, a rate of 200 with
                ' AppState.OffsetX of 15 gives 30.
                adjustment = rate * AppState.OffsetX / 100
                isActive = CBool(pDetailTable.Rows(rowIndex)(Resources2.StringTable.GetString2(29052)))
                capacity = CInt(pDetailTable.Rows(rowIndex)(Resources2.StringTable.GetString2(29056)))
                ' lowValue and highValue, as they stand after LoadRange, are inserted into the
                ' text of the capacity query below.
                LoadRange(lowValue, highValue, capacity)

                While currentDate < pToDate
                    dateText = DateFormatting.FormatDate(CStr(currentDate), False, True, True)
                    ' A block is written only if its last day falls strictly before pToDate. For
                    ' example, with days 0 to 7 and a duration of 3, blocks start at days 0 and 3,
                    ' and the block starting at day 6 would end on day 8, so the loop exits.
                    If currentDate.AddDays(duration - 1).Date >= pToDate Then
                        Exit While
                    End If
                    sql = Resources2.StringTable.GetString2(29060) & CStr(highValue) & Resources2.StringTable.GetString2(29064) & CStr(lowValue) & Resources2.StringTable.GetString2(29068)
                    parameters.Clear()
                    parameters.Add(Resources2.StringTable.GetString2(29072), dateText)
                    ' The capacity read from the detail row only feeds LoadRange; the count
                    ' returned by this query replaces it, and Val maps an empty or non-numeric
                    ' result to 0.
                    capacity = CInt(Val(DatabaseModule.ExecuteScalarString(sql, parameters)))

                    sql = Resources2.StringTable.GetString2(29076)
                    With cmd
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        With .Parameters
                            .AddWithValue(Resources2.StringTable.GetString2(29080), -1)
                            .AddWithValue(Resources2.StringTable.GetString2(29084), itemId)
                            .AddWithValue(Resources2.StringTable.GetString2(29088), DateFormatting.FormatDate(CStr(currentDate), False, True, True))
                            ' The block's end date is the start plus duration − 1 days, so a
                            ' duration of 1 gives one-day blocks.
                            .AddWithValue(Resources2.StringTable.GetString2(29092), DateFormatting.FormatDate(CStr(currentDate.AddDays(duration - 1)), False, True, True))
                            .AddWithValue(Resources2.StringTable.GetString2(29096), duration)
                            .AddWithValue(Resources2.StringTable.GetString2(29100), rate)
                            .AddWithValue(Resources2.StringTable.GetString2(29104), rate)
                            .AddWithValue(Resources2.StringTable.GetString2(29108), 0)
                            .AddWithValue(Resources2.StringTable.GetString2(29112), 0)
                            .AddWithValue(Resources2.StringTable.GetString2(29116), 0)
                            .AddWithValue(Resources2.StringTable.GetString2(29120), 0)
                            .AddWithValue(Resources2.StringTable.GetString2(29124), 0)
                            .AddWithValue(Resources2.StringTable.GetString2(29128), AppState.OffsetX)
                            .AddWithValue(Resources2.StringTable.GetString2(29132), 0)
                            .AddWithValue(Resources2.StringTable.GetString2(29136), 0)
                            .AddWithValue(Resources2.StringTable.GetString2(29140), 0)
                            .AddWithValue(Resources2.StringTable.GetString2(29144), IIf(isActive, 1, 0))
                            .AddWithValue(Resources2.StringTable.GetString2(29148), DBNull.Value)
                            .AddWithValue(Resources2.StringTable.GetString2(29152), 0)
                            .AddWithValue(Resources2.StringTable.GetString2(29156), capacity)
                            .AddWithValue(Resources2.StringTable.GetString2(29160), 1)
                            .AddWithValue(Resources2.StringTable.GetString2(29164), pUserName)
                            .AddWithValue(Resources2.StringTable.GetString2(29168), adjustment)
                        End With
                        .ExecuteNonQuery()
                    End With
                    ' The loop advances by duration days, so duration must be at least 1 for
                    ' currentDate to move forward.
                    currentDate = DateAdd(DateInterval.Day, duration, currentDate)
                End While
            Next

            If pIncludeHourly Then
                ' CInt throws if the returned string is not numeric, and the Catch then skips the
                ' hourly rows.
                groupId = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(29172) & Replace(pUserName, "'", "''") & Resources2.StringTable.GetString2(29176)))
                hourStart = CDate(DateFormatting.FormatDateRange(pFromDate, pRangeStart))
                hourNext = hourStart.AddHours(1)
                hourEnd = CDate(DateFormatting.FormatDateRange(pToDate, pRangeEnd))
                ' The loop steps one hour at a time from hourStart up to hourEnd. duration, rate
                ' and adjustment still hold the last detail row's values, or 0 if there were no
                ' detail rows. RebuildDailyRates passes mode 1, so from that call the loop only
                ' steps through hours.
                While hourStart < hourEnd
                    If pMode = 2 Then
                        sql = Resources2.StringTable.GetString2(29180)
                    Else
                        sql = ""
                    End If
                    ' Outside mode 2 sql is empty at this point, so nothing is executed.
                    If sql <> "" Then
                        With cmd
                            .CommandText = sql
                            .CommandType = CommandType.Text
                            .Connection = AppState.DbConnection
                            .Parameters.Clear()
                            With .Parameters
                                .AddWithValue(Resources2.StringTable.GetString2(29184), groupId)
                                .AddWithValue(Resources2.StringTable.GetString2(29188), hourStart)
                                .AddWithValue(Resources2.StringTable.GetString2(29192), hourNext)
                                .AddWithValue(Resources2.StringTable.GetString2(29196), duration)
                                .AddWithValue(Resources2.StringTable.GetString2(29200), rate)
                                .AddWithValue(Resources2.StringTable.GetString2(29204), rate)
                                .AddWithValue(Resources2.StringTable.GetString2(29208), 0)
                                .AddWithValue(Resources2.StringTable.GetString2(29212), 0)
                                .AddWithValue(Resources2.StringTable.GetString2(29216), 0)
                                .AddWithValue(Resources2.StringTable.GetString2(29220), 0)
                                .AddWithValue(Resources2.StringTable.GetString2(29224), 0)
                                .AddWithValue(Resources2.StringTable.GetString2(29228), AppState.OffsetX)
                                .AddWithValue(Resources2.StringTable.GetString2(29232), 0)
                                .AddWithValue(Resources2.StringTable.GetString2(29236), 0)
                                .AddWithValue(Resources2.StringTable.GetString2(29240), 0)
                                .AddWithValue(Resources2.StringTable.GetString2(29244), 1)
                                .AddWithValue(Resources2.StringTable.GetString2(29248), pUserName)
                                .AddWithValue(Resources2.StringTable.GetString2(29252), adjustment)
                            End With
                            .ExecuteNonQuery()
                        End With
                    End If
                    hourStart = hourStart.AddHours(1)
                    hourNext = hourStart.AddHours(1)
                End While
            End If
        Catch ex As Exception
            ' Errors are reported and not rethrown, so the caller continues as though the rows had
            ' been saved.
            AppState.HandleError(Resources2.StringTable.GetString2(29256), ex.Message, "")
        Finally
            If cmd IsNot Nothing Then
                cmd = Nothing
            End If
            parameters = Nothing
        End Try
    End Sub
End Class
