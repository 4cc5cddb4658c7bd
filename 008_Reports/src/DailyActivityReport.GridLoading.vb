' Builds a day-by-day activity grid for a date range and computes per-date totals from the
' database. LoadGrid is the entry point: it clears the grid, reads the activities, calls
' BuildHeader for the day columns, fills one main row plus optional sub rows per activity from
' progress rows, merges each activity's label cells, resizes columns with FitColumnWidths, and
' locks or colours rows using flags from LoadColumnFlags. CountMarkers sets how many sub rows each
' activity gets, and LoadGrid's row arithmetic depends on that count matching the rows it adds.
' CalculateTotals sums actual and planned amounts per item for one date. Every method reports
' errors through AppState.HandleError instead of throwing.
Option Explicit On

Imports System.Data.SqlClient


Partial Public Class DailyActivityReport

#Region "RangeFunction"

    ''' <summary>
    ''' Sums three figures for pdtmDate across the items returned by a range query. RealtoDay adds a
    ''' column of each item row, and RealNoCo adds the per-day value read from a second query for
    ''' the same item. Planned adds the row's stored rate when pdtmDate is on or before
    ''' AppState.ReferenceDate; for a later date it adds a rate recomputed from TaxReportBuilder.
    ''' Errors are reported, not thrown, so the caller cannot tell a failure from genuine zero
    ''' totals.
    ''' </summary>
    Private Sub CalculateTotals(ByVal pdtmDate As Date, ByRef RealtoDay As Double, ByRef planned As Double, ByRef RealNoCo As Double, ByVal rangeId As Integer)

        Dim cmdDB As SqlCommand
        Dim cmdCheck As SqlCommand
        Dim drDB As SqlDataReader = Nothing
        Dim drCheck As SqlDataReader = Nothing
        Dim drRealPerDay As SqlDataReader = Nothing
        Dim stbSQLQuery As String = ""
        Dim dblCoefficent As Double
        Dim dblTotalRate As Double
        Dim dtmDate As Date
        Dim intItemNo As Integer
        cmdCheck = Nothing

        cmdDB = New SqlCommand
        Try

            stbSQLQuery = ResourceStrings.StringTable.GetString2(20520)

            cmdCheck = New SqlCommand
            With cmdCheck
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = stbSQLQuery
                ' The first query is given the earlier of pdtmDate and the reference date, under a
                ' different parameter name in each branch, so its text must accept whichever
                ' parameter is added.
                If pdtmDate.Date < AppState.ReferenceDate.Date Then
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(20524), DateFormatting.FormatDate(CStr(pdtmDate), False, True, True))
                Else
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(20528), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                End If
                drCheck = .ExecuteReader
            End With

            ' With no row, dblCoefficent keeps its default of zero.
            If drCheck.HasRows Then
                drCheck.Read()
                dblCoefficent = CDbl(drCheck.Item(ResourceStrings.StringTable.GetString2(20532)))
            End If
            drCheck.Close()

            ' A positive rangeId selects the range-filtered query and adds a third parameter
            ' below; zero or negative uses the unfiltered query with only the two date parameters.
            If rangeId > 0 Then
                stbSQLQuery = ResourceStrings.StringTable.GetString2(20536)
            Else
                stbSQLQuery = ResourceStrings.StringTable.GetString2(20540)
            End If


            ' The outputs are reset only here, so a failure in the first query leaves the caller's
            ' values untouched, while a later failure returns partial sums.
            RealtoDay = 0
            planned = 0
            RealNoCo = 0

            With cmdCheck
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = stbSQLQuery

                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(20544), DateFormatting.FormatDate(CStr(pdtmDate), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(20548), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))

                If rangeId > 0 Then
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(20552), rangeId)
                End If
                drDB = .ExecuteReader()
            End With

            If drDB.HasRows Then

                While drDB.Read
                    ' Each item starts from its own stored rate, so for dates not after the
                    ' reference date, planned receives exactly this value.
                    dblTotalRate = 0
                    intItemNo = CInt(drDB.Item(ResourceStrings.StringTable.GetString2(20556)))
                    dtmDate = CDate(drDB.Item(ResourceStrings.StringTable.GetString2(20560)))
                    dblTotalRate += Val(drDB.Item(ResourceStrings.StringTable.GetString2(20564)))

                    stbSQLQuery = ResourceStrings.StringTable.GetString2(20568)

                    With cmdDB
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = stbSQLQuery
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(20572), DateFormatting.FormatDate(CStr(pdtmDate), False, True, True))
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(20576), intItemNo)

                        ' This reader is opened while drDB is still reading on the same
                        ' connection, so the connection must allow multiple active result sets.
                        drRealPerDay = .ExecuteReader()
                    End With

                    If drRealPerDay.HasRows Then
                        drRealPerDay.Read()

                        ' The value goes through Format with AppState.AmountFormat as the pattern
                        ' before CDbl, so the sum uses the formatted value rather than the raw
                        ' one.
                        RealNoCo = RealNoCo + CDbl(Format(drRealPerDay.Item(ResourceStrings.StringTable.GetString2(20580)), AppState.AmountFormat))
                    End If
                    ' The inner reader is closed on every pass so that cmdDB can execute again for
                    ' the next item.
                    drRealPerDay.Close()
                    RealtoDay = RealtoDay + Val(drDB.Item(ResourceStrings.StringTable.GetString2(20584)))

                    ' This compares the formatted date strings rather than dates, so the ordering
                    ' depends on the string form FormatDate produces.
                    If DateFormatting.FormatDate(CStr(pdtmDate), False, True, True) <= DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                        GoTo NextItem
                    End If

                    Dim clsProgress As New TaxReportBuilder
                    Dim dblUnitPrice As Double
                    Dim dblOtherPrice As Double
                    Dim dblQty As Double

                    dblTotalRate = 0
                    dblUnitPrice = 0
                    dblOtherPrice = 0
                    dblQty = 0
                    ' For a date after the reference date, the stored rate is replaced. The price
                    ' parts are zeroed first and then filled by CalculateTaxAmounts through its
                    ' ByRef arguments, using a new builder for each item.
                    clsProgress.CalculateTaxAmounts(intItemNo, 3, dblUnitPrice, dblOtherPrice, dblQty, pdtmDate)

                    ' Treats the row value as a percentage of the unit price. For example, a value
                    ' of 50, unit price 20, other price 3 and quantity 2 gives 50*20/100 + 3 + 2 =
                    ' 15.
                    dblTotalRate = (Val(drDB.Item(ResourceStrings.StringTable.GetString2(20588))) * dblUnitPrice / 100) + dblOtherPrice + dblQty

