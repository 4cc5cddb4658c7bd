' Builds the summary report for this form: it loads sales and returns data, writes a block of
' display rows per station into _reportData.SummaryTable, appends period and grand-total rows, and
' exports and emails the rendered report. LoadReportTables fills six tables and gives each a
' station-id primary key, and LoadDataAndExclusions records which stations are flagged;
' FillReportRows needs both to have run first, because it looks rows up by key and checks
' _excludedIds. _branchCode, _branchCode2 and _middleBound are the start and end bounds passed to
' the queries, and _branchCode is always the end bound. Every routine catches its own errors,
' reports them through AppState.HandleError and carries on, so a failed query returns 0 instead of
' stopping the report.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class SummaryReportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Declarations"
    ''' <summary>
    ''' Period sales per station. LoadReportTables creates this table, fills it for the _branchCode2
    ''' to _branchCode range and keys it on its station column so FillReportRows can call Rows.Find.
    ''' </summary>
    Private _periodSales As DataTable
    ''' <summary>
    ''' Period returns per station, loaded and keyed in the same way as _periodSales but from the
    ''' returns procedures.
    ''' </summary>
    Private _periodReturns As DataTable
    ''' <summary>
    ''' Returns for the _middleBound to _branchCode range, keyed by station. FillReportRows reads it
    ''' into the detail, detail-header and total rows.
    ''' </summary>
    Private _guestReturns As DataTable
    ''' <summary>
    ''' Set of flagged station ids. Only the keys matter, because every value added is True and the
    ''' only read is ContainsKey. LoadDataAndExclusions replaces it on each call.
    ''' </summary>
    Private _excludedIds As Dictionary(Of Integer, Boolean)

#End Region

