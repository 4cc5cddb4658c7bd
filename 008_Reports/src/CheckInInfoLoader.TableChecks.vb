' Runs the per-table export, logging and lookup queries of a partial class through DatabaseModule
' helpers, with every SQL text, parameter name and column name fetched by number from
' Resources2.StringTable. ExportDailyRecords is the main path: HasRecords decides whether it
' copies rows day by day or runs two fixed parameterized statements, and both paths finish by
' handing the date ranges to WriteOverlapEntries. The check and summary methods share the class
' state CompanyId, FocusIndex and HoverIndex, which picks the query variant, and the open
' AppState.DbConnection. Failures go to AppState.HandleError with _logPrefix, and the caller gets
' False or an empty string instead of an exception.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries

Partial Public Class CheckInInfoLoader


#Region "All Local Variables"
#End Region



#Region "DB Functions"
    ''' <summary>
    ''' The sign of dayCount sets the direction of the copy, and its magnitude sets how many passes
    ''' run. For example, -3 gives three passes, and each copied row's date is moved back one day,
    ''' while 2 gives two passes with dates moved forward one day. With 0 the loop does not run, but
    ''' the closing command on the table still runs. fromDate, toDate, checkFromDate and checkToDate
    ''' are used only in the final WriteOverlapEntries call.
    ''' </summary>
    Public Sub ExportDailyRecords(ByVal tableName As String, ByVal dayCount As Integer, ByVal fromDate As Date, ByVal toDate As Date, ByVal checkFromDate As Date, ByVal checkToDate As Date)
        Dim strSQL As String = ""
        Dim cmd As SqlCommand
        Dim rdr As IDataReader
        Dim Passvalues As Dictionary(Of String, String)
        Dim JobListCount As Integer
        Dim Val1 As Integer
        Try
            ' The copy branch runs only when HasRecords reports a value above 1. Otherwise the
            ' else branch runs two statements that take dayCount and tableName as parameters.
            If HasRecords(tableName) Then
                If dayCount < 0 Then
                    JobListCount = dayCount * -1
                Else
                    JobListCount = dayCount
                End If
                ' JobListCount is the absolute value of dayCount, so the loop runs 0 To
                ' JobListCount - 1. Each pass reads the table again after the previous pass's
                ' inserts and updates.
                For Val1 = 0 To JobListCount - 1
                    If dayCount < 0 Then
                        strSQL = Resources2.StringTable.GetString2(100848) & tableName & Resources2.StringTable.GetString2(100852)
                    Else
                        strSQL = Resources2.StringTable.GetString2(100856) & tableName & Resources2.StringTable.GetString2(100860)
                    End If
                    ' Val turns the single value returned by the query into a number. Non-numeric
                    ' text gives 0, and leading digits such as "12x" give 12. The number is then
                    ' added to the text of the next command.
                    Dim Val2 As Integer = Val(DatabaseModule.QueryString(strSQL))
                    strSQL = Resources2.StringTable.GetString2(100864) & Val2
                    DatabaseModule.ExecuteCommand(strSQL)
                    If dayCount < 0 Then
                        strSQL = Resources2.StringTable.GetString2(100868)
                    Else
                        strSQL = Resources2.StringTable.GetString2(100872)
                    End If
                    ' The reader takes tableName as a parameter instead of having it joined into
                    ' the SQL text, unlike the other statements in this method.
                    cmd = New SqlCommand
                    With cmd
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = strSQL
                        .Connection = AppState.DbConnection
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(100876), tableName)
                        rdr = .ExecuteReader
                    End With
                    ' The rows are read into memory first, because the writes below use the same
                    ' connection, which serves one open reader at a time.
                    Dim rows As New DataTable
                    rows.Load(rdr)
                    rdr.Close()
                    rdr = rows.CreateDataReader
                    While rdr.Read
                        strSQL = Resources2.StringTable.GetString2(100880)
                        ' A new dictionary is built for each row, because Dictionary.Add throws on
                        ' a duplicate key and the same keys are added on every row.
                        Passvalues = New Dictionary(Of String, String)
                        If dayCount < 0 Then
                            Passvalues.Add(Resources2.StringTable.GetString2(100884), DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, -1, rdr(Resources2.StringTable.GetString2(100888))), rdr(Resources2.StringTable.GetString2(100892))))
                        Else
                            Passvalues.Add(Resources2.StringTable.GetString2(100896), DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, 1, rdr(Resources2.StringTable.GetString2(100900))), rdr(Resources2.StringTable.GetString2(100904))))
                        End If
                        Passvalues.Add(Resources2.StringTable.GetString2(100908), rdr(Resources2.StringTable.GetString2(100912)))
                        Passvalues.Add(Resources2.StringTable.GetString2(100916), rdr(Resources2.StringTable.GetString2(100920)))
                        Passvalues.Add(Resources2.StringTable.GetString2(100924), rdr(Resources2.StringTable.GetString2(100928)))
                        Passvalues.Add(Resources2.StringTable.GetString2(100932), rdr(Resources2.StringTable.GetString2(100936)))
                        Passvalues.Add(Resources2.StringTable.GetString2(100940), rdr(Resources2.StringTable.GetString2(100944)))
                        Passvalues.Add(Resources2.StringTable.GetString2(100948), rdr(Resources2.StringTable.GetString2(100952)))
                        Passvalues.Add(Resources2.StringTable.GetString2(100956), rdr(Resources2.StringTable.GetString2(100960)))
                        ' Besides the copied columns, each row is stamped with the client module
                        ' id, the formatted reference date, a range built from the current time,
                        ' and the table name.
                        Passvalues.Add(Resources2.StringTable.GetString2(100964), AppState.ClientModuleId)
                        Passvalues.Add(Resources2.StringTable.GetString2(100968), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                        Passvalues.Add(Resources2.StringTable.GetString2(100972), DateFormatting.FormatDateRange(Now, Now))
                        Passvalues.Add(Resources2.StringTable.GetString2(100976), "")
                        Passvalues.Add(Resources2.StringTable.GetString2(100980), tableName)
                        Passvalues.Add(Resources2.StringTable.GetString2(100984), Resources2.StringTable.GetString2(100988))
                        If dayCount < 0 Then
                            Passvalues.Add(Resources2.StringTable.GetString2(100992), DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, -1, rdr(Resources2.StringTable.GetString2(100996))), rdr(Resources2.StringTable.GetString2(101000))))
                        Else
                            Passvalues.Add(Resources2.StringTable.GetString2(101004), DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, 1, rdr(Resources2.StringTable.GetString2(101008))), rdr(Resources2.StringTable.GetString2(101012))))
                        End If
                        ' An insert failure on any row jumps to the Catch block, which ends the
                        ' whole export. Rows already written in earlier passes stay written.
                        DatabaseModule.ExecuteNonQueryWithParameters(strSQL, Passvalues)

                    End While
                    rdr.Close()

                Next

                ' Runs once after all passes, with the table name joined into the SQL text.
                strSQL = Resources2.StringTable.GetString2(101016) & tableName & Resources2.StringTable.GetString2(101020)
                DatabaseModule.ExecuteCommand(strSQL)
            Else
                Passvalues = New Dictionary(Of String, String)
                Passvalues.Clear()
                ' dayCount is stored as text, because the dictionary holds strings. Both
                ' statements below receive the same two parameters.
                Passvalues.Add(Resources2.StringTable.GetString2(101024), dayCount)
                Passvalues.Add(Resources2.StringTable.GetString2(101028), tableName)
                strSQL = Resources2.StringTable.GetString2(101032)
                DatabaseModule.ExecuteNonQueryWithParameters(strSQL, Passvalues)
                strSQL = Resources2.StringTable.GetString2(101036)
                DatabaseModule.ExecuteNonQueryWithParameters(strSQL, Passvalues)
            End If
            ' Runs after either branch but not after an exception, since the Catch block skips it.
            WriteOverlapEntries(tableName, fromDate, checkFromDate, toDate, checkToDate)
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(101040), ex.Message, "")
        Finally
            ' Closes a reader left open when an exception broke the loop. Readers closed normally
            ' are skipped by the IsClosed check.
            If rdr IsNot Nothing AndAlso Not rdr.IsClosed Then rdr.Close()
            rdr = Nothing
            cmd = Nothing
            Passvalues = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds two commands by joining productId, expUnits, protUnits, instrumentId, the client
    ''' module id and tableName into string-table text, then runs them in order. If the first fails,
    ''' the second is not attempted and the error goes to HandleError.
    ''' </summary>
    Public Sub LogRunParameters(ByVal tableName As String, ByVal productId As Integer, ByVal instrumentId As Integer, ByVal expUnits As Integer, ByVal protUnits As Integer, ByVal engUnits As Integer, ByVal fromDate As Date, ByVal toDate As Date, ByVal reserved1 As Integer, ByVal reserved2 As Integer)

        Dim strSQL As String = ""
        Try
            strSQL = Resources2.StringTable.GetString2(101044) & CStr(productId) & Resources2.StringTable.GetString2(101048) & CStr(expUnits) & Resources2.StringTable.GetString2(101052) & CStr(protUnits) & Resources2.StringTable.GetString2(101056) & CStr(instrumentId) & Resources2.StringTable.GetString2(101060) & CStr(AppState.ClientModuleId) & Resources2.StringTable.GetString2(101064) & tableName & Resources2.StringTable.GetString2(101068)
            DatabaseModule.ExecuteCommand(strSQL)
            strSQL = Resources2.StringTable.GetString2(101072) & CStr(productId) & Resources2.StringTable.GetString2(101076) & CStr(expUnits) & Resources2.StringTable.GetString2(101080) & CStr(protUnits) & Resources2.StringTable.GetString2(101084) & CStr(instrumentId) & Resources2.StringTable.GetString2(101088) & CStr(AppState.ClientModuleId) & Resources2.StringTable.GetString2(101092) & tableName & Resources2.StringTable.GetString2(101096)
            DatabaseModule.ExecuteCommand(strSQL)
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(101100), ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Checks the grid one row at a time and returns a message built from the first row whose query
    ''' succeeds, so later rows are never queried. It returns an empty string when no row matches or
    ''' on any error.
    ''' </summary>
    Public Function BuildGridSummary(ByVal grid As KryptonDataGridView) As String
        Dim strWhere1 As String = ""
        Dim intCount1 As Integer
        Try
            For intCount1 = 0 To grid.Rows.Count - 1
                ' When CompanyId, FocusIndex and HoverIndex are all zero or below, the shorter
                ' query is used. Otherwise the query also filters on CompanyId and HoverIndex.
                ' Both variants test the GOOD, MISSING and OK statuses.
                If (CompanyId <= 0) And (FocusIndex <= 0) And (HoverIndex <= 0) Then
                    ' Only the text before the first string-table separator in the date cell is
                    ' kept, and FormatDate formats it.
                    strWhere1 = Resources2.StringTable.GetString2(101104) & grid.Rows(intCount1).Cells(Resources2.StringTable.GetString2(101108)).Value & Resources2.StringTable.GetString2(101112) & Resources2.StringTable.GetString2(101116) & DateFormatting.FormatDate(Split(grid.Rows(intCount1).Cells(Resources2.StringTable.GetString2(101120)).Value, Resources2.StringTable.GetString2(101124))(0), False, True, True) & Resources2.StringTable.GetString2(101128) & Resources2.StringTable.GetString2(101132) & CInt(Enumerations.gEnumUnitStatus.GOOD) & Resources2.StringTable.GetString2(101136) & CInt(Enumerations.gEnumUnitStatus.MISSING) & Resources2.StringTable.GetString2(101140) & CInt(Enumerations.gEnumUnitStatus.OK) & Resources2.StringTable.GetString2(101144)
                Else
                    strWhere1 = Resources2.StringTable.GetString2(101148) & grid.Rows(intCount1).Cells(Resources2.StringTable.GetString2(101152)).Value & Resources2.StringTable.GetString2(101156) & Resources2.StringTable.GetString2(101160) & DateFormatting.FormatDate(Split(grid.Rows(intCount1).Cells(Resources2.StringTable.GetString2(101164)).Value, Resources2.StringTable.GetString2(101168))(0), False, True, True) & Resources2.StringTable.GetString2(101172) & Resources2.StringTable.GetString2(101176) & CInt(Enumerations.gEnumUnitStatus.GOOD) & Resources2.StringTable.GetString2(101180) & CInt(Enumerations.gEnumUnitStatus.MISSING) & Resources2.StringTable.GetString2(101184) & CompanyId & Resources2.StringTable.GetString2(101188) & Resources2.StringTable.GetString2(101192) & HoverIndex & Resources2.StringTable.GetString2(101196) & CInt(Enumerations.gEnumUnitStatus.OK) & Resources2.StringTable.GetString2(101200)
                End If
                'Execute the SQL Query
                If Val(DatabaseModule.QueryString(strWhere1) > 0) Then
                    Return AppState.AppName & Resources2.StringTable.GetString2(101204) & grid.Rows(intCount1).Cells(Resources2.StringTable.GetString2(101208)).Value & Resources2.StringTable.GetString2(101212) & grid.Rows(intCount1).Cells(Resources2.StringTable.GetString2(101216)).Value
                Else
                    ' A second query, on the MISSED status, is tried only when the first query's
                    ' test fails for this row. If it also fails, the loop moves on to the next
                    ' row.
                    strWhere1 = Resources2.StringTable.GetString2(101220) & grid.Rows(intCount1).Cells(Resources2.StringTable.GetString2(101224)).Value & Resources2.StringTable.GetString2(101228) & Resources2.StringTable.GetString2(101232) & DateFormatting.FormatDate(Split(grid.Rows(intCount1).Cells(Resources2.StringTable.GetString2(101236)).Value, Resources2.StringTable.GetString2(101240))(0), False, True, True) & Resources2.StringTable.GetString2(101244) & Resources2.StringTable.GetString2(101248) & CInt(Enumerations.gEnumUnitStatus.MISSED) & Resources2.StringTable.GetString2(101252)
                    If Val(DatabaseModule.QueryString(strWhere1) > 0) Then
                        ' The message for the second case also includes AppState.ContactState.
                        Return AppState.AppName & Resources2.StringTable.GetString2(101256) & grid.Rows(intCount1).Cells(Resources2.StringTable.GetString2(101260)).Value & Resources2.StringTable.GetString2(101264) & AppState.ContactState & Resources2.StringTable.GetString2(101268) & grid.Rows(intCount1).Cells(Resources2.StringTable.GetString2(101272)).Value
                    End If
                End If
            Next
            Return ""
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(101276), ex.Message, "")
            Return ""
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when the queried value is greater than 1. For example, "1" gives False,
    ''' "2" gives True, and non-numeric text gives 0 and so False. After an error is reported, the
    ''' function falls through and returns the Boolean default, False.
    ''' </summary>
    Public Function HasRecords(ByVal tableName As String) As Boolean
        Dim strSQL As String = ""
        Try
            strSQL = Resources2.StringTable.GetString2(101280) & tableName & Resources2.StringTable.GetString2(101284)
            If Val(DatabaseModule.QueryString(strSQL)) <= 1 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(101288), ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' All three parameters are always passed, but the SQL text gets one of three filter endings.
    ''' primaryId is chosen when it is not -1, secondaryId when only it is not -1, and a third
    ''' ending when both are -1.
    ''' </summary>
    Public Function RecordExists(ByVal primaryId As Integer, ByVal secondaryId As Integer) As Boolean
        Dim strWhere1 As String = ""
        Dim WhereValues As Dictionary(Of String, String)
        Try
            WhereValues = New Dictionary(Of String, String)
            With WhereValues
                .Add(Resources2.StringTable.GetString2(101292), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                ' The integer ids are stored in the string dictionary through implicit conversion
                ' to text.
                .Add(Resources2.StringTable.GetString2(101296), primaryId)
                .Add(Resources2.StringTable.GetString2(101300), secondaryId)
            End With
            strWhere1 = Resources2.StringTable.GetString2(101304)
            If primaryId <> -1 Then
                strWhere1 = strWhere1 + Resources2.StringTable.GetString2(101308)
            Else
                If secondaryId <> -1 Then
                    strWhere1 = strWhere1 + Resources2.StringTable.GetString2(101312)
                Else
                    strWhere1 = strWhere1 + Resources2.StringTable.GetString2(101316)
                End If
            End If
            ' Uses the same "greater than 1" rule as HasRecords. On an error it also returns the
            ' default, False.
            If Val(DatabaseModule.QueryStringWithParameters(strWhere1, WhereValues)) <= 1 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(101320), ex.Message, "")
        End Try
    End Function


    ''' <summary>
    ''' Returns False at once when both ids are -1, without querying. Otherwise the id is joined
    ''' into the SQL text. primaryId takes precedence over secondaryId when both are set.
    ''' </summary>
    Public Function HasUnitRecord(ByVal primaryId As Integer, ByVal secondaryId As Integer) As Boolean
        Dim strWhere1 As String = ""
        If primaryId = -1 And secondaryId = -1 Then
            Return False
        End If
        Try
            strWhere1 = Resources2.StringTable.GetString2(101324)
            If primaryId <> -1 Then
                strWhere1 = strWhere1 + Resources2.StringTable.GetString2(101328) & CStr(primaryId) & Resources2.StringTable.GetString2(101332)
            Else
                If secondaryId <> -1 Then
                    strWhere1 = strWhere1 + Resources2.StringTable.GetString2(101336) & CStr(secondaryId) & Resources2.StringTable.GetString2(101340)
                Else
                    strWhere1 = strWhere1 + Resources2.StringTable.GetString2(101344) & CStr(primaryId) & Resources2.StringTable.GetString2(101348)
                End If
            End If
            ' Any exception is reported and returns False explicitly.
            If Val(DatabaseModule.QueryString(strWhere1)) <= 1 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(101352), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs a probe query on the table and returns whether it yields rows. Any exception returns
    ''' False without calling HandleError, so a failed probe is silent.
    ''' </summary>
    Public Function CanAccessTable(ByVal tableName As String) As Boolean
        Dim strSQL As String = ""
        Try
            strSQL = Resources2.StringTable.GetString2(101356) & tableName & Resources2.StringTable.GetString2(101360)
            Return DatabaseModule.QueryHasRows(strSQL)
        Catch ex As Exception
            Return False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Loads the rows of tableName into memory, then tests each row in turn. The first row whose
    ''' query succeeds is resolved by a second lookup, and its result is returned in a message. It
    ''' returns an empty string otherwise.
    ''' </summary>
    Public Function BuildTableSummary(ByVal tableName As String) As String
        Dim strSQL As String = ""
        Dim dtRows As New DataTable
        Dim strValue As String
        Dim da As SqlDataAdapter = Nothing
        Dim intRow As Integer

        Try
            strSQL = Resources2.StringTable.GetString2(101364) & tableName & Resources2.StringTable.GetString2(101368)
            'Populate the data table
            da = New SqlDataAdapter(strSQL, AppState.DbConnection)
            ' Fill opens the connection itself if it is closed and leaves it in the state it found
            ' it.
            da.Fill(dtRows)
            ' The adapter is disposed right after loading. The Finally block disposes it again and
            ' clears the variable.
            da.Dispose()

            For intRow = 0 To dtRows.Rows.Count - 1
                ' The same selector as in BuildGridSummary. Here the filtered variant adds only
                ' CompanyId.
                If (CompanyId <= 0) And (FocusIndex <= 0) And (HoverIndex <= 0) Then
                    strSQL = Resources2.StringTable.GetString2(101372) & dtRows.Rows(intRow).Item(Resources2.StringTable.GetString2(101376)) & Resources2.StringTable.GetString2(101380) & Resources2.StringTable.GetString2(101384) & DateFormatting.FormatDate(Split(dtRows.Rows(intRow).Item(Resources2.StringTable.GetString2(101388)), Resources2.StringTable.GetString2(101392))(0), False, True, True) & Resources2.StringTable.GetString2(101396) & Resources2.StringTable.GetString2(101400) & CInt(Enumerations.gEnumUnitStatus.GOOD) & Resources2.StringTable.GetString2(101404) & CInt(Enumerations.gEnumUnitStatus.MISSING) & Resources2.StringTable.GetString2(101408)
                Else
                    strSQL = Resources2.StringTable.GetString2(101412) & dtRows.Rows(intRow).Item(Resources2.StringTable.GetString2(101416)) & Resources2.StringTable.GetString2(101420) & Resources2.StringTable.GetString2(101424) & DateFormatting.FormatDate(Split(dtRows.Rows(intRow).Item(Resources2.StringTable.GetString2(101428)), Resources2.StringTable.GetString2(101432))(0), False, True, True) & Resources2.StringTable.GetString2(101436) & Resources2.StringTable.GetString2(101440) & CInt(Enumerations.gEnumUnitStatus.GOOD) & Resources2.StringTable.GetString2(101444) & CInt(Enumerations.gEnumUnitStatus.MISSING) & Resources2.StringTable.GetString2(101448) & Resources2.StringTable.GetString2(101452) & CompanyId & Resources2.StringTable.GetString2(101456)
                End If
                'Execute the SQL Query
                If Val(DatabaseModule.QueryString(strSQL) > 0) Then
                    strValue = ""
                    ' Looks up a single value keyed on the matching row's column. That value goes
                    ' into the returned message.
                    strValue = DatabaseModule.QueryString(Resources2.StringTable.GetString2(101460) & dtRows.Rows(intRow).Item(Resources2.StringTable.GetString2(101464)) & Resources2.StringTable.GetString2(101468))
                    Return AppState.AppName & Resources2.StringTable.GetString2(101472) & strValue & Resources2.StringTable.GetString2(101476) & dtRows.Rows(intRow).Item(Resources2.StringTable.GetString2(101480))
                End If
            Next
            Return ""
        Catch ex As Exception
            AppState.HandleError(_logPrefix & "BuildTableSummary", ex.Message, "")
            Return ""
        Finally
            If da IsNot Nothing Then
                da.Dispose()
                da = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the count for the formatted fromDate to toDate range is zero or below.
    ''' recordId is not used in the query.
    ''' </summary>
    Public Function IsDateRangeFree(ByVal fromDate As Date, ByVal toDate As Date, ByVal recordId As Integer) As Boolean
        Dim strSQL As String = ""
        Dim intCount As Integer = 0

        Try
            strSQL = Resources2.StringTable.GetString2(101484) & DateFormatting.FormatDate(fromDate, False, True, True) & Resources2.StringTable.GetString2(101488) & DateFormatting.FormatDate(toDate, False, True, True) & Resources2.StringTable.GetString2(101492)
            ' The query result is converted to Integer implicitly. Text that cannot convert
            ' throws, and the Catch block then reports it and returns the default, False.
            intCount = DatabaseModule.QueryString(strSQL)
            If intCount > 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(101496), ex.Message, "")

        Finally
        End Try
    End Function

#End Region

End Class