NextItem:
                    ' Both paths meet here, so every item row adds exactly one rate to planned.
                    planned += dblTotalRate

                End While
            End If
            drDB.Close()

        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(20592), ex.Message, "")
        Finally
            ' The readers are closed here in case the loop exited early through an exception. The
            ' IsClosed checks avoid closing a reader twice when normal flow already closed it.
            If Not IsNothing(drRealPerDay) AndAlso Not drRealPerDay.IsClosed Then drRealPerDay.Close()
            If Not IsNothing(drDB) AndAlso Not drDB.IsClosed Then drDB.Close()
            If Not IsNothing(drCheck) AndAlso Not drCheck.IsClosed Then drCheck.Close()
            drCheck = Nothing
            drDB = Nothing
            drRealPerDay = Nothing
            If Not IsNothing(cmdCheck) Then
                With cmdCheck
                    .Parameters.Clear()
                    cmdCheck = Nothing
                End With
            End If

        End Try

    End Sub

    'Spread the remaining width over the day columns
    Public Sub FitColumnWidths(ByRef pobjGrid As FlexCell.Grid)
        ' Sets every day column to an equal share of the grid width that the fixed columns leave
        ' free. It is called once from BuildHeader before any data rows exist, and again after
        ' LoadGrid has added them.
        Dim i As Integer
        Dim intColumns As Integer
        Dim intColumnWidth As Integer
        Dim intAllColumnWidth As Integer = 0
        Dim intVisibleRow As Integer = 0

        Try
            ' Counts only the non-fixed day columns; the division below depends on this count
            ' being at least one.
            intColumns = pobjGrid.Cols - pobjGrid.FixedCols

            'calculate width of fixed columns
            For i = 0 To pobjGrid.FixedCols - 1
                intAllColumnWidth = intAllColumnWidth + pobjGrid.Column(i).Width
            Next

            ' CInt rounds the quotient. For example, a width of 800 with fixed columns of 75 and
            ' 65 and 30 day columns gives (800 - 140) / 30 = 22.
            intColumnWidth = CInt((pobjGrid.Width - intAllColumnWidth) / intColumns)

            'calculate number of visible rows
            For i = 0 To pobjGrid.Rows - 1
                If pobjGrid.Row(i).Visible = True Then
                    intVisibleRow = intVisibleRow + 1
                End If
            Next
            ' Leaves only the visible data rows, because the header rows are visible too.
            intVisibleRow = intVisibleRow - pobjGrid.FixedRows

            ' With more than 22 visible data rows, each day column loses one unit, so 22 in the
            ' example becomes 21.
            If intVisibleRow > 22 Then
                intColumnWidth = intColumnWidth - 1
            End If

            'set column width
            For i = 2 To pobjGrid.Cols - 1
                ' Starting at column 2 assumes exactly two fixed columns, as BuildHeader sets.
                ' CShort fails if the width exceeds the Short range.
                pobjGrid.Column(i).Width = CShort(intColumnWidth)
            Next
        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(20596), ex.Message, "")
        End Try

    End Sub

    'Define Ranges dates header
    Public Sub BuildHeader(ByRef pobjGrid As FlexCell.Grid, ByVal pdtmStart As Date, ByVal pdtmEnd As Date)

        ' Sets up two fixed columns and two fixed header rows, then one column per day from
        ' pdtmStart up to but not including pdtmEnd. Each day column shows its date on row 0, a
        ' second format on row 1, a weekday colour, and highlighting for the reference date.
        Dim i As Integer
        Dim intFixedCols As Integer = 2
        Dim intColumnPR As Integer
        Dim dtmStart As Date
        Dim MonthRange As String = ""

        Try
            ' The end date is exclusive. A start on the 1st and an end on the 8th gives 7 day
            ' columns, so Cols becomes 9 and the day columns are 2 through 8.
            intColumnPR = CInt(DateDiff(DateInterval.Day, pdtmStart, pdtmEnd))
            pobjGrid.BoldFixedCell = False
            pobjGrid.FixedCols = intFixedCols
            pobjGrid.Cols = intColumnPR + intFixedCols
            pobjGrid.FixedRows = 2
            pobjGrid.Column(0).Width = 75S
            pobjGrid.Column(1).Width = 65S

            'row Months
            pobjGrid.Cell(0, 1).Text = ResourceStrings.StringTable.GetString2(20600)

            pobjGrid.Cell(0, 1).FontBold = True
            pobjGrid.Cell(0, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
            pobjGrid.Cell(0, 1).ForeColor = AppState.ColorHighlight

            'row day with name
            pobjGrid.Cell(1, 0).Text = Replace(MessageCatalog.GetMessage(4, ResourceStrings.StringTable.GetString2(20604)), ResourceStrings.StringTable.GetString2(20608), AppState.AppName)
            pobjGrid.Cell(1, 0).FontBold = True
            pobjGrid.Cell(1, 0).Alignment = FlexCell.AlignmentEnum.CenterCenter
            pobjGrid.Cell(1, 0).ForeColor = AppState.ColorHighlight

            pobjGrid.Cell(1, 1).Text = ResourceStrings.StringTable.GetString2(20612)
            pobjGrid.Cell(1, 1).FontBold = True
            pobjGrid.Cell(1, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
            pobjGrid.Cell(1, 1).ForeColor = AppState.ColorHighlight

            pobjGrid.BackColorFixed = AppState.BackColorPrimary
            pobjGrid.BackColorFixedSel = AppState.BackColorSecondary
            pobjGrid.GridColor = AppState.BorderColorPrimary
            pobjGrid.CellBorderColorFixed = AppState.BorderColorSecondary

            ' Widths are fitted before rows are added, so the row-count adjustment in
            ' FitColumnWidths has no effect yet; LoadGrid refits afterwards.
            FitColumnWidths(pobjGrid)

            'row day
            dtmStart = pdtmStart
            For i = 2 To intColumnPR + 1
                pobjGrid.Column(i).Alignment = FlexCell.AlignmentEnum.RightCenter
                pobjGrid.Cell(0, i).Alignment = FlexCell.AlignmentEnum.CenterCenter
                pobjGrid.Cell(1, i).Alignment = FlexCell.AlignmentEnum.CenterCenter
                pobjGrid.Cell(0, i).Text = Format(dtmStart.Day, ResourceStrings.StringTable.GetString2(20616)) & ResourceStrings.StringTable.GetString2(20620) & Format(dtmStart, ResourceStrings.StringTable.GetString2(20624))
                ' The row 0 Tag holds year, month and day joined into one string, and LoadGrid
                ' later turns it back into a date for the weekday check.
                pobjGrid.Cell(0, i).Tag = Right(CStr(Year(dtmStart)), 4) & Format(dtmStart.Month, ResourceStrings.StringTable.GetString2(20628)) & Format(dtmStart.Day, ResourceStrings.StringTable.GetString2(20632))
                pobjGrid.Cell(1, i).Text = Format(dtmStart, ResourceStrings.StringTable.GetString2(20636))
                ' Weekday counted from Sunday gives 1 to 7, and subtracting 1 makes a 0 to 6 index
                ' into AppState.CodeSource. Days whose entry equals the marker string are drawn in
                ' red.
                If CStr(AppState.CodeSource(Weekday(dtmStart, FirstDayOfWeek.Sunday) - 1)) = ResourceStrings.StringTable.GetString2(20640) Then
                    pobjGrid.Cell(0, i).ForeColor = System.Drawing.Color.Red
                    pobjGrid.Cell(1, i).ForeColor = System.Drawing.Color.Red
                Else
                    pobjGrid.Cell(0, i).ForeColor = AppState.ColorHighlight
                    pobjGrid.Cell(1, i).ForeColor = AppState.ColorHighlight
                End If

                ' The column equal to the reference date gets a white, bold header; every other
                ' column is set to a regular 8.25 font below.
                If dtmStart = AppState.ReferenceDate Then
                    pobjGrid.Cell(0, i).BackColor = System.Drawing.Color.White
                    pobjGrid.Cell(1, i).BackColor = System.Drawing.Color.White
                    pobjGrid.Cell(0, i).FontBold = True
                    pobjGrid.Cell(1, i).FontBold = True

                End If

                If dtmStart <> AppState.ReferenceDate Then
                    pobjGrid.Cell(0, i).Font = New Font(ResourceStrings.StringTable.GetString2(20644),
                     8.25!, System.Drawing.FontStyle.Regular)
                    pobjGrid.Cell(1, i).Font = New Font(ResourceStrings.StringTable.GetString2(20648),
                     8.25!, System.Drawing.FontStyle.Regular)
                End If

                ' dtmStart moves one day per column, so column i shows pdtmStart plus (i - 2)
                ' days.
                dtmStart = dtmStart.AddDays(1)

            Next

        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(20652), ex.Message, "")
        End Try

    End Sub

    ' Column 0 contains Activity code
    ' Column 1 contains type of value
    ' Columns from 2 to end contain values by day
    Public Sub LoadGrid(ByRef pobjGrid As FlexCell.Grid, ByVal pintRangeID As Integer, ByVal pdtmStart As Date, ByVal pdtmEnd As Date)

        ' Rebuilds the whole grid for one range. Each activity gets a main row whose column 1 Tag
        ' is 1, followed by one sub row for each marked position in AppState.ActivityStyle, tagged
        ' 2 to 6. Column 0 of every row in an activity's block carries the activity ID as its Tag,
        ' and those tags drive the merge. Column 1 Tags are row types and are used as keys into
        ' _columnFlags.
        Dim datatableActivitiesB As DataTable
        Dim daDataTable As SqlDataAdapter
        Dim rowActivitiesB As DataRow
        Dim datatableProgress As DataTable
        Dim primarykeys(1) As DataColumn
        Dim dtmDate As Date
        Dim stbSQLDataTable As String = ""
        Dim stbRowText As String = ""
        Dim strMonthStart As String = ""
        Dim strYearStart As String = ""
        Dim strMonthFinish As String = ""
        Dim strYearFinish As String = ""
        Dim strExtra As String = ""

        Dim lngActID As Integer
        Dim lngRow As Integer
        Dim ix As Integer
        Dim intStyle As Integer
        Dim intFixRowRanger As Integer = 0
        Dim objTable() As Object = New Object(1) {}
        Dim intSubRow As Integer = 0
        Dim intStartRow As Integer

        'Lock Windows
        LockWindowUpdate(pobjGrid.Handle.ToInt64)
        ' Window updates stay locked until after the Try block. Because errors are caught and not
        ' rethrown, the unlock at the end still runs after a failure.
        Try
            pobjGrid.AutoRedraw = False
            pobjGrid.Locked = False
            ' The grid is fully cleared first, so a reload never keeps cells, merges or styles
            ' from an earlier range.
            pobjGrid.Range(0, 0, pobjGrid.Rows - 1, pobjGrid.Cols - 1).ClearAll()

            pobjGrid.BorderStyle = FlexCell.BorderStyleEnum.None
            pobjGrid.AllowUserResizing = FlexCell.ResizeEnum.Rows

            'create Activities DataTable
            stbSQLDataTable = ResourceStrings.StringTable.GetString2(20656)
            datatableActivitiesB = New DataTable
            daDataTable = New SqlDataAdapter(stbSQLDataTable, AppState.DbConnection)
            daDataTable.Fill(datatableActivitiesB)


            ' Builds a helper tree with one leading child, then one child per activity. Each of
            ' those children holds a node created with the sub-row count from CountMarkers.
            _activeDepth = 1
            _helper = New TreeNode2
            _helper.GetChildren().AddNode()
            Dim A As Integer
            For A = 0 To datatableActivitiesB.Rows.Count - 1
                With _helper.GetChildren().AddNode()
                    ' intFixRowRanger keeps the last count, and the row arithmetic below reuses it
                    ' for every activity.
                    intFixRowRanger = CountMarkers()
                    .GetChildren().AddNode(intFixRowRanger)
                End With
            Next

            'get row text for range
            Call BuildHeader(pobjGrid, pdtmStart, pdtmEnd)

            stbSQLDataTable = ResourceStrings.StringTable.GetString2(20660)
            datatableProgress = New DataTable
            daDataTable = New SqlDataAdapter
            daDataTable.SelectCommand = New SqlCommand(stbSQLDataTable, AppState.DbConnection)
            With daDataTable.SelectCommand
                .Parameters.Clear()
                ' The progress query covers the same start and end dates as the header and is
                ' filtered by pintRangeID.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(20664), DateFormatting.FormatDate(CStr(pdtmStart), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(20668), DateFormatting.FormatDate(CStr(pdtmEnd), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(20672), pintRangeID)
            End With
            daDataTable.Fill(datatableProgress)

            ' The two-column key lets Rows.Find look up one row per activity and day. The lookup
            ' array must list the activity ID first and then the date string formatted the same
            ' way.
            primarykeys(0) = datatableProgress.Columns(ResourceStrings.StringTable.GetString2(20676))
            primarykeys(1) = datatableProgress.Columns(ResourceStrings.StringTable.GetString2(20680))
            datatableProgress.PrimaryKey = primarykeys

            'set number of rows
            pobjGrid.Rows = 2
            ' Keeps only the two header rows; data rows are appended after them by AddItem.
            intStartRow = 2
            For ix = 0 To datatableActivitiesB.Rows.Count - 1
                lngActID = CInt(datatableActivitiesB.Rows(ix).Item(ResourceStrings.StringTable.GetString2(20684)))
                objTable(0) = lngActID
                ' The main row text begins with the activity's label field. Each found day then
                ' appends a separator and a formatted value, in the same way as the five sub-row
                ' strings below.
                stbRowText = CStr(ResourceStrings.StringTable.GetString2(20688) & datatableActivitiesB.Rows(ix).Item(ResourceStrings.StringTable.GetString2(20692)) & ResourceStrings.StringTable.GetString2(20696))
                strMonthStart = ResourceStrings.StringTable.GetString2(20700)
                strYearStart = ResourceStrings.StringTable.GetString2(20704)
                strMonthFinish = ResourceStrings.StringTable.GetString2(20708)
                strYearFinish = ResourceStrings.StringTable.GetString2(20712)
                strExtra = ResourceStrings.StringTable.GetString2(20716)

                ' Walks the same exclusive range as BuildHeader, one day per header column; days
                ' with no progress row append nothing.
                dtmDate = pdtmStart
                While dtmDate < pdtmEnd
                    objTable(1) = DateFormatting.FormatDate(CStr(dtmDate), False, True, True)
                    rowActivitiesB = datatableProgress.Rows.Find(objTable)
                    If Not rowActivitiesB Is Nothing Then

                        stbRowText = stbRowText & ResourceStrings.StringTable.GetString2(20720) & Format(Val(rowActivitiesB.Item(ResourceStrings.StringTable.GetString2(20724))), ResourceStrings.StringTable.GetString2(20728))
                        strMonthStart = strMonthStart & ResourceStrings.StringTable.GetString2(20732) & Format(Val(rowActivitiesB.Item(ResourceStrings.StringTable.GetString2(20736))), ResourceStrings.StringTable.GetString2(20740))
                        strYearStart = strYearStart & ResourceStrings.StringTable.GetString2(20744) & Format(Val(rowActivitiesB.Item(ResourceStrings.StringTable.GetString2(20748))), ResourceStrings.StringTable.GetString2(20752))
                        strMonthFinish = strMonthFinish & ResourceStrings.StringTable.GetString2(20756) & Format(Val(rowActivitiesB.Item(ResourceStrings.StringTable.GetString2(20760))), ResourceStrings.StringTable.GetString2(20764))
                        strYearFinish = strYearFinish & ResourceStrings.StringTable.GetString2(20768) & Format(Val(rowActivitiesB.Item(ResourceStrings.StringTable.GetString2(20772))), ResourceStrings.StringTable.GetString2(20776))
                        strExtra = strExtra & ResourceStrings.StringTable.GetString2(20780) & Format(Val(rowActivitiesB.Item(ResourceStrings.StringTable.GetString2(20784))), ResourceStrings.StringTable.GetString2(20788))
                    End If
                    dtmDate = dtmDate.AddDays(1)
                End While

                ' add a new row
                pobjGrid.AddItem(stbRowText, True)

                ' Sub rows are added in the order of ActivityStyle positions 1 to 5, and only for
                ' positions holding the marker. With markers at positions 1 and 3, the month-start
                ' and month-finish rows follow the main row.
                For intStyle = 1 To Len(AppState.ActivityStyle)
                    If Mid(AppState.ActivityStyle, intStyle, 1) = ResourceStrings.StringTable.GetString2(20792) Then
                        Select Case intStyle
                            Case 1
                                pobjGrid.AddItem(strMonthStart, True)
                            Case 2
                                pobjGrid.AddItem(strYearStart, True)
                            Case 3
                                pobjGrid.AddItem(strMonthFinish, True)
                            Case 4
                                pobjGrid.AddItem(strYearFinish, True)
                            Case 5
                                pobjGrid.AddItem(strExtra, True)
                        End Select

                    End If
                Next

                ' The label goes on the main row only. The merge below then spans it across the
                ' activity's sub rows.
                pobjGrid.Cell(intStartRow, 0).Text = CStr(datatableActivitiesB.Rows(ix).Item(ResourceStrings.StringTable.GetString2(20796)))
                pobjGrid.Cell(intStartRow, 0).Alignment = FlexCell.AlignmentEnum.CenterCenter
                pobjGrid.Cell(intStartRow, 0).WrapText = True

                If AppState.ShowActivityColor Then
                    pobjGrid.Cell(intStartRow, 0).ForeColor = System.Drawing.Color.FromArgb(CInt(datatableActivitiesB.Rows(ix).Item(ResourceStrings.StringTable.GetString2(20800))))
                Else
                    pobjGrid.Cell(intStartRow, 0).ForeColor = AppState.ColorHighlight
                End If

                ' Column 0 holds the activity ID for merging, and column 1 holds the row type,
                ' with 1 for the main row.
                pobjGrid.Cell(intStartRow, 0).Tag = CStr(lngActID)
                pobjGrid.Cell(intStartRow, 1).Tag = CStr(1)

                'add row type value
                intSubRow = 1
                ' Sub-row types map from ActivityStyle position n to type n + 1. In the earlier
                ' example, the two sub rows get types 2 and 4, and both carry the activity ID in
                ' column 0.
                For intStyle = 1 To Len(AppState.ActivityStyle)
                    If Mid(AppState.ActivityStyle, intStyle, 1) = ResourceStrings.StringTable.GetString2(20804) Then
                        pobjGrid.Cell(intStartRow + intSubRow, 0).Tag = CStr(lngActID)
                        Select Case intStyle
                            Case 1
                                pobjGrid.Cell(intStartRow + intSubRow, 1).Tag = CStr(2)
                            Case 2
                                pobjGrid.Cell(intStartRow + intSubRow, 1).Tag = CStr(3)
                            Case 3
                                pobjGrid.Cell(intStartRow + intSubRow, 1).Tag = CStr(4)
                            Case 4
                                pobjGrid.Cell(intStartRow + intSubRow, 1).Tag = CStr(5)
                            Case 5
                                pobjGrid.Cell(intStartRow + intSubRow, 1).Tag = CStr(6)
                        End Select
                        intSubRow = intSubRow + 1
                    End If
                Next
                intSubRow = 0
                ' Advancing by one main row plus the sub-row count assumes CountMarkers counts
                ' exactly the rows added above. With two sub rows, the activities start at rows 2,
                ' 5 and 8.
                intStartRow = intStartRow + intFixRowRanger + 1
            Next

            Dim intLastCodeID As Integer
            Dim intEndBloc As Integer

            ' Every data cell's Tag is set to its loaded text, so the Tag records the value as it
            ' was when loaded.
            For lngRow = pobjGrid.FixedRows To pobjGrid.Rows - 1
                For ix = pobjGrid.FixedCols To pobjGrid.Cols - 1
                    pobjGrid.Cell(lngRow, ix).Tag = pobjGrid.Cell(lngRow, ix).Text

                Next
            Next

            'merge cells
            For lngRow = 2 To pobjGrid.Rows - 1
                ' Groups consecutive rows that share the column 0 ID. For example, with rows 2 to
                ' 4 tagged 7 and rows 5 to 7 tagged 9, the while loop stops at row 5 and the block
                ' 2 to 4 is merged. lngRow then steps back to 4, so the For loop resumes at 5.
                intLastCodeID = CInt(pobjGrid.Cell(lngRow, 0).Tag)
                intStartRow = lngRow
                intEndBloc = lngRow
                While intLastCodeID = pobjGrid.Cell(lngRow, 0).Tag
                    lngRow += 1
                    intEndBloc += 1
                    If lngRow >= pobjGrid.Rows Then
                        Exit While
                    End If
                End While
                intEndBloc -= 1
                pobjGrid.Range(intStartRow, 0, intEndBloc, 0).Merge()
                ' The ID is written back onto the top cell after the merge, so the merged block
                ' still carries it.
                pobjGrid.Cell(intStartRow, 0).Tag = CStr(intLastCodeID)
                lngRow -= 1
            Next
            ' Refitting now that the rows exist lets the 22-row check in FitColumnWidths apply.
            FitColumnWidths(pobjGrid)
            Call LoadColumnFlags(pintRangeID)

            'Deactivate rows
            For lngRow = 2 To pobjGrid.Rows - 1
                ' The key here is the row type from column 1, not the activity ID. Rows of a type
                ' flagged True by LoadColumnFlags for this range are shown in blue and locked.
                lngActID = CInt(pobjGrid.Cell(lngRow, 1).Tag)
                If _columnFlags.Item(lngActID) = True Then
                    For ix = 2 To pobjGrid.Cols - 1
                        pobjGrid.Cell(lngRow, ix).ForeColor = System.Drawing.Color.Blue
                        pobjGrid.Cell(lngRow, ix).Locked = True
                    Next
                End If
            Next

            ' holiday weekend
            If AppState.IsSidebarVisible Then
                For lngRow = pobjGrid.FixedRows To pobjGrid.Rows - 1
                    lngActID = CInt(pobjGrid.Cell(lngRow, 1).Tag)
                    If _columnFlags.Item(lngActID) = False Then
                        For ix = pobjGrid.FixedCols To pobjGrid.Cols - 1
                            ' The header Tag is converted back to a date and its weekday indexes
                            ' AppState.CodeSource as in BuildHeader. Only rows of unflagged types
                            ' get the alert colour on matching days.
                            If CStr(AppState.CodeSource(Weekday(CDate(DateFormatting.FormatDate(pobjGrid.Cell(0, ix).Tag, True, True, True)), FirstDayOfWeek.Sunday) - 1)) = ResourceStrings.StringTable.GetString2(20808) Then
                                pobjGrid.Cell(lngRow, ix).ForeColor = AppState.AlertForeColor
                            End If
                        Next
                    End If
                Next
            End If
            'End Holiday weekend


            If AppState.EditRateGridRight = 0 Then
                ' Without edit rights the whole grid is locked and the range-rate button on
                ' TapeChartForm is disabled; otherwise both are enabled.
                pobjGrid.Locked = True
                CType(My.Forms.TapeChartForm.btnRangeRateOperation, ComponentFactory.Krypton.Toolkit.ButtonSpecAny).Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            Else
                pobjGrid.Locked = False
                CType(My.Forms.TapeChartForm.btnRangeRateOperation, ComponentFactory.Krypton.Toolkit.ButtonSpecAny).Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            End If

        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(20812), ex.Message, "")
        Finally

            ' Redraw is restored even after an error, so the grid is never left frozen.
            pobjGrid.AutoRedraw = True
            pobjGrid.Refresh()
            daDataTable = Nothing
            datatableProgress = Nothing
            datatableActivitiesB = Nothing
            rowActivitiesB = Nothing
            primarykeys = Nothing


        End Try
        'Unlock Windows
        LockWindowUpdate(0&)

    End Sub