#Region "Functions"
    ''' <summary>
    ''' Runs one stored procedure with a start and end parameter and converts its scalar result to
    ''' Double. A non-numeric or empty result makes CDbl throw, which lands in the Catch and gives
    ''' 0.
    ''' </summary>
    Private Function QueryReportValue1(ByVal iStartDate As String, ByVal iEndDate As String) As Double
        Dim sSpName As String = ""
        Dim dParams As Dictionary(Of String, String)
        Dim dValue As Double = 0.0
        Try
            sSpName = Resources2.StringTable.GetString2(320800)
            dParams = New Dictionary(Of String, String)
            dParams.Clear()
            dParams.Add(Resources2.StringTable.GetString2(320804), iStartDate)
            dParams.Add(Resources2.StringTable.GetString2(320808), iEndDate)
            ' The scalar comes back as a string, so CDbl parses it with the current culture's
            ' number rules.
            dValue = CDbl(DatabaseModule.ExecuteScalarString(sSpName, dParams))
            Return dValue
        Catch ex As Exception
            ' Any failure is reported and turned into 0, so callers cannot tell a failed query
            ' from a real zero.
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(320812), ex.Message, "")
            Return 0
        Finally
            dParams = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as QueryReportValue1, with its own procedure, parameter names and error
    ''' caption.
    ''' </summary>
    Private Function QueryReportValue2(ByVal iStartDate As String, ByVal iEndDate As String) As Double
        Dim sSpName As String = ""
        Dim dParams As Dictionary(Of String, String)
        Dim dValue As Double = 0.0
        Try
            sSpName = Resources2.StringTable.GetString2(320816)
            dParams = New Dictionary(Of String, String)
            dParams.Clear()
            dParams.Add(Resources2.StringTable.GetString2(320820), iStartDate)
            dParams.Add(Resources2.StringTable.GetString2(320824), iEndDate)
            dValue = CDbl(DatabaseModule.ExecuteScalarString(sSpName, dParams))
            Return dValue
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(320828), ex.Message, "")
            Return 0
        Finally
            dParams = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same pattern again with a third procedure. The three functions differ only in the resource
    ''' keys they read.
    ''' </summary>
    Private Function QueryReportValue3(ByVal iStartDate As String, ByVal iEndDate As String) As Double
        Dim sSpName As String = ""
        Dim dParams As Dictionary(Of String, String)
        Dim dValue As Double = 0.0
        Try
            sSpName = Resources2.StringTable.GetString2(320832)
            dParams = New Dictionary(Of String, String)
            dParams.Clear()
            dParams.Add(Resources2.StringTable.GetString2(320836), iStartDate)
            dParams.Add(Resources2.StringTable.GetString2(320840), iEndDate)
            dValue = CDbl(DatabaseModule.ExecuteScalarString(sSpName, dParams))
            Return dValue
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(320844), ex.Message, "")
            Return 0
        Finally
            dParams = Nothing
        End Try
    End Function


#End Region

#Region "Subroutines"
    ''' <summary>
    ''' Appends rows to _reportData.SummaryTable for each station row in iReportTable. First comes a
    ''' label row, then an amounts row, a detail row and the summary and total rows; when
    ''' iDataTimeType is 1, two header rows are added as well. Amounts come from the six keyed
    ''' tables filled by LoadReportTables, and a station missing from a table keeps formatted zeros.
    ''' </summary>
    Private Sub FillReportRows(ByVal iReportTable As DataTable, ByVal iDataTimeType As Integer)
        Dim bIncludeEnd As Boolean
        Dim drReportData_Detail As DataRow
        Dim drReportData_DetailHeader As DataRow
        Dim drReportData_Total As DataRow
        Dim drReportData As DataRow
        Dim drReportData_Header As DataRow
        Dim drReportData_Summary As DataRow
        Dim drFoundRow As DataRow = Nothing
        drReportData = Nothing
        drReportData_Summary = Nothing
        drReportData_Detail = Nothing
        drReportData_Header = Nothing
        drReportData_DetailHeader = Nothing
        drReportData_Total = Nothing
        bIncludeEnd = False
        Dim iStationId As Integer
        Dim sDate As String = ""
        Try
            ' Only the value 1 turns on the extra header rows. Any value other than 0 still uses
            ' the second label format below, but without those header rows.
            If iDataTimeType = 0 Then
                bIncludeEnd = False
            ElseIf iDataTimeType = 1 Then
                bIncludeEnd = True
                ' Header text is a resource template with a placeholder replaced by
                ' AppState.AppName. It stays empty unless iDataTimeType is 1.
                sDate = Resources2.StringTable.GetString2(320848).Replace(Resources2.StringTable.GetString2(320852), AppState.AppName)
            End If

            ' Each input row produces its own block of rows in SummaryTable, in the same order as
            ' iReportTable.
            For i As Integer = 0 To iReportTable.Rows.Count - 1
                ' The station id is the key for every Find below. CInt throws on a null or
                ' non-numeric value, which ends the loop through the Catch.
                iStationId = CInt(iReportTable.Rows(i)(Resources2.StringTable.GetString2(320860)))
                drReportData = _reportData.SummaryTable.NewRow

                ' Label text is built by concatenation, with Val turning the second source column
                ' into a number before Format. A non-numeric value becomes 0 instead of throwing.
                If iDataTimeType = 0 Then
                    drReportData(Resources2.StringTable.GetString2(320864)) = iReportTable.Rows(i)(Resources2.StringTable.GetString2(320868)) & Resources2.StringTable.GetString2(320872) & Format(Val(iReportTable.Rows(i)(Resources2.StringTable.GetString2(320876))), Resources2.StringTable.GetString2(320880)) & Resources2.StringTable.GetString2(320884)
                Else
                    drReportData(Resources2.StringTable.GetString2(320888)) = iReportTable.Rows(i)(Resources2.StringTable.GetString2(320892)) & Resources2.StringTable.GetString2(320896) & AppState.Separator & Format(Val(iReportTable.Rows(i)(Resources2.StringTable.GetString2(320900))), Resources2.StringTable.GetString2(320904)) & Resources2.StringTable.GetString2(320908)
                End If

                ' AndAlso means _excludedIds is only touched when _hasExcludedItems is set, which
                ' LoadDataAndExclusions does after creating the dictionary. A flagged station gets
                ' an extra suffix on its label.
                If _hasExcludedItems AndAlso _excludedIds.ContainsKey(iStationId) Then
                    drReportData(Resources2.StringTable.GetString2(320912)) = drReportData(Resources2.StringTable.GetString2(320916)) & Resources2.StringTable.GetString2(320920)
                End If

                ' The label row is added at once, so it always comes before the rows of its block.
                drReportData(Resources2.StringTable.GetString2(320924)) = RowKind.Normal
                _reportData.SummaryTable.Rows.Add(drReportData)

                ' drReportData is reused for a new amounts row. The label row is already in the
                ' table, so reassigning the variable does not change it.
                drReportData = _reportData.SummaryTable.NewRow
                drReportData(Resources2.StringTable.GetString2(320928)) = Space(5) & Resources2.StringTable.GetString2(320932)
                ' Every amount cell starts as a formatted zero. A station with no match in a
                ' source table therefore shows zero instead of a blank or DBNull.
                drReportData(Resources2.StringTable.GetString2(320936)) = Format(0, AppState.AmountFormat)
                drReportData(Resources2.StringTable.GetString2(320940)) = Format(0, AppState.AmountFormat)
                drReportData(Resources2.StringTable.GetString2(320944)) = Format(0, AppState.AmountFormat)
                drReportData(Resources2.StringTable.GetString2(320948)) = RowKind.Normal

                ' Header rows hold raw values, not formatted strings. Their defaults are plain 0,
                ' and the lookups copy the source value without Format.
                drReportData_Header = _reportData.SummaryTable.NewRow
                drReportData_Header(Resources2.StringTable.GetString2(320952)) = Space(5) & Resources2.StringTable.GetString2(320956) & sDate
                drReportData_Header(Resources2.StringTable.GetString2(320960)) = 0
                drReportData_Header(Resources2.StringTable.GetString2(320964)) = 0
                drReportData_Header(Resources2.StringTable.GetString2(320968)) = 0
                drReportData_Header(Resources2.StringTable.GetString2(320972)) = RowKind.Normal

                drReportData_Detail = _reportData.SummaryTable.NewRow
                drReportData_Detail(Resources2.StringTable.GetString2(320976)) = Space(5) & Resources2.StringTable.GetString2(320980)
                drReportData_Detail(Resources2.StringTable.GetString2(320984)) = Format(0, AppState.AmountFormat)
                drReportData_Detail(Resources2.StringTable.GetString2(320988)) = Format(0, AppState.AmountFormat)
                drReportData_Detail(Resources2.StringTable.GetString2(320992)) = Format(0, AppState.AmountFormat)
                drReportData_Detail(Resources2.StringTable.GetString2(320996)) = RowKind.Normal

                drReportData_DetailHeader = _reportData.SummaryTable.NewRow
                drReportData_DetailHeader(Resources2.StringTable.GetString2(321000)) = Space(5) & Resources2.StringTable.GetString2(321004) & sDate
                drReportData_DetailHeader(Resources2.StringTable.GetString2(321008)) = 0
                drReportData_DetailHeader(Resources2.StringTable.GetString2(321012)) = 0
                drReportData_DetailHeader(Resources2.StringTable.GetString2(321016)) = 0
                drReportData_DetailHeader(Resources2.StringTable.GetString2(321020)) = RowKind.Normal

                drReportData_Summary = _reportData.SummaryTable.NewRow
                drReportData_Summary(Resources2.StringTable.GetString2(321024)) = Space(5) & Resources2.StringTable.GetString2(321028)
                drReportData_Summary(Resources2.StringTable.GetString2(321032)) = Format(0, AppState.AmountFormat)
                drReportData_Summary(Resources2.StringTable.GetString2(321036)) = Format(0, AppState.AmountFormat)
                drReportData_Summary(Resources2.StringTable.GetString2(321040)) = Format(0, AppState.AmountFormat)
                drReportData_Summary(Resources2.StringTable.GetString2(321044)) = RowKind.Normal

                drReportData_Total = _reportData.SummaryTable.NewRow
                drReportData_Total(Resources2.StringTable.GetString2(321048)) = Space(5) & Resources2.StringTable.GetString2(321052)
                drReportData_Total(Resources2.StringTable.GetString2(321056)) = Format(0, AppState.AmountFormat)
                drReportData_Total(Resources2.StringTable.GetString2(321060)) = Format(0, AppState.AmountFormat)
                drReportData_Total(Resources2.StringTable.GetString2(321064)) = Format(0, AppState.AmountFormat)
                drReportData_Total(Resources2.StringTable.GetString2(321068)) = RowKind.Normal

                ' Rows.Find only works because LoadReportTables set a primary key on each table;
                ' without one it throws MissingPrimaryKeyException. Nothing means this station has
                ' no sales for that range.
                drFoundRow = _currentSales.Rows.Find(iStationId)
                If Not IsNothing(drFoundRow) Then
                    drReportData(Resources2.StringTable.GetString2(321072)) = Format(drFoundRow(Resources2.StringTable.GetString2(321076)), AppState.AmountFormat)
                    drReportData_Summary(Resources2.StringTable.GetString2(321080)) = Format(drFoundRow(Resources2.StringTable.GetString2(321084)), AppState.AmountFormat)
                    drReportData_Header(Resources2.StringTable.GetString2(321088)) = drFoundRow(Resources2.StringTable.GetString2(321092))
                End If
                drFoundRow = Nothing

                drFoundRow = _periodSales.Rows.Find(iStationId)
                If Not IsNothing(drFoundRow) Then
                    drReportData(Resources2.StringTable.GetString2(321096)) = Format(drFoundRow(Resources2.StringTable.GetString2(321100)), AppState.AmountFormat)
                    drReportData_Summary(Resources2.StringTable.GetString2(321104)) = Format(drFoundRow(Resources2.StringTable.GetString2(321108)), AppState.AmountFormat)
                    drReportData_Header(Resources2.StringTable.GetString2(321112)) = drFoundRow(Resources2.StringTable.GetString2(321116))
                End If
                drFoundRow = Nothing

                drFoundRow = _guestTable.Rows.Find(iStationId)
                If Not IsNothing(drFoundRow) Then
                    drReportData(Resources2.StringTable.GetString2(321120)) = Format(drFoundRow(Resources2.StringTable.GetString2(321124)), AppState.AmountFormat)
                    drReportData_Summary(Resources2.StringTable.GetString2(321128)) = Format(drFoundRow(Resources2.StringTable.GetString2(321132)), AppState.AmountFormat)
                    drReportData_Header(Resources2.StringTable.GetString2(321136)) = drFoundRow(Resources2.StringTable.GetString2(321140))
                End If
                drFoundRow = Nothing

                ' The three returns tables fill the detail, detail-header and total rows, the same
                ' way the three sales tables fill the amounts, header and summary rows.
                drFoundRow = _currentReturns.Rows.Find(iStationId)
                If Not IsNothing(drFoundRow) Then
                    drReportData_Detail(Resources2.StringTable.GetString2(321144)) = Format(drFoundRow(Resources2.StringTable.GetString2(321148)), AppState.AmountFormat)
                    drReportData_DetailHeader(Resources2.StringTable.GetString2(321152)) = drFoundRow(Resources2.StringTable.GetString2(321156))
                    drReportData_Total(Resources2.StringTable.GetString2(321160)) = Format(drFoundRow(Resources2.StringTable.GetString2(321164)), AppState.AmountFormat)
                End If
                drFoundRow = Nothing

                drFoundRow = _periodReturns.Rows.Find(iStationId)
                If Not IsNothing(drFoundRow) Then
                    drReportData_Detail(Resources2.StringTable.GetString2(321168)) = Format(drFoundRow(Resources2.StringTable.GetString2(321172)), AppState.AmountFormat)
                    drReportData_DetailHeader(Resources2.StringTable.GetString2(321176)) = drFoundRow(Resources2.StringTable.GetString2(321180))
                    drReportData_Total(Resources2.StringTable.GetString2(321184)) = Format(drFoundRow(Resources2.StringTable.GetString2(321188)), AppState.AmountFormat)
                End If
                drFoundRow = Nothing

                drFoundRow = _guestReturns.Rows.Find(iStationId)
                If Not IsNothing(drFoundRow) Then
                    drReportData_Detail(Resources2.StringTable.GetString2(321192)) = Format(drFoundRow(Resources2.StringTable.GetString2(321196)), AppState.AmountFormat)
                    drReportData_DetailHeader(Resources2.StringTable.GetString2(321200)) = drFoundRow(Resources2.StringTable.GetString2(321204))
                    drReportData_Total(Resources2.StringTable.GetString2(321208)) = Format(drFoundRow(Resources2.StringTable.GetString2(321212)), AppState.AmountFormat)
                End If
                drFoundRow = Nothing

                ' Rows are added in a fixed order: amounts, optional header, detail, optional
                ' detail header, summary, total. With iDataTimeType 0, each station gives 5 rows
                ' (label, amounts, detail, summary, total). With iDataTimeType 1 it gives 7, so 3
                ' stations give 15 or 21 rows.
                _reportData.SummaryTable.Rows.Add(drReportData)
                If bIncludeEnd Then
                    _reportData.SummaryTable.Rows.Add(drReportData_Header)
                End If

                _reportData.SummaryTable.Rows.Add(drReportData_Detail)

                If bIncludeEnd Then
                    _reportData.SummaryTable.Rows.Add(drReportData_DetailHeader)
                End If

                _reportData.SummaryTable.Rows.Add(drReportData_Summary)
                _reportData.SummaryTable.Rows.Add(drReportData_Total)
            Next

        Catch ex As Exception

            ' Rows added before an error stay in SummaryTable, and the remaining stations are
            ' skipped.
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(321216), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds six new tables through six stored procedures: current, period and guest ranges for
    ''' sales, then the same three for returns. It then sets a one-column primary key on each so
    ''' FillReportRows can look rows up by station id.
    ''' </summary>
    Private Sub LoadReportTables()
        Dim dParams As Dictionary(Of String, String)
        Dim sSpName As String = ""
        Dim PKColumn1(0), PKColumn2(0), PKColumn3(0) As DataColumn
        Dim PKColumn4(0), PKColumn5(0), PKColumn6(0) As DataColumn
        Try
            dParams = New Dictionary(Of String, String)
            sSpName = Resources2.StringTable.GetString2(321220)
            ' New instances replace any earlier tables, so a reload never mixes old rows with new
            ' ones.
            _currentSales = New DataTable
            _periodSales = New DataTable
            _guestTable = New DataTable

            ' The parameter dictionary is shared across all six calls, so clearing it before each
            ' call stops one procedure's parameters from being sent to the next.
            dParams.Clear()
            dParams.Add(Resources2.StringTable.GetString2(321224), _branchCode)
            DatabaseModule.FillDataTable(_currentSales, sSpName, dParams, "")

            ' The period range is _branchCode2 to _branchCode.
            sSpName = Resources2.StringTable.GetString2(321228)
            dParams.Clear()
            dParams.Add(Resources2.StringTable.GetString2(321232), _branchCode2)
            dParams.Add(Resources2.StringTable.GetString2(321236), _branchCode)
            DatabaseModule.FillDataTable(_periodSales, sSpName, dParams, "")

            ' The guest range is _middleBound to _branchCode.
            sSpName = Resources2.StringTable.GetString2(321240)
            dParams.Clear()
            dParams.Add(Resources2.StringTable.GetString2(321244), _middleBound)
            dParams.Add(Resources2.StringTable.GetString2(321248), _branchCode)
            DatabaseModule.FillDataTable(_guestTable, sSpName, dParams, "")

            ' The returns procedures reuse the same three parameter sets as the sales ones:
            ' _branchCode alone, then _branchCode2 and _middleBound each paired with _branchCode.
            sSpName = Resources2.StringTable.GetString2(321252)
            _currentReturns = New DataTable
            _periodReturns = New DataTable
            _guestReturns = New DataTable

            dParams.Clear()
            dParams.Add(Resources2.StringTable.GetString2(321256), _branchCode)
            DatabaseModule.FillDataTable(_currentReturns, sSpName, dParams, "")

            sSpName = Resources2.StringTable.GetString2(321260)
            dParams.Clear()
            dParams.Add(Resources2.StringTable.GetString2(321264), _branchCode2)
            dParams.Add(Resources2.StringTable.GetString2(321268), _branchCode)
            DatabaseModule.FillDataTable(_periodReturns, sSpName, dParams, "")

            sSpName = Resources2.StringTable.GetString2(321272)
            dParams.Clear()
            dParams.Add(Resources2.StringTable.GetString2(321276), _middleBound)
            dParams.Add(Resources2.StringTable.GetString2(321280), _branchCode)
            DatabaseModule.FillDataTable(_guestReturns, sSpName, dParams, "")


            ' Each key array holds one column taken by name from the filled table, so the
            ' procedure must return a column with that name.
            PKColumn1(0) = _currentSales.Columns(Resources2.StringTable.GetString2(321284))

            PKColumn2(0) = _periodSales.Columns(Resources2.StringTable.GetString2(321288))

            PKColumn3(0) = _guestTable.Columns(Resources2.StringTable.GetString2(321292))


            PKColumn4(0) = _currentReturns.Columns(Resources2.StringTable.GetString2(321296))

            PKColumn5(0) = _periodReturns.Columns(Resources2.StringTable.GetString2(321300))

            PKColumn6(0) = _guestReturns.Columns(Resources2.StringTable.GetString2(321304))

            ' Keys are set after filling. Setting PrimaryKey checks that existing values are
            ' unique and throws if a station appears twice, which skips the remaining keys through
            ' the Catch.
            _currentSales.PrimaryKey = PKColumn1
            _periodSales.PrimaryKey = PKColumn2
            _guestTable.PrimaryKey = PKColumn3

            _currentReturns.PrimaryKey = PKColumn4
            _periodReturns.PrimaryKey = PKColumn5
            _guestReturns.PrimaryKey = PKColumn6
        Catch ex As Exception

            ' sSpName holds the last procedure name assigned, so a failed fill names the procedure
            ' that failed.
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(321308), ex.Message, sSpName)
        Finally
            dParams = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Fills the caller's idtData from one query and, if it returns any rows, loads the flagged
    ''' station ids from a second query that takes the same four parameters. It also sets the
    ''' _hasExcludedItems and _excludedIds state that FillReportRows reads.
    ''' </summary>
    Private Sub LoadDataAndExclusions(ByVal i_UniqueId As Integer, ByVal i_StationId As Integer, ByRef idtData As DataTable)
        Dim dCommand As SqlDataAdapter = Nothing
        Dim dParams As SqlParameterCollection = Nothing
        Dim dtExcludedData As DataTable = Nothing
        Dim sSpName As String = ""
        Try
            ' A new dictionary on each call clears the flags from any earlier run, even when no
            ' rows come back.
            _excludedIds = New Dictionary(Of Integer, Boolean)
            _excludedIds.Clear()
            sSpName = Resources2.StringTable.GetString2(321312)
            dCommand = New SqlDataAdapter
            With dCommand
                .SelectCommand = New SqlCommand(sSpName, AppState.DbConnection)
            End With
            ' Parameters are added to the command's own collection, and the local variable is
            ' released before Fill runs.
            dParams = dCommand.SelectCommand.Parameters
            dParams.Clear()
            dParams.AddWithValue(Resources2.StringTable.GetString2(321316), _branchCode)
            dParams.AddWithValue(Resources2.StringTable.GetString2(321320), _middleBound)
            dParams.AddWithValue(Resources2.StringTable.GetString2(321324), i_UniqueId)
            dParams.AddWithValue(Resources2.StringTable.GetString2(321328), i_StationId)
            dParams = Nothing
            ' The adapter opens AppState.DbConnection if needed and restores its state afterwards.
            ' Fill adds rows to the caller's table rather than replacing it.
            dCommand.Fill(idtData)
            ' The second query runs only when the first returned rows. Otherwise _excludedIds
            ' stays empty.
            If idtData.Rows.Count > 0 Then

                ' This method only ever sets the flag to True. A later call that finds no rows
                ' leaves it as it was.
                _hasExcludedItems = True

                sSpName = Resources2.StringTable.GetString2(321332)
                dCommand = New SqlDataAdapter()
                dCommand.SelectCommand = New SqlCommand(sSpName, AppState.DbConnection)
                dParams = dCommand.SelectCommand.Parameters
                dParams.Clear()
                dParams.AddWithValue(Resources2.StringTable.GetString2(321336), _branchCode)
                dParams.AddWithValue(Resources2.StringTable.GetString2(321340), _middleBound)
                dParams.AddWithValue(Resources2.StringTable.GetString2(321344), i_UniqueId)
                dParams.AddWithValue(Resources2.StringTable.GetString2(321348), i_StationId)
                dParams = Nothing

                dtExcludedData = New DataTable
                dtExcludedData.Rows.Clear()
                dCommand.Fill(dtExcludedData)

                For i As Integer = 0 To dtExcludedData.Rows.Count - 1
                    ' Dictionary.Add throws on a repeated id, so a duplicate in the results stops
                    ' the loop through the Catch with only some ids recorded.
                    _excludedIds.Add(CInt(dtExcludedData.Rows(i)(Resources2.StringTable.GetString2(321352))), True)
                Next


            End If
        Catch ex As Exception


            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(321356), ex.Message, sSpName)
        Finally
            If Not IsNothing(dtExcludedData) Then
                dtExcludedData = Nothing
            End If

            If Not IsNothing(dCommand) Then
                dCommand = Nothing
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Runs a parameterised text query and reads one Double from the first row. i_ScreenID chooses
    ''' the column: 0, 1 or 2 each read a different one, and any other value returns 0.
    ''' </summary>
    Private Function QueryScalarValue(ByVal i_UniqueId As Integer, ByVal i_ScreenID As Integer, ByVal iFromValue As String, ByVal iToValue As String) As Double
        Dim oCommand As SqlCommand = Nothing
        Dim oValue As Double = 0.0
        Dim sbSQLQuery As String = ""

        Dim oDataReader As SqlDataReader = Nothing

        Try
            sbSQLQuery = Resources2.StringTable.GetString2(321360)
            oCommand = New SqlCommand
            With oCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(321364), iFromValue)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(321368), iToValue)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(321372), i_UniqueId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(321376), i_ScreenID)
                .CommandText = sbSQLQuery
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                ' Unlike the adapter calls, ExecuteReader does not open the connection, so
                ' AppState.DbConnection must already be open.
                oDataReader = .ExecuteReader()
            End With
            ' Only the first row is read. An empty result returns 0.
            If oDataReader.HasRows Then
                oDataReader.Read()
                If i_ScreenID = 0 Then
                    ' CDbl throws on DBNull, so a null in the chosen column goes to the Catch and
                    ' returns 0 after reporting.
                    oValue = CDbl(oDataReader(Resources2.StringTable.GetString2(321380)))

                ElseIf i_ScreenID = 1 Then
                    oValue = CDbl(oDataReader(Resources2.StringTable.GetString2(321384)))
                ElseIf i_ScreenID = 2 Then
                    oValue = CDbl(oDataReader(Resources2.StringTable.GetString2(321388)))

                End If
            End If
            ' The reader is closed before returning, which frees the shared connection for the
            ' next command.
            oDataReader.Close()
            Return oValue
        Catch ex As Exception

            ' On failure the reader is closed here instead, because this function has no Finally
            ' block.
            If Not IsNothing(oDataReader) Then
                If oDataReader.IsClosed = False Then
                    oDataReader.Close()
                End If
                oDataReader = Nothing
            End If
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(321392), ex.Message, sbSQLQuery)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Handles btnEmailMe.Click. It exports _reportDocument to disk, then builds a subject and body
    ''' and sends them with the exported path through BillingRepository. An export failure skips the
    ''' email.
    ''' </summary>
    Private Sub ExportReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEmailMe.Click
        Dim sFolderPath As String = ""
        Dim sEmailSubject As String = ""
        Dim sEmailBody As String = ""
        Dim oSendEmailBLL As BillingRepository = Nothing
        Try

            ' CreateDirectory also creates any missing parent folders, and calling it on an
            ' existing folder does nothing.
            If System.IO.Directory.Exists(AppState.ServerHost) = False Then
                System.IO.Directory.CreateDirectory(AppState.ServerHost)
            End If

            sFolderPath = Resources2.StringTable.GetString2(321396)
            ' The picker date goes through DateFormatting.FormatDate for the export call, and
            ' sFolderPath is passed in two argument positions.
            _calculator.ExportReportToDisk(_reportDocument, sFolderPath, DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True), sFolderPath)


            ' The subject combines AppState.ReferenceDate and today's date, each formatted with a
            ' resource pattern, between fixed resource text.
            sEmailSubject = Resources2.StringTable.GetString2(321400) & Format(AppState.ReferenceDate.Date, Resources2.StringTable.GetString2(321404)) & Resources2.StringTable.GetString2(321408)
            sEmailSubject &= Resources2.StringTable.GetString2(321412) & Format(Now.Date, Resources2.StringTable.GetString2(321416))
            sEmailBody = Resources2.StringTable.GetString2(321420) & CStr(dtpDate.Value)
            oSendEmailBLL = New BillingRepository
            ' The email is sent only after the export call has returned, so the path passed here
            ' refers to the file just written.
            oSendEmailBLL.SendNotificationEmail(sEmailBody, sEmailSubject, AppState.StatusBarText, sFolderPath)

        Catch ex As Exception

            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(321424), ex.Message, "")
        Finally
            If oSendEmailBLL IsNot Nothing Then
                oSendEmailBLL = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Sums three date ranges through ReportRepository2.SumValueBetween and appends a single Normal
    ''' row with the three totals, but only if at least one of them is nonzero.
    ''' </summary>
    Private Sub AddPeriodSummaryRow()
        Dim objclsDateRange As ReportRepository2 = Nothing
        Dim dMonth As Double = 0.0
        Dim dDay As Double = 0.0
        Dim dLastYear As Double = 0.0
        Dim drEndDate As DataRow
        Try

            objclsDateRange = New ReportRepository2

            ' The ranges are _branchCode to _branchCode (a single bound), _branchCode2 to
            ' _branchCode, and _middleBound to _branchCode. Each bound goes through FormatDate and
            ' then CDate, so an unparseable value throws and no row is added.
            dMonth = objclsDateRange.SumValueBetween(CDate(DateFormatting.FormatDate(_branchCode, True, True, True)), CDate(DateFormatting.FormatDate(_branchCode, True, True, True)))
            dDay = objclsDateRange.SumValueBetween(CDate(DateFormatting.FormatDate(_branchCode2, True, True, True)), CDate(DateFormatting.FormatDate(_branchCode, True, True, True)))
            dLastYear = objclsDateRange.SumValueBetween(CDate(DateFormatting.FormatDate(_middleBound, True, True, True)), CDate(DateFormatting.FormatDate(_branchCode, True, True, True)))
            ' Example: totals of 0, 12.5 and 0 add a row showing formatted zeros beside 12.5. If
            ' all three are 0, no row is added.
            If Not dMonth = 0.0 Or Not dDay = 0.0 Or Not dLastYear = 0.0 Then
                drEndDate = _reportData.SummaryTable.NewRow()
                drEndDate(Resources2.StringTable.GetString2(321428)) = Resources2.StringTable.GetString2(321432)
                drEndDate(Resources2.StringTable.GetString2(321436)) = Format(dMonth, AppState.AmountFormat)
                drEndDate(Resources2.StringTable.GetString2(321440)) = Format(dDay, AppState.AmountFormat)
                drEndDate(Resources2.StringTable.GetString2(321444)) = Format(dLastYear, AppState.AmountFormat)
                drEndDate(Resources2.StringTable.GetString2(321448)) = RowKind.Normal
                _reportData.SummaryTable.Rows.Add(drEndDate)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(321452), ex.Message, "")
        Finally
            drEndDate = Nothing
            objclsDateRange = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Appends the GrandTotal row using the same three ranges as AddPeriodSummaryRow, but summed by
    ''' SumReportValues. The row is skipped when all three totals are zero.
    ''' </summary>
    Private Sub AddTotalSummaryRow()
        Try
            Dim Period_Total As Double
            Dim Current_Total As Double = SumReportValues(_branchCode, _branchCode)
            Period_Total = SumReportValues(_branchCode2, _branchCode)
            Dim Guest_Total As Double = SumReportValues(_middleBound, _branchCode)
            ' SumReportValues returns 0 on a failed query, so a row whose three queries all fail
            ' is left out just like a row with real zeros.
            If Not Period_Total = 0 Or Not Guest_Total = 0 Or Not Current_Total = 0 Then
                Dim drEndDate As DataRow = _reportData.SummaryTable.NewRow()
                drEndDate(Resources2.StringTable.GetString2(321456)) = Resources2.StringTable.GetString2(321460)
                drEndDate(Resources2.StringTable.GetString2(321464)) = Format(Current_Total, AppState.AmountFormat)
                drEndDate(Resources2.StringTable.GetString2(321468)) = Format(Period_Total, AppState.AmountFormat)
                drEndDate(Resources2.StringTable.GetString2(321472)) = Format(Guest_Total, AppState.AmountFormat)
                ' GrandTotal marks this row apart from the Normal rows added elsewhere.
                drEndDate(Resources2.StringTable.GetString2(321476)) = RowKind.GrandTotal
                _reportData.SummaryTable.Rows.Add(drEndDate)
            End If
        Catch ex As Exception

            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(321480), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs a parameterised text query over a start and end bound and sums two columns across every
    ''' returned row. It returns 0 when there are no rows or on error.
    ''' </summary>
    Private Function SumReportValues(ByVal sStartDate As String, ByVal sEndDate As String) As Double

        Dim oCommand As SqlCommand = Nothing
        Dim sQuery As String = ""
        Dim oDataReader As SqlDataReader = Nothing
        Dim dValue As Double = 0.0
        Try

            ' The SQL text is built from three resource fragments joined in this order.
            sQuery = Resources2.StringTable.GetString2(321484)
            sQuery &= Resources2.StringTable.GetString2(321488)
            sQuery &= Resources2.StringTable.GetString2(321492)

            oCommand = New SqlCommand
            With oCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(321496), sStartDate)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(321500), sEndDate)
                .CommandType = CommandType.Text
                .CommandText = sQuery
                .Connection = AppState.DbConnection
                ' As in QueryScalarValue, the shared connection must already be open for
                ' ExecuteReader.
                oDataReader = .ExecuteReader()
            End With
            If oDataReader.HasRows Then
                While oDataReader.Read()
                    ' The running total passes through Format and CDbl after every row. It is
                    ' therefore rounded to the format in AppState.AmountFormat at each step, not once
                    ' at the end. Each row adds two columns.
                    dValue = CDbl(Format(dValue + oDataReader(Resources2.StringTable.GetString2(321504)) + (+oDataReader(Resources2.StringTable.GetString2(321508))), AppState.AmountFormat))
                End While
            End If
            ' The reader is closed on success before returning. The Finally only closes it again
            ' if it is still open.
            oDataReader.Close()
            Return dValue

        Catch ex As Exception


            ' After reporting, the Finally still runs and closes the reader, so a failed query
            ' does not leave it holding the shared connection.
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(321512), ex.Message, sQuery)
            Return 0
        Finally
            If Not IsNothing(oDataReader) Then
                If oDataReader.IsClosed = False Then
                    oDataReader.Close()
                End If
                oDataReader = Nothing
            End If
            oCommand = Nothing
        End Try
    End Function
#End Region

End Class
