' Scans the rows of a named briefing table and stops at the first one for which a lookup query
' returns a row. It stores that row's values, mostly as formatted date strings, in the class's
' shared fields. When nothing matches, it may run a quota check whose result is kept in
' _hasUpdates. Two detail readers run the same kind of single-row query for a record and build a
' details text: one returns the text to the caller, the other shows it in a message box.
' MoveAndRecordFiles runs session-wide statements, then lists file rows for a unit or a person.
' For each row it renames the matching file on disk under a newly generated code and records the
' row. Every query goes through AppState.DbConnection and takes its SQL text from the resource
' string table.
Partial Public Class CheckInInfoLoader

#Region "Properties"
#End Region

#Region "Methods"
    ''' <summary>
    ''' Results are left in the class fields rather than returned, so callers read _city,
    ''' _primaryEnd, _errorResult, _lastName, _middleName, _firstName, _carryoverNote and
    ''' _hasUpdates after the call. The briefing-table scan runs only when currentBriefingTable is
    ''' non-empty. The quota step runs only when no field was filled and bInsertStatusChange, a
    ''' positive vShift and IsQuotaCheckEnabled all allow it. Errors go to HandleError and are never
    ''' rethrown.
    ''' </summary>
    Public Sub LoadUnitAvailability(ByVal briefingID As Integer, _
                                    ByVal vShift As Integer, _
                                    ByVal dtFrom As DateTime, _
                                    ByVal dtTo As DateTime, _
                                    ByVal POST_ID As Integer, _
                                    ByVal dispatcher_ID As Integer, _
                                    ByVal criminal_ID As Integer, _
                                    ByVal general_ID As Integer, _
                                    ByVal acceptReserve As Boolean, _
                                    ByVal dtStart As DateTime, _
                                    ByVal dtEnd As DateTime, _
                                    Optional ByVal inspector As Boolean = False, _
                                    Optional ByVal bInsertStatusChange As Boolean = True, _
                                    Optional ByVal currentBriefingTable As String = "")

        Dim dtaR As SqlClient.SqlDataAdapter
        Dim myCmd As SqlClient.SqlCommand = Nothing
        Dim dRR As SqlClient.SqlDataReader = Nothing
        Dim sSQL As String = ""
        ' Filled once with the briefing table's result set, and then walked row by row by the loop
        ' below.
        Dim dtR As New DataTable
        Dim iCount As Integer

        Try
            ' The Finally block restores the default cursor on every exit path, including the
            ' early Exit Sub returns.
            Cursor.Current = Cursors.WaitCursor

            ' Cleared first so that a call finding nothing leaves empty strings instead of the
            ' previous call's values. The checks after the loop treat a non-empty field as a
            ' match.
            _carryoverNote = ""
            _firstName = ""
            _lastName = ""
            _middleName = ""
            _errorResult = ""
            _city = ""
            _primaryEnd = ""

            _isFlagged = False
            _hasUpdates = False

            If currentBriefingTable <> "" Then
                ' Runs before the scan, with the same table, range and ID.
                LoadLatestStatus(currentBriefingTable, dtFrom, dtTo, briefingID, general_ID)
            End If

            If currentBriefingTable <> "" Then
                ' The table name is concatenated into the text because an identifier cannot be
                ' passed as a SQL parameter.
                sSQL = Resources2.StringTable.GetString2(93904) & currentBriefingTable & Resources2.StringTable.GetString2(93908)

                dtaR = New SqlClient.SqlDataAdapter(sSQL, AppState.DbConnection)
                dtaR.Fill(dtR)
                dtaR.Dispose()

                ' Rows are visited in order. The first row for which any of the three queries
                ' returns a row ends the loop, so later rows are never checked and only one group
                ' of fields is filled. An empty dtR goes straight to the check after the loop.
                For i As Integer = 0 To dtR.Rows.Count - 1 Step 1
                    Dim dtDate As DateTime

                    ' acceptReserve picks between two query texts. A positive general_ID appends
                    ' the same three-fragment extension to either text.
                    If Not acceptReserve Then
                        sSQL = Resources2.StringTable.GetString2(93912)
                        If general_ID > 0 Then
                            sSQL = sSQL & Resources2.StringTable.GetString2(93916)
                            sSQL = sSQL & Resources2.StringTable.GetString2(93920)
                            sSQL = sSQL & Resources2.StringTable.GetString2(93924)
                        End If

                        ' The date test happens only when acceptReserve is False. It compares the
                        ' row's date part with ReferenceDate as stored, so a row at 14:30 on the
                        ' reference day matches when ReferenceDate carries no time. A match adds
                        ' two fragments, plus three more for a positive general_ID.
                        dtDate = CDate(dtR.Rows(i).Item(Resources2.StringTable.GetString2(93928)))
                        If dtDate.Date = AppState.ReferenceDate Then
                            sSQL = sSQL & Resources2.StringTable.GetString2(93932)
                            sSQL = sSQL & Resources2.StringTable.GetString2(93936)
                            If general_ID > 0 Then
                                sSQL = sSQL & Resources2.StringTable.GetString2(93940)
                                sSQL = sSQL & Resources2.StringTable.GetString2(93944)
                                sSQL = sSQL & Resources2.StringTable.GetString2(93948)
                            End If
                        End If
                    Else
                        sSQL = Resources2.StringTable.GetString2(93952)
                        If general_ID > 0 Then
                            sSQL = sSQL & Resources2.StringTable.GetString2(93956)
                            sSQL = sSQL & Resources2.StringTable.GetString2(93960)
                            sSQL = sSQL & Resources2.StringTable.GetString2(93964)
                        End If
                    End If

                    ' A new command is built on the shared connection for each query. The same
                    ' parameter list is bound whichever fragments were appended.
                    myCmd = New SqlClient.SqlCommand
                    With myCmd
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = sSQL
                        .Connection = AppState.DbConnection
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(93968), CompanyId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(93972), dtR.Rows(i).Item(Resources2.StringTable.GetString2(93976)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(93980), general_ID)
                        ' The second argument of each range is a row value shifted by one minute:
                        ' later here and earlier on the next line. For example, 18:00 becomes
                        ' 18:01 in this range and 17:59 in the next.
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(93984), DateFormatting.FormatDateRange(CDate(dtR.Rows(i).Item(Resources2.StringTable.GetString2(93988))), DateAdd(DateInterval.Minute, 1, CDate(dtR.Rows(i).Item(Resources2.StringTable.GetString2(93992))))))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(93996), DateFormatting.FormatDateRange(CDate(dtR.Rows(i).Item(Resources2.StringTable.GetString2(94000))), DateAdd(DateInterval.Minute, -1, CDate(dtR.Rows(i).Item(Resources2.StringTable.GetString2(94004))))))
                        ' Values pass through CStr and then FormatDate, so they reach the query as
                        ' formatted strings rather than DateTime values.
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94008), DateFormatting.FormatDate(CStr(dtR.Rows(i).Item(Resources2.StringTable.GetString2(94012))), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94016), DateFormatting.FormatDate(CStr(dtR.Rows(i).Item(Resources2.StringTable.GetString2(94020))), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94024), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        ' The two unit-status values are bound only for this first query. The
                        ' second and third queries do not receive them.
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94028), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.OccupiedClean)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94032), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.OccupiedDirty)
                        dRR = .ExecuteReader()
                    End With

                    ' Only the first returned row is read. Exit For leaves the reader open, and
                    ' the Finally block closes it.
                    If dRR.Read() Then
                        _city = Format(CDate(dRR.Item(Resources2.StringTable.GetString2(94036))), Resources2.StringTable.GetString2(94040))
                        _primaryEnd = Format(CDate(dRR.Item(Resources2.StringTable.GetString2(94044))), Resources2.StringTable.GetString2(94048))
                        _errorResult = DateFormatting.FormatDate(CStr(dRR.Item(Resources2.StringTable.GetString2(94052))), False, True, True)
                        Exit For
                    End If

                    If _city <> "" Then
                        Exit For
                    End If

                    dRR.Close()
                    dRR = Nothing
                    myCmd = Nothing

                    ' The second query follows the same acceptReserve and general_ID pattern, but
                    ' its first parameter takes HoverIndex and it binds no status values.
                    If Not acceptReserve Then
                        sSQL = Resources2.StringTable.GetString2(94056)
                        If general_ID > 0 Then
                            sSQL = sSQL & Resources2.StringTable.GetString2(94060)
                            sSQL = sSQL & Resources2.StringTable.GetString2(94064)
                            sSQL = sSQL & Resources2.StringTable.GetString2(94068)
                        End If
                    Else
                        sSQL = Resources2.StringTable.GetString2(94072)
                        If general_ID > 0 Then
                            sSQL = sSQL & Resources2.StringTable.GetString2(94076)
                            sSQL = sSQL & Resources2.StringTable.GetString2(94080)
                            sSQL = sSQL & Resources2.StringTable.GetString2(94084)
                        End If
                    End If

                    myCmd = New SqlClient.SqlCommand
                    With myCmd
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = sSQL
                        .Connection = AppState.DbConnection
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94088), HoverIndex)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94092), dtR.Rows(i).Item(Resources2.StringTable.GetString2(94096)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94100), general_ID)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94104), DateFormatting.FormatDateRange(CDate(dtR.Rows(i).Item(Resources2.StringTable.GetString2(94108))), DateAdd(DateInterval.Minute, 1, CDate(dtR.Rows(i).Item(Resources2.StringTable.GetString2(94112))))))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94116), DateFormatting.FormatDateRange(CDate(dtR.Rows(i).Item(Resources2.StringTable.GetString2(94120))), DateAdd(DateInterval.Minute, -1, CDate(dtR.Rows(i).Item(Resources2.StringTable.GetString2(94124))))))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94128), DateFormatting.FormatDate(CStr(dtR.Rows(i).Item(Resources2.StringTable.GetString2(94132))), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94136), DateFormatting.FormatDate(CStr(dtR.Rows(i).Item(Resources2.StringTable.GetString2(94140))), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94144), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        dRR = .ExecuteReader()
                    End With

                    ' A hit fills _lastName and _middleName with formatted dates and _firstName
                    ' with a FormatDate string.
                    If dRR.Read() Then
                        _lastName = Format(CDate(dRR.Item(Resources2.StringTable.GetString2(94148))), Resources2.StringTable.GetString2(94152))
                        _middleName = Format(CDate(dRR.Item(Resources2.StringTable.GetString2(94156))), Resources2.StringTable.GetString2(94160))
                        _firstName = DateFormatting.FormatDate(CStr(dRR.Item(Resources2.StringTable.GetString2(94164))), False, True, True)
                        Exit For
                    End If

                    If _lastName <> "" Then
                        Exit For
                    End If

                    dRR.Close()
                    dRR = Nothing
                    myCmd = Nothing

                    ' The third query has no acceptReserve or general_ID variant. It takes the row
                    ' key, the maintenance status and the row's date.
                    sSQL = Resources2.StringTable.GetString2(94168)

                    myCmd = New SqlClient.SqlCommand
                    With myCmd
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = sSQL
                        .Connection = AppState.DbConnection
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94172), dtR.Rows(i).Item(Resources2.StringTable.GetString2(94176)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94180), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.VacantMaintenance)
                        ' CDate comes before CStr, so the stored value is first read as a DateTime
                        ' and then formatted.
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94184), DateFormatting.FormatDate(CStr(CDate(dtR.Rows(i).Item(Resources2.StringTable.GetString2(94188)))), False, True, True))
                        dRR = .ExecuteReader()
                    End With

                    If dRR.Read() Then
                        _carryoverNote = DateFormatting.FormatDate(CStr(dRR.Item(Resources2.StringTable.GetString2(94192))), False, True, True)
                        Exit For
                    End If
                    ' The reader is closed on every iteration because the next row's command opens
                    ' a new one on the same connection.
                    dRR.Close()
                Next

                ' Any filled field ends the method here, so the quota step never runs after a
                ' match.
                If _lastName <> "" Or _city <> "" Or _carryoverNote <> "" Then
                    Exit Sub
                End If

                ' This fallback runs only for a positive general_ID. It uses dtFrom and dtTo
                ' instead of row values, and it stores its column through CStr without date
                ' formatting.
                If general_ID > 0 Then
                    dRR = Nothing
                    myCmd = Nothing

                    sSQL = Resources2.StringTable.GetString2(94196)

                    myCmd = New SqlClient.SqlCommand
                    With myCmd
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = sSQL
                        .Connection = AppState.DbConnection
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94200), general_ID)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94204), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.VacantMaintenance)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94208), DateFormatting.FormatDate(CStr(dtFrom), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(94212), DateFormatting.FormatDate(CStr(dtTo), False, True, True))
                        dRR = .ExecuteReader()
                    End With

                    ' Only the first row is used even when several come back.
                    If dRR.HasRows Then
                        dRR.Read()
                        _carryoverNote = CStr(dRR.Item(Resources2.StringTable.GetString2(94216)))
                    End If
                    dRR.Close()
                End If

                If _lastName <> "" Or _city <> "" Or _carryoverNote <> "" Then
                    Exit Sub
                End If
            End If

            dRR = Nothing
            myCmd = Nothing

            ' The three guards run in order, and each one ends the method before the quota check.
            ' Without a briefing table name, control arrives here directly.
            If Not bInsertStatusChange Then
                Exit Sub
            End If

            If vShift <= 0 Then
                Exit Sub
            End If

            If Not AppState.IsQuotaCheckEnabled Then
                Exit Sub
            End If

            ' The count query runs only when HasRecords is False and briefingID is positive. A
            ' count of zero ends the method. When the count query is skipped, the quota check
            ' runs.
            If Not HasRecords(currentBriefingTable) AndAlso briefingID > 0 Then
                sSQL = Resources2.StringTable.GetString2(94220)
                iCount = 0

                myCmd = New SqlClient.SqlCommand
                With myCmd
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    .Connection = AppState.DbConnection
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(94224), vShift)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(94228), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(94232), DateFormatting.FormatDate(CStr(dtFrom), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(94236), DateFormatting.FormatDate(CStr(dtTo), False, True, True))
                    ' Val reads the scalar's leading digits, and CInt then turns that value into
                    ' the count.
                    iCount = CInt(Val(.ExecuteScalar()))
                End With
                myCmd.Parameters.Clear()
                myCmd = Nothing

                If iCount = 0 Then
                    Exit Sub
                End If
            End If

            ' The last argument before general_ID is fixed at 0. _hasUpdates was reset to False at
            ' the start, so a False result leaves it False.
            If IsQuotaExceeded(dtFrom, dtTo, vShift, criminal_ID, dispatcher_ID, POST_ID, dtStart, dtEnd, currentBriefingTable, 0, general_ID, acceptReserve) Then
                _hasUpdates = True
            End If

            Cursor.Current = Cursors.Default

        Catch ex As Exception
            Cursor.Current = Cursors.Default

            ' The fields keep whatever was assigned before the failure.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(94240), ex.Message, "")
        Finally
            Cursor.Current = Cursors.Default

            ' Closes a reader left open by Exit For, by an early Exit Sub or by an exception.
            If dRR IsNot Nothing AndAlso Not dRR.IsClosed Then
                dRR.Close()
            End If

            If myCmd IsNot Nothing Then
                myCmd.Parameters.Clear()
                myCmd = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' count and details are both ByRef. count is assigned only when the query returns a row, so
    ''' with no row the result depends on the value the caller passed in. details is appended to,
    ''' not replaced, so any text the caller passed stays at the front. Returns True only when count
    ''' ends above 0. Errors return False without reporting, possibly after details has already been
    ''' partly extended.
    ''' </summary>
    Public Function TryReadDetails(ByVal recordId As Integer, ByRef count As Integer, ByRef details As String) As Boolean
        Dim myCmd As SqlClient.SqlCommand
        Dim dRR As SqlClient.SqlDataReader
        Dim sSQL As String = ""

        myCmd = Nothing
        dRR = Nothing

        Try
            sSQL = Resources2.StringTable.GetString2(94244)

            myCmd = New SqlClient.SqlCommand
            With myCmd
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(94248), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(94252), recordId)
                dRR = .ExecuteReader()
            End With

            If dRR.HasRows Then
                dRR.Read()
                count = CInt(dRR.Item(Resources2.StringTable.GetString2(94256)))

                ' Each of the five checks tests one column. When that column is non-empty, it
                ' appends a fixed separator and a column value. The fixed order of the checks sets
                ' the order of the parts in the text.
                If dRR.Item(Resources2.StringTable.GetString2(94260)) <> "" Then
                    details = details & Resources2.StringTable.GetString2(94264) & dRR.Item(Resources2.StringTable.GetString2(94268))
                End If
                If dRR.Item(Resources2.StringTable.GetString2(94272)) <> "" Then
                    details = details & Resources2.StringTable.GetString2(94276) & dRR.Item(Resources2.StringTable.GetString2(94280))
                End If
                If dRR.Item(Resources2.StringTable.GetString2(94284)) <> "" Then
                    details = details & Resources2.StringTable.GetString2(94288) & dRR.Item(Resources2.StringTable.GetString2(94292))
                End If
                If dRR.Item(Resources2.StringTable.GetString2(94296)) <> "" Then
                    details = details & Resources2.StringTable.GetString2(94300) & dRR.Item(Resources2.StringTable.GetString2(94304))
                End If
                If dRR.Item(Resources2.StringTable.GetString2(94308)) <> "" Then
                    details = details & Resources2.StringTable.GetString2(94312) & dRR.Item(Resources2.StringTable.GetString2(94316))
                End If
            End If
            dRR.Close()

            ' Trim removes leading and trailing spaces from the joined text. With count 0 the text
            ' stays untrimmed, yet the caller's variable already holds any appended parts.
            If count > 0 Then
                details = Trim(details)
                Return True
            End If

            Return False

        Catch ex As Exception
            Return False
        Finally
            myCmd = Nothing
            If dRR IsNot Nothing AndAlso Not dRR.IsClosed Then
                dRR.Close()
            End If
            dRR = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Runs the same kind of query as TryReadDetails, but count and details are local and start at
    ''' 0 and empty. It also reads an item name. Shows the message and returns True when count is
    ''' above 0. Errors return False silently, with no message and no HandleError call.
    ''' </summary>
    Public Function TryShowErrorDetails(ByVal recordId As Integer) As Boolean
        Dim myCmd As SqlClient.SqlCommand
        Dim dRR As SqlClient.SqlDataReader
        Dim count As Integer
        Dim details As String
        Dim sSQL As String = ""

        count = 0
        details = ""
        Dim itemName As String = ""
        myCmd = Nothing
        dRR = Nothing

        Try
            sSQL = Resources2.StringTable.GetString2(94320)

            myCmd = New SqlClient.SqlCommand
            With myCmd
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(94324), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(94328), recordId)
                dRR = .ExecuteReader()
            End With

            If dRR.HasRows Then
                dRR.Read()
                count = CInt(dRR.Item(Resources2.StringTable.GetString2(94332)))
                ' CStr fails on a DBNull item name. The Catch then returns False and shows
                ' nothing.
                itemName = CStr(dRR.Item(Resources2.StringTable.GetString2(94336)))

                If dRR.Item(Resources2.StringTable.GetString2(94340)) <> "" Then
                    details = details & Resources2.StringTable.GetString2(94344) & dRR.Item(Resources2.StringTable.GetString2(94348))
                End If
                If dRR.Item(Resources2.StringTable.GetString2(94352)) <> "" Then
                    details = details & Resources2.StringTable.GetString2(94356) & dRR.Item(Resources2.StringTable.GetString2(94360))
                End If
                If dRR.Item(Resources2.StringTable.GetString2(94364)) <> "" Then
                    details = details & Resources2.StringTable.GetString2(94368) & dRR.Item(Resources2.StringTable.GetString2(94372))
                End If
                If dRR.Item(Resources2.StringTable.GetString2(94376)) <> "" Then
                    details = details & Resources2.StringTable.GetString2(94380) & dRR.Item(Resources2.StringTable.GetString2(94384))
                End If
                If dRR.Item(Resources2.StringTable.GetString2(94388)) <> "" Then
                    details = details & Resources2.StringTable.GetString2(94392) & dRR.Item(Resources2.StringTable.GetString2(94396))
                End If
            End If
            dRR.Close()

            If count > 0 Then
                details = Trim(details)

                ' The message interleaves AppName, MessageTokenOne, the trimmed details and the
                ' item name with fixed strings from the table.
                zaldetiaMsgBox.Show(AppState.AppName & Resources2.StringTable.GetString2(94400) & AppState.MessageTokenOne & Resources2.StringTable.GetString2(94404) & _
                               AppState.AppName & Resources2.StringTable.GetString2(94408) & AppState.MessageTokenOne & Resources2.StringTable.GetString2(94412) & _
                               details & Resources2.StringTable.GetString2(94416) & AppState.AppName & Resources2.StringTable.GetString2(94420) & _
                               itemName & Resources2.StringTable.GetString2(94424), AppState.AppTitle, CType(4, MessageBoxIcon))
                Return True
            End If

            Return False

        Catch ex As Exception
            Return False
        Finally
            myCmd = Nothing
            If dRR IsNot Nothing AndAlso Not dRR.IsClosed Then
                dRR.Close()
            End If
            dRR = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Statements run in this order: two session statements, the file list, a move and two
    ''' statements per file row, then two cloud statements. Returns True only when all of them
    ''' finish without an exception.
    ''' </summary>
    Public Function MoveAndRecordFiles(ByVal sessionCode As String, ByVal unitId As Integer, ByVal personId As Integer) As Boolean
        Dim uniqueCode As Integer
        Dim myCmd, myCmdList As SqlClient.SqlCommand
        Dim dRR, dRRList As SqlClient.SqlDataReader
        Dim fileId As Integer
        Dim sSQL As String = ""

        myCmdList = Nothing
        dRRList = Nothing
        myCmd = Nothing
        dRR = Nothing

        Try
            ' sessionCode is concatenated into the statement text instead of being bound as a
            ' parameter. Both statements run before the file list is read.
            sSQL = Resources2.StringTable.GetString2(94428) & sessionCode & Resources2.StringTable.GetString2(94432)
            DatabaseModule.ExecuteCommand(sSQL)

            sSQL = Resources2.StringTable.GetString2(94436) & sessionCode & Resources2.StringTable.GetString2(94440)
            DatabaseModule.ExecuteCommand(sSQL)

            ' unitId takes priority when both IDs are positive. When neither is positive, no
            ' filter is appended and no parameter is bound, and the parameter branch below mirrors
            ' this choice.
            sSQL = Resources2.StringTable.GetString2(94444)
            If unitId > 0 Then
                sSQL = sSQL & Resources2.StringTable.GetString2(94448)
            ElseIf personId > 0 Then
                sSQL = sSQL & Resources2.StringTable.GetString2(94452)
            End If

            myCmdList = New SqlClient.SqlCommand
            With myCmdList
                .CommandText = sSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    If unitId > 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(94456), unitId)
                    ElseIf personId > 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(94460), personId)
                    End If
                End With

                ' This reader stays open for the whole loop while myCmd runs on the same
                ' connection. SqlClient allows that only when multiple active result sets are
                ' enabled on the connection.
                dRRList = .ExecuteReader()
                Do While dRRList.Read()
                    fileId = CInt(dRRList.Item(Resources2.StringTable.GetString2(94464)))

                    ' When neither ID is positive, no file is moved and no unique code is bound.
                    ' The statement used is the one chosen by this branch.
                    If personId <= 0 And unitId <= 0 Then
                        sSQL = Resources2.StringTable.GetString2(94468)
                        If unitId > 0 Then
                            sSQL = sSQL & Resources2.StringTable.GetString2(94472)
                        ElseIf personId > 0 Then
                            sSQL = sSQL & Resources2.StringTable.GetString2(94476)
                        End If
                    Else
                        ' A new code is drawn for each row, so every moved file gets its own
                        ' target name.
                        uniqueCode = AppState.GenerateUniqueCode()

                        ' Both paths are built from AppDataFolder, sessionCode and a column of the
                        ' current row. A missing source skips the move, but the record statement
                        ' still runs. File.Move throws when the target already exists, and the
                        ' outer Catch then returns False.
                        If IO.File.Exists(AppState.AppDataFolder & Resources2.StringTable.GetString2(94480) & sessionCode & Resources2.StringTable.GetString2(94484) & dRRList.Item(Resources2.StringTable.GetString2(94488)) & Resources2.StringTable.GetString2(94492)) Then
                            Dim sourceFile As String = AppState.AppDataFolder & Resources2.StringTable.GetString2(94496) & sessionCode & Resources2.StringTable.GetString2(94500) & dRRList.Item(Resources2.StringTable.GetString2(94504)) & Resources2.StringTable.GetString2(94508)
                            IO.File.Move(sourceFile, AppState.AppDataFolder & Resources2.StringTable.GetString2(94512) & sessionCode & Resources2.StringTable.GetString2(94516) & uniqueCode & Resources2.StringTable.GetString2(94520))
                        End If

                        sSQL = Resources2.StringTable.GetString2(94524)
                        If unitId > 0 Then
                            sSQL = sSQL & Resources2.StringTable.GetString2(94528)
                        ElseIf personId > 0 Then
                            sSQL = sSQL & Resources2.StringTable.GetString2(94532)
                        End If
                    End If

                    ' Parameters are bound in this order: the chosen ID, sessionCode, uniqueCode
                    ' (only when one ID is positive), then fileId.
                    myCmd = New SqlClient.SqlCommand
                    With myCmd
                        .CommandText = sSQL
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection
                        With .Parameters
                            .Clear()
                            If unitId > 0 Then
                                .AddWithValue(Resources2.StringTable.GetString2(94536), unitId)
                            ElseIf personId > 0 Then
                                .AddWithValue(Resources2.StringTable.GetString2(94540), personId)
                            End If
                            .AddWithValue(Resources2.StringTable.GetString2(94544), sessionCode)
                            If personId <= 0 And unitId <= 0 Then
                            Else
                                .AddWithValue(Resources2.StringTable.GetString2(94548), uniqueCode)
                            End If
                            .AddWithValue(Resources2.StringTable.GetString2(94552), fileId)
                        End With
                        ' ExecuteReader is used only to run the statement. The reader is closed at
                        ' once without reading, so the command is free for the next statement.
                        dRR = .ExecuteReader()
                        dRR.Close()
                        myCmd.Parameters.Clear()

                        ' The same command object is reused for a second statement per row. Its
                        ' parameters are cleared and rebound with only sessionCode and fileId.
                        sSQL = Resources2.StringTable.GetString2(94556)
                        .CommandText = sSQL
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection
                        With .Parameters
                            .Clear()
                            .AddWithValue(Resources2.StringTable.GetString2(94560), sessionCode)
                            .AddWithValue(Resources2.StringTable.GetString2(94564), fileId)
                        End With
                        dRR = .ExecuteReader()
                        dRR.Close()
                        myCmd.Parameters.Clear()
                    End With
                Loop
            End With

            ' These run once after the loop, only when IsCloudEnabled is set. Like the opening
            ' statements, they concatenate sessionCode into the text.
            If AppState.IsCloudEnabled Then
                sSQL = Resources2.StringTable.GetString2(94568) & sessionCode & Resources2.StringTable.GetString2(94572)
                DatabaseModule.ExecuteCommand(sSQL)

                sSQL = Resources2.StringTable.GetString2(94576) & sessionCode & Resources2.StringTable.GetString2(94580)
                DatabaseModule.ExecuteCommand(sSQL)
            End If

            Return True

        Catch ex As Exception
            ' Files already moved and statements already run stay in place. This method opens no
            ' transaction.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(94584), ex.Message, "")
            Return False
        Finally
            ' Closes both readers on every path, including after an exception inside the loop.
            If dRRList IsNot Nothing Then
                dRRList.Close()
            End If

            If myCmdList IsNot Nothing Then
                myCmdList.Parameters.Clear()
                myCmdList = Nothing
            End If

            If dRR IsNot Nothing Then
                dRR.Close()
            End If

            If myCmd IsNot Nothing Then
                myCmd.Parameters.Clear()
                myCmd = Nothing
            End If
        End Try

    End Function
#End Region

End Class