#Region "Grid Range"

    'number of sub rows (type values) shown for each activity
    Private Function CountMarkers() As Integer
        ' Counts the positions in AppState.ActivityStyle that hold the marker string, which is the
        ' number of sub rows each activity gets. An empty style gives 0.
        Dim intFixRowCount As Integer = 0
        Dim intRowTypeValue As Integer
        Try
            For intRowTypeValue = 1 To Len(AppState.ActivityStyle)
                If Mid(AppState.ActivityStyle, intRowTypeValue, 1) = ResourceStrings.StringTable.GetString2(20816) Then
                    intFixRowCount = intFixRowCount + 1
                End If
            Next
            Return intFixRowCount
        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(20820), ex.Message, "")
            ' After an error it returns 5, the largest number of sub-row kinds the Select Case
            ' blocks in LoadGrid handle.
            CountMarkers = 5
        End Try
    End Function

    'load origin values
    Public Sub BindComboBox(ByRef pobjKryptonComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox, ByVal pCurrentUnit As String)
        Dim strFields As String = ""
        Dim alaIndexes As New System.Collections.Generic.Dictionary(Of String, String)
        Try
            ' Binds the combo box through DatabaseModule.BindLookupWithParameters, using a field
            ' list and one named parameter set to pCurrentUnit.
            strFields = ResourceStrings.StringTable.GetString2(20824)
            alaIndexes.Add(ResourceStrings.StringTable.GetString2(20828), pCurrentUnit)
            Call DatabaseModule.BindLookupWithParameters(strFields, pobjKryptonComboBox, alaIndexes, False, False)

        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(20832), ex.Message, "")
        End Try
    End Sub

#End Region

#End Region

End Class
