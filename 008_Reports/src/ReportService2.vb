' Provides report-screen data access over the shared AppState.DbConnection: it loads two keyed
' lookup tables, fills a grid from SQL assembled out of string-table fragments, and sends records
' to two stored procedures that report success through an output status code. LoadLookupTables
' must run before BuildReportGrid, because the grid's appended column is filled by looking up each
' row's key in primaryTable. SaveDailyEntries issues update commands and calls GetLastEntryDate to
' decide whether two further updates run. Every public method catches its own errors and reports
' them through AppState.HandleError, prefixed with moduleName, instead of rethrowing.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Public Class ReportService2
    Public Sub New()
        ' Read once per instance, moduleName prefixes the context text that every catch block
        ' passes to AppState.HandleError, so errors from this class can be told apart from other
        ' modules.
        moduleName = Resources2.StringTable.GetString2(83328)
    End Sub

    Dim moduleName As String

    ''' <summary>
    ''' Both tables are replaced wholesale by LoadLookupTables. Only primaryTable is read elsewhere
    ''' in this class, by key lookup in BuildReportGrid.
    ''' </summary>
    Private secondaryTable As DataTable
    Private primaryTable As DataTable

    ''' <summary>
    ''' Runs two parameterised text queries in sequence, both filtered by AppState.CompanyCode, and
    ''' loads each result into its own table with a single-column primary key. Errors are reported,
    ''' not thrown, so after a failure in the second query primaryTable is already filled and
    ''' secondaryTable is left empty.
    ''' </summary>
    Public Sub LoadLookupTables()
        ' A single-element array is reused to set the key on both tables, since each key has
        ' exactly one column.
        Dim keyColumns(0) As DataColumn
        Dim cmd As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing

        Try
            Dim sql As String
            ' New tables are created before any query runs, so primaryTable is never Nothing after
            ' this call, even if both queries fail. BuildReportGrid relies on that when it reads
            ' primaryTable.Rows.Count.
            primaryTable = New DataTable
            secondaryTable = New DataTable
            sql = Resources2.StringTable.GetString2(83332)
            cmd = New SqlCommand
            With cmd
                .CommandText = sql
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(83336), AppState.CompanyCode)

                reader = .ExecuteReader

                ' With no rows nothing is loaded, so the table has no columns and no primary key.
                ' BuildReportGrid avoids calling Find on such a table by checking Rows.Count
                ' first.
                If reader.HasRows Then
                    primaryTable.Load(reader)
                    keyColumns(0) = primaryTable.Columns(Resources2.StringTable.GetString2(83340))
                    ' A primary key is required for DataRowCollection.Find, which BuildReportGrid
                    ' calls with the grid's column 0 value. Without a key, Find throws
                    ' MissingPrimaryKeyException.
                    primaryTable.PrimaryKey = keyColumns
                End If
            End With
            ' The first reader must be closed before the second ExecuteReader on the same
            ' connection, because SqlClient allows only one open reader per connection unless
            ' multiple active result sets are enabled.
            reader.Close()
            cmd.Parameters.Clear()
            cmd = Nothing

            sql = Resources2.StringTable.GetString2(83344)
            cmd = New SqlCommand
            With cmd
                .CommandText = sql
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(83348), AppState.CompanyCode)

                reader = .ExecuteReader

                If reader.HasRows Then
                    secondaryTable.Load(reader)
                    keyColumns(0) = secondaryTable.Columns(Resources2.StringTable.GetString2(83352))
                    secondaryTable.PrimaryKey = keyColumns
                End If
            End With
        Catch sqlEx As SqlException
            ' A SqlException and any other exception get different context text appended to
            ' moduleName, so the log shows which kind of failure stopped the load.
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(83356), sqlEx.Message, "")

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(83360), ex.Message, "")

        Finally
            ' This closes whichever reader is current, the first one or the second, if an
            ' exception skipped the normal close. Closing a reader that is already closed does
            ' nothing.
            If reader IsNot Nothing Then reader.Close()
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds one of two SQL shapes for viewid 1, or one shared shape for viewid 2 and 3, binds it
    ''' to dgv, then appends a read-only column filled from primaryTable. For any other viewid no
    ''' query is bound, but the column is still added and the row loop still runs over whatever dgv
    ''' already holds.
    ''' </summary>
    Public Sub BuildReportGrid(ByRef dgv As KryptonDataGridView, ByVal animalid As Integer, ByVal speciesgroupid As Integer, ByVal adopterid As Integer, ByVal viewid As Integer, ByVal locationid As Integer, ByVal agencyid As Integer, ByVal startdate As Date, ByVal enddate As Date, ByVal datetypeid As Integer)
        Dim sql As String = ""
        Dim filterClause As String = ""
        Dim cmd As SqlCommand = Nothing
        ' Values are stored as strings, so every date parameter is first turned into text by
        ' DateFormatting.FormatDate.
        Dim parameters As Dictionary(Of String, String)
        Try
            parameters = New Dictionary(Of String, String)

            ' Only a positive animalid adds an animal filter, with the number placed between two
            ' fragments. For example, 42 yields fragment + "42" + fragment, while 0 or a negative
            ' id leaves filterClause empty, so that part of the SQL is unfiltered.
            If animalid > 0 Then
                filterClause = Resources2.StringTable.GetString2(83364) & animalid & Resources2.StringTable.GetString2(83368)
            Else
                filterClause = ""
            End If

            If viewid = 1 Then
                ' With row select disabled, the query needs only the company-code parameter. With
                ' it enabled, dates are both embedded as formatted literals and passed as three
                ' named parameters.
                If AppState.IsRowSelectEnabled = False Then
                    ' The integer literals and the ids are concatenated as text. speciesgroupid
                    ' and adopterid are inserted whatever their value, with no > 0 check like the
                    ' one for animalid.
                    sql = Resources2.StringTable.GetString2(83372) & AppState.AppName & Resources2.StringTable.GetString2(83376) & 1 & Resources2.StringTable.GetString2(83380) & speciesgroupid & Resources2.StringTable.GetString2(83384) & adopterid & Resources2.StringTable.GetString2(83388) & filterClause & Resources2.StringTable.GetString2(83392) & 1 & Resources2.StringTable.GetString2(83396)
                    ' The value looked up for datetypeid decides whether a second block is
                    ' appended. CDbl throws InvalidCastException on a non-numeric result, which
                    ' the generic catch reports, and the grid is then not bound.
                    If CDbl(DatabaseModule.QueryString(Resources2.StringTable.GetString2(83400) & datetypeid & "")) = 0 Then
                        sql += Resources2.StringTable.GetString2(83404)
                        sql = sql & Resources2.StringTable.GetString2(83408) & AppState.AppName & Resources2.StringTable.GetString2(83412) & 1 & Resources2.StringTable.GetString2(83416) & speciesgroupid & Resources2.StringTable.GetString2(83420) & adopterid & Resources2.StringTable.GetString2(83424) & filterClause & Resources2.StringTable.GetString2(83428)
                    End If
                    sql = sql & Resources2.StringTable.GetString2(83432) & 2 & Resources2.StringTable.GetString2(83436) & 3 & Resources2.StringTable.GetString2(83440) & 2 & Resources2.StringTable.GetString2(83444) & 3 & Resources2.StringTable.GetString2(83448)
                    sql += Resources2.StringTable.GetString2(83452)
                    parameters.Add(Resources2.StringTable.GetString2(83456), AppState.CompanyCode)
                Else
                    ' enddate.AddDays(-1) embeds the day before the chosen end date, so an end
                    ' date on the 10th puts the 9th in the literal. The separate end-date
                    ' parameter added below keeps the full enddate.
                    sql = Resources2.StringTable.GetString2(83460) & AppState.AppName & Resources2.StringTable.GetString2(83464) & AppState.AppName & Resources2.StringTable.GetString2(83468) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(83472) & DateFormatting.FormatDate(CStr(enddate.AddDays(-1)), False, True, True) & Resources2.StringTable.GetString2(83476) & 6 & Resources2.StringTable.GetString2(83480) & 2 & Resources2.StringTable.GetString2(83484) & 3 & Resources2.StringTable.GetString2(83488) & 4 & Resources2.StringTable.GetString2(83492)
                    sql = sql & Resources2.StringTable.GetString2(83496) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(83500) & DateFormatting.FormatDate(CStr(enddate.AddDays(-1)), False, True, True) & Resources2.StringTable.GetString2(83504)
                    sql = sql & Resources2.StringTable.GetString2(83508) & DateFormatting.FormatDate(CStr(enddate.AddDays(-1)), False, True, True) & Resources2.StringTable.GetString2(83512)
                    ' Each id is appended directly after its fragment, so the fragment must end
                    ' where a number can follow.
                    sql = sql & Resources2.StringTable.GetString2(83516) & speciesgroupid
                    sql = sql & Resources2.StringTable.GetString2(83520) & adopterid
                    sql = sql & Resources2.StringTable.GetString2(83524) & filterClause
                    ' This is the same datetypeid test as in the row-select-disabled branch, here
                    ' guarding a block that also embeds AppName twice and fixed codes.
                    If CDbl(DatabaseModule.QueryString(Resources2.StringTable.GetString2(83528) & datetypeid & "")) = 0 Then
                        sql = sql & Resources2.StringTable.GetString2(83532) & AppState.AppName & Resources2.StringTable.GetString2(83536) & AppState.AppName & Resources2.StringTable.GetString2(83540) & 6 & Resources2.StringTable.GetString2(83544) & 2 & Resources2.StringTable.GetString2(83548) & 3 & Resources2.StringTable.GetString2(83552)
                        sql = sql & Resources2.StringTable.GetString2(83556) & 6 & Resources2.StringTable.GetString2(83560)
                        sql = sql & Resources2.StringTable.GetString2(83564) & speciesgroupid
                        sql = sql & Resources2.StringTable.GetString2(83568) & adopterid
                        sql = sql & Resources2.StringTable.GetString2(83572) & filterClause
                        sql += Resources2.StringTable.GetString2(83576)
                    End If
                    ' locationid is used in viewid 1 only on this row-select path. The disabled
                    ' path above never references it.
                    sql = sql & Resources2.StringTable.GetString2(83580) & locationid & Resources2.StringTable.GetString2(83584) & 2 & Resources2.StringTable.GetString2(83588) & 3 & Resources2.StringTable.GetString2(83592) & 2 & Resources2.StringTable.GetString2(83596) & 3 & Resources2.StringTable.GetString2(83600)
                    sql += Resources2.StringTable.GetString2(83604)
                    ' These three names must match placeholders inside the assembled SQL.
                    ' ReferenceDate, startdate and enddate are each formatted with the same flags
                    ' used for the embedded literals.
                    parameters.Add(Resources2.StringTable.GetString2(83608), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    parameters.Add(Resources2.StringTable.GetString2(83612), DateFormatting.FormatDate(CStr(startdate), False, True, True))
                    parameters.Add(Resources2.StringTable.GetString2(83616), DateFormatting.FormatDate(CStr(enddate), False, True, True))
                End If

                ' After binding, columns are addressed by position, so the query must return at
                ' least 11 columns. Otherwise Columns(10) throws ArgumentOutOfRangeException,
                ' which the generic catch reports after the grid is already bound.
                DatabaseModule.BindGridWithParameters(sql, dgv, parameters, False)

                With dgv
                    ' Columns 0 and 3 to 10 are hidden, leaving 1 and 2 visible. Column 0 stays in
                    ' the grid because its value is the key for the primaryTable lookup below.
                    .Columns(0).Visible = False
                    .Columns(3).Visible = False
                    .Columns(4).Visible = False
                    .Columns(5).Visible = False
                    .Columns(6).Visible = False
                    .Columns(7).Visible = False
                    .Columns(9).Visible = False
                    .Columns(8).Visible = False
                    .Columns(10).Visible = False
                    .Columns(1).Width = 90
                    .Columns(2).Width = 85

                    ' Only in view 1, a string-table token in each visible header is replaced with
                    ' AppState.AppName, so the headers come from the query's column names.
                    .Columns(1).HeaderText = Replace(.Columns(1).HeaderText, Resources2.StringTable.GetString2(83620), AppState.AppName)
                    .Columns(2).HeaderText = Replace(.Columns(2).HeaderText, Resources2.StringTable.GetString2(83624), AppState.AppName)
                End With
            ElseIf viewid = 2 Or viewid = 3 Then
                If AppState.IsRowSelectEnabled = False Then
                    sql = Resources2.StringTable.GetString2(83628) & AppState.AppName & Resources2.StringTable.GetString2(83632) & AppState.AppName & Resources2.StringTable.GetString2(83636) & 2 & Resources2.StringTable.GetString2(83640) & 3 & Resources2.StringTable.GetString2(83644) & speciesgroupid & Resources2.StringTable.GetString2(83648) & adopterid & Resources2.StringTable.GetString2(83652) & filterClause & Resources2.StringTable.GetString2(83656) & locationid & Resources2.StringTable.GetString2(83660) & 6 & Resources2.StringTable.GetString2(83664) & 2 & Resources2.StringTable.GetString2(83668) & 3 & Resources2.StringTable.GetString2(83672)
                    If CDbl(DatabaseModule.QueryString(Resources2.StringTable.GetString2(83676) & datetypeid & "")) = 0 Then
                        ' agencyid appears only in this optional block, which is added when the
                        ' datetypeid lookup returns 0.
                        sql = sql & Resources2.StringTable.GetString2(83680) & AppState.AppName & Resources2.StringTable.GetString2(83684) & AppState.AppName & Resources2.StringTable.GetString2(83688) & 2 & Resources2.StringTable.GetString2(83692) & 2 & Resources2.StringTable.GetString2(83696) & speciesgroupid & Resources2.StringTable.GetString2(83700) & adopterid & Resources2.StringTable.GetString2(83704) & filterClause & Resources2.StringTable.GetString2(83708) & agencyid & Resources2.StringTable.GetString2(83712) & 6 & Resources2.StringTable.GetString2(83716)
                    End If
                    parameters.Add(Resources2.StringTable.GetString2(83720), AppState.CompanyCode)
                Else
                    ' This row-select path uses locationid in the main query and agencyid in the
                    ' optional block, the reverse of where they appear in the disabled path.
                    sql = Resources2.StringTable.GetString2(83724) & AppState.AppName & Resources2.StringTable.GetString2(83728) & AppState.AppName & Resources2.StringTable.GetString2(83732) & 2 & Resources2.StringTable.GetString2(83736) & 3 & Resources2.StringTable.GetString2(83740) & speciesgroupid & Resources2.StringTable.GetString2(83744) & adopterid & Resources2.StringTable.GetString2(83748) & filterClause & Resources2.StringTable.GetString2(83752) & locationid & Resources2.StringTable.GetString2(83756) & 6 & Resources2.StringTable.GetString2(83760)
                    sql = sql & Resources2.StringTable.GetString2(83764) & 2 & Resources2.StringTable.GetString2(83768) & 3 & Resources2.StringTable.GetString2(83772)
                    If CDbl(DatabaseModule.QueryString(Resources2.StringTable.GetString2(83776) & datetypeid & "")) = 0 Then
                        sql = sql & Resources2.StringTable.GetString2(83780) & AppState.AppName & Resources2.StringTable.GetString2(83784) & AppState.AppName & Resources2.StringTable.GetString2(83788) & 2 & Resources2.StringTable.GetString2(83792) & 3 & Resources2.StringTable.GetString2(83796) & agencyid & Resources2.StringTable.GetString2(83800) & speciesgroupid & Resources2.StringTable.GetString2(83804) & adopterid & Resources2.StringTable.GetString2(83808) & filterClause & Resources2.StringTable.GetString2(83812) & 6 & Resources2.StringTable.GetString2(83816)
                    End If
                    sql += Resources2.StringTable.GetString2(83820)
                    parameters.Add(Resources2.StringTable.GetString2(83824), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    parameters.Add(Resources2.StringTable.GetString2(83828), DateFormatting.FormatDate(CStr(startdate), False, True, True))
                    parameters.Add(Resources2.StringTable.GetString2(83832), DateFormatting.FormatDate(CStr(enddate), False, True, True))
                End If

                DatabaseModule.BindGridWithParameters(sql, dgv, parameters, False)

                ' The same columns are hidden as in view 1, but headers are left as the query
                ' returned them.
                With dgv
                    .Columns(0).Visible = False
                    .Columns(3).Visible = False
                    .Columns(5).Visible = False
                    .Columns(6).Visible = False
                    .Columns(7).Visible = False
                    .Columns(4).Visible = False
                    .Columns(9).Visible = False
                    .Columns(8).Visible = False
                    .Columns(10).Visible = False
                    .Columns(1).Width = 90
                    .Columns(2).Width = 85
                End With
            End If

            With dgv
                ' This column is added after binding, for every viewid, so it is always the last
                ' column and is not part of the query result.
                .Columns.Add(Resources2.StringTable.GetString2(83836), Resources2.StringTable.GetString2(83840))

                ' Its width is computed from the grid's remaining space, given the new column's
                ' index and the argument 7, so it fills what the visible columns leave.
                .Columns(.Columns.Count - 1).Width = SalesHelpers.CalculateGridRemainingWidth(dgv, .Columns.Count - 1, 7)

                .Columns(.Columns.Count - 1).ReadOnly = True

            End With

            If dgv.Rows.Count > 0 Then
                Dim foundRow As DataRow
                ' The button is reached through a late-bound Object cast, so the member is
                ' resolved at run time. A missing btnChangeUnit raises an exception there, which
                ' the generic catch reports.
                CType(My.Forms.TapeChartForm, Object).btnChangeUnit.Enabled = True
                ' Each grid row is matched to primaryTable by its hidden column 0 value. A hit
                ' writes a formatted date into the appended column, and a miss writes an empty
                ' string.
                For rowIndex = 0 To dgv.Rows.Count - 1
                    ' If primaryTable is empty (no lookup rows, or LoadLookupTables never ran),
                    ' the appended cells are left untouched rather than blanked.
                    If primaryTable.Rows.Count > 0 Then
                        foundRow = primaryTable.Rows.Find(dgv(0, rowIndex).Value)
                        If foundRow IsNot Nothing Then
                            ' FormatDate is called here with True as its second argument, unlike
                            ' the False used when building SQL and parameters, so display text and
                            ' query text can be formatted differently.
                            dgv(dgv.Columns.Count - 1, rowIndex).Value = DateFormatting.FormatDate(CStr(foundRow(Resources2.StringTable.GetString2(83844))), True, True, True)
                        Else
                            dgv(dgv.Columns.Count - 1, rowIndex).Value = ""
                        End If
                    End If
                Next
            Else
                CType(My.Forms.TapeChartForm, Object).btnChangeUnit.Enabled = False
            End If
        Catch sqlEx As SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(83848), sqlEx.Message, "")
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(83852), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Calls a stored procedure and returns True only when its output status is 0. A non-zero
    ''' status shows an error box and returns False, and any exception is reported through
    ''' HandleError and also returns False.
    ''' </summary>
    Public Function InsertRecord(ByVal existingAdoptionFollowUpid As Integer, ByVal adopterid As Integer, ByVal animalid As Integer, ByVal locationid As Integer, ByVal viewid As Integer, ByVal categoryid As Integer, ByVal AdoptionFollowUpDate As Date, ByVal maskword As Integer, ByVal typeword As String, Optional ByVal currency_SYMBOL As String = "", Optional ByVal useimperial As Boolean = False, Optional ByVal showlocationid As Boolean = True) As Boolean
        Dim message As String = ""
        Dim cmd As SqlCommand = Nothing
        Try
            cmd = New SqlCommand
            With cmd
                .CommandText = Resources2.StringTable.GetString2(83856)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure

                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(83860), AppSettings.ShowParameters)
                    ' Now is formatted with the date format and short time pattern, then parsed
                    ' back by CDate, which drops any detail the short pattern omits. CDate parses
                    ' with the current culture, so AppState.dateFormat must produce text that
                    ' parses back to a date.
                    Dim stamp As Date = CDate(Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(83864) & Format(Now, AppState.ShortTimePattern))
                    stamp = AppState.ApplyTimeOffset(stamp)
                    ' The stamp is sent as text, the formatted date plus a separator plus the time
                    ' in TimeDisplayFormat, not as a Date value.
                    .AddWithValue(Resources2.StringTable.GetString2(83868), DateFormatting.FormatDate(CStr(stamp), False, True, True) & Resources2.StringTable.GetString2(83872) & Format(stamp, AppState.TimeDisplayFormat))
                    .AddWithValue(Resources2.StringTable.GetString2(83876), existingAdoptionFollowUpid)
                    .AddWithValue(Resources2.StringTable.GetString2(83880), adopterid)
                    .AddWithValue(Resources2.StringTable.GetString2(83884), animalid)
                    .AddWithValue(Resources2.StringTable.GetString2(83888), locationid)
                    .AddWithValue(Resources2.StringTable.GetString2(83892), maskword)
                    .AddWithValue(Resources2.StringTable.GetString2(83896), viewid)
                    .AddWithValue(Resources2.StringTable.GetString2(83900), categoryid)
                    ' showlocationid chooses between LastBusinessDate and ReferenceDate, and each
                    ' value goes under a name read from a different string-table entry.
                    If showlocationid Then
                        .AddWithValue(Resources2.StringTable.GetString2(83904), AppState.LastBusinessDate)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(83908), AppState.ReferenceDate)
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(83912), AppState.ClientModuleId)
                    .AddWithValue(Resources2.StringTable.GetString2(83916), currency_SYMBOL)
                    .AddWithValue(Resources2.StringTable.GetString2(83920), useimperial)
                    .AddWithValue(Resources2.StringTable.GetString2(83924), typeword)
                    ' AddWithValue returns the new SqlParameter, so its direction can be set
                    ' inline. The 0 only seeds the output value that the procedure overwrites.
                    .AddWithValue(Resources2.StringTable.GetString2(83928), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' Output parameters hold their values only after execution completes. A DBNull
                ' result makes CInt throw InvalidCastException, which leads to the generic catch
                ' and a False return.
                Dim result As Integer = CInt(.Parameters(Resources2.StringTable.GetString2(83932)).Value)

                If result <> 0 Then
                    ' The status codes 100, 200, 300, 500 and 600 share one message. Codes 150 and
                    ' 400 each have their own message, and any other non-zero code, for example
                    ' 250, uses a prefix + "250" + suffix text.
                    Select Case result
                        Case 100, 200, 300, 500, 600
                            message = Resources2.StringTable.GetString2(83936) & result
                        Case 150
                            message = Resources2.StringTable.GetString2(83940) & result
                        Case 400
                            message = Resources2.StringTable.GetString2(83944) & result
                        Case Else
                            message = Resources2.StringTable.GetString2(83948) & result & Resources2.StringTable.GetString2(83952)
                    End Select

                    ' The user is told directly and HandleError is not called, so a status failure
                    ' is not logged the way an exception is.
                    zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxIcon.Error)
                    Return False
                End If
            End With

            Return True

        Catch sqlEx As SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(83956), sqlEx.Message, "")

            Return False
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(83960), ex.Message, "")
            Return False

        Finally
            ' Parameters are cleared whichever path left the Try, including the early Return False
            ' after a status message.
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Sends one request to a stored procedure, with dates as formatted strings and weight passed
    ''' as the caller's text unchanged. It returns True only when the output status is 0.
    ''' </summary>
    Public Function SubmitRequest(ByVal AnAdoptionFollowUpid As Integer, ByVal animalid As Integer, ByVal startdate As Date, ByVal enddate As Date, ByVal adopterid As Integer, ByVal locationid As Integer, ByVal existingweightid As Integer, ByVal weight As String, ByVal notes As String) As Boolean
        Dim message As String = ""
        Dim cmd As SqlCommand = Nothing
        Try
            cmd = New SqlCommand
            With cmd
                .CommandText = Resources2.StringTable.GetString2(83964)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(83968), AppSettings.ShowParameters)
                    ' The stamp is built the same way as in InsertRecord: round-tripped through
                    ' text with the short time pattern, then shifted by ApplyTimeOffset.
                    Dim stamp As Date = CDate(Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(83972) & Format(Now, AppState.ShortTimePattern))
                    stamp = AppState.ApplyTimeOffset(stamp)
                    .AddWithValue(Resources2.StringTable.GetString2(83976), DateFormatting.FormatDate(CStr(stamp), False, True, True) & Resources2.StringTable.GetString2(83980) & Format(stamp, AppState.TimeDisplayFormat))
                    .AddWithValue(Resources2.StringTable.GetString2(83984), AnAdoptionFollowUpid)
                    .AddWithValue(Resources2.StringTable.GetString2(83988), animalid)
                    .AddWithValue(Resources2.StringTable.GetString2(83992), adopterid)
                    .AddWithValue(Resources2.StringTable.GetString2(83996), locationid)
                    .AddWithValue(Resources2.StringTable.GetString2(84000), existingweightid)
                    .AddWithValue(Resources2.StringTable.GetString2(84004), DateFormatting.FormatDate(CStr(startdate), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(84008), DateFormatting.FormatDate(CStr(enddate), False, True, True))
                    ' AppState.ReferenceDate is sent alongside the caller's start and end dates,
                    ' formatted with the same flags.
                    .AddWithValue(Resources2.StringTable.GetString2(84012), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(84016), notes)
                    .AddWithValue(Resources2.StringTable.GetString2(84020), AppState.ClientModuleId)
                    .AddWithValue(Resources2.StringTable.GetString2(84024), weight)
                    .AddWithValue(Resources2.StringTable.GetString2(84028), 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()

                Dim result As Integer = CInt(.Parameters(Resources2.StringTable.GetString2(84032)).Value)

                If result <> 0 Then
                    ' Only status 200 includes the code in its message. 100, 300 and 900 use fixed
                    ' text, and any other non-zero code is wrapped between two fragments.
                    Select Case result
                        Case 100
                            message = Resources2.StringTable.GetString2(84036)
                        Case 200
                            message = Resources2.StringTable.GetString2(84040) & result
                        Case 300
                            message = Resources2.StringTable.GetString2(84044)
                        Case 900
                            message = Resources2.StringTable.GetString2(84048)
                        Case Else
                            message = Resources2.StringTable.GetString2(84052) & result & Resources2.StringTable.GetString2(84056)
                    End Select
                    zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxIcon.Error)
                    Return False
                End If
            End With
            Return True
        Catch sqlEx As SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(84060), sqlEx.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(84064), ex.Message, "")
            Return False
        Finally
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' A positive recordId takes priority over parentId, so both are never handled in one call. If
    ''' both are 0 or less, nothing runs. Each statement runs as its own command, so a failure part
    ''' way leaves the earlier updates applied.
    ''' </summary>
    Public Sub SaveDailyEntries(ByVal recordId As Integer, ByVal parentId As Integer, ByVal startdate As Date, ByVal enddate As Date)
        Dim sql As String = ""
        Dim lastDate As Date
        Try
            If recordId > 0 Then
                ' The formatted startdate and recordId are concatenated between fragments. The
                ' next statement does the same with enddate.
                sql = Resources2.StringTable.GetString2(84068) & DateFormatting.FormatDate(CStr(startdate), False, True, True) & Resources2.StringTable.GetString2(84072) & recordId & Resources2.StringTable.GetString2(84076)
                DatabaseModule.ExecuteCommand(sql)
                sql = Resources2.StringTable.GetString2(84080) & DateFormatting.FormatDate(CStr(enddate), False, True, True) & Resources2.StringTable.GetString2(84084) & recordId & Resources2.StringTable.GetString2(84088)
                DatabaseModule.ExecuteCommand(sql)
                ' The two further updates run only when GetLastEntryDate finds a row. Both use
                ' lastDate as both ends of FormatDateRange, together with the current
                ' ReferenceDate.
                If GetLastEntryDate(lastDate, recordId) Then
                    sql = Resources2.StringTable.GetString2(84092) & DateFormatting.FormatDateRange(lastDate, lastDate) & Resources2.StringTable.GetString2(84096) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(84100) & recordId & Resources2.StringTable.GetString2(84104)
                    DatabaseModule.ExecuteCommand(sql)
                    sql = Resources2.StringTable.GetString2(84108) & DateFormatting.FormatDateRange(lastDate, lastDate) & Resources2.StringTable.GetString2(84112) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(84116) & recordId & Resources2.StringTable.GetString2(84120)
                    DatabaseModule.ExecuteCommand(sql)
                End If
            ElseIf parentId > 0 Then
                sql = Resources2.StringTable.GetString2(84124) & DateFormatting.FormatDate(CStr(startdate), False, True, True) & Resources2.StringTable.GetString2(84128) & parentId & Resources2.StringTable.GetString2(84132)
                DatabaseModule.ExecuteCommand(sql)
                sql = Resources2.StringTable.GetString2(84136) & DateFormatting.FormatDate(CStr(enddate), False, True, True) & Resources2.StringTable.GetString2(84140) & parentId & Resources2.StringTable.GetString2(84144)
                DatabaseModule.ExecuteCommand(sql)
            End If
        Catch ex As Exception
            ' There is only a general catch, so a SqlException from ExecuteCommand also arrives
            ' here and is reported with the same context text.
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(84148), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True and sets lastDate when the query yields at least one row. With no rows it
    ''' returns False and leaves the caller's lastDate unchanged.
    ''' </summary>
    Private Function GetLastEntryDate(ByRef lastDate As Date, ByVal recordId As Integer) As Boolean
        Dim found As Boolean
        Dim cmd As SqlCommand
        Dim reader As SqlDataReader
        Dim parameters As Dictionary(Of String, String)
        Dim sql As String = ""
        cmd = Nothing
        reader = Nothing
        parameters = Nothing
        found = False
        Try
            sql = Resources2.StringTable.GetString2(84152)
            parameters = New Dictionary(Of String, String)
            parameters.Clear()
            parameters.Add(Resources2.StringTable.GetString2(84156), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            cmd = New SqlCommand
            With cmd
                .Parameters.Clear()
                ' The query's two parameters are the formatted ReferenceDate and the record id.
                ' The statement text comes from the string table.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(84160), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(84164), recordId)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                reader = .ExecuteReader
            End With
            ' Every row overwrites lastDate, so with several rows the value from the last row read
            ' wins.
            Do While reader.Read
                lastDate = CDate(reader(Resources2.StringTable.GetString2(84168)))
                found = True
            Loop
            ' In the catch blocks found is returned as it stands. If CDate fails on a later row
            ' after an earlier row succeeded, the method returns True with the earlier row's date.
            Return found
        Catch sqlEx As SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(84172), sqlEx.Message, "")
            Return found
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(84176), ex.Message, "")
            Return found
        Finally
            ' The reader is closed here on both the success and the failure paths, because the
            ' Return above does not close it.
            If reader IsNot Nothing Then
                reader.Close()
            End If
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Function

End Class
