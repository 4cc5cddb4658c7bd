' Rebuilds and records per-period data for one ID. BuildSchedule reads sheet rows for nUID. For
' each sheet that has detail rows, it runs CheckInInfoLoader through a fixed sequence of calls,
' writes one PageRecord per remaining day, and fills a label dictionary keyed 0 to 217 with totals
' and formatted dates. It then pushes that dictionary to TapeChartForm and saves it through the
' loader. SaveWeeklyRecords and SaveMonthlyRecords walk the rows selected for an ID, run
' day-offset commands per transaction, and copy related rows using the ids that LoadRange looks
' up; HasExistingRecords and LogPeriod run single checks or commands. All SQL text and column
' names come from Resources2.StringTable, and every command runs on AppState.DbConnection, so the
' ExecuteReader and ExecuteNonQuery calls need that connection already open.
Imports System.Data.SqlClient

Partial Public Class AvailabilityUpdater


    ''' <summary>
    ''' bSuccess is written only after a sheet is saved, or in the Catch. If no sheet rows come
    ''' back, or no sheet has detail rows, the caller's value is left unchanged.
    ''' </summary>
    Public Sub BuildSchedule(ByVal nUID As Integer, ByVal nPeriodID As Integer, ByVal sSDate As String, ByVal sEDate As String, ByVal nTotDays As Integer, ByVal RecNum As String, ByRef bSuccess As Boolean)
        Dim bIsCurrentDay As Boolean = False
        Dim bIsPartialDay As Boolean
        Dim bAllSaved As Boolean = True
        Dim sqlAdapter As SqlDataAdapter
        Dim nOTTotalForWeek As Double = 0
        Dim nTotalForDay As Double = 0
        Dim cmdSelect As SqlCommand = Nothing
        Dim sqlReader As SqlDataReader = Nothing
        Dim dcDirectiveElements As New Dictionary(Of Integer, String)
        Dim dtSheets As New DataTable
        Dim dEnd As Date
        Dim dStart As Date
        Dim dummyDate As Date = Nothing
        Dim tempDate As Date
        Dim tempEndDate As Date
        Dim nWorkID As Integer = 0
        ' This default of 1 is always replaced from label 200 before it is used.
        Dim nCountPayPeriodForDay As Integer = 1
        Dim nPayPeriodDay As Integer = 0
        Dim recPage As PageRecord
        Dim loader As New CheckInInfoLoader

        Try

            recPage = New PageRecord

            cmdSelect = New SqlCommand
            ' The sheet query is bound to nUID and filled into dtSheets; each returned row is
            ' processed in turn below.
            Dim sqlString As String = Resources2.StringTable.GetString2(29260)

            sqlAdapter = New SqlDataAdapter
            sqlAdapter.SelectCommand = New SqlCommand

            With sqlAdapter.SelectCommand
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sqlString
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(29264), nUID)
            End With

            sqlAdapter.Fill(dtSheets)

            ' Exit Sub still runs the Finally block, so the loader cleanup calls and the
            ' TapeChartForm reset happen even when there is nothing to do.
            If dtSheets.Rows.Count = 0 Then
                Exit Sub
            End If

            Dim recDet As New DataTable
            Dim i As Integer
            Dim m As Integer

            For i = 0 To dtSheets.Rows.Count - 1
                ' recDet is reused for every sheet, and SqlDataAdapter.Fill adds rows to what is
                ' already there, so it is emptied first to hold only this sheet's detail.
                recDet.Rows.Clear()

                ' The start and end are parsed from text on every pass with CDate in the current
                ' culture. Text that does not parse throws, and the Catch then ends the whole run.
                dStart = CDate(sSDate)
                dEnd = CDate(sEDate)
                bIsPartialDay = False
                nPayPeriodDay = CType(dtSheets.Rows(i).Item(Resources2.StringTable.GetString2(29268)), Integer)
                dcDirectiveElements.Clear()

                ' Seeding keys 0 to 217 lets the later Add calls follow Clear without
                ' duplicate-key errors, and lets reads such as (200) or (109) succeed even if the
                ' loader sets nothing.
                For m = 0 To 217
                    dcDirectiveElements.Add(m, "")
                Next

                nWorkID = CType(dtSheets.Rows(i).Item(Resources2.StringTable.GetString2(29272)), Integer)

                sqlString = Resources2.StringTable.GetString2(29276)

                With sqlAdapter.SelectCommand
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sqlString
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29280), nWorkID)
                End With
                sqlAdapter.Fill(recDet)

                ' These loader calls run for every sheet, before the detail rows are checked, so
                ' they happen even for sheets that are skipped below.
                loader.SendFailureNotice(RecNum)
                loader.SendSuccessNotice(RecNum)
                loader.SubmitRequest(RecNum)
                loader.NotifyCategory(-1, -1, nWorkID, RecNum)
                loader.UpdateStatus(nWorkID, RecNum, CStr(3), False)
                loader.WriteLogEntry(-1, -1, nWorkID, CDate(sSDate), RecNum, False)
                loader.UpdateStatus(nWorkID, 3, RecNum)
                loader.UpdateStatus2(nWorkID, 3, RecNum)
                loader.UpdateRecordStatus(RecNum, nWorkID, 3)
                loader.LogEvent(RecNum, nWorkID, 3)

                Dim sIntervalStart As Double
                Dim nIntervalEnd As Integer
                Dim nLastProcessed As Integer

                ' Sheets without detail rows get no day records, no labels and no save, and do not
                ' affect bSuccess.
                If recDet.Rows.Count <> 0 Then

                    ' Only the first detail row is read. A DBNull in any of these columns makes
                    ' the conversion throw, which stops the loop.
                    sIntervalStart = CDbl(recDet.Rows(0).Item(Resources2.StringTable.GetString2(29284)))
                    nIntervalEnd = CInt(recDet.Rows(0).Item(Resources2.StringTable.GetString2(29288)))
                    nLastProcessed = CInt(recDet.Rows(0).Item(Resources2.StringTable.GetString2(29292)))

                    ' The dictionary is handed to the loader and read back afterwards, so from
                    ' here on the code uses whatever instance the loader holds.
                    loader.Labels = dcDirectiveElements
                    loader.LoadCheckInInfo3(nWorkID, dcDirectiveElements)
                    dcDirectiveElements = loader.Labels

                    ' When the pay-period day is already at or past nTotDays, no per-day records
                    ' are written and only SaveDailyEntries runs.
                    If nPayPeriodDay < nTotDays Then
                        ' The saved range starts nPayPeriodDay days and ends nTotDays days after
                        ' the start date. For example, nPayPeriodDay 3 and nTotDays 7 give start+3
                        ' to start+7.
                        SaveAvailabilityRows(dStart.Date.AddDays(nPayPeriodDay), _
                                             dStart.Date.AddDays(nTotDays), dStart, dEnd, recDet, dtSheets, bIsPartialDay, 3, RecNum)

                        ' Label 200 sets the cadence of "current" days, and Val turns empty text
                        ' into 0. With 3, dummyDate begins at start+2, so offsets 2, 5, 8 and so
                        ' on are flagged; with 0 it begins one day before the start and every day
                        ' is flagged.
                        nCountPayPeriodForDay = CInt(Val(dcDirectiveElements(200)))
                        tempDate = dStart
                        tempEndDate = dStart.Date.AddDays(nPayPeriodDay)
                        dummyDate = dStart.AddDays(nCountPayPeriodForDay - 1)

                        ' This first walk writes nothing. It only advances dummyDate through the
                        ' days before start+nPayPeriodDay, so the cadence in the next loop stays
                        ' counted from dStart. It leaves tempDate at start+nPayPeriodDay.
                        Do While tempDate < tempEndDate
                            If tempDate.Date >= dummyDate.Date Then
                                bIsCurrentDay = True
                                dummyDate = tempDate.Date.AddDays(nCountPayPeriodForDay)

                            Else
                                bIsCurrentDay = False

                            End If

                            tempDate = tempDate.AddDays(1)
                        Loop

                        ' The second walk runs up to but not including dEnd, which comes from
                        ' sEDate rather than from nTotDays.
                        tempEndDate = dEnd

                        Do While tempDate.Date < tempEndDate.Date
                            If tempDate.Date >= dummyDate.Date Then
                                bIsCurrentDay = True
                                dummyDate = tempDate.Date.AddDays(nCountPayPeriodForDay)

                            Else
                                bIsCurrentDay = False

                            End If
                            With recPage
                                .SetWidth(nWorkID)
                                .SetDepth(-1)
                                .SetHeight(-1)
                                ' CInt(True) is -1 in Visual Basic, so SetTop receives -1 for a
                                ' flagged day and 0 otherwise.
                                .SetTop(CInt(bIsCurrentDay))
                                .SetLastUpdated(tempDate)
                                .SetUserName(RecNum)
                                ' One PageRecord instance is reused; each day overwrites every
                                ' value before its Save, so nothing from the previous day leaks
                                ' into the next.
                                .Save()
                            End With

                            tempDate = tempDate.AddDays(1)
                        Loop

                    Else
                        ' This branch uses dEnd only, with no per-day cadence.
                        SaveDailyEntries(RecNum, dEnd)

                    End If

                    loader.LoadPaymentMaps(dStart, dEnd)
                    loader.BuildStatistics(RecNum, 0, dStart, dStart, dEnd, dEnd, True, False, False, "", -1, False, Nothing)
                    loader.ExportReport(RecNum, True, False, "", -1, False, Nothing)
                    ' DatabaseModule.ParameterBetween assembles the query around the @RecNum
                    ' placeholder, which the command then binds to RecNum.
                    sqlString = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(29296), "@RecNum", Resources2.StringTable.GetString2(29300))

                    With cmdSelect
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = sqlString
                        .Parameters.AddWithValue("@RecNum", RecNum)
                        sqlReader = .ExecuteReader()
                    End With

                    ' Only the last row's values survive the loop. The two totals are not reset
                    ' per sheet, so when no rows come back, the previous sheet's values (or 0 on
                    ' the first sheet) are used.
                    If sqlReader.HasRows = True Then
                        While sqlReader.Read
                            nOTTotalForWeek = Val(sqlReader.Item(Resources2.StringTable.GetString2(29304)))
                            nTotalForDay = Val(sqlReader.Item(Resources2.StringTable.GetString2(29308)))

                        End While
                    End If

                    ' The reader is closed here because SqlClient refuses further commands on a
                    ' connection that has an open reader unless MARS is enabled.
                    sqlReader.Close()

                    ' Labels 96/161 and 98/162 receive the same formatted start and end dates.
                    dcDirectiveElements(100) = CStr(nTotDays)
                    dcDirectiveElements(96) = DateFormatting.FormatDateRange(dStart, dStart)
                    dcDirectiveElements(98) = DateFormatting.FormatDateRange(dEnd, dEnd)

                    dcDirectiveElements(161) = DateFormatting.FormatDateRange(dStart, dStart)
                    dcDirectiveElements(162) = DateFormatting.FormatDateRange(dEnd, dEnd)
                    dcDirectiveElements(107) = CStr(nOTTotalForWeek)
                    dcDirectiveElements(108) = CStr(nTotalForDay)
                    ' Label 128 is built as week total + day total + labels 109 and 110, minus
                    ' labels 112 and 113. For example, 2.5 + 8 + 1 + 0 - 0.5 - 0 = 11. CDbl throws
                    ' on empty text, so those four labels must hold numbers by now.
                    dcDirectiveElements(128) = CStr(nOTTotalForWeek + nTotalForDay + CDbl(dcDirectiveElements(109)) + CDbl(dcDirectiveElements(110)))
                    dcDirectiveElements(128) = CStr(CDbl(dcDirectiveElements(128)) - CDbl(dcDirectiveElements(112)) - CDbl(dcDirectiveElements(113)))
                    ' Label 148 is reformatted only when its text parses as a date; otherwise it
                    ' is passed on as it stands.
                    If IsDate(dcDirectiveElements(148)) = True Then
                        dcDirectiveElements(148) = DateFormatting.FormatDateRange(CDate((dcDirectiveElements(148))), CDate((dcDirectiveElements(148))))
                    End If

                    dcDirectiveElements(153) = CStr(dtSheets.Rows(i).Item(Resources2.StringTable.GetString2(29312)))

                    ' The Object casts make SetMode and LoadRecord late-bound. The form must get
                    ' its mode, record and label map, and be refreshed, before SaveCheckIn reads
                    ' the labels.
                    CType(My.Forms.TapeChartForm, Object).SetMode(0)
                    CType(My.Forms.TapeChartForm, Object).LoadRecord(nWorkID)
                    My.Forms.TapeChartForm.SetLabelMap(dcDirectiveElements)
                    My.Forms.TapeChartForm.RefreshFloorView()
                    ' SaveCheckIn is on the left of AndAlso, so it runs for every sheet. Once any
                    ' sheet has failed, bAllSaved stays False and every later result is reported
                    ' as False.
                    bSuccess = loader.SaveCheckIn(dcDirectiveElements, RecNum, 3) AndAlso bAllSaved
                    bAllSaved = bSuccess

                End If

            Next

        Catch Ex As Exception
            ' Any exception ends the loop, so later sheets are not processed; work already saved
            ' for earlier sheets stays.
            bSuccess = False
            AppState.HandleError(Resources2.StringTable.GetString2(29316), Ex.Message, "")
        Finally
            ' The reader is closed before the loader cleanup runs on the shared connection.
            If Not sqlReader Is Nothing AndAlso Not sqlReader.IsClosed Then sqlReader.Close()
            loader.SendFailureNotice(RecNum)
            loader.RunStatement(RecNum)
            loader.SendRequest(RecNum)
            loader.SubmitRequest(RecNum)
            loader.DeleteByCode(RecNum)
            loader.UpdatePayments(RecNum, 0, Nothing, Nothing)
            AppState.LogMessage(RecNum)
            dtSheets = Nothing
            sqlAdapter = Nothing
            loader = Nothing
            ' Setting a My.Forms default instance to Nothing disposes it; the next access to
            ' TapeChartForm creates a new form.
            My.Forms.TapeChartForm = Nothing
            recPage = Nothing

            If Not sqlReader Is Nothing Then
                sqlReader = Nothing
            End If
            If Not cmdSelect Is Nothing Then
                cmdSelect = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' For each row selected for nUid, this runs two day-offset commands, copies related rows with
    ''' looked-up job and code ids, runs a dated command, and checks overlapping bookings. bSuccess
    ''' is only ever set to False, so on success the caller's value stands.
    ''' </summary>
    Public Sub SaveWeeklyRecords(ByVal nUid As Integer, ByVal dBegin As String, ByVal dEnd As String, ByVal dFileDate As String, ByRef bSuccess As Boolean)
        Dim sqlCommandInsWork As SqlCommand
        Dim sqlDataAdapSel As SqlDataAdapter
        Dim DictPunchData As Dictionary(Of String, String)
        Dim dRejectEntry As DataTable
        Dim dtDate As Date
        Dim dTempDate As Date
        Dim dLocalDate As Date
        Dim sqlDataSet As DataTable = Nothing

        sqlDataAdapSel = Nothing
        sqlCommandInsWork = Nothing
        Dim nTxnID As Integer = 0
        Dim nDayNum As Integer = 0
        Dim nJobID As Integer = 0
        Dim nCodeID As Integer = 0
        Dim nTxnRowID As Integer = 0
        dRejectEntry = Nothing
        Dim sqlString As String = ""

        Try
            sqlString = Resources2.StringTable.GetString2(29320)

            sqlDataAdapSel = New SqlDataAdapter
            sqlDataSet = New DataTable
            dtDate = CDate(dBegin)
            sqlDataAdapSel.SelectCommand = New SqlCommand

            With sqlDataAdapSel.SelectCommand
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sqlString
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(29324), nUid)
            End With

            sqlDataAdapSel.Fill(sqlDataSet)
            dtDate = CDate(dBegin)
            DictPunchData = New Dictionary(Of String, String)
            sqlCommandInsWork = New SqlCommand

            Dim i1 As Integer
            Dim j As Integer

            For i1 = 0 To sqlDataSet.Rows.Count - 1
                nTxnID = CInt(sqlDataSet.Rows(i1).Item(Resources2.StringTable.GetString2(29328)))
                ' Each date column goes through DateFormatting.FormatDate and back through CDate,
                ' so the value used is whatever that text parses to in the current culture.
                dTempDate = CDate(DateFormatting.FormatDate(CStr(sqlDataSet.Rows(i1).Item(Resources2.StringTable.GetString2(29332))), True, True, True))
                dLocalDate = CDate(DateFormatting.FormatDate(CStr(sqlDataSet.Rows(i1).Item(Resources2.StringTable.GetString2(29336))), True, True, True))
                ' nDayNum is dBegin minus the row's date, in days; the week arguments do not
                ' affect a day interval. A row dated 2 days before dBegin gives 2, and one after
                ' it gives a negative value.
                nDayNum = CInt(DateDiff(DateInterval.Day, dTempDate.Date, dtDate.Date, FirstDayOfWeek.Sunday,
                                        FirstWeekOfYear.Jan1))

                ' The dictionary holds only the transaction id as the parameter for the
                ' related-rows query below.
                DictPunchData.Clear()
                DictPunchData.Add(Resources2.StringTable.GetString2(29340), CStr(nTxnID))

                sqlString = Resources2.StringTable.GetString2(29344)

                ' One SqlCommand is reused for each statement; clearing its parameters first keeps
                ' values from the previous statement from being sent again.
                With sqlCommandInsWork
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .CommandText = sqlString
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29348), nTxnID)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29352), nDayNum)

                    .ExecuteNonQuery()
                End With

                sqlString = Resources2.StringTable.GetString2(29356)

                With sqlCommandInsWork
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .CommandText = sqlString
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29360), nTxnID)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29364), nDayNum)

                    .ExecuteNonQuery()
                End With

                sqlString = Resources2.StringTable.GetString2(29368)

                ' The table is created once and emptied for every transaction, so only that
                ' transaction's related rows are iterated.
                If dRejectEntry Is Nothing Then
                    dRejectEntry = New DataTable
                End If

                dRejectEntry.Rows.Clear()

                DatabaseModule.FillDataTable(dRejectEntry, sqlString, DictPunchData, "")

                ' LoadRange resets the job and code ids to 0 first, so a related row with no match
                ' is copied with zeros rather than with the previous row's ids.
                For j = 0 To dRejectEntry.Rows.Count - 1
                    nTxnRowID = CInt(dRejectEntry.Rows(j).Item(Resources2.StringTable.GetString2(29372)))
                    LoadRange(nJobID, nCodeID, nTxnRowID)

                    sqlString = Resources2.StringTable.GetString2(29376)
                    ' This reuses the dictionary that fed the query above, which is why it is
                    ' rebuilt after the loop.
                    DictPunchData.Clear()
                    DictPunchData.Add(Resources2.StringTable.GetString2(29380), CStr(nTxnID))
                    DictPunchData.Add(Resources2.StringTable.GetString2(29384), CStr(nCodeID))
                    DictPunchData.Add(Resources2.StringTable.GetString2(29388), CStr(nJobID))
                    DictPunchData.Add(Resources2.StringTable.GetString2(29392), CStr(dRejectEntry.Rows(j).Item(Resources2.StringTable.GetString2(29396))))
                    DatabaseModule.ExecuteNonQueryWithParameters(sqlString, DictPunchData)
                Next

                ' After the inner loop the dictionary holds the last copied row's values, so it is
                ' reset to the transaction id alone.
                DictPunchData.Clear()
                DictPunchData.Add(Resources2.StringTable.GetString2(29400), CStr(nTxnID))

                sqlString = Resources2.StringTable.GetString2(29404)

                With sqlCommandInsWork
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .CommandText = sqlString
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29408), nTxnID)
                    ' The date parameter is dBegin formatted as a single-day range.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29412), DateFormatting.FormatDateRange(CDate(dBegin), CDate(dBegin)))

                    .ExecuteNonQuery()
                End With

                ' nDayNum is reused for the gap from the row's date to its local date. The range
                ' end is the local date plus that gap: a gap of 1 ends the check one day after the
                ' local date.
                nDayNum = CInt(DateDiff(DateInterval.Day, dTempDate.Date, dLocalDate.Date, FirstDayOfWeek.Sunday,
                                        FirstWeekOfYear.Jan1))

                SalesHelpers.CheckOverlappingBookings(CDate(dBegin), dLocalDate.Date.AddDays(nDayNum), Resources2.StringTable.GetString2(29416), "", nTxnID)
            Next

        Catch Ex As Exception
            ' Statements already run for earlier rows are kept; an exception only stops the
            ' remaining rows.
            bSuccess = False
            AppState.HandleError(Resources2.StringTable.GetString2(29420), Ex.Message, "")

        Finally
            sqlDataAdapSel = Nothing
            dRejectEntry = Nothing
            DictPunchData = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Follows the same steps as SaveWeeklyRecords with its own statement texts, plus two extra
    ''' statements per transaction after the dated command.
    ''' </summary>
    Public Sub SaveMonthlyRecords(ByVal nUid As Integer, ByVal dBegin As String, ByVal dEnd As String, ByVal dFileDate As String, ByRef bSuccess As Boolean)
        Dim sqlCommandInsWork As SqlCommand
        Dim sqlDataAdapSel As SqlDataAdapter
        Dim DictPunchData As Dictionary(Of String, String)
        Dim dtDate As Date
        Dim dTempDate As Date
        Dim dLocalDate As Date
        Dim sqlDataSet As DataTable = Nothing

        sqlDataAdapSel = Nothing
        sqlCommandInsWork = Nothing
        Dim dRejectEntry As DataTable
        Dim nDayNum As Integer
        Dim nJobID As Integer
        Dim nTxnID As Integer = 0
        nDayNum = 0
        nJobID = 0
        Dim nCodeID As Integer = 0
        Dim nTxnRowID As Integer = 0
        dRejectEntry = Nothing
        Dim sqlString As String = ""

        Try
            sqlString = Resources2.StringTable.GetString2(29424)

            sqlDataAdapSel = New SqlDataAdapter
            sqlDataSet = New DataTable
            dtDate = CDate(dBegin)
            sqlDataAdapSel.SelectCommand = New SqlCommand

            With sqlDataAdapSel.SelectCommand
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sqlString
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(29428), nUid)
            End With

            sqlDataAdapSel.Fill(sqlDataSet)
            dtDate = CDate(dBegin)
            sqlCommandInsWork = New SqlCommand
            DictPunchData = New Dictionary(Of String, String)

            Dim i1 As Integer
            Dim j As Integer

            For i1 = 0 To sqlDataSet.Rows.Count - 1
                nTxnID = CInt(sqlDataSet.Rows(i1).Item(Resources2.StringTable.GetString2(29432)))
                dTempDate = CDate(DateFormatting.FormatDate(CStr(sqlDataSet.Rows(i1).Item(Resources2.StringTable.GetString2(29436))), True, True, True))
                dLocalDate = CDate(DateFormatting.FormatDate(CStr(sqlDataSet.Rows(i1).Item(Resources2.StringTable.GetString2(29440))), True, True, True))
                nDayNum = CInt(DateDiff(DateInterval.Day, dTempDate.Date, dtDate.Date, FirstDayOfWeek.Sunday,
                                        FirstWeekOfYear.Jan1))

                ' The dictionary gets the transaction id before the related-rows query is filled
                ' with it.
                DictPunchData.Clear()
                sqlString = Resources2.StringTable.GetString2(29444)
                DictPunchData.Add(Resources2.StringTable.GetString2(29448), CStr(nTxnID))

                With sqlCommandInsWork
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .CommandText = sqlString
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29452), nTxnID)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29456), nDayNum)

                    .ExecuteNonQuery()
                End With

                sqlString = Resources2.StringTable.GetString2(29460)

                With sqlCommandInsWork
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .CommandText = sqlString
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29464), nTxnID)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29468), nDayNum)

                    .ExecuteNonQuery()
                End With

                sqlString = Resources2.StringTable.GetString2(29472)

                If dRejectEntry Is Nothing Then
                    dRejectEntry = New DataTable
                End If

                dRejectEntry.Rows.Clear()

                DatabaseModule.FillDataTable(dRejectEntry, sqlString, DictPunchData, "")

                For j = 0 To dRejectEntry.Rows.Count - 1
                    nTxnRowID = CInt(dRejectEntry.Rows(j).Item(Resources2.StringTable.GetString2(29476)))
                    LoadRange(nJobID, nCodeID, nTxnRowID)

                    sqlString = Resources2.StringTable.GetString2(29480)
                    DictPunchData.Clear()
                    DictPunchData.Add(Resources2.StringTable.GetString2(29484), CStr(nTxnID))
                    DictPunchData.Add(Resources2.StringTable.GetString2(29488), CStr(nCodeID))
                    DictPunchData.Add(Resources2.StringTable.GetString2(29492), CStr(nJobID))
                    DictPunchData.Add(Resources2.StringTable.GetString2(29496), CStr(dRejectEntry.Rows(j).Item(Resources2.StringTable.GetString2(29500))))
                    DatabaseModule.ExecuteNonQueryWithParameters(sqlString, DictPunchData)
                Next

                DictPunchData.Clear()
                DictPunchData.Add(Resources2.StringTable.GetString2(29504), CStr(nTxnID))

                sqlString = Resources2.StringTable.GetString2(29508)

                With sqlCommandInsWork
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .CommandText = sqlString
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29512), nTxnID)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(29516), DateFormatting.FormatDateRange(CDate(dBegin), CDate(dBegin)))

                    .ExecuteNonQuery()
                End With

                ' Both extra statements take only the transaction id, because the dictionary was
                ' reset to it just above.
                sqlString = Resources2.StringTable.GetString2(29520)
                DatabaseModule.ExecuteNonQueryWithParameters(sqlString, DictPunchData)

                sqlString = Resources2.StringTable.GetString2(29524)
                DatabaseModule.ExecuteNonQueryWithParameters(sqlString, DictPunchData)

                nDayNum = CInt(DateDiff(DateInterval.Day, dTempDate.Date, dLocalDate.Date, FirstDayOfWeek.Sunday,
                                        FirstWeekOfYear.Jan1))

                SalesHelpers.CheckOverlappingBookings(CDate(dBegin), dLocalDate.Date.AddDays(nDayNum), Resources2.StringTable.GetString2(29528), "", nTxnID)
            Next

        Catch Ex As Exception
            bSuccess = False
            AppState.HandleError(Resources2.StringTable.GetString2(29532), Ex.Message, "")

        Finally
            sqlDataAdapSel = Nothing
            dRejectEntry = Nothing
            DictPunchData = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' The ids are zeroed first and filled from the first row only. Errors are reported and
    ''' swallowed, so a caller cannot tell a failed lookup from a missing row; both leave 0 in any
    ''' id not yet read.
    ''' </summary>
    Private Sub LoadRange(ByRef nJobID As Integer, ByRef nCodeID As Integer, ByVal nTxnID As Integer)
        Dim cmdSelect As SqlCommand
        Dim reader As SqlDataReader
        Dim sqlString As String = ""
        reader = Nothing
        nJobID = 0
        nCodeID = 0

        Try
            sqlString = Resources2.StringTable.GetString2(29536)

            cmdSelect = New SqlCommand
            With cmdSelect
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = sqlString
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(29540), nTxnID)
                reader = .ExecuteReader()
            End With

            If reader.HasRows = True Then
                reader.Read()
                ' A DBNull here makes CType throw, and the Catch then reports it and keeps any id
                ' already set.
                nJobID = CType(reader.Item(Resources2.StringTable.GetString2(29544)), Integer)
                nCodeID = CType(reader.Item(Resources2.StringTable.GetString2(29548)), Integer)
            End If

        Catch Ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(29552), Ex.Message, "")

        Finally
            ' The reader is closed even after an error, because an open reader would block the
            ' next command on the shared connection.
            If Not reader Is Nothing Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            cmdSelect = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Makes two passes, each listing rows for nUid and running a count query per row. It returns
    ''' True at the first count above 0, False when none is, and True when any step throws.
    ''' </summary>
    Public Function HasExistingRecords(ByVal nUid As Integer) As Boolean
        Dim sqlAdapter As SqlDataAdapter
        Dim dt As DataTable
        Dim nCount As Integer
        Dim bWasMoved As Boolean

        Dim sqlString As String = ""
        sqlAdapter = Nothing
        nCount = 0
        Dim i As Integer
        Dim k As Integer

        Try
            dt = New DataTable
            ' nUid is joined into the query text rather than bound as a parameter.
            sqlString = Resources2.StringTable.GetString2(29556) & CStr(nUid) & Resources2.StringTable.GetString2(29560)

            sqlAdapter = New SqlDataAdapter(sqlString, AppState.DbConnection)
            sqlAdapter.Fill(dt)

            For i = 0 To dt.Rows.Count - 1
                sqlString = Resources2.StringTable.GetString2(29564) & dt.Rows(i)(Resources2.StringTable.GetString2(29568)) & "" & Resources2.StringTable.GetString2(29572)

                ' The count query runs twice, once to test for rows and once to read the value. A
                ' value CInt cannot convert throws, and the method then returns True.
                If DatabaseModule.QueryHasRows(sqlString) = True Then
                    nCount = CInt(DatabaseModule.QueryString(sqlString))

                    If nCount > 0 Then
                        bWasMoved = True
                        Return bWasMoved

                    End If
                End If
            Next

            dt = New DataTable
            ' The second pass runs only when every count in the first pass was 0 or missing.
            sqlString = Resources2.StringTable.GetString2(29576) & CStr(nUid) & Resources2.StringTable.GetString2(29580)

            sqlAdapter = New SqlDataAdapter(sqlString, AppState.DbConnection)
            sqlAdapter.Fill(dt)

            For k = 0 To dt.Rows.Count - 1
                sqlString = Resources2.StringTable.GetString2(29584) & dt.Rows(k)(Resources2.StringTable.GetString2(29588)) & "" & Resources2.StringTable.GetString2(29592)

                If DatabaseModule.QueryHasRows(sqlString) = True Then
                    nCount = CInt(DatabaseModule.QueryString(sqlString))

                    If nCount > 0 Then
                        bWasMoved = True
                        Return bWasMoved

                    End If

                End If
            Next

            bWasMoved = False

        Catch Ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(29596), Ex.Message, "")
            ' Returning True on error makes callers treat a failed check as if records exist.
            bWasMoved = True

        End Try

        Return bWasMoved

    End Function


    ''' <summary>
    ''' Builds one command from the day offset of sDate after dBegin (used twice), nDayNum, and the
    ''' formatted dBegin and dEnd, then runs it. An sDate 3 days after dBegin inserts 3. Errors are
    ''' reported and not rethrown.
    ''' </summary>
    Public Sub LogPeriod(ByVal dBegin As Date, ByVal dEnd As Date, ByVal sDate As Date, ByVal sTime As Date, ByVal nDayNum As Integer)
        Dim sqlString As String = ""

        Try
            sqlString = Resources2.StringTable.GetString2(29600) & CStr(DateDiff(DateInterval.Day, dBegin, sDate, FirstDayOfWeek.Sunday,
                                           FirstWeekOfYear.Jan1)) & Resources2.StringTable.GetString2(29604) & CStr(DateDiff(DateInterval.Day, dBegin, sDate, FirstDayOfWeek.Sunday,
                                           FirstWeekOfYear.Jan1)) & Resources2.StringTable.GetString2(29608) & CStr(nDayNum) & Resources2.StringTable.GetString2(29612) & DateFormatting.FormatDate(CStr(dBegin), False, True, True) & Resources2.StringTable.GetString2(29616) & DateFormatting.FormatDate(CStr(dEnd), False, True, True) & Resources2.StringTable.GetString2(29620)

            DatabaseModule.ExecuteCommand(sqlString)

        Catch Ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(29624), Ex.Message, "")

        End Try

    End Sub

End Class
