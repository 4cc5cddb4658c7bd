' Writes, copies, deletes and reads rows tied to a text key, plus a capacity check, all over the
' shared connection in AppState.DbConnection, with every SQL text, parameter name and column name
' taken from the string table by number. SaveDailyReport and LogEntry clear the key's rows before
' inserting, and both then hand their date range to WriteOverlapEntries, so overlap entries are
' only written after the main rows succeed. LoadLatestStatus returns nothing and instead fills the
' class fields _carryoverNote, _previousValue and _externalId. ConfirmOverwrite and
' ConfirmAndDelete can stop to ask the user through zaldetiaMsgBox before returning. Every method
' reports exceptions through AppState.HandleError with _logPrefix and does not rethrow, so callers
' see a default result rather than an error.
Imports System.Data.SqlClient

Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' Rebuilds the per-day rows for psKey. It first deletes the key's existing rows, then reads
    ''' one source row by pnRecordId and inserts one row per day from pdCurrentDate up to
    ''' pdLastDate, copying that row's columns into each. If the source query returns no row,
    ''' nothing is inserted and WriteOverlapEntries is skipped, but the earlier delete has already
    ''' run.
    ''' </summary>
    Public Sub SaveDailyReport(ByVal psKey As String, ByVal pdLastDate As Date, ByVal pdCurrentDate As Date, ByVal pdFirstDate As Date,
                               ByVal pnRecordId As Integer, ByVal pnSourceId As Integer)
        Dim oCmd As SqlCommand
        Dim oReader As SqlDataReader
        Dim oParams As Dictionary(Of String, String)
        Dim sSql As String = ""

        oReader = Nothing
        oCmd = Nothing

        Try
            ' The key is placed straight into the SQL text, so each single quote is doubled to
            ' keep a quote inside the key from ending the string literal.
            sSql = Resources2.StringTable.GetString2(102032) & Replace(psKey, "'", "''") & Resources2.StringTable.GetString2(102036)
            DatabaseModule.ExecuteCommand(sSql)

            sSql = Resources2.StringTable.GetString2(102040)

            oCmd = New SqlCommand
            With oCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102044), pnRecordId)
                oReader = .ExecuteReader()
            End With

            If oReader.HasRows Then
                ' Only the first returned row is read; its values are reused for every day the
                ' loop inserts.
                oReader.Read()

                ' Compares date parts only, so times of day are ignored. The loop inserts days
                ' strictly before pdLastDate: current 1st and last 4th gives rows for the 1st, 2nd
                ' and 3rd. If current is on or after last, no rows are inserted.
                Do While Date.Compare(pdLastDate.Date, pdCurrentDate.Date) > 0
                    sSql = Resources2.StringTable.GetString2(102048)

                    oParams = New Dictionary(Of String, String)
                    oParams.Add(Resources2.StringTable.GetString2(102052), DBNull.Value.ToString())
                    ' Both values take pdCurrentDate as their second argument. The next line
                    ' shifts only the first argument forward by one day.
                    oParams.Add(Resources2.StringTable.GetString2(102056), DateFormatting.FormatDateRange(pdCurrentDate, pdCurrentDate))
                    oParams.Add(Resources2.StringTable.GetString2(102060), DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, 1, pdCurrentDate), pdCurrentDate))
                    ' These columns are copied unchanged from the single source row. CStr on a
                    ' DBNull column throws, which the Catch logs, and that stops the loop after
                    ' the days already inserted.
                    oParams.Add(Resources2.StringTable.GetString2(102064), CStr(oReader(Resources2.StringTable.GetString2(102068))))
                    oParams.Add(Resources2.StringTable.GetString2(102072), CStr(oReader(Resources2.StringTable.GetString2(102076))))
                    oParams.Add(Resources2.StringTable.GetString2(102080), CStr(oReader(Resources2.StringTable.GetString2(102084))))
                    oParams.Add(Resources2.StringTable.GetString2(102088), CStr(oReader(Resources2.StringTable.GetString2(102092))))
                    oParams.Add(Resources2.StringTable.GetString2(102096), CStr(oReader(Resources2.StringTable.GetString2(102100))))
                    oParams.Add(Resources2.StringTable.GetString2(102104), CStr(oReader(Resources2.StringTable.GetString2(102108))))
                    oParams.Add(Resources2.StringTable.GetString2(102112), CStr(-1))
                    oParams.Add(Resources2.StringTable.GetString2(102116), CStr(AppState.ClientModuleId))
                    ' Each row gets the reference date as formatted text and today's date without
                    ' a time. Both are the same for every row in one call.
                    oParams.Add(Resources2.StringTable.GetString2(102120), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    oParams.Add(Resources2.StringTable.GetString2(102124), CStr(Now.Date))
                    oParams.Add(Resources2.StringTable.GetString2(102128), "")
                    oParams.Add(Resources2.StringTable.GetString2(102132), psKey)
                    oParams.Add(Resources2.StringTable.GetString2(102136), Resources2.StringTable.GetString2(102140))

                    ' Runs one insert per day. The parameters come from the freshly built
                    ' dictionary, so no value carries over from the previous day.
                    DatabaseModule.ExecuteNonQueryWithParameters(sSql, oParams)

                    ' pdCurrentDate is ByVal, so moving it forward changes only this loop's copy
                    ' and not the caller's date.
                    pdCurrentDate = DateAdd(DateInterval.Day, 1, pdCurrentDate)
                Loop

                ' The first and last dates are passed for both the date pair and the time pair.
                ' LogEntry instead passes separate time values.
                WriteOverlapEntries(psKey, pdFirstDate, pdLastDate, pdFirstDate, pdLastDate)
            End If

        Catch ex As Exception
            ' Logged with an empty SQL string. Rows inserted before the failure stay in place.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102144), ex.Message, "")
        Finally
            oParams = Nothing
            ' The reader may still be Nothing if the failure happened before ExecuteReader, hence
            ' the check before Close.
            If Not IsNothing(oReader) Then
                If Not oReader.IsClosed Then
                    oReader.Close()
                End If
            End If
            oReader = Nothing
            oCmd = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Removes psKey's rows with two delete statements run in order on one command object. If the
    ''' first one throws, the second never runs.
    ''' </summary>
    Public Sub DeleteRecords(ByVal psKey As String)
        Dim oCmd As SqlCommand
        Dim sSql As String = ""

        oCmd = Nothing

        Try
            sSql = Resources2.StringTable.GetString2(102148)

            oCmd = New SqlCommand
            With oCmd
                ' Parameters are cleared before each statement so the parameter added for one
                ' statement is not sent with the next.
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102152), psKey)
                .ExecuteNonQuery()
            End With

            sSql = Resources2.StringTable.GetString2(102156)

            With oCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102160), psKey)
                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            ' sSql still holds whichever statement was running, so the log shows which of the two
            ' deletes failed.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102164), ex.Message, sSql)
        Finally
            oCmd = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Clears the key's rows and inserts a fresh set. The SQL text embeds a window from five
    ''' minutes before to five minutes after AppState.LastBackupTime, together with the start and
    ''' end dates, and the other values go in as parameters. WriteOverlapEntries runs only after the
    ''' insert succeeds.
    ''' </summary>
    Public Sub LogEntry(ByVal psKey As String, ByVal pnFromValue As Integer, ByVal pnToValue As Integer, ByVal pbInclusive As Boolean,
                        ByVal pdStartDate As Date, ByVal pdEndDate As Date, ByVal pdStartTime As Date, ByVal pdEndTime As Date)
        Dim oCmd As SqlCommand
        Dim sSql As String = ""

        Try
            ' Same quote-doubling rule as the delete in SaveDailyReport, because the key is placed
            ' into the SQL text.
            sSql = Resources2.StringTable.GetString2(102168) & Replace(psKey, "'", "''") & Resources2.StringTable.GetString2(102172)
            DatabaseModule.ExecuteCommand(sSql)

            ' pbInclusive decides the last date in the text. When it is False the end date is
            ' moved back a day, so start 10th and end 13th covers up to the 12th; when it is True
            ' the range runs to the 13th.
            If Not pbInclusive Then
                ' The +5 minute time is placed before the -5 minute time, and the inclusive branch
                ' below keeps the same order.
                sSql = Resources2.StringTable.GetString2(102176) & DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(5), False) _
                     & Resources2.StringTable.GetString2(102180) & DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(-5), False) _
                     & Resources2.StringTable.GetString2(102184) & DateFormatting.FormatDate(CStr(pdStartDate), False, True, True) _
                     & Resources2.StringTable.GetString2(102188) & DateFormatting.FormatDate(CStr(pdEndDate.AddDays(-1)), False, True, True) _
                     & Resources2.StringTable.GetString2(102192)
            Else
                sSql = Resources2.StringTable.GetString2(102196) & DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(5), False) _
                     & Resources2.StringTable.GetString2(102200) & DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(-5), False) _
                     & Resources2.StringTable.GetString2(102204) & DateFormatting.FormatDate(CStr(pdStartDate), False, True, True) _
                     & Resources2.StringTable.GetString2(102208) & DateFormatting.FormatDate(CStr(pdEndDate), False, True, True) _
                     & Resources2.StringTable.GetString2(102212)
            End If

            oCmd = New SqlCommand
            With oCmd
                .CommandText = sSql
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' Values that change per call are bound as parameters rather than placed in the
                ' text. Now here includes the time, unlike the date-only stamp in SaveDailyReport.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102216), psKey)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102220), _branchId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102224), AppState.ReferenceDate)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102228), -1)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102232), pnFromValue)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102236), pnToValue)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102240), AppState.ClientModuleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102244), Now)
            End With
            oCmd.ExecuteNonQuery()

            ' Skipped whenever the delete or the insert throws, because the Catch takes over
            ' first.
            WriteOverlapEntries(psKey, pdStartDate, pdEndDate, pdStartTime, pdEndTime)

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102248), ex.Message, sSql)
        Finally
            oCmd = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns two numbers for psKey through the ByRef arguments. If there are no rows or an error
    ''' occurs, both keep whatever values the caller passed in.
    ''' </summary>
    Public Sub LoadValues(ByVal psKey As String, ByRef pdFirstValue As Double, ByRef pdSecondValue As Double)
        Dim oCmd As SqlCommand
        Dim oReader As SqlDataReader
        Dim sSql As String = ""

        oCmd = Nothing
        oReader = Nothing

        Try
            sSql = Resources2.StringTable.GetString2(102252)

            oCmd = New SqlCommand
            With oCmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102256), psKey)
                oReader = .ExecuteReader()
            End With

            If oReader.HasRows Then
                ' Each row overwrites both outputs, so when several rows match, the values from
                ' the last row read are the ones returned.
                Do While oReader.Read()
                    ' Val reads the leading number from the value and gives 0 instead of throwing
                    ' when there is no leading number.
                    pdFirstValue = Val(oReader(Resources2.StringTable.GetString2(102260)))
                    pdSecondValue = Val(oReader(Resources2.StringTable.GetString2(102264)))
                Loop
            End If

            ' The reader is closed here on success; the Finally only closes it if it is still
            ' open.
            oReader.Close()

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102268), ex.Message, sSql)
        Finally
            oCmd = Nothing
            If Not IsNothing(oReader) Then
                If Not oReader.IsClosed Then
                    oReader.Close()
                End If
            End If
            oReader = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Copies psKey's rows into the target pnTargetId. It reads source rows from one of two queries
    ''' and runs one write statement per row; pbOverwrite chooses which write statement is used.
    ''' </summary>
    Public Sub CopyRows(ByVal pbFromArchive As Boolean, ByVal pbOverwrite As Boolean, ByVal pnTargetId As Integer, ByVal psKey As String,
                        Optional ByVal pnOption As Integer = -1)
        Dim oAdapter As SqlDataAdapter
        Dim oCmd As SqlCommand
        Dim oRow As DataRow
        Dim oTable As DataTable
        Dim sSql As String = ""

        oAdapter = Nothing
        oTable = Nothing
        oRow = Nothing
        oCmd = Nothing

        Try
            ' pbFromArchive chooses which of two source queries supplies the rows.
            If pbFromArchive Then
                sSql = Resources2.StringTable.GetString2(102272)
            Else
                sSql = Resources2.StringTable.GetString2(102276)
            End If

            oAdapter = New SqlDataAdapter
            oAdapter.SelectCommand = New SqlCommand
            With oAdapter.SelectCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102280), psKey)
            End With

            oTable = New DataTable
            oTable.Rows.Clear()
            ' Fill reads every source row into memory before any write runs, so the inserts below
            ' do not run on the connection while a reader is still open on it.
            oAdapter.Fill(oTable)

            ' The write statement is chosen once and reused for every row.
            If Not pbOverwrite Then
                sSql = Resources2.StringTable.GetString2(102284)
            ElseIf pbOverwrite Then
                sSql = Resources2.StringTable.GetString2(102288)
            End If

            If oTable.Rows.Count > 0 Then
                oCmd = New SqlCommand

                ' Each row is written on its own. If one write throws, the Catch ends the loop,
                ' and rows written before it stay in place.
                For nRow As Integer = 0 To oTable.Rows.Count - 1
                    oRow = oTable.Rows(nRow)

                    With oCmd
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = sSql
                        .Connection = AppState.DbConnection
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(102292), pnTargetId)
                        ' Two column values from the source row are carried over; the target id
                        ' and key are the same for every row.
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(102296), oRow(Resources2.StringTable.GetString2(102300)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(102304), oRow(Resources2.StringTable.GetString2(102308)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(102312), psKey)
                        .ExecuteNonQuery()
                    End With
                Next
            End If

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102316), ex.Message, sSql)
        Finally
            oRow = Nothing
            oAdapter = Nothing
            If oCmd IsNot Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Looks up an existing entry for pnId, but only on the reference date, and asks the user about
    ''' it. It returns True only when an entry exists and the user answers No. It returns False when
    ''' nothing exists, when the date differs from the reference date, when the user answers Yes, or
    ''' on error.
    ''' </summary>
    Public Function ConfirmOverwrite(ByVal pdDate As Date, ByVal pnId As Integer) As Boolean
        Dim oResult As MsgBoxResult
        Dim sExisting As String
        Dim sSql As String = ""

        sExisting = ""

        Try
            ' Compares date parts only. For any other day sExisting stays empty and the method
            ' returns False without querying.
            If Date.Compare(pdDate.Date, AppState.ReferenceDate.Date) = 0 Then
                ' pnId is placed into the SQL text as its number text rather than bound as a
                ' parameter.
                sSql = Resources2.StringTable.GetString2(102320) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) _
                     & Resources2.StringTable.GetString2(102324) & CStr(pnId) & Resources2.StringTable.GetString2(102328)
                sExisting = DatabaseModule.QueryString(sSql)
            End If

            If sExisting <> "" Then
                ' The message shows the existing entry, the app name and the label for _branchId.
                ' No is the default button.
                oResult = CType(zaldetiaMsgBox.Show(AppState.MessageTokenOne & Resources2.StringTable.GetString2(102332) & sExisting _
                                               & Resources2.StringTable.GetString2(102336) & AppState.AppName _
                                               & Resources2.StringTable.GetString2(102340) & AppState.LabelMap(_branchId) _
                                               & Resources2.StringTable.GetString2(102344),
                                               AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2), MsgBoxResult)

                ' Yes returns False and No returns True, so a caller treating True as a veto
                ' continues only when the user agrees.
                If oResult = MsgBoxResult.Yes Then
                    Return False
                End If
                Return True
            End If

            Return False

        Catch ex As Exception
            ' An error returns False, the same result as when no entry exists.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102348), ex.Message, sSql)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fills one of three fields from the first lookup that finds a row, checked in a fixed order.
    ''' A checked-out unit for the key in the date range fills _carryoverNote. Otherwise, if
    ''' pnPreviousId is set, a match fills _previousValue. Otherwise, if pnExternalId is set, a
    ''' match fills _externalId. Each hit exits at once; Exit Sub inside the Try still runs the
    ''' Finally.
    ''' </summary>
    Public Sub LoadLatestStatus(ByVal psKey As String, ByVal pdStartDate As Date, ByVal pdEndDate As Date,
                                ByVal pnPreviousId As Integer, ByVal pnExternalId As Integer)
        Dim oCmd As SqlCommand
        Dim oReader As SqlDataReader
        Dim oParams As Dictionary(Of String, String)
        Dim nUnitId As Integer
        Dim sSql As String = ""

        oCmd = Nothing
        oReader = Nothing
        nUnitId = 0

        Try
            oParams = New Dictionary(Of String, String)
            ' The same one-entry dictionary serves both the existence check and the unit id lookup
            ' below.
            oParams.Add(Resources2.StringTable.GetString2(102352), psKey)

            sSql = Resources2.StringTable.GetString2(102356)

            If DatabaseModule.QueryHasRowsWithParameters(sSql, oParams) Then
                sSql = Resources2.StringTable.GetString2(102360)
                ' CInt of the returned text throws when it is not numeric, which sends control to
                ' the Catch and skips the later lookups.
                nUnitId = CInt(DatabaseModule.QueryStringWithParameters(sSql, oParams))

                sSql = Resources2.StringTable.GetString2(102364)

                oCmd = New SqlCommand
                With oCmd
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = sSql
                    .Connection = AppState.DbConnection
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102368), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.CheckedOut)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102372), pdStartDate)
                    ' The range ends the day before pdEndDate, the same exclusive end used by the
                    ' next two lookups.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102376), pdEndDate.AddDays(-1))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102380), nUnitId)
                    oReader = .ExecuteReader()
                End With

                If oReader.Read() Then
                    ' The column value is converted to text and reformatted as a date before it is
                    ' stored.
                    _carryoverNote = DateFormatting.FormatDate(CStr(oReader(Resources2.StringTable.GetString2(102384))), False, True, True)
                    Exit Sub
                End If
            End If

            If Not IsNothing(oReader) Then
                oReader.Close()
            End If
            oCmd = Nothing
            oReader = Nothing

            ' Only runs when the id is positive. _previousValue is cleared first so a miss leaves
            ' it empty rather than holding an earlier call's value.
            If pnPreviousId > 0 Then
                oCmd = Nothing
                oReader = Nothing
                _previousValue = ""

                sSql = Resources2.StringTable.GetString2(102388)

                oCmd = New SqlCommand
                With oCmd
                    .CommandText = sSql
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102392), pnPreviousId)
                    ' The cut-off date is bound as formatted text rather than as a Date value.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102396), DateFormatting.FormatDate(CStr(pdEndDate.AddDays(-1)), False, True, True))
                    oReader = .ExecuteReader()
                End With

                If oReader.HasRows Then
                    oReader.Read()
                    _previousValue = CStr(oReader(Resources2.StringTable.GetString2(102400)))
                    Exit Sub
                End If
            End If

            ' The reader from the previous step may still be open when its query found no rows, so
            ' it is closed before the command is replaced.
            If pnExternalId > 0 Then
                If Not IsNothing(oReader) Then
                    oReader.Close()
                End If
                oCmd = Nothing
                oReader = Nothing
                ' Cleared for the same reason as _previousValue: a miss leaves it empty.
                _externalId = ""

                sSql = Resources2.StringTable.GetString2(102404)

                oCmd = New SqlCommand
                With oCmd
                    .CommandText = sSql
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102408), pnExternalId)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102412), DateFormatting.FormatDate(CStr(pdEndDate.AddDays(-1)), False, True, True))
                    oReader = .ExecuteReader()
                End With

                If oReader.HasRows Then
                    oReader.Read()
                    _externalId = CStr(oReader(Resources2.StringTable.GetString2(102416)))
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102420), ex.Message, "")
        Finally
            oCmd = Nothing
            If Not IsNothing(oReader) Then
                If Not oReader.IsClosed Then
                    oReader.Close()
                End If
            End If
            oReader = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Runs a second statement for psKey and pdDate only when the first query returns rows for
    ''' them; otherwise nothing is written. Both statements get the same key and the same formatted
    ''' date.
    ''' </summary>
    Public Sub ReplaceByDate(ByVal pdDate As Date, ByVal psKey As String)
        Dim oCmd As SqlCommand
        Dim oReader As SqlDataReader
        Dim sDate As String
        Dim sSql As String = ""

        oCmd = Nothing
        oReader = Nothing
        ' Formatted once, before the Try, so both statements bind identical date text.
        sDate = DateFormatting.FormatDate(CStr(pdDate), False, True, True)

        Try
            sSql = Resources2.StringTable.GetString2(102424)

            oCmd = New SqlCommand
            With oCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102428), psKey)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102432), sDate)
                oReader = .ExecuteReader()
            End With

            If oReader.HasRows Then
                ' The reader is closed before the same command and connection run the next
                ' statement.
                oReader.Close()

                sSql = Resources2.StringTable.GetString2(102436)

                With oCmd
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = sSql
                    .Connection = AppState.DbConnection
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102440), psKey)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102444), sDate)
                    .ExecuteNonQuery()
                End With
            Else
                oReader.Close()
            End If

        Catch ex As Exception
            ' Logs ex.ToString(), which includes the stack trace, instead of ex.Message.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102448), ex.ToString(), sSql)
        Finally
            If Not IsNothing(oReader) Then
                If Not oReader.IsClosed Then
                    oReader.Close()
                End If
                oReader = Nothing
            End If
            oCmd = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Checks whether psKey has rows for pdDate. If it does, it asks the user and, on Yes, runs the
    ''' delete statement. It returns True once the user has agreed, and False when there are no rows
    ''' or the user answers No.
    ''' </summary>
    Public Function ConfirmAndDelete(ByVal pdDate As Date, ByVal psKey As String) As Boolean
        Dim bDeleted As Boolean
        Dim oCmd As SqlCommand
        Dim oReader As SqlDataReader
        Dim sDate As String
        Dim sSql As String = ""

        oCmd = Nothing
        oReader = Nothing
        sDate = DateFormatting.FormatDate(CStr(pdDate), False, True, True)
        bDeleted = False

        Try
            sSql = Resources2.StringTable.GetString2(102452)

            oCmd = New SqlCommand
            With oCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102456), psKey)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102460), sDate)
                oReader = .ExecuteReader()
            End With

            If oReader.HasRows Then
                ' The reader is closed before the dialog and before the command is reused, so it
                ' is not held open while waiting on the user.
                oReader.Close()

                ' No is the default button, so pressing Enter returns False without deleting.
                If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(102464), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Return False
                End If

                ' bDeleted is set before the delete runs, so if the delete throws, the Catch still
                ' returns True.
                bDeleted = True

                sSql = Resources2.StringTable.GetString2(102468)

                With oCmd
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = sSql
                    .Connection = AppState.DbConnection
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102472), psKey)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102476), sDate)
                    .ExecuteNonQuery()
                End With
            Else
                oReader.Close()
            End If

            Return bDeleted

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102480), ex.ToString(), sSql)
            Return bDeleted
        Finally
            If Not IsNothing(oReader) Then
                If Not oReader.IsClosed Then
                    oReader.Close()
                End If
                oReader = Nothing
            End If
            oCmd = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Decides whether the unit type is at its limit for the period. It adds four counts from
    ''' separate scalar queries and compares the total with capacity plus an over percentage. It
    ''' returns True when that threshold is reached, and False otherwise or on any error. The filter
    ''' ids narrow individual queries only when they are positive.
    ''' </summary>
    Public Function IsWithinLimit(ByVal pnFirstFilterId As Integer, ByVal pnSecondFilterId As Integer, ByVal pnThirdFilterId As Integer, ByVal pnUnitTypeId As Integer,
                                  ByVal pdStartDate As Date, ByVal pdEndDate As Date, ByVal pdStartTime As Date, ByVal pdEndTime As Date,
                                  Optional ByVal pnMode As Integer = 0) As Boolean
        Dim oCmd As SqlCommand
        Dim oReader As SqlDataReader
        Dim oParams As Dictionary(Of String, String)
        Dim nBlocked, nPending, nCurrent, nExtra, nTotal, nOverPercent, nReserved, nCapacity As Integer
        Dim sSql As String = ""

        oCmd = Nothing
        oReader = Nothing
        oParams = Nothing
        nCurrent = 0
        nReserved = 0
        nPending = 0
        nBlocked = 0
        nTotal = 0
        nExtra = 0
        nCapacity = 0
        nOverPercent = 0

        Try
            oCmd = New SqlCommand
            oParams = New Dictionary(Of String, String)
            oParams.Clear()

            ' The first count uses a unit-type-only query when the start day is the reference day
            ' and the formatted backup time sorts before the formatted current time; the
            ' comparison is between strings. Otherwise IsLogEnabled chooses between two queries
            ' that take the same period parameters.
            If Date.Compare(pdStartDate.Date, AppState.ReferenceDate.Date) = 0 And DateFormatting.FormatDateRange(AppState.ReferenceDate, AppState.LastBackupTime) < DateFormatting.FormatDateRange(AppState.ReferenceDate, DateTime.Now) Then
                sSql = Resources2.StringTable.GetString2(102484)
                oParams.Add(Resources2.StringTable.GetString2(102488), CStr(pnUnitTypeId))
            ElseIf AppState.IsLogEnabled Then
                sSql = Resources2.StringTable.GetString2(102492)
                oParams.Add(Resources2.StringTable.GetString2(102496), DateFormatting.FormatDateRange(pdStartDate, pdStartTime))
                oParams.Add(Resources2.StringTable.GetString2(102500), DateFormatting.FormatDateRange(pdEndDate, pdEndTime))
                oParams.Add(Resources2.StringTable.GetString2(102504), CStr(pnUnitTypeId))
            Else
                sSql = Resources2.StringTable.GetString2(102508)
                oParams.Add(Resources2.StringTable.GetString2(102512), DateFormatting.FormatDateRange(pdStartDate, pdStartTime))
                oParams.Add(Resources2.StringTable.GetString2(102516), DateFormatting.FormatDateRange(pdEndDate, pdEndTime))
                oParams.Add(Resources2.StringTable.GetString2(102520), CStr(pnUnitTypeId))
            End If

            If pnFirstFilterId > 0 Then
                ' The filter id is placed into the SQL text only when positive; zero or negative
                ' means no filter is added.
                sSql = sSql & Resources2.StringTable.GetString2(102524) & CStr(pnFirstFilterId) & Resources2.StringTable.GetString2(102528)
            End If

            ' Val followed by CInt turns an empty or non-numeric scalar into 0 instead of an
            ' error.
            nCurrent = CInt(Val(DatabaseModule.ExecuteScalarString(sSql, oParams)))

            If AppState.IsLogEnabled Then
                sSql = Resources2.StringTable.GetString2(102532)
            Else
                sSql = Resources2.StringTable.GetString2(102536)
            End If

            If pnSecondFilterId > 0 Then
                sSql = sSql & Resources2.StringTable.GetString2(102540) & CStr(pnSecondFilterId) & Resources2.StringTable.GetString2(102544)
            End If

            ' The dictionary is cleared before each query so parameters from the previous count
            ' are not sent again.
            oParams.Clear()
            ' The values 2 and 3 are passed as text, like every other value in this dictionary.
            oParams.Add(Resources2.StringTable.GetString2(102548), CStr(2))
            oParams.Add(Resources2.StringTable.GetString2(102552), CStr(3))
            oParams.Add(Resources2.StringTable.GetString2(102556), DateFormatting.FormatDateRange(pdStartDate, pdStartTime))
            oParams.Add(Resources2.StringTable.GetString2(102560), DateFormatting.FormatDateRange(pdEndDate, pdEndTime))
            oParams.Add(Resources2.StringTable.GetString2(102564), CStr(pnUnitTypeId))
            oParams.Add(Resources2.StringTable.GetString2(102568), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))

            nReserved = CInt(Val(DatabaseModule.ExecuteScalarString(sSql, oParams)))

            sSql = Resources2.StringTable.GetString2(102572)

            If pnThirdFilterId > 0 Then
                sSql = sSql & Resources2.StringTable.GetString2(102576) & CStr(pnThirdFilterId) & Resources2.StringTable.GetString2(102580)
            End If

            oParams.Clear()
            oParams.Add(Resources2.StringTable.GetString2(102584), DateFormatting.FormatDateRange(pdStartDate, pdStartTime))
            oParams.Add(Resources2.StringTable.GetString2(102588), DateFormatting.FormatDateRange(pdEndDate, pdEndTime))
            oParams.Add(Resources2.StringTable.GetString2(102592), CStr(pnUnitTypeId))
            oParams.Add(Resources2.StringTable.GetString2(102596), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))

            nPending = CInt(Val(DatabaseModule.ExecuteScalarString(sSql, oParams)))

            sSql = Resources2.StringTable.GetString2(102600)

            oParams.Clear()
            ' This count passes plain start and end dates with no times, plus the fixed value 6.
            oParams.Add(Resources2.StringTable.GetString2(102604), DateFormatting.FormatDate(CStr(pdStartDate), False, True, True))
            oParams.Add(Resources2.StringTable.GetString2(102608), DateFormatting.FormatDate(CStr(pdEndDate), False, True, True))
            oParams.Add(Resources2.StringTable.GetString2(102612), CStr(6))
            oParams.Add(Resources2.StringTable.GetString2(102616), CStr(pnUnitTypeId))

            nBlocked = CInt(Val(DatabaseModule.ExecuteScalarString(sSql, oParams)))

            ' nExtra is included in the sum and also decides, below, whether reaching the
            ' threshold exactly counts as over.
            nTotal = nCurrent + nReserved + nPending + nExtra + nBlocked

            sSql = Resources2.StringTable.GetString2(102620)

            With oCmd
                .Parameters.Clear()
                .CommandText = sSql
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102624), pnUnitTypeId)
                oReader = .ExecuteReader()
            End With

            If oReader.HasRows Then
                oReader.Read()
                ' If the unit type has no row, capacity and percentage stay 0, the threshold
                ' becomes 0, and any total of 0 or more returns True.
                nCapacity = CInt(oReader(Resources2.StringTable.GetString2(102628)))
                nOverPercent = CInt(oReader(Resources2.StringTable.GetString2(102632)))
            End If

            oReader.Close()

            If nExtra = 0 Then
                ' The threshold is capacity plus capacity times percent divided by 100, rounded
                ' with Math.Round's default to-even rule. Capacity 20 at 10% gives 22, so a total
                ' of 22 returns True and 21 returns False. Capacity 15 at 10% gives 16.5, which
                ' rounds to 16.
                If nTotal >= Math.Round(nCapacity + (nCapacity * nOverPercent) / 100, 0) Then
                    Return True
                End If
            ElseIf nTotal > Math.Round(nCapacity + (nCapacity * nOverPercent) / 100, 0) Then
                Return True
            End If

            Return False

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102636), ex.ToString(), sSql)
            ' An error returns False, the same result as being under the limit.
            Return False
        Finally
            If Not IsNothing(oReader) Then
                If Not oReader.IsClosed Then
                    oReader.Close()
                End If
                oReader = Nothing
            End If
            oCmd = Nothing
        End Try

    End Function

End Class
