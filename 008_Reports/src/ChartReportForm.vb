' Builds a one-month revenue report for a chosen year and month and draws it as a FlexCell grid
' with an embedded chart. LoadChartData uses FillRevenueData to get rooms sold and revenue per
' room type for that month and for the same month a year earlier, and it reads the month's lowest
' and highest room rate. From these it builds dtInspectData, which has one column for each whole
' number in that rate range. Its first row holds the current month, and a second row is added only
' when the earlier month has data. DrawChart lays out the grid and chart from dtInspectData, and
' the mouse-move handler reads the drawn cells back for tooltips. Loading, the Show button and
' resizing rerun the queries, while the data-label checkbox only redraws.
Imports FlexCell

Public Class ChartReportForm

#Region "Classwide Variable"
    ''' <summary>
    ''' Shared by LoadChartData, DrawChart and the handlers. DrawChart and the tooltip code check
    ''' whether it has one row (current month only) or two (current and previous year).
    ''' </summary>
    Private dtInspectData As DataTable
    ''' <summary>
    ''' Stays False while the form loads and becomes True only after the first LoadChartData. Until
    ''' then the resize and checkbox handlers return at once, so events raised while the controls
    ''' are being filled do not start a second load.
    ''' </summary>
    Private bInitializing As Boolean
    ''' <summary>
    ''' Used as the prefix of every message passed to AppState.HandleError from this form.
    ''' </summary>
    Private sModuleName As String = "ADR Chart"

    ''' <summary>
    ''' A copy of the cell object which is under the mouse pointer. This is used to avoid repetitive
    ''' tooltip generation when the cell hasn't changed since the previous mouse move operation.
    ''' </summary>
    ''' <remarks></remarks>
    Private boldCell As Cell
    Private bfcboYear As ComboBoxFiller
#End Region

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Form Load"
    Private Sub ChartReportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Must be False before the controls are filled, because setting the combo boxes and
            ' the checkbox can raise Resize and CheckedChanged events.
            bInitializing = False
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.AllowFormChrome
            ' =======================================================================================================================
            ' Populate year combo box
            ' =======================================================================================================================
            bfcboYear = New ComboBoxFiller
            bfcboYear.FillComboBox(cboYear)
            ' The year is selected only when the filler added items. LoadChartData later reads
            ' cboYear.SelectedItem through CInt, so it needs a selection.
            If cboYear.Items.Count > 0 Then
                cboYear.SelectedItem = AppState.WorkingYear
            End If
            ' =======================================================================================================================
            ' Populate Month combo box
            ' =======================================================================================================================
            For i As Integer = 1 To 12
                cboMonth.Items.Add(MonthName(i))
            Next

            ' MonthName(1) is the first item, so the index is one less than the month number:
            ' month 3 of the reference date selects index 2.
            cboMonth.SelectedIndex = Month(AppState.ReferenceDate) - 1

            chkDisplayText.CheckState = CheckState.Checked
            LoadChartData()
            ' Set only after the first chart is built, so later resizes and checkbox clicks can
            ' trigger redraws.
            bInitializing = True
        Catch ex As Exception
            AppState.HandleError(sModuleName & "Error: ", ex.Message, "")
        End Try
    End Sub
#End Region

    Private Sub LoadChartData()
        Dim dRevn As Double
        Dim dtCurrentData As New DataTable
        Dim dtPreviousData As New DataTable

        Dim dCurStartingDate As Date
        Dim dCurEndingDate As Date
        Dim sQry As String = ""
        Dim dr As SqlClient.SqlDataReader
        Dim minRate As Integer, maxRate As Integer

        Dim currentCol() As DataColumn
        Dim previousCol() As DataColumn

        ' Spans the whole selected calendar month. Adding one month to the 1st and subtracting a
        ' day gives the 29th for February in a leap year and the 31st for January.
        dCurStartingDate = DateSerial(CInt(cboYear.SelectedItem), cboMonth.SelectedIndex + 1, 1)
        dCurEndingDate = dCurStartingDate.AddMonths(1).AddDays(-1)

        ReDim previousCol(0)

        ReDim currentCol(0)

        Try
            'Populate the RevPar datatable
            dtInspectData = New DataTable
            FillRevenueData(dtCurrentData, dCurStartingDate, dCurEndingDate)
            ' Same calendar month one year earlier. The end is that month's own last day, so
            ' the earlier month is still covered in full.
            FillRevenueData(dtPreviousData, dCurStartingDate.AddYears(-1).Date, dCurStartingDate.AddYears(-1).AddMonths(1).AddDays(-1).Date)
            Dim drToAdd As DataRow
            If dtCurrentData.Rows.Count = 0 Then
                Me.flxADRChartGrid.Visible = False
                dtInspectData.Rows.Clear()
                zaldetiaMsgBox.Show("No records found in between the selected date periods.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            Else
                ' RoomTypeID is made the primary key of both tables so that Rows.Find(i) below can
                ' look up a room type by integer key.
                currentCol(0) = dtCurrentData.Columns("RoomTypeID")
                dtCurrentData.PrimaryKey = currentCol
                previousCol(0) = dtPreviousData.Columns("RoomTypeID")
                dtPreviousData.PrimaryKey = previousCol

                ' Aggregates with no matching rows return NULL, so ISNULL turns them into 0. Both
                ' values being 0 is then treated below as "no rates for this month".
                sQry = "SELECT ISNULL(MIN(dblRoom03),0) AS MINROOMRATE, ISNULL(MAX(dblRoom03),0) AS MAXROOMRATE " & _
                       "FROM RoomType RT " & _
                       "JOIN RoomTypeDetail RTD ON RT.puiHotel = RTD.puiHotel AND RT.puiRoomType = RTD.puiRoomType " & _
                       "WHERE MONTH(dtsCreation) = @MONTH AND YEAR(dtsCreation) = @YEAR; "

                With AppState.CurrentCommand
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .CommandText = sQry
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@MONTH", Month(dCurStartingDate.Date))
                    .Parameters.AddWithValue("@YEAR", Year(dCurStartingDate.Date))
                    dr = .ExecuteReader
                End With
                Try
                    ' The query returns a single aggregate row, so the loop runs once. CInt rounds
                    ' each rate to the nearest whole number.
                    If dr.HasRows Then
                        While dr.Read
                            minRate = CInt(dr("MINROOMRATE"))
                            maxRate = CInt(dr("MAXROOMRATE"))
                        End While
                    End If
                Finally
                    ' The reader is closed in Finally because AppState.CurrentCommand and its
                    ' connection are shared, and an open reader would block the next command on
                    ' that connection.
                    dr.Close()
                End Try
                If minRate = 0 And maxRate = 0 Then
                    Me.flxADRChartGrid.Visible = False
                    dtInspectData.Rows.Clear()
                    zaldetiaMsgBox.Show("Room Rate is not set for given selected month so can't calculate RevPAR.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                ' Each whole number from minRate to maxRate becomes a column named by its value.
                ' For example, minRate 3 and maxRate 7 give five columns named "3" to "7", and
                ' DrawChart then sizes the grid to 5 + 2 = 7 columns.
                For i As Integer = minRate To maxRate
                    dtInspectData.Columns.Add(CStr(i))
                Next
                drToAdd = dtInspectData.NewRow()
                dtInspectData.Rows.Add(drToAdd)
                ' The second row exists only when the earlier month returned data. DrawChart and
                ' the tooltip code use Rows.Count = 2 to decide whether to show the previous-year
                ' row.
                If dtPreviousData.Rows.Count > 0 Then
                    drToAdd = dtInspectData.NewRow()
                    dtInspectData.Rows.Add(drToAdd)
                End If
                For i As Integer = minRate To maxRate
                    ' The loop integer is used as the RoomTypeID key. A missing key, or a revenue
                    ' of 0 or less, stores 0 in that column.
                    Dim drCurrent As DataRow = dtCurrentData.Rows.Find(i)
                    If drCurrent Is Nothing Then
                        dtInspectData.Rows(0)(i.ToString()) = 0
                    Else
                        If Val(drCurrent("TotalRevenue")) > 0 Then
                            ' The value is revenue per room sold. For example, TotalRevenue 1500
                            ' and RoomsSold 10 give 150.
                            dRevn = Val(drCurrent("TotalRevenue")) / Val(drCurrent("RoomsSold"))
                            dtInspectData.Rows(0)(i.ToString()) = dRevn
                        Else
                            dtInspectData.Rows(0)(i.ToString()) = 0
                        End If
                    End If
                    If dtPreviousData.Rows.Count > 0 Then
                        Dim drPrevious As DataRow = dtPreviousData.Rows.Find(i)
                        If drPrevious Is Nothing Then
                            dtInspectData.Rows(1)(i.ToString()) = 0
                        Else
                            If Val(drPrevious("TotalRevenue")) > 0 Then
                                dRevn = Val(drPrevious("TotalRevenue")) / Val(drPrevious("RoomsSold"))
                                dtInspectData.Rows(1)(i.ToString()) = dRevn
                            Else
                                dtInspectData.Rows(1)(i.ToString()) = 0
                            End If
                        End If
                    End If
                Next
                ' Data labels are shown for both the Checked and Indeterminate states.
                DrawChart(chkDisplayText.CheckState <> CheckState.Unchecked)
            End If
        Catch ex As Exception
            AppState.HandleError(sModuleName & "Error: ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills dtData with one row per active, non-pseudo room type that has DailyRoom rows in the
    ''' inclusive date range. The WHERE clause tests RT columns, so rows with no matching room type
    ''' are dropped even though the join is a LEFT JOIN. Errors are reported and leave dtData as it
    ''' was.
    ''' </summary>
    Private Sub FillRevenueData(ByRef dtData As DataTable, ByVal dStartingDate As Date, ByVal dEndingDate As Date)
        Dim adpWithRoomRevenue As SqlClient.SqlDataAdapter
        Dim sSQLWithRoomRevenue As String = ""
        Try
            sSQLWithRoomRevenue = "SELECT ISNULL(MIN(DATEPART(DD,D.dtsBusiness)),0) AS Date, ISNULL(RT.puiRoomType,0) AS RoomTypeID, " & _
                                    " ISNULL(SUM(ISNULL(RT.pbRoomSold,0)),0) AS RoomsSold, ISNULL(SUM(ISNULL(D.pdblRoomRevenue,0)),0) AS TotalRevenue " & _
                                    " FROM DailyRoom D " & _
                                    " INNER JOIN BlockRoom BR ON D.puiBlockRoom = BR.puiBlockRoom " & _
                                    " LEFT JOIN RoomType RT ON RT.puiRoomType = BR.puiRoomType" & _
                                    " WHERE D.dtsBusiness >= @STARTDATE AND D.dtsBusiness <= @ENDDATE AND RT.pbActive = 1 AND RT.pbPseudo = 0 " & _
                                    " GROUP BY RT.puiRoomType, RT.ptxName ORDER BY RT.ptxName;"

            adpWithRoomRevenue = New SqlClient.SqlDataAdapter
            adpWithRoomRevenue.SelectCommand = New SqlClient.SqlCommand(sSQLWithRoomRevenue, AppState.DbConnection)
            With adpWithRoomRevenue.SelectCommand.Parameters
                .Clear()
                ' Both dates are passed as text produced by DateFormatting.FormatDate, not as Date
                ' values.
                .AddWithValue("@STARTDATE", DateFormatting.FormatDate(CStr(dStartingDate.Date), False, True, True))
                .AddWithValue("@ENDDATE", DateFormatting.FormatDate(CStr(dEndingDate.Date), False, True, True))
            End With
            ' Fill adds columns taken from the query's aliases, so LoadChartData can find
            ' RoomTypeID, RoomsSold and TotalRevenue by name even when no rows are returned.
            adpWithRoomRevenue.Fill(dtData)
            adpWithRoomRevenue = Nothing
        Catch ex As Exception
            AppState.HandleError(sModuleName & "Error: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole grid from dtInspectData. The layout is rows 1 to 7 for the merged fixed
    ''' header, row 8 for the column names, row 9 for current values, row 10 for previous-year
    ''' values, and rows 11 to the end for the merged chart area. Column 0 is hidden, column 1 holds
    ''' the row labels, and data starts at column 2.
    ''' </summary>
    Public Sub DrawChart(ByVal bDisplayText As Boolean)
        Dim rows As Integer
        Dim iCol As Integer

        Try
            With Me.flxADRChartGrid
                ' The row count depends on how many rows of row 0's height fit in the grid. For
                ' example, a height of 600 with 20-pixel rows gives 30 rows. This is why a resize
                ' reloads and redraws.
                rows = CInt(Me.flxADRChartGrid.Height / CDbl(Me.flxADRChartGrid.Row(0).Height))

                Me.flxADRChartGrid.Visible = True
                ' Redrawing is turned off and the grid unlocked while it is rebuilt. The end of
                ' the method restores both and refreshes.
                Me.flxADRChartGrid.AutoRedraw = False
                Me.flxADRChartGrid.Locked = False
                Me.flxADRChartGrid.Rows = rows
                Me.flxADRChartGrid.Cols = dtInspectData.Columns.Count + 2

                .BackColorFixed = AppState.BackColorPrimary
                .BackColorFixedSel = AppState.BackColorSecondary
                .GridColor = AppState.BorderColorPrimary
                .CellBorderColorFixed = AppState.BorderColorSecondary

                .Cell(1, 1).Text = AppState.headerText1
                .Cell(2, 1).Text = AppState.CurrentUser
                .Cell(3, 1).Text = AppState.ContactInfo
                .Cell(4, 1).Text = AppState.CurrentModule
                .Cell(5, 1).Text = ""
                .Cell(6, 1).Text = "Date Range : " & cboMonth.Text & " / " & cboYear.SelectedItem
                .Cell(7, 1).Text = ""
                ' Row 9 is labelled in column 1. That label and the row 8 names lie inside the
                ' chart's data source range, which is where the series and category names come
                ' from.
                .Cell(9, 1).Text = "Revenue By Room Type"
                .Cell(9, 1).Font = New Font("Tahoma", 8.25, FontStyle.Bold)

                ' Rows 1 to 7 are fixed and white, so the merged header lines look like report
                ' titles rather than grid headings.
                .FixedRows = 7
                .CellBorderColorFixed = Color.White
                .BackColorFixed = Color.White
                .BackColorFixedSel = Color.White
                .Range(1, 1, 1, .Cols - 1).Merge()
                .Range(2, 1, 2, .Cols - 1).Merge()
                .Range(3, 1, 3, .Cols - 1).Merge()
                .Range(4, 1, 4, .Cols - 1).Merge()
                .Range(5, 1, 5, .Cols - 1).Merge()
                .Range(6, 1, 6, .Cols - 1).Merge()
                .Range(7, 1, 7, .Cols - 1).Merge()
                .Row(1).Height = 35
                .Range(1, 1, 1, .Cols - 1).Font = New Font("Arial", 15, FontStyle.Bold)
                .Range(2, 1, 2, .Cols - 1).Font = New Font("Tahoma", 10, FontStyle.Regular)
                .Range(3, 1, 3, .Cols - 1).Font = New Font("Verdana", 10, FontStyle.Regular)
                .Range(4, 1, 4, .Cols - 1).Font = New Font("Times New Roman", 10, FontStyle.Regular)
                .Range(6, 1, 6, .Cols - 1).Font = New Font("Tahoma", 8, FontStyle.Bold)
                .Range(1, 1, 1, .Cols - 1).Alignment = 6
                .Range(2, 1, 2, .Cols - 1).Alignment = 6
                .Range(3, 1, 3, .Cols - 1).Alignment = 6
                .Range(4, 1, 4, .Cols - 1).Alignment = 6
                .Range(5, 1, 5, .Cols - 1).Alignment = 6
                .Range(6, 1, 6, .Cols - 1).Alignment = 6
                .Range(7, 1, 7, .Cols - 1).Alignment = 6

                .FrozenCols = 1

                For iCol = 0 To dtInspectData.Columns.Count - 1
                    .Cell(8, iCol + 2).Text = dtInspectData.Columns(iCol).ColumnName
                    ' Each value is formatted with AppState.AmountFormat. The tooltip later shows
                    ' this formatted text, not the raw number.
                    .Cell(9, iCol + 2).Text = Format(Val(dtInspectData.Rows(0)(iCol)), AppState.AmountFormat)
                    If dtInspectData.Rows.Count = 2 Then
                        .Cell(10, iCol + 2).Text = Format(Val(dtInspectData.Rows(1)(iCol)), AppState.AmountFormat)
                        .Cell(10, iCol + 2).Alignment = 14
                    End If
                    .Cell(9, iCol + 2).Alignment = 14
                    .Cell(8, iCol + 2).Font = New Font("Tahoma", 8.25, FontStyle.Bold)
                    .Cell(8, iCol + 2).Alignment = 10
                Next
                .Row(0).Visible = False
                ' Row 10 is kept in the grid either way and only hidden when there is no
                ' previous-year data. This keeps the chart area starting at row 11.
                If dtInspectData.Rows.Count = 2 Then
                    .Cell(10, 1).Text = "Previous Year"
                    .Cell(10, 1).Font = New Font("Tahoma", 8.25, FontStyle.Bold)
                    .Row(10).Visible = True
                Else
                    .Row(10).Visible = False
                End If
                .Column(0).Visible = False
                For iCol = 2 To Me.flxADRChartGrid.Cols - 1
                    ' The data columns share the width left after column 1. For example, width
                    ' 900, column 1 at 100 and 7 columns give 800 / 5 = 160 each.
                    .Column(iCol).Width = (Me.flxADRChartGrid.Width - Val(.Column(1).Width)) / (Me.flxADRChartGrid.Cols - 2)
                Next

                With .Range(11, 1, Me.flxADRChartGrid.Rows - 1, Me.flxADRChartGrid.Cols - 1)
                    ' The chart is anchored at cell (11, 1) and fills the merged range. The range
                    ' must be merged before AddChart.
                    .Merge() ' merge cells before charting
                    .Borders(CType(15, EdgeEnum)) = CType(1, LineStyleEnum)
                End With

                .AddChart(11, 1)
                With .Chart(11, 1)
                    If dtInspectData.Rows.Count = 2 Then
                        ' The source starts at row 8 and column 1, so it includes the column-name
                        ' row and the label column. It ends at row 10 only when a previous-year
                        ' row exists.
                        .SetDataSource(8, 1, 10, Me.flxADRChartGrid.Cols - 1)
                    Else
                        .SetDataSource(8, 1, 9, Me.flxADRChartGrid.Cols - 1)
                    End If
                    .ChartType = CType(1, Chart.ChartTypeEnum)
                    .DisplayDataLabels = bDisplayText
                    .XAxisLabelAngle = 100
                    .DisplayGridLines = True
                    .PlotBy = CType(1, Chart.PlotTypeEnum)
                    .WallColor = Color.LightGray
                    ' Series 0 (the current month) is drawn in dark blue and series 1 (the
                    ' previous year) in orange.
                    .SetSeriesColor(1, Color.Orange)
                    .SetSeriesColor(0, Color.DarkBlue)
                    .HideDecimalAxisLabel = True
                    .LineWidth = 20
                    .DisplayAxes = True
                End With

                .ScrollBars = CType(1, ScrollBarsEnum)
                .AllowUserResizing = CType(2, ResizeEnum)
                .AutoRedraw = True
                .Locked = True
                .Refresh()
            End With
        Catch ex As Exception
            AppState.HandleError(sModuleName & vbCrLf & "Exception : ", ex.Message, "")
        End Try

    End Sub


#Region "Form Resize"
    ''' <summary>
    ''' Resizing reruns the full load, queries included, so the row count and column widths match
    ''' the new size. It is skipped until the first load has finished.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            If Not bInitializing Then Exit Sub
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(sModuleName & "Error: ", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Combo/Button Click Events"
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            LoadChartData()
        Catch ex As Exception
            AppState.HandleError(sModuleName & "Error: ", ex.Message, "")
        End Try
    End Sub
    Private Sub chkDisplayText_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDisplayText.CheckedChanged
        Try
            ' Only redraws from the data already held, without querying again. It does nothing
            ' during load or when the last load found nothing to chart.
            If bInitializing = False Then Exit Sub
            If dtInspectData.Rows.Count = 0 Then Exit Sub
            DrawChart(chkDisplayText.CheckState <> CheckState.Unchecked)
        Catch ex As Exception
            AppState.HandleError(sModuleName & "Error: ", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Tooltip related code"
    Private Sub flxADRChartGrid_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles flxADRChartGrid.MouseMove
        Dim hitCell As Cell
        Dim newTooltipText As String = ""
        Try
            ' When the pointer leaves every cell, boldCell is reset, so the next cell entered
            ' counts as the starting cell.
            hitCell = Me.flxADRChartGrid.HitTest(e.X, e.Y)
            If hitCell Is Nothing Then
                newTooltipText = ""
                Me.ToolTip1.Active = False
                Me.ToolTip1.ShowAlways = False
                boldCell = Nothing
                Exit Sub
            End If
            ' Because boldCell is set to the first cell hit, that first cell matches itself in the
            ' change test below. No tooltip appears until the pointer moves to another cell.
            If boldCell Is Nothing Then
                boldCell = hitCell
            End If

            ' The label column and every row up to the column names (row 8) get no tooltip.
            If hitCell.Col = 1 Or hitCell.Row <= 8 Then
                newTooltipText = ""
                Me.ToolTip1.Active = False
                Me.ToolTip1.SetToolTip(flxADRChartGrid, "")
                Me.ToolTip1.ShowAlways = False
                Exit Sub
            End If
            ' With one data row, row 10 and the chart area get no tooltip. With two rows, only the
            ' chart area below row 10 is excluded.
            If dtInspectData.Rows.Count = 1 And hitCell.Row >= 10 Then
                newTooltipText = ""
                Me.ToolTip1.Active = False
                Me.ToolTip1.SetToolTip(flxADRChartGrid, "")
                Me.ToolTip1.ShowAlways = False
                Exit Sub
            End If
            If dtInspectData.Rows.Count = 2 And hitCell.Row > 10 Then
                newTooltipText = ""
                Me.ToolTip1.Active = False
                Me.ToolTip1.SetToolTip(flxADRChartGrid, "")
                Me.ToolTip1.ShowAlways = False
                Exit Sub
            End If
            ' Set location of tooltip relative to the cursor
            Me.lblChartTooltip.Location = New Point(e.X + 20, e.Y + 20)

            'If the cell that has had the tooltip has changed
            If hitCell.Col > 1 And (hitCell.Row = 9 Or hitCell.Row = 10) And ((boldCell.Row <> hitCell.Row) Or (boldCell.Col <> hitCell.Col)) Then
                boldCell = hitCell

                ' Retrieve value of the hit cell
                newTooltipText = Me.flxADRChartGrid.Cell(hitCell.Row, hitCell.Col).Text
                If newTooltipText = "" Then
                    newTooltipText = ""
                    Me.ToolTip1.SetToolTip(flxADRChartGrid, "")
                    Me.ToolTip1.ShowAlways = False
                End If

                ' Activate the tooltip
                With Me.ToolTip1
                    .Active = True
                    .ShowAlways = True
                    .IsBalloon = False
                    .ToolTipIcon = ToolTipIcon.None
                    ' The text is the formatted grid text written by DrawChart. It stays up for at
                    ' most 20000 milliseconds.
                    .Show(newTooltipText, lblChartTooltip, 0, -10, 20000)
                    .ToolTipTitle = "Value"
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(sModuleName & "Error in mouse move event : ", ex.Message, "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Exports the grid exactly as DrawChart last drew it. The report date is the month name and
    ''' year text, for example the selected month name followed by "/" and the year.
    ''' </summary>
    Private Sub btnExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToExcel.Click
        Dim obj As ReportController
        Try
            obj = New ReportController()
            With obj
                .ReportKind = 17
                .ReportDate = Me.cboMonth.Text & "/" & Me.cboYear.Text
                .ReportName = "ADRChart"
                .ExportGridToExcel(Me.flxADRChartGrid)
            End With
        Catch ex As Exception
            AppState.HandleError(sModuleName & "Error: ", ex.Message, "")
        Finally
            obj = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same report settings as the Excel export but writes HTML.
    ''' </summary>
    Private Sub btnExportToHtml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToHtml.Click
        Dim obj As ReportController = Nothing
        Try
            obj = New ReportController()
            With obj
                .ReportKind = 17
                .ReportDate = Me.cboMonth.Text & "/" & Me.cboYear.Text
                .ReportName = "ADRChart"
                .ExportGridToHtml(Me.flxADRChartGrid)
            End With
        Catch ex As Exception
            AppState.HandleError(sModuleName & "Error: ", ex.Message, "")
        Finally
            obj = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other exports, this one also sets a subtitle and page margins before handing the
    ''' grid to PrintOrExportGrid.
    ''' </summary>
    Private Sub btnExportToPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToPDF.Click
        Dim obj As ReportController
        Try
            obj = New ReportController()

            With obj
                .ReportKind = 17
                .ReportName = "ADRChart"
                .ReportSubtitle = "ADRChart for Month : " & Me.cboMonth.Text & "/" & Me.cboYear.Text
                .BottomMargin = 1
                .TopMargin = 1
                .LeftMargin = 0
                .RightMargin = 0
                .ReportDate = Me.cboMonth.Text & "/" & Me.cboYear.Text
                .PrintOrExportGrid(Me.flxADRChartGrid, False, 100)
            End With
        Catch ex As Exception
            AppState.HandleError(sModuleName & "Error: ", ex.Message, "")
        Finally
            obj = Nothing
        End Try
    End Sub

End Class
