' Builds the data behind a daily activity report. FillReportGrid turns per-column sums from an
' approval grid into three hidden data rows of an entry grid and draws a 3D clustered bar chart
' over the rest of that grid. CalculateRates and GetCountForDate return figures from scalar
' queries. LoadAndAccumulateRecords streams two queries through data readers into keyed tables the
' caller supplies, summing values that share a key, and fills a detail table in between; those
' tables need a primary key, like the six tables CreateLookupTables stores in class fields.
' MergeConsecutiveRecords collapses adjacent rows that continue the same group into one row and
' returns the result sorted. Each method catches exceptions from its main work and reports them
' through AppState.HandleError with _errorPrefix, so callers get partial or default results
' instead of an exception.
Imports System.Data.SqlClient

Partial Public Class DailyActivityReport

    ''' <summary>
    ''' Fills rows 1 to 3 of pcGridEntry from pcGridApproval and then hides them: row 1 gets each
    ''' approval column's header text, row 2 gets that column's summed values, and row 3 gets a
    ''' derived remainder. The chart added at the end reads its data from those rows, so their
    ''' layout and the chart's data source must change together. When prDenied is True, only column
    ''' 2 gets computed values and every later column shows 0.
    ''' </summary>
    Public Sub FillReportGrid(ByRef pcGridEntry As FlexCell.Grid,
                              ByVal pcGridApproval As FlexCell.Grid,
                              ByVal pdTodayEST As System.DateTime,
                              ByVal prDenied As Boolean)
        Dim liEntryRows As Integer
        Dim liMonth As Integer
        Dim liCol As Integer
        Dim liRowApproval As Integer
        Dim liApprovalCountSince As Integer
        Dim liDeniedCountSince As Integer
        Dim i As Integer
        Try
            ' The number of rows that fit is the grid's height divided by the height of row 0,
            ' rounded by CInt. For example, a height of 300 with a row height of 20 gives 15, so
            ' the grid gets 19 rows: rows 0 to 3 hold the hidden data, and the remaining rows are
            ' merged to host the chart.
            liEntryRows = CInt(pcGridEntry.Height / pcGridEntry.Row(0).Height)
            pcGridEntry.Rows = liEntryRows + 4
            '' input grid has 2 columns more than grid for generating chart
            pcGridEntry.Cols = pcGridApproval.Cols + 2

            liMonth = 0
            liRowApproval = 0
            liApprovalCountSince = 0
            liDeniedCountSince = 0
            '' copy column width
            For i = 0 To pcGridApproval.Cols - 1
                ' Only the first pcGridApproval.Cols columns match the approval grid one to one.
                ' The two extra trailing columns get their widths from approval columns 0 and 1
                ' just below.
                pcGridEntry.Column(i).Width = pcGridApproval.Column(i).Width
            Next
            '' copy column width
            pcGridEntry.Column(pcGridEntry.Cols - 1).Width = pcGridApproval.Column(0).Width
            pcGridEntry.Column(pcGridEntry.Cols - 2).Width = pcGridApproval.Column(1).Width
            ' Despite its name, liCol steps through rows here. liMonth is the sum of column 1 over
            ' rows 2 to Rows - 2, so the last approval row is left out. Val turns text that isn't
            ' numeric into 0; for example, cells "3", "5" and "" give 8.
            For liCol = 2 To pcGridApproval.Rows - 2
                liMonth = CInt(liMonth + Val(pcGridApproval.Cell(liCol, 1).Text))
            Next
            '' headers
            pcGridEntry.Cell(2, 1).Text = Localizer.GetMessage(1576, Resources2.StringTable.GetString2(21736)).Replace(Resources2.StringTable.GetString2(21740), AppState.AppName)
            pcGridEntry.Cell(3, 1).Text = Localizer.GetMessage(2379, Resources2.StringTable.GetString2(21744)).Replace(Resources2.StringTable.GetString2(21748), AppState.AppName)
            ' For each approval column from 2 onward: row 3 = liMonth - ComputeDailyFigure(column
            ' date) - column sum. For example, liMonth 10, a column sum of 4 and a
            ' ComputeDailyFigure result of 3 give 3 in row 3, and the result can be negative.
            For liCol = 2 To (pcGridApproval.Cols - 1)
                If Not prDenied Then
                    For i = 2 To pcGridApproval.Rows - 2
                        ' The sum adds to whatever liRowApproval already holds, so it depends on
                        ' the reset at the end of each pass. Without that reset, each column would
                        ' also include the totals of the columns before it.
                        liRowApproval = CInt(liRowApproval + Val(pcGridApproval.Cell(i, liCol).Text))
                    Next
                    ' The column's date comes from the Tag of approval row 0. It is formatted by
                    ' DateFormatting.FormatDate and converted with CDate, so a Tag that doesn't
                    ' form a valid date raises an exception and goes to the Catch.
                    liApprovalCountSince = ComputeDailyFigure(CDate(DateFormatting.FormatDate(pcGridApproval.Cell(0, liCol).Tag, True, True, True)), 0)
                    '' difference
                    liDeniedCountSince = liMonth - liApprovalCountSince - liRowApproval
                ElseIf liCol = 2 Then
                    For i = 2 To pcGridApproval.Rows - 2
                        liRowApproval = CInt(liRowApproval + Val(pcGridApproval.Cell(i, liCol).Text))
                    Next
                    liApprovalCountSince = ComputeDailyFigure(CDate(DateFormatting.FormatDate(pcGridApproval.Cell(0, liCol).Tag, True, True, True)), 0)
                    '' difference
                    liDeniedCountSince = liMonth - liApprovalCountSince - liRowApproval
                Else
                    liRowApproval = 0
                    liDeniedCountSince = 0
                End If
                ' Row 1 copies the approval header text so that the chart's categories match the
                ' approval grid's columns.
                pcGridEntry.Cell(1, liCol).Text = pcGridApproval.Cell(0, liCol).Text

                pcGridEntry.Cell(2, liCol).Text = CStr(liRowApproval)

                pcGridEntry.Cell(3, liCol).Text = CStr(liDeniedCountSince)

                '' reset
                liRowApproval = 0
                liDeniedCountSince = 0
                liApprovalCountSince = 0
            Next

            With pcGridEntry
                ' Redrawing is switched off while rows are hidden, cells are merged and the chart
                ' is added, then switched back on and followed by Refresh. This avoids repainting
                ' after each change.
                .AutoRedraw = False
                ' Rows 0 to 3 and columns 0 and 1 are hidden so only the chart area shows. The
                ' hidden cells still supply the chart's data.
                .Row(0).Visible = False
                .Row(1).Visible = False
                .Row(2).Visible = False
                .Row(3).Visible = False
                .Column(0).Visible = False
                .Column(1).Visible = False
                ' The cells from row 4, column 2 to the last row and column become one merged
                ' cell. The chart anchored at (4, 2) fills it.
                With .Range(4, 2, pcGridEntry.Rows - 1, pcGridEntry.Cols - 1)
                    .Merge()
                    .Borders(FlexCell.EdgeEnum.flcAll) = FlexCell.LineStyleEnum.flcThin
                End With
                .AddChart(4, 2)
                With .Chart(4, 2)
                    ' The arguments 1, 1, 3 and Cols - 3 match header row 1, label column 1 and
                    ' value rows 2 and 3. Cols - 3 equals pcGridApproval.Cols - 1, the last column
                    ' the loop filled, so the two trailing columns stay out of the chart. For
                    ' example, 8 approval columns give 10 entry columns and data up to column 7.
                    .SetDataSource(1, 1, 3, pcGridEntry.Cols - 3)
                    .ChartType = FlexCell.Chart.ChartTypeEnum.flc3DClusteredBar
                    .DisplayDataLabels = True
                    .XAxisLabelAngle = 40
                    .DisplayGridLines = True
                    ' Plotting by rows makes row 2 and row 3 the two series, one bar of each per
                    ' column. Series 1 is colored orange below.
                    .PlotBy = FlexCell.Chart.PlotTypeEnum.flcRows
                    .WallColor = System.Drawing.Color.LightGray
                    .SetSeriesColor(1, System.Drawing.Color.Orange)
                    .HideDecimalAxisLabel = True
                    .LineWidth = 1
                End With

                .ScrollBars = FlexCell.ScrollBarsEnum.flcNone
                .AutoRedraw = True
                .AllowUserResizing = FlexCell.ResizeEnum.flcResizeNone
                .Refresh()
            End With

        Catch ex As Exception
            ' The error is reported but not rethrown, so the grid may be left partly filled, with
            ' redraw still off if the failure came after AutoRedraw was set to False.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(21752), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs three scalar queries that share the same table text and the same optional condition.
    ''' piTotalCount becomes first / second * 100 and piDifference becomes third / first. Each ByRef
    ''' output is assigned only when its guard holds, so otherwise the caller's value is kept. For
    ''' example, counts of 25 and 200 give 12.5, and a third value of 50 gives 50 / 25 = 2.
    ''' </summary>
    Private Sub CalculateRates(ByVal pcTypeID As String, ByRef piTotalCount As Double, ByRef piDifference As Double, ByVal piMonth As Integer)
        '' **************************************************************************
        '' Description: Get row counts and rates
        '' Parameters: pcTypeID - ID; piTotalCount - percentage; piDifference - ratio;
        ''             piMonth - month
        '' ***************************************************************************
        Dim ldScalar As Double
        Dim likViewRowCount As Integer
        Dim likTotoalViewRowCount As Integer
        Dim lcSQL As String
        Dim lcSQLCondition As String
        Dim lcHeader As String

        lcSQL = ""
        lcHeader = ""
        lcSQLCondition = ""

        Try
            Dim mParameters As New Dictionary(Of String, String)
            lcHeader = Resources2.StringTable.GetString2(21756)
            ' piMonth is converted with CStr and placed directly into the query text. The
            ' condition is added only when piMonth > 0, so 0 or a negative value runs each query
            ' without it.
            lcSQLCondition = Resources2.StringTable.GetString2(21760) & CStr(piMonth) & Resources2.StringTable.GetString2(21764)

            '' header
            lcSQL = Resources2.StringTable.GetString2(21768)
            '' sql from table
            lcSQL = lcSQL & Resources2.StringTable.GetString2(21772) & lcHeader
            '' sql condition
            If piMonth > 0 Then
                lcSQL = lcSQL & Resources2.StringTable.GetString2(21776) & lcSQLCondition
            End If

            ' The dictionary is cleared before each query, so each query receives only the one
            ' pcTypeID parameter.
            mParameters.Clear()
            mParameters.Add(Resources2.StringTable.GetString2(21780), pcTypeID)
            ' Val returns 0 for a result that isn't numeric. Such a result therefore counts as
            ' zero rows, and the later guards then skip both outputs.
            likViewRowCount = CInt(Val(DatabaseModule.ExecuteScalarString(lcSQL, (mParameters))))

            ' The second query inserts the literals 6 and 9 into its text. Otherwise it uses the
            ' same table part and condition as the first query.
            lcSQL = Resources2.StringTable.GetString2(21784) & CStr(6) & Resources2.StringTable.GetString2(21788) & CStr(9) & Resources2.StringTable.GetString2(21792)
            '' sql from table
            lcSQL = lcSQL & Resources2.StringTable.GetString2(21796) & lcHeader
            If piMonth > 0 Then
                lcSQL = lcSQL & Resources2.StringTable.GetString2(21800) & lcSQLCondition
            End If

            mParameters.Clear()
            mParameters.Add(Resources2.StringTable.GetString2(21804), pcTypeID)
            likTotoalViewRowCount = CInt(Val(DatabaseModule.ExecuteScalarString(lcSQL, (mParameters))))

            '' percentage
            If likTotoalViewRowCount <> 0 Then
                ' The / operator divides as floating point, so 25 / 200 * 100 is 12.5, not 0. A
                ' zero total leaves piTotalCount unchanged instead of dividing by zero.
                piTotalCount = likViewRowCount / likTotoalViewRowCount * 100
            End If

            lcSQL = Resources2.StringTable.GetString2(21808)
            '' sql from table
            lcSQL = lcSQL & Resources2.StringTable.GetString2(21812) & lcHeader
            If piMonth > 0 Then
                lcSQL = lcSQL & Resources2.StringTable.GetString2(21816) & lcSQLCondition
            End If

            mParameters.Clear()
            mParameters.Add(Resources2.StringTable.GetString2(21820), pcTypeID)
            ' Unlike the two counts above, this result is converted with CDbl. A value that can't
            ' be converted raises an exception and goes to the Catch, leaving piDifference as it
            ' was.
            ldScalar = CDbl(DatabaseModule.ExecuteScalarString(lcSQL, (mParameters)))
            ' Both values must be positive; a zero first count would otherwise divide by zero.
            ' With And, both comparisons are always evaluated.
            If ldScalar > 0 And likViewRowCount > 0 Then
                piDifference = ldScalar / likViewRowCount
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(21824), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the six keyed table fields with new empty tables. Each table has two columns added
    ''' by name only, so both are String columns, and a primary key is set so that Rows.Find can
    ''' look rows up and Rows.Add rejects a duplicate key with a ConstraintException. Calling this
    ''' again discards anything the previous tables held.
    ''' </summary>
    Private Sub CreateLookupTables()
        Dim pkArray(1) As DataColumn
        Try
            _keyedTable2 = New System.Data.DataTable()
            _keyedTable2.Columns.Add(Resources2.StringTable.GetString2(21828))
            _keyedTable2.Columns.Add(Resources2.StringTable.GetString2(21832))
            ' The key column is fetched by a name looked up separately from the two added names.
            ' DataColumnCollection returns Nothing for a name it doesn't have, so this name must
            ' equal one of the two columns just added.
            pkArray(0) = _keyedTable2.Columns(Resources2.StringTable.GetString2(21836))
            _keyedTable2.PrimaryKey = pkArray

            _keyedTable1 = New System.Data.DataTable()
            _keyedTable1.Columns.Add(Resources2.StringTable.GetString2(21840))
            _keyedTable1.Columns.Add(Resources2.StringTable.GetString2(21844))
            pkArray(0) = _keyedTable1.Columns(Resources2.StringTable.GetString2(21848))
            _keyedTable1.PrimaryKey = pkArray

            _keyedTable3 = New System.Data.DataTable()
            _keyedTable3.Columns.Add(Resources2.StringTable.GetString2(21852))
            _keyedTable3.Columns.Add(Resources2.StringTable.GetString2(21856))
            pkArray(0) = _keyedTable3.Columns(Resources2.StringTable.GetString2(21860))
            _keyedTable3.PrimaryKey = pkArray

            _auditTable = New System.Data.DataTable()
            _auditTable.Columns.Add(Resources2.StringTable.GetString2(21864))
            _auditTable.Columns.Add(Resources2.StringTable.GetString2(21868))
            pkArray(0) = _auditTable.Columns(Resources2.StringTable.GetString2(21872))
            _auditTable.PrimaryKey = pkArray

            _adjustTable = New System.Data.DataTable()
            _adjustTable.Columns.Add(Resources2.StringTable.GetString2(21876))
            _adjustTable.Columns.Add(Resources2.StringTable.GetString2(21880))
            pkArray(0) = _adjustTable.Columns(Resources2.StringTable.GetString2(21884))
            _adjustTable.PrimaryKey = pkArray

            _balanceTable = New System.Data.DataTable()
            _balanceTable.Columns.Add(Resources2.StringTable.GetString2(21888))
            _balanceTable.Columns.Add(Resources2.StringTable.GetString2(21892))
            pkArray(0) = _balanceTable.Columns(Resources2.StringTable.GetString2(21896))
            _balanceTable.PrimaryKey = pkArray

        Catch ex As Exception
            ' A failure partway leaves the fields already assigned holding new tables, while later
            ' fields keep their earlier tables.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(21900), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs a summary query through a reader into pdtTable, fills pdtDetail, then runs a second
    ''' summary query through a reader into pdtBarSummary. Both summary tables are found by key, so
    ''' they must already have a primary key. Rows are added to whatever the tables already hold;
    ''' nothing is cleared first.
    ''' </summary>
    Private Sub LoadAndAccumulateRecords(ByRef pdtTable As DataTable,
                                         ByRef pdtDetail As DataTable,
                                         ByRef pdtBarSummary As DataTable,
                                         ByVal pcSite As String,
                                         ByVal pcBars As String,
                                         ByVal piSchId As Integer,
                                         ByVal plStatus As Boolean)
        '' **************************************************************************
        '' Description:     Load records and accumulate counts into keyed tables
        '' Parameters: pdtTable - first summary table;
        ''             pdtDetail - detail table;
        ''             pdtBarSummary - second summary table;
        ''             pcSite - site ID;
        ''             pcBars - BARS code;
        ''             piSchId - filter value;
        ''             plStatus - skip the additional conditions
        '' ***************************************************************************
        Dim mCmd As SqlCommand
        Dim drRead As SqlDataReader = Nothing
        Dim mParameters As New Dictionary(Of String, String)
        Dim lcHeader As String = ""
        Dim lcSQL As String = ""
        Dim lcSQLCondition As String = ""

        Try
            lcHeader = Resources2.StringTable.GetString2(21904)
            ' piSchId is converted with CStr and placed into the query text. It is used only when
            ' piSchId > 0, both as this condition and as the extra value added inside the block
            ' below.
            lcSQLCondition = Resources2.StringTable.GetString2(21908) & CStr(piSchId) & Resources2.StringTable.GetString2(21912)
            lcSQL = Resources2.StringTable.GetString2(21916)

            '' sql from table
            lcSQL = lcSQL & Resources2.StringTable.GetString2(21920) & lcHeader
            If piSchId > 0 Then
                lcSQL = lcSQL & Resources2.StringTable.GetString2(21924) & lcSQLCondition
            End If
            lcSQL &= Resources2.StringTable.GetString2(21928)
            lcSQL &= Resources2.StringTable.GetString2(21932)
            lcSQL &= Resources2.StringTable.GetString2(21936)
            lcSQL = lcSQL & Resources2.StringTable.GetString2(21940) & lcHeader
            If piSchId > 0 Then
                lcSQL = lcSQL & Resources2.StringTable.GetString2(21944) & lcSQLCondition
            End If
            lcSQL &= Resources2.StringTable.GetString2(21948)
            ' When plStatus is False, another block is added that repeats the table part and the
            ' piSchId filter. Passing True leaves that block out entirely.
            If Not plStatus Then
                lcSQL &= Resources2.StringTable.GetString2(21952)
                lcSQL &= Resources2.StringTable.GetString2(21956)
                lcSQL = lcSQL & Resources2.StringTable.GetString2(21960) & lcHeader
                If piSchId > 0 Then
                    lcSQL = lcSQL & Resources2.StringTable.GetString2(21964) & lcSQLCondition
                End If
                lcSQL &= Resources2.StringTable.GetString2(21968)
                lcSQL &= Resources2.StringTable.GetString2(21972)
                lcSQL &= Resources2.StringTable.GetString2(21976)
                If piSchId > 0 Then
                    lcSQL = lcSQL & Resources2.StringTable.GetString2(21980) & CStr(piSchId)
                End If
                lcSQL &= Resources2.StringTable.GetString2(21984)
            End If
            lcSQL &= Resources2.StringTable.GetString2(21988)

            ' The command uses the shared AppState.DbConnection, which must already be open,
            ' because ExecuteReader fails on a closed connection. Site, bars and the formatted
            ' reference date are passed as parameters rather than placed in the text.
            mCmd = New SqlCommand
            With mCmd
                .CommandText = lcSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(21992), pcSite)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(21996), pcBars)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(22000), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            End With

            drRead = mCmd.ExecuteReader()
            Dim lookupValues As Object()
            Dim dRow As DataRow
            Dim ldrFound As DataRow

            ' Accumulation by key: if the key is already present, its value is added to the row's
            ' value; otherwise a new row is added. For example, reader rows (A, 3), (B, 2), (A, 4)
            ' on an empty table leave A = 7 and B = 2.
            Do While drRead.Read()
                ReDim lookupValues(0)
                lookupValues(0) = drRead(Resources2.StringTable.GetString2(22004))
                ldrFound = pdtTable.Rows.Find(lookupValues)

                If (Not ldrFound Is Nothing) Then
                    ldrFound(Resources2.StringTable.GetString2(22008)) = Val(ldrFound(Resources2.StringTable.GetString2(22012))) + Val(drRead(Resources2.StringTable.GetString2(22016)))
                    ' AcceptChanges commits the whole table, including rows added earlier in this
                    ' loop and rows the caller had added. After it runs, the row states no longer
                    ' show which rows changed.
                    pdtTable.AcceptChanges()
                Else
                    dRow = pdtTable.NewRow()
                    dRow(Resources2.StringTable.GetString2(22020)) = drRead(Resources2.StringTable.GetString2(22024))
                    dRow(Resources2.StringTable.GetString2(22028)) = Val(drRead(Resources2.StringTable.GetString2(22032)))
                    pdtTable.Rows.Add(dRow)
                End If
            Loop
            ' The reader is closed before the next query runs. On one connection, a second command
            ' can't run while a reader is still open unless multiple active result sets are
            ' enabled.
            drRead.Close()

            ' The detail query inserts the literals 6 and 9 and takes only the site and bars
            ' parameters, not the reference date.
            lcSQL = Resources2.StringTable.GetString2(22036) & CStr(6) & Resources2.StringTable.GetString2(22040) & CStr(9) & Resources2.StringTable.GetString2(22044)
            '' sql from table
            lcSQL = lcSQL & Resources2.StringTable.GetString2(22048) & lcHeader
            If piSchId > 0 Then
                lcSQL = lcSQL & Resources2.StringTable.GetString2(22052) & lcSQLCondition
            End If
            lcSQL &= Resources2.StringTable.GetString2(22056)

            mParameters.Clear()
            mParameters.Add(Resources2.StringTable.GetString2(22060), pcSite)
            mParameters.Add(Resources2.StringTable.GetString2(22064), pcBars)
            DatabaseModule.FillDataTable(pdtDetail, lcSQL, mParameters, "")

            lcSQL = Resources2.StringTable.GetString2(22068)
            '' sql from table
            lcSQL = lcSQL & Resources2.StringTable.GetString2(22072) & lcHeader
            If piSchId > 0 Then
                lcSQL = lcSQL & Resources2.StringTable.GetString2(22076) & lcSQLCondition
            End If
            lcSQL &= Resources2.StringTable.GetString2(22080)
            lcSQL &= Resources2.StringTable.GetString2(22084)
            lcSQL &= Resources2.StringTable.GetString2(22088)
            lcSQL &= Resources2.StringTable.GetString2(22092)
            If Not plStatus Then
                lcSQL &= Resources2.StringTable.GetString2(22096)
                lcSQL &= Resources2.StringTable.GetString2(22100)
                lcSQL = lcSQL & Resources2.StringTable.GetString2(22104) & lcHeader
                lcSQL &= Resources2.StringTable.GetString2(22108)
                lcSQL &= Resources2.StringTable.GetString2(22112)
                lcSQL &= Resources2.StringTable.GetString2(22116)
                If piSchId > 0 Then
                    lcSQL = lcSQL & Resources2.StringTable.GetString2(22120) & CStr(piSchId)
                End If
                lcSQL &= Resources2.StringTable.GetString2(22124)
            End If
            lcSQL &= Resources2.StringTable.GetString2(22128)

            ' The second summary query mirrors the first, with its own additions when plStatus is
            ' False and piSchId > 0. Its results are summed into pdtBarSummary in the same way.
            mCmd = New SqlCommand
            With mCmd
                .CommandText = lcSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(22132), pcSite)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(22136), pcBars)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(22140), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            End With

            drRead = mCmd.ExecuteReader()
            Do While drRead.Read()
                ReDim lookupValues(0)
                lookupValues(0) = drRead(Resources2.StringTable.GetString2(22144))
                ldrFound = pdtBarSummary.Rows.Find(lookupValues)

                If (Not ldrFound Is Nothing) Then
                    ldrFound(Resources2.StringTable.GetString2(22148)) = Val(ldrFound(Resources2.StringTable.GetString2(22152))) + Val(drRead(Resources2.StringTable.GetString2(22156)))
                    pdtBarSummary.AcceptChanges()
                Else
                    dRow = pdtBarSummary.NewRow()
                    dRow(Resources2.StringTable.GetString2(22160)) = drRead(Resources2.StringTable.GetString2(22164))
                    dRow(Resources2.StringTable.GetString2(22168)) = Val(drRead(Resources2.StringTable.GetString2(22172)))
                    pdtBarSummary.Rows.Add(dRow)
                End If
            Loop
            drRead.Close()

        Catch ex As Exception
            ' Rows already added or summed before the failure stay in the caller's tables.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(22176), ex.Message, "")
        Finally
            '' must close data reader
            If Not IsNothing(drRead) Then
                If Not drRead.IsClosed Then drRead.Close()
                drRead = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Walks pdtTable in order, keeping one current group made of lcName, lcDate, ldDate, liCount,
    ''' lStatus, liSite and lcEndDate. Only adjacent rows can join a group, so rows that should
    ''' merge must already be next to each other. Returns a new six-column table sorted by the
    ''' string-table expression, which is empty when pdtTable has no rows.
    ''' </summary>
    Private Function MergeConsecutiveRecords(ByVal pdtTable As DataTable) As DataTable
        Dim lStatus As Boolean
        Dim ldrRow As DataRow
        Dim ldtView As DataTable = New DataTable()
        Dim ldDate As DateTime
        Dim liRowCount As Integer
        Dim liSite As Integer = 0
        Dim liCount As Integer = 0
        Dim lcName, lcEndDate As String
        Dim lcDate As String = ""
        lcName = ""
        lcEndDate = ""
        lStatus = False
        liRowCount = 0

        Dim lvView As DataView
        Dim liCol As Integer

        Try
            ldtView.Columns.Add(Resources2.StringTable.GetString2(22180))
            ldtView.Columns.Add(Resources2.StringTable.GetString2(22184))
            ldtView.Columns.Add(Resources2.StringTable.GetString2(22188))
            ldtView.Columns.Add(Resources2.StringTable.GetString2(22192))
            ldtView.Columns.Add(Resources2.StringTable.GetString2(22196))
            ldtView.Columns.Add(Resources2.StringTable.GetString2(22200))

            ' liRowCount is the index of the last row, so it is -1 for an empty table and the
            ' whole merge is skipped.
            liRowCount = pdtTable.Rows.Count - 1

            If liRowCount >= 0 Then
                For liCol = 0 To pdtTable.Rows.Count - 1
                    If liCol = 0 Then
                        lcName = pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22204)).ToString()
                        If pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22208)).ToString() = pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22212)).ToString() Then
                            lcEndDate = pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22216)).ToString()
                        Else
                            lcEndDate = ""
                        End If
                        lcDate = pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22220)).ToString()
                        ' ldDate is the running date of the group with its time part removed.
                        ' Adding one day to it produces each next value of lcDate that a
                        ' continuing row must match.
                        ldDate = CDate(DateFormatting.FormatDate(CStr(pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22224))), True, True, True)).Date
                        liCount = CInt(pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22228)))
                        lStatus = CBool(pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22232)))
                        liSite = CInt(pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22236)))
                    ElseIf liCol > 0 And liSite = pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22240)) And liCount = pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22244)) And lcDate = pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22248)).ToString() Then
                        lStatus = CBool(pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22252)))
                        ' Within the loop, the last row doesn't move the date forward; the block
                        ' after the loop handles it, including that final day step.
                        If liCol <> liRowCount Then
                            ldDate = ldDate.AddDays(1)
                            lcDate = DateFormatting.FormatDate(CStr(ldDate), False, True, True)
                            lcEndDate = lcDate
                        End If
                    Else
                        '' next row
                        ldrRow = ldtView.NewRow()
                        ' The finished group is written before the current row's values replace
                        ' it, so each break in the run produces exactly one output row.
                        ldrRow(Resources2.StringTable.GetString2(22256)) = lcName
                        ldrRow(Resources2.StringTable.GetString2(22260)) = lcDate
                        ldrRow(Resources2.StringTable.GetString2(22264)) = liCount
                        ldrRow(Resources2.StringTable.GetString2(22268)) = lStatus
                        ' The group's end date is lcEndDate when the current row or the previous
                        ' row holds it in the checked column. Otherwise it is lcDate when the
                        ' previous row's value sorts before it, or empty. The < comparison is on
                        ' strings, so order follows the text, not the date value.
                        If pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22272)).ToString() = lcEndDate Then
                            ldrRow(Resources2.StringTable.GetString2(22276)) = lcEndDate
                        ElseIf liCol > 0 And pdtTable.Rows(liCol - 1).Item(Resources2.StringTable.GetString2(22280)).ToString() = lcEndDate Then
                            ldrRow(Resources2.StringTable.GetString2(22284)) = lcEndDate
                        ElseIf liCol > 0 And pdtTable.Rows(liCol - 1).Item(Resources2.StringTable.GetString2(22288)).ToString() < lcDate Then
                            ldrRow(Resources2.StringTable.GetString2(22292)) = lcDate
                        Else
                            ldrRow(Resources2.StringTable.GetString2(22296)) = ""
                        End If
                        ldtView.Rows.Add(ldrRow)

                        lcName = pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22300)).ToString()
                        lcDate = pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22304)).ToString()
                        ldDate = CDate(DateFormatting.FormatDate(CStr(pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22308))), True, True, True)).Date
                        liCount = CInt(pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22312)))
                        lStatus = CBool(pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22316)))
                        liSite = CInt(pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22320)))
                        If pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22324)).ToString() = pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22328)).ToString() Then
                            lcEndDate = pdtTable.Rows(liCol).Item(Resources2.StringTable.GetString2(22332)).ToString()
                        Else
                            lcEndDate = ""
                        End If
                    End If
                Next

                '' last row
                If liSite = pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22336)) And liCount = pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22340)) And lcDate = pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22344)).ToString() Then
                    lStatus = CBool(pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22348)))
                    ldDate = ldDate.AddDays(1)
                    liCount = CInt(pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22352)))
                    lcDate = DateFormatting.FormatDate(CStr(ldDate), False, True, True)
                    ' In both branches the end date comes from a column of the last row: when two
                    ' of its columns are equal, or when one sorts after the other as text. If
                    ' neither holds, the end date is empty.
                    If pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22356)).ToString() = pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22360)).ToString() Then
                        lcEndDate = pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22364)).ToString()
                    ElseIf pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22368)).ToString() > pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22372)).ToString() Then
                        lcEndDate = pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22376)).ToString()
                    Else
                        lcEndDate = ""
                    End If
                    ldrRow = ldtView.NewRow()
                    ldrRow(Resources2.StringTable.GetString2(22380)) = lcName
                    ldrRow(Resources2.StringTable.GetString2(22384)) = lcDate
                    ldrRow(Resources2.StringTable.GetString2(22388)) = liCount
                    ldrRow(Resources2.StringTable.GetString2(22392)) = lStatus
                    ldrRow(Resources2.StringTable.GetString2(22396)) = lcEndDate
                    ldtView.Rows.Add(ldrRow)
                Else
                    lcName = pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22400)).ToString()
                    lcDate = pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22404)).ToString()
                    ldDate = CDate(DateFormatting.FormatDate(CStr(pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22408))), True, True, True)).Date
                    liCount = CInt(pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22412)))
                    lStatus = CBool(pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22416)))
                    liSite = CInt(pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22420)))
                    If pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22424)).ToString() = pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22428)).ToString() Then
                        lcEndDate = pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22432)).ToString()
                    ElseIf pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22436)).ToString() > pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22440)).ToString() Then
                        lcEndDate = pdtTable.Rows(liRowCount).Item(Resources2.StringTable.GetString2(22444)).ToString()
                    Else
                        lcEndDate = ""
                    End If
                    ldrRow = ldtView.NewRow()
                    ldrRow(Resources2.StringTable.GetString2(22448)) = lcName
                    ldrRow(Resources2.StringTable.GetString2(22452)) = lcDate
                    ldrRow(Resources2.StringTable.GetString2(22456)) = liCount
                    ldrRow(Resources2.StringTable.GetString2(22460)) = lStatus
                    ldrRow(Resources2.StringTable.GetString2(22464)) = lcEndDate
                    ldtView.Rows.Add(ldrRow)
                End If
            End If

            '' sort
            lvView = ldtView.DefaultView
            ' ToTable copies the view into a new table in sorted order. That copy, not the
            ' unsorted table, is returned.
            lvView.Sort = Resources2.StringTable.GetString2(22468)
            ldtView = lvView.ToTable
            lvView = Nothing

            MergeConsecutiveRecords = ldtView

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(22472), ex.Message, "")
            ' On failure, the rows added so far are returned, in the order they were added unless
            ' the sort had already run.
            MergeConsecutiveRecords = ldtView
        End Try
    End Function
    ''' <summary>
    ''' Chooses one of two query texts depending on whether piMonth &gt; 0 and returns the scalar
    ''' result as an integer. The date is passed as a formatted string, and the month parameter is
    ''' added only when piMonth &gt; 0. A result that isn't numeric gives 0 through Val, and an
    ''' error also returns 0, so a caller can't tell either case apart from a real count of zero.
    ''' </summary>
    Private Function GetCountForDate(ByVal pdtDate As DateTime, ByVal piMonth As Integer) As Integer
        '' **************************************************************************
        '' Description: return row count
        '' Parameters:  pdtDate - date; piMonth - month
        '' returns: row count
        '' ***************************************************************************
        Dim mParameters As New Dictionary(Of String, String)

        Try
            Dim likViewRowCount As Integer
            Dim lcSQL As String
            If piMonth > 0 Then
                lcSQL = Resources2.StringTable.GetString2(22476)
            Else
                lcSQL = Resources2.StringTable.GetString2(22480)
            End If

            mParameters.Add(Resources2.StringTable.GetString2(22484), DateFormatting.FormatDate(CStr(pdtDate), False, True, True))
            If piMonth > 0 Then mParameters.Add(Resources2.StringTable.GetString2(22488), CStr(piMonth))
            likViewRowCount = CInt(Val(DatabaseModule.ExecuteScalarString(lcSQL, mParameters)))

            GetCountForDate = likViewRowCount

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(22492), ex.Message, "")
            GetCountForDate = 0
        Finally
            mParameters = Nothing
        End Try
    End Function
End Class
