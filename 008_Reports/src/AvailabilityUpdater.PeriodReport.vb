' Runs record-level database steps over AppState.DbConnection and sends every caught error to
' AppState.HandleError instead of rethrowing it. EvaluateRule and ValidateAgainstRows report a
' Boolean verdict through a ByRef argument. SaveEntries and ProcessAll run optional follow-up
' steps, each gated by its flag argument and by a continuation Boolean that earlier steps receive.
' BuildPeriodReport walks the source rows for a record and loads their rate rows. It drives a
' CheckInInfoLoader, writes one PageRecord per day, fills a 218-entry field dictionary, prints it
' through the RegistrationPrint form and saves it.
Imports System.Data.SqlClient

Partial Public Class AvailabilityUpdater


    ''' <summary>
    ''' Sets result on every path. It is True only when mode is 2 or 3 and the scalar text converts
    ''' to exactly 1. Any other mode gives False without touching the database, and any exception
    ''' also gives False.
    ''' </summary>
    Public Sub EvaluateRule(ByRef result As Boolean, ByVal recordId As Integer, ByVal mode As Integer)
        Dim query As String
        Dim parameters As Dictionary(Of String, String)

        Dim sqlEx As SqlException
        Dim ex As Exception
        Dim scalarValue As Double

        query = ""
        parameters = Nothing

        Try
           ' Only modes 2 and 3 produce query text. For any other mode the query stays empty and
           ' the branch at the Else below returns False.
           If mode = 3 Or mode = 2 Then
              query = Resources2.StringTable.GetString2(28708)
           End If

           If query <> "" Then
              ' The suffix is appended before the prefix and outer suffix are wrapped around the
              ' result, so the inner text ends up between them in that order.
              query &= Resources2.StringTable.GetString2(28712)
              query = Resources2.StringTable.GetString2(28716) & query & Resources2.StringTable.GetString2(28720)
              parameters = New Dictionary(Of String, String)
              With parameters
                 .Clear()
                 ' The dictionary is String to String, so the integer id is passed as text.
                 .Add(Resources2.StringTable.GetString2(28724), CStr(recordId))
              End With
              ' If the returned text is not numeric, CDbl throws and the general Catch sets result
              ' to False.
              scalarValue = CDbl(DatabaseModule.ExecuteScalarString(query, parameters))
              ' The comparison is exact: 1.0 gives True, while 0, 2 or 0.5 all give False.
              If scalarValue = 1 Then
                 result = True
              Else
                 result = False
              End If
           Else
              result = False
           End If
        Catch sqlEx
           AppState.HandleError(Resources2.StringTable.GetString2(28728), sqlEx.Message, "")
           result = False
        Catch ex
           AppState.HandleError(Resources2.StringTable.GetString2(28732), ex.Message, "")
           result = False
           parameters = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Does anything only for modes 2 and 3. It inserts one row with the record id, start, end and
    ''' day count, then the optional monthly and weekly records. No exception escapes: both Catch
    ''' blocks log through HandleError, and the caller gets no success value back.
    ''' </summary>
    Public Sub SaveEntries(ByVal recordId As Integer, ByVal mode As Integer, ByVal startText As String, ByVal endText As String, ByVal days As Integer, ByVal userCode As String, ByVal monthlyFlag As Integer, ByVal weeklyFlag As Integer)
        Dim query As String

        Dim continueProcessing As Boolean
        Dim command As SqlCommand
        Dim transaction As SqlTransaction

        Dim sqlEx As SqlException
        Dim ex As Exception

        query = ""
        command = Nothing
        transaction = Nothing
        continueProcessing = True

        Try
            ' One command object is configured in place and used for the single non-query insert.
            command = New SqlCommand()

            If mode = 2 Or mode = 3 Then
                query = Resources2.StringTable.GetString2(28736)

                With command
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = query
                    .Connection = AppState.DbConnection

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(28740), recordId)
                    ' Start and end are each passed as a one-day range built from the same date
                    ' twice. Text that CDate cannot parse throws here, before ExecuteNonQuery, so
                    ' nothing is written.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(28744), DateFormatting.FormatDateRange(CDate(startText), CDate(startText)))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(28748), DateFormatting.FormatDateRange(CDate(endText), CDate(endText)))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(28752), days)
                    .ExecuteNonQuery()
                End With

                ' VB And does not short-circuit, but both operands are plain values, so evaluating
                ' both has no side effect.
                If monthlyFlag <> 0 And continueProcessing Then
                    SaveMonthlyRecords(recordId, startText, endText, userCode, continueProcessing)
                End If

                ' The continuation flag is checked again after the monthly step, so the weekly
                ' records follow it only if the flag is still True.
                If weeklyFlag <> 0 And continueProcessing Then
                    SaveWeeklyRecords(recordId, startText, endText, userCode, continueProcessing)
                End If

            End If

        Catch sqlEx
            AppState.HandleError(Resources2.StringTable.GetString2(28756), sqlEx.Message, "")
        Catch ex
            AppState.HandleError(Resources2.StringTable.GetString2(28760), ex.Message, "")
        Finally
            ' Parameters are cleared in every outcome so the command carries no values after the
            ' call.
            command.Parameters.Clear()
            command = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Runs up to three builders in a fixed order: daily (mode 1), period report (mode 2) and
    ''' schedule (mode 3). Each is chosen by its own flag. All three receive the same continuation
    ''' Boolean, and every later step checks it before running.
    ''' </summary>
    Public Sub ProcessAll(ByVal recordId As Integer, ByVal startText As String, ByVal endText As String, ByVal days As Integer, ByVal userCode As String, ByVal periodFlag As Integer, ByVal scheduleFlag As Integer, ByVal dailyFlag As Integer)
        Dim query As String

        Dim continueProcessing As Boolean
        Dim command As SqlCommand
        Dim transaction As SqlTransaction
        Dim sqlEx As SqlException
        Dim ex As Exception

        query = ""
        command = Nothing
        transaction = Nothing
        continueProcessing = True

        Try
            If dailyFlag <> 0 And continueProcessing Then
                ' The mode literal passed to each builder is fixed by its position in the
                ' sequence, not by the caller.
                RebuildDailyRates(recordId, 1, startText, endText, days, userCode, continueProcessing)
            End If

            If periodFlag <> 0 And continueProcessing Then
                BuildPeriodReport(recordId, 2, startText, endText, days, userCode, continueProcessing)
            End If

            ' BuildPeriodReport sets its ByRef result to False on any exception. A failed period
            ' report therefore stops the schedule step here.
            If scheduleFlag <> 0 And continueProcessing Then
                BuildSchedule(recordId, 3, startText, endText, days, userCode, continueProcessing)
            End If

        Catch sqlEx
            ' Unlike the other methods, the record id is passed to HandleError as its third
            ' argument.
            AppState.HandleError(Resources2.StringTable.GetString2(28764), sqlEx.Message, recordId.ToString)
        Catch ex
            AppState.HandleError(Resources2.StringTable.GetString2(28768), ex.Message, recordId.ToString)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' isValid ends True only when the request rows are non-empty and every request key exists in
    ''' the limits table with requested count no greater than available count. Example: limits {5→3,
    ''' 7→1} and requests (5,2),(7,2) give True on the first row, then 2 &gt; 1 on the second, so
    ''' the result is False and the method exits.
    ''' </summary>
    Public Sub ValidateAgainstRows(ByVal query As String, ByRef isValid As Boolean, ByVal recordId As Integer)
        Dim adapter As SqlDataAdapter
        Dim keyColumns(0) As DataColumn
        Dim limitsTable, requestsTable As DataTable

        Dim keyValue As Integer = 0
        Dim rowIndex As Integer

        Try
            requestsTable = New DataTable()
            limitsTable = New DataTable()

            ' The caller's text is wrapped between a fixed prefix and suffix. query is ByVal, so
            ' reassigning it does not change the caller's string.
            query = Resources2.StringTable.GetString2(28772) & query & Resources2.StringTable.GetString2(28776)
            adapter = New SqlDataAdapter()
            With adapter
                .SelectCommand = New SqlCommand
                With .SelectCommand
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = query
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(28780), recordId)
                End With
                .Fill(limitsTable)

                ' A single-column primary key is needed for Rows.Contains and Rows.Find in the
                ' loop below.
                keyColumns(0) = limitsTable.Columns(Resources2.StringTable.GetString2(28784))
                limitsTable.PrimaryKey = keyColumns

                ' With no limit rows nothing can be satisfied, so the method exits with False. The
                ' Finally block still runs.
                If limitsTable.Rows.Count = 0 Then
                    isValid = False
                    Exit Sub
                End If

                ' The same adapter and SelectCommand are reused with new text and a fresh
                ' parameter for the second fill.
                query = Resources2.StringTable.GetString2(28788)
                With .SelectCommand
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = query
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(28792), recordId)
                End With
                .Fill(requestsTable)

                ' Starting at False means an empty request table also yields False, because the
                ' loop never sets it True.
                isValid = False
                Dim requestedCount, availableCount As Integer
                requestedCount = 0
                availableCount = 0
                For rowIndex = 0 To requestsTable.Rows.Count - 1
                    keyValue = CInt(requestsTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28796)))
                    requestedCount = CInt(requestsTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28800)))

                    ' A request key missing from the limits counts as a failure, just like
                    ' exceeding the available count.
                    If limitsTable.Rows.Contains(keyValue) Then
                        availableCount = CInt(limitsTable.Rows.Find(keyValue)(Resources2.StringTable.GetString2(28804)))
                        If requestedCount <= availableCount Then
                            isValid = True
                        Else
                            isValid = False
                            Exit Sub
                        End If
                    Else
                        isValid = False
                        Exit Sub
                    End If
                Next
            End With

        Catch sqlEx As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(28808), sqlEx.Message, "")
            isValid = False
        Catch exp As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(28812), exp.Message, "")
            isValid = False
        Finally
            adapter = Nothing
            requestsTable = Nothing
            limitsTable = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' For each source row of recordId, loads that row's rate rows and runs the loader steps. Rows
    ''' that have rates also get per-day PageRecord rows, fields, a printout and a save. result
    ''' takes the SaveCheckInRecord value of the last row that had rates. If no row has rates,
    ''' result keeps the caller's value, and any exception sets it to False.
    ''' </summary>
    Public Sub BuildPeriodReport(ByVal recordId As Integer, ByVal mode As Integer, ByVal startText As String, ByVal endText As String, ByVal days As Integer, ByVal userCode As String, ByRef result As Boolean)
        Dim rowFlag, isMarked As Boolean
        Dim firstAmount, secondAmount, totalAmount As Double
        Dim sourceTable As New DataTable

        Dim adapter As SqlDataAdapter
        Dim command As SqlCommand
        Dim reader As SqlDataReader

        Dim fields As Dictionary(Of Integer, String)
        Dim pageRecord As PageRecord

        Dim loader As New CheckInInfoLoader
        Dim rateTable As DataTable

        Dim startDate, endDate, currentDate, nextDate, limitDate As DateTime
        Dim rowIndex, fieldIndex, recordKey, dayOffset, categoryId, interval As Integer
        Dim unitCount, itemCount As Integer

        recordKey = 0
        dayOffset = 0

        fields = New Dictionary(Of Integer, String)
        categoryId = 0
        rateTable = Nothing

        nextDate = Nothing

        isMarked = False
        ' The default interval of 1 is replaced per row by field 200 before it is used.
        interval = 1

        reader = Nothing
        command = Nothing

        Try
            command = New SqlCommand()
            With command

                Dim query As String

                query = Resources2.StringTable.GetString2(28816)

                pageRecord = New PageRecord

                adapter = New SqlDataAdapter
                adapter.SelectCommand = command
                With adapter.SelectCommand

                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = query

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(28820), recordId)
                End With
                sourceTable.Rows.Clear()
                adapter.Fill(sourceTable)

                If Not sourceTable.Rows.Count = 0 Then

                    ' One rate table serves every source row. It is cleared at the top of each
                    ' pass because Fill appends to the rows already in the table.
                    rateTable = New DataTable
                    For rowIndex = 0 To sourceTable.Rows.Count - 1
                        rateTable.Rows.Clear()

                        ' Dates are parsed again for each row. Unparseable text throws into the
                        ' Catch and abandons all remaining rows.
                        startDate = CDate(startText)
                        endDate = CDate(endText)

                        rowFlag = CBool(sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28824)))

                        dayOffset = CInt(sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28828)))

                        ' Clear is required before re-adding keys 0 to 217, because Dictionary.Add
                        ' throws on a duplicate key.
                        fields.Clear()
                        For fieldIndex = 0 To 217
                            fields.Add(fieldIndex, "")
                        Next

                        recordKey = CInt(sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28832)))

                        categoryId = CInt(sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28836)))


                        query = Resources2.StringTable.GetString2(28840)
                        With adapter.SelectCommand
                            .Parameters.Clear()
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .CommandText = query

                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(28844), recordKey)
                        End With
                        adapter.Fill(rateTable)

                        ' These loader calls run before the rate check, so they happen for every
                        ' source row, including rows that have no rates.
                        loader.SendFailureNotice(userCode)
                        loader.SendSuccessNotice(userCode)
                        loader.SubmitRequest(userCode)
                        loader.NotifyCategory(-1, recordKey, categoryId, userCode)
                        loader.UpdateStatus(recordKey, userCode, CStr(2), False)
                        loader.WriteLogEntry(-1, recordKey, -1, CDate(startText), userCode, False)
                        loader.UpdateStatus(recordKey, 2, userCode)
                        loader.UpdateStatus2(recordKey, 2, userCode)
                        loader.UpdateRecordStatus(userCode, recordKey, 2)
                        loader.LogEvent(userCode, recordKey, 2)

                        loader.SaveRoomRecord(recordKey, userCode, CStr(2), False, CDate(sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28848))), CDate(sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28852))), False, CDate(sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28856))), CDate(sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28860))), True)
                        loader.SortOrder = CInt(sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28864)))

                        loader.HoverIndex = recordKey
                        loader.CompanyId = -1

                        loader.ApplyRoster(userCode, days, dayOffset, startDate.Date, startDate, endDate.Date, endDate, 2, False, recordKey, CInt(sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28868))), False, 0, 0)


                        ' Everything below runs only for rows with at least one rate row, and only
                        ' the first rate row is read.
                        If Not rateTable.Rows.Count = 0 Then

                            totalAmount = CDbl(rateTable.Rows(0)(Resources2.StringTable.GetString2(28872)))
                            unitCount = CInt(rateTable.Rows(0)(Resources2.StringTable.GetString2(28876)))
                            itemCount = CInt(rateTable.Rows(0)(Resources2.StringTable.GetString2(28880)))
                            ' The field dictionary goes to the loader and is read back afterwards,
                            ' so any replacement the loader makes is picked up.
                            loader.Labels = fields

                            loader.LoadCheckInInfo2(recordKey, fields)

                            fields = loader.Labels

                            ' When the offset is below the day count, availability rows are saved
                            ' and the marked-day rows are written. Otherwise only SaveDailyEntries
                            ' runs.
                            If dayOffset < days Then

                                Me.SaveAvailabilityRows(startDate.Date.AddDays(dayOffset), startDate.Date.AddDays(days), startDate, endDate, rateTable, sourceTable, rowFlag, 2, userCode)

                                ' Val turns empty or non-numeric text into 0. With interval 0,
                                ' nextDate always equals the current day, so every saved day is
                                ' marked.
                                interval = CInt(Val(fields(200)))
                                currentDate = startDate
                                limitDate = startDate.Date.AddDays(dayOffset)
                                ' With interval 3 starting at day 0, nextDate is day 2. Days 0 and
                                ' 1 are unmarked, day 2 is marked and moves nextDate to day 5, so
                                ' every third day is marked.
                                nextDate = startDate.AddDays(interval - 1)

                                ' The days before the offset are stepped through without saving,
                                ' so the marking cycle on saved days continues from the start
                                ' date.
                                While currentDate < limitDate
                                    If currentDate.Date >= nextDate.Date Then
                                        isMarked = True
                                        nextDate = currentDate.Date.AddDays(interval)
                                    Else
                                        isMarked = False
                                    End If
                                    currentDate = currentDate.AddDays(1)
                                End While

                                limitDate = endDate
                                ' Compares date parts and stops before endDate's own date. For
                                ' example, start at day 0, end at day 5 and offset 2 save days 2,
                                ' 3 and 4.
                                While currentDate.Date < limitDate.Date
                                    If currentDate.Date >= nextDate.Date Then
                                        isMarked = True
                                        nextDate = currentDate.Date.AddDays(interval)
                                    Else
                                        isMarked = False
                                    End If

                                    With pageRecord
                                        .SetWidth(categoryId)
                                        .SetDepth(-1)
                                        .SetHeight(recordKey)
                                        ' CInt(True) is -1 in VB, so marked days are stored as -1
                                        ' and unmarked days as 0.
                                        .SetTop(CInt(isMarked))
                                        .SetLastUpdated(currentDate)
                                        .SetUserName(userCode)
                                        ' The same PageRecord object is overwritten and saved once
                                        ' per day.
                                        .Save()
                                    End With
                                    currentDate = currentDate.AddDays(1)
                                End While
                            Else
                                SaveDailyEntries(userCode, endDate)
                            End If

                            loader.LoadPaymentMaps(startDate, endDate)

                            loader.BuildStatistics(userCode, 0, startDate, startDate, endDate, endDate, True, False, False, "", -1, False, DateTime.MinValue)
                            loader.ExportReport(userCode, True, False, "", -1, False, DateTime.MinValue)

                            ' Apostrophes in userCode are doubled before the code is placed in the
                            ' query text.
                            query = Resources2.StringTable.GetString2(28884) & Replace(userCode, "'", "''") & Resources2.StringTable.GetString2(28888)

                            With command

                                .Parameters.Clear()
                                .Connection = AppState.DbConnection
                                .CommandType = CommandType.Text
                                .CommandText = query
                                reader = .ExecuteReader
                            End With

                            ' Only the last row's values survive the loop. With no rows, both
                            ' amounts keep their previous values: 0 on the first source row, or
                            ' the prior row's amounts after that.
                            If reader.HasRows Then
                                While reader.Read
                                    firstAmount = Val(reader(Resources2.StringTable.GetString2(28892)))
                                    secondAmount = Val(reader(Resources2.StringTable.GetString2(28896)))
                                End While
                            End If
                            ' The reader is closed before the command is reused, because an open
                            ' reader on the connection would block the next command.
                            reader.Close()

                            With fields
                                .Item(136) = DateFormatting.FormatDate(.Item(136), False, True, True)
                                .Item(100) = CStr(days)
                                .Item(96) = DateFormatting.FormatDateRange(startDate, startDate)
                                .Item(161) = DateFormatting.FormatDateRange(startDate, startDate)
                                .Item(98) = DateFormatting.FormatDateRange(endDate, endDate)
                                .Item(162) = DateFormatting.FormatDateRange(endDate, endDate)
                                .Item(107) = CStr(firstAmount)
                                .Item(108) = CStr(secondAmount)
                                ' Field 128 = first + second + field 109 + field 110 − field 112 −
                                ' field 113, for example 100 + 20 + 5 + 0 − 10 − 0 = 115. An empty
                                ' field among these makes CDbl throw and ends the run in the
                                ' Catch.
                                .Item(128) = CStr(firstAmount + secondAmount + CDbl(.Item(109)) + CDbl(.Item(110)))
                                .Item(128) = CStr(CDbl(.Item(128)) - CDbl(.Item(112)) - CDbl(.Item(113)))
                                .Item(153) = CStr(sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28900)))
                            End With

                            ' A DBNull in the checked column selects report type 0.
                            My.Forms.RegistrationPrint.SetReportType(CInt(IIf(IsDBNull(sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28904))), 0, sourceTable.Rows(rowIndex)(Resources2.StringTable.GetString2(28908)))))
                            My.Forms.RegistrationPrint.SetRecordId(recordKey)
                            My.Forms.RegistrationPrint.Fields = fields
                            My.Forms.RegistrationPrint.PrintReport()
                            ' result is overwritten for each source row that has rates, so it ends
                            ' with the last save's outcome.
                            result = loader.SaveCheckInRecord(fields, userCode, 7)
                        End If

                    Next
                End If

            End With
        Catch exp As Exception
            ' This single Catch covers the whole loop, so one failing row skips every row after
            ' it.
            result = False
            AppState.HandleError(Resources2.StringTable.GetString2(28912), exp.Message, "")
        Finally
            ' The reader can still be open here if an exception occurred while reading.
            If Not reader Is Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
            sourceTable = Nothing
            My.Forms.SetReportForm(Nothing)

            ' These loader and logging calls keyed by userCode run after both success and failure,
            ' because they sit in Finally.
            loader.SendFailureNotice(userCode)
            loader.RunStatement(userCode)
            loader.SendRequest(userCode)
            loader.DeleteByCode(userCode)
            loader.UpdatePayments(userCode, 0, Nothing, Nothing)
            AppState.LogMessage(userCode)
            AppState.LogMessage(userCode)
            loader = Nothing

            pageRecord = Nothing
            If Not reader Is Nothing Then
                reader = Nothing
            End If

            If Not command Is Nothing Then
                command = Nothing
            End If

            If Not adapter Is Nothing Then
                adapter = Nothing
            End If
        End Try
    End Sub

End Class
