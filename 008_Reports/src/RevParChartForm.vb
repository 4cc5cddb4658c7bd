' A month-by-rate chart report is built on a FlexCell grid. CreateDt loads the chosen month's
' figures and the same month a year earlier through FillTable. It then reads the month's rate
' range and fills the shared table dt with one column per rate and one or two rows of ratios.
' DrawChart then lays out the header rows, copies dt into grid rows 8 to 10 and binds a chart to
' them below. Load, Show, resize and checkbox events all lead back to CreateDt or DrawChart, and
' the export buttons hand the finished grid to ReportController.
Imports System.Data.SqlClient
Imports FlexCell


Public Class RevParChartForm
    ''' <summary>
    ''' Result table shared by CreateDt, DrawChart and the event handlers. It has one column per
    ''' rate from minRate to maxRate and one row, or two when prior-year figures exist. It is left
    ''' with no rows when CreateDt stops early.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Stays False for the whole of form load and turns True only after the first CreateDt. Until
    ''' then the resize, checkbox and mouse handlers do nothing.
    ''' </summary>
    Private Loading As Boolean
    Private thisComponent As String = "aw_agent_rpt_ADR_Revenue_Percent_Chart.vb"
    ''' <summary>
    ''' Last cell a tooltip was shown for. MouseMove compares the new cell with it so the tooltip is
    ''' re-shown only on entering a different cell.
    ''' </summary>
    Dim oCell As Cell
    Private parentAgent As ComboBoxFiller

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Grid & chart"
    ''' <summary>
    ''' Month and year are chosen before CreateDt runs, because CreateDt builds its date range from
    ''' these two boxes.
    ''' </summary>
    Private Sub aw_agent_rpt_ADR_Revenue_Percent_FormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Loading = False
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            'init parent Agent class
            parentAgent = New ComboBoxFiller
            parentAgent.FillComboBox(cboYear) ' populate & set cboYear
            ' WorkingYear is selected only when FillComboBox added items.
            If cboYear.Items.Count > 0 Then
                cboYear.SelectedItem = AppState.WorkingYear
            End If

            ' display 12 months
            Dim i As Integer
            For i = 1 To 12
                cboMonth.Items.Add(MonthName(i))
            Next
            ' SelectedIndex is zero-based, so a March ReferenceDate gives index 2.
            cboMonth.SelectedIndex = Month(AppState.ReferenceDate) - 1

            ' Loading is still False here, so the CheckedChanged this raises does not draw. The
            ' chart is drawn once, through CreateDt, on the next line.
            chkDisplayText.CheckState = CheckState.Checked

            Call CreateDt()
            Loading = True
        Catch ex As Exception
            AppState.HandleError(thisComponent & "", ex.Message, "")
        End Try
    End Sub

    ' build the chart table for the selected month and the same month last year
    Private Sub CreateDt()
        ' Set True only if a prior-year row has a positive value in the checked field. It decides
        ' whether dt gets a second row.
        Dim hasLastYear As Boolean
        Dim reader As SqlDataReader
        Dim ratio As Double
        Dim dtCurrent As New DataTable
        Dim dtLastYear As New DataTable
        Dim startDate, endDate As Date
        Dim minRate, maxRate As Integer
        Dim keyCurrent(0) As DataColumn, keyLastYear(0) As DataColumn
        Dim strSql As String = ""
        ' Always the first of the chosen month. Month index 0 maps to month 1.
        startDate = DateSerial(CInt(cboYear.SelectedItem), cboMonth.SelectedIndex + 1, 1)
        Dim newRow As DataRow
        Dim j, k As Integer
        Dim foundRow As DataRow
        Dim rate As Integer
        Dim lastYearRow As DataRow
        ' Last day of the same month: 1 Mar 2024 plus one month is 1 Apr, minus one day gives 31
        ' Mar.
        endDate = startDate.AddMonths(1).AddDays(-1)
        hasLastYear = False
        Try
            ' A fresh dt is made on every run, so stale columns from an earlier month or rate
            ' range never carry over.
            dt = New DataTable
            FillTable(dtCurrent, startDate, endDate)
            ' The prior-year range is the same month a year back, to that month's own last day,
            ' so 1 to 28 Feb 2025 becomes 1 to 29 Feb 2024.
            FillTable(dtLastYear, startDate.AddYears(-1).Date, startDate.AddYears(-1).AddMonths(1).AddDays(-1).Date)
            ' With no current-month rows the grid is hidden and dt keeps zero rows. The checkbox
            ' handler checks for that and skips drawing.
            If dtCurrent.Rows.Count = 0 Then
                flxRevPARChartGrid.Visible = False
                dt.Rows.Clear()
                zaldetiaMsgBox.Show("", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Rows.Find below needs a primary key on each table. Without these keys Find throws
            ' instead of returning Nothing.
            keyCurrent(0) = dtCurrent.Columns("")
            dtCurrent.PrimaryKey = keyCurrent
            keyLastYear(0) = dtLastYear.Columns("")
            dtLastYear.PrimaryKey = keyLastYear

            ' rate range of the selected month
            strSql = ""
            With AppState.CurrentCommand
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = strSql
                .Parameters.Clear()
                .Parameters.AddWithValue("", Month(startDate.Date))
                .Parameters.AddWithValue("", Year(startDate.Date))
                reader = .ExecuteReader()
            End With
            Try
                If reader.HasRows Then
                    ' Only the last row read sets minRate and maxRate. If there are no rows both
                    ' stay 0, and the check below stops the report.
                    While reader.Read()
                        minRate = CInt(reader(""))
                        maxRate = CInt(reader(""))
                    End While
                End If
            Finally
                reader.Close()
            End Try
            If minRate = 0 And maxRate = 0 Then
                flxRevPARChartGrid.Visible = False
                dt.Rows.Clear()
                zaldetiaMsgBox.Show("", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' one column per rate
            For j = minRate To maxRate
                dt.Columns.Add(CStr(j))
            Next
            ' Row 0 always holds the current-month ratios.
            newRow = dt.NewRow()
            dt.Rows.Add(newRow)

            If dtLastYear.Rows.Count > 0 Then
                ' The loop stops at the first qualifying prior-year row. An empty prior-year table
                ' leaves hasLastYear False.
                For k = 0 To dtLastYear.Rows.Count - 1
                    If dtLastYear.Rows(k)("") > 0 Then
                        hasLastYear = True
                        Exit For
                    End If
                    hasLastYear = False
                Next
            End If
            If hasLastYear Then
                ' Row 1, for prior-year ratios, is added only when hasLastYear is True. DrawChart
                ' and MouseMove tell the one-row and two-row layouts apart by dt.Rows.Count.
                newRow = dt.NewRow()
                dt.Rows.Add(newRow)
            End If

            For rate = minRate To maxRate
                ' Each rate is looked up by key. A rate with no row, or with a non-positive first
                ' field, gets 0, so every column holds a number.
                foundRow = dtCurrent.Rows.Find(rate)
                If foundRow Is Nothing Then
                    dt.Rows(0)(rate.ToString()) = 0
                ElseIf Val(foundRow("")) > 0 Then
                    ' Example: field values 1500 and 3000 give a ratio of 0.5 in this rate's
                    ' column.
                    ratio = Val(foundRow("")) / Val(foundRow(""))
                    dt.Rows(0)(rate.ToString()) = ratio
                Else
                    dt.Rows(0)(rate.ToString()) = 0
                End If
                If hasLastYear Then
                    lastYearRow = dtLastYear.Rows.Find(rate)
                    If lastYearRow Is Nothing Then
                        dt.Rows(1)(rate.ToString()) = 0
                    ElseIf Val(lastYearRow("")) > 0 Then
                        ratio = Val(lastYearRow("")) / Val(lastYearRow(""))
                        dt.Rows(1)(rate.ToString()) = ratio
                    Else
                        dt.Rows(1)(rate.ToString()) = 0
                    End If
                End If
            Next
            ' A Checked box converts to True and an Unchecked one to False, which controls the
            ' chart's data labels.
            DrawChart(CBool(chkDisplayText.CheckState))
        Catch ex As Exception
            AppState.HandleError(thisComponent & "", ex.Message, "")
        End Try
    End Sub

    ' fill a table with the figures between two dates
    Private Sub FillTable(ByRef table As DataTable, ByVal fromDate As Date, ByVal toDate As Date)
        Dim da As SqlDataAdapter
        Dim strSql As String
        Dim strSelect As String = ""
        strSql = ""
        Try
            strSelect = ""
            strSelect &= ""
            strSelect = strSelect & "" & 6 & "" & 9 & ""
            strSql = "" & strSelect & ""
            da = New SqlDataAdapter
            da.SelectCommand = New SqlCommand(strSql, AppState.DbConnection)
            With da.SelectCommand.Parameters
                .Clear()
                ' Both dates are passed as text through DateFormatting.FormatDate rather than as
                ' Date values.
                .AddWithValue("", DateFormatting.FormatDate(CStr(fromDate.Date), False, True, True))
                .AddWithValue("", DateFormatting.FormatDate(CStr(toDate.Date), False, True, True))
            End With
            ' SqlDataAdapter.Fill opens and closes the connection itself if it is closed, and
            ' leaves it as found otherwise.
            da.Fill(table)
            da = Nothing
        Catch ex As Exception
            AppState.HandleError(thisComponent & "", ex.Message, "")
        End Try
    End Sub

    ' display chart based on chkDisplayText (CheckState.Checked = True)
    Public Sub DrawChart(ByVal DisplayChart As Boolean)
        Try
            ' chart settings
            Dim RowsInPage As Integer = CInt(flxRevPARChartGrid.Height / flxRevPARChartGrid.Row(0).Height)
            With flxRevPARChartGrid
                .Visible = True
                .AutoRedraw = False ' prevents display while executing & make loading faster
                .Locked = False ' set grid editable
                ' set grid row cols
                .Rows = RowsInPage
                ' Two extra columns: column 0 is hidden and column 1 holds the row labels. Four
                ' rates therefore give six grid columns, with data in columns 2 to 5.
                .Cols = dt.Columns.Count() + 2

                .BackColorFixed = AppState.BackColorPrimary
                .BackColorFixedSel = AppState.BackColorSecondary
                .GridColor = AppState.BorderColorPrimary
                .CellBorderColorFixed = AppState.BorderColorSecondary
                .Cell(1, 1).Text = AppState.headerText1
                .Cell(2, 1).Text = AppState.CurrentUser
                .Cell(3, 1).Text = AppState.ContactInfo
                .Cell(4, 1).Text = AppState.CurrentModule
                .Cell(5, 1).Text = ""
                .Cell(6, 1).Text = "" & AppState.AppName & "" & cboMonth.Text & " " & cboYear.SelectedItem
                .Cell(7, 1).Text = ""
                .Cell(9, 1).Text = "Rate Ranges"
                .Cell(9, 1).Font = New Font("Ms Sans Serif", 8.25, FontStyle.Bold)
                ' Rows 1 to 7 are the report header. Row 8 holds rate names, row 9 current ratios,
                ' row 10 prior-year ratios, and rows 11 onward the chart.
                .FixedRows = 7  'frozen the top header rows until user not scroll out this

                ' The fixed colours are set again to white after the header text is written, so
                ' the header area prints plain.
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
                .Row(1).Height() = 35 ' rm report title height fix
                .Range(1, 1, 1, .Cols - 1).Font = New Font("Ms Sans Serif", 15, FontStyle.Bold) ' hotel title
                .Range(2, 1, 2, .Cols - 1).Font = New Font("Ms Sans Serif", 10, FontStyle.Regular)
                .Range(3, 1, 3, .Cols - 1).Font = New Font("Ms Sans Serif", 10, FontStyle.Regular) 'sd time
                .Range(4, 1, 4, .Cols - 1).Font = New Font("Ms Sans Serif", 10, FontStyle.Regular) 'dbname
                .Range(6, 1, 6, .Cols - 1).Font = New Font("Ms Sans Serif", 8, FontStyle.Bold) 'report title
                .Range(1, 1, 1, .Cols - 1).Alignment = 6 ' left centered title
                .Range(2, 1, 2, .Cols - 1).Alignment = 6
                .Range(3, 1, 3, .Cols - 1).Alignment = 6
                .Range(4, 1, 4, .Cols - 1).Alignment = 6
                .Range(5, 1, 5, .Cols - 1).Alignment = 6
                .Range(6, 1, 6, .Cols - 1).Alignment = 6
                .Range(7, 1, 7, .Cols - 1).Alignment = 6
                ' set row cols label
                .FrozenCols = 1
                Dim k As Integer
                For k = 0 To dt.Columns.Count - 1
                    .Cell(8, k + 2).Text = dt.Columns.Item(k).ColumnName
                    ' Val turns a DBNull or empty cell into 0 before formatting.
                    .Cell(9, k + 2).Text = Format(Val(dt.Rows(0).Item(k)), AppState.AmountFormat)
                    ' Row 10 is filled only in the two-row layout. Otherwise it keeps whatever
                    ' text an earlier draw left, and is hidden below.
                    If dt.Rows.Count = 2 Then
                        .Cell(10, k + 2).Text = Format(Val(dt.Rows(1).Item(k)), AppState.AmountFormat)
                        .Cell(10, k + 2).Alignment = AlignmentEnum.RightCenter
                    End If
                    .Cell(9, k + 2).Alignment = AlignmentEnum.RightCenter
                    .Cell(8, k + 2).Font = New Font("Ms Sans Serif", 8.25, FontStyle.Bold)
                    .Cell(8, k + 2).Alignment = AlignmentEnum.CenterCenter
                Next
                .Row(0).Visible = False

                If dt.Rows.Count = 2 Then
                    .Cell(10, 1).Text = "Rooms Available"
                    .Cell(10, 1).Font = New Font("Ms Sans Serif", 8.25, FontStyle.Bold)
                    .Row(10).Visible = True
                Else
                    .Row(10).Visible = False
                End If

                .Column(0).Visible = False ' rm 0 col - highlighted row cell control
                Dim j As Integer
                For j = 2 To flxRevPARChartGrid.Cols - 1
                    ' Example: grid width 800 and column 1 width 100 with six columns gives (800 -
                    ' 100) / 4 = 175 pixels for each rate column.
                    .Column(j).Width = CInt((flxRevPARChartGrid.Width - Val(.Column(1).Width)) / (flxRevPARChartGrid.Cols - 2)) 'equal col widths
                Next

                ' All rows from 11 to the last are merged into one block, which becomes the
                ' chart's host cell below.
                With .Range(11, 1, flxRevPARChartGrid.Rows - 1, flxRevPARChartGrid.Cols - 1) ' unlimited rows remain blank
                    .Merge()
                    .Borders(CType(15, EdgeEnum)) = LineStyleEnum.Thin
                End With

                ' bind grid chart
                .AddChart(11, 1)
                With .Chart(11, 1)
                    If dt.Rows.Count = 2 Then ' chk rows = data rows
                        ' The data source includes row 8 so the rate names become category labels.
                        ' It also includes column 1 so the row labels name the series, and row 10
                        ' only when it holds data.
                        .SetDataSource(8, 1, 10, flxRevPARChartGrid.Cols - 1)
                    Else
                        .SetDataSource(8, 1, 9, flxRevPARChartGrid.Cols - 1)
                    End If
                    .ChartType = CType(1, FlexCell.Chart.ChartTypeEnum)
                    .DisplayDataLabels = DisplayChart ' tick checked - display 2dp number
                    .XAxisLabelAngle = 100
                    .DisplayGridLines = True
                    .PlotBy = CType(1, FlexCell.Chart.PlotTypeEnum)
                    .WallColor = System.Drawing.Color.LightGray
                    ' Series 0 is the current month and series 1 the prior year, following the row
                    ' order of dt.
                    .SetSeriesColor(1, System.Drawing.Color.Orange)
                    .SetSeriesColor(0, System.Drawing.Color.DarkBlue)
                    .HideDecimalAxisLabel = True
                    .LineWidth = 20
                    .DisplayAxes = True
                End With

                ' AutoRedraw was off during the build, and the grid is locked again so it stays
                ' read-only once drawn.
                .ScrollBars = CType(1, ScrollBarsEnum)
                .AllowUserResizing = CType(2, ResizeEnum)
                .AutoRedraw = True
                .Locked = True ' set grid non editable
                .Refresh()
            End With
        Catch ex As Exception
            AppState.HandleError("", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads both months from the database and redraws, using the current month and year
    ''' selections.
    ''' </summary>
    Private Sub ShowButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            Call CreateDt()
        Catch ex As Exception
            AppState.HandleError(thisComponent & "", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Any size change after load rebuilds and redraws the whole report, because row count and
    ''' column widths depend on the grid's size. Each resize therefore re-queries the database.
    ''' </summary>
    Private Sub aw_agent_rpt_ADR_Revenue_Percent_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            If Not Loading Then
                Exit Sub
            End If
            Call ShowButtonClick(sender, e)
        Catch ex As Exception
            AppState.HandleError(thisComponent & "", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only redraws from the existing dt without querying again, and only when a previous CreateDt
    ''' produced rows.
    ''' </summary>
    Private Sub chkDisplayText_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisplayText.CheckedChanged
        Try
            If Not Loading Then
                Exit Sub
            End If
            If dt.Rows.Count = 0 Then
                Exit Sub
            End If
            Call DrawChart(CBool(chkDisplayText.CheckState)) ' Update grid chart
        Catch ex As Exception
            AppState.HandleError(thisComponent & "", ex.Message, "")
        End Try
    End Sub

    ' flxGrid tooltip
    Private Sub flxRevPARChart_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles flxRevPARChartGrid.MouseMove
        ' Only data cells in rows 9 and 10, from column 2 on, get a tooltip. Every other position
        ' clears oCell and turns the tooltip off.
        Dim c As Cell
        Dim strCellText As String = ""
        Dim isNewCell As Boolean = False
        Try
            If Not Loading Then
                Exit Sub
            End If
            c = flxRevPARChartGrid.HitTest(e.X, e.Y)
            If c Is Nothing Then
                strCellText = ""
                ToolTip1.Active = False
                ToolTip1.ShowAlways = False
                oCell = Nothing ' mouse on any col header cells
                Exit Sub
            End If
            ' An empty oCell marks the next cell as new, so the first hover after leaving the data
            ' area always shows a tooltip.
            If oCell Is Nothing Then
                oCell = c
                isNewCell = True
            End If
            If c.Col = 1 Or c.Row <= 8 Then ' rm col 1 & title rows section
                strCellText = ""
                ToolTip1.Active = False
                ToolTip1.ShowAlways = False
                oCell = Nothing ' mouse on any col header cells
                Exit Sub
            End If
            ' In the one-row layout, row 10 and below are hidden or belong to the chart. In the
            ' two-row layout only rows past 10 are excluded.
            If dt.Rows.Count = 1 And c.Row >= 10 Then ' rm not applicable section
                strCellText = ""
                ToolTip1.Active = False
                ToolTip1.ShowAlways = False
                oCell = Nothing ' mouse on any col header cells
                Exit Sub
            End If
            If dt.Rows.Count = 2 And c.Row > 10 Then ' rm not applicable section
                strCellText = ""
                ToolTip1.Active = False
                ToolTip1.ShowAlways = False
                oCell = Nothing ' mouse on any col header cells
                Exit Sub
            End If

            ' map 0 cols label to lblChartToopTip
            lblChartToolTip.Location = New Point(e.X + 15, e.Y + 10)

            ' populate cell text
            If c.Col > 1 And (c.Row = 9 Or c.Row = 10) And (isNewCell Or oCell.Row <> c.Row Or oCell.Col <> c.Col) Then
                oCell = c
                strCellText = ""
                strCellText = flxRevPARChartGrid.Cell(c.Row, c.Col).Text
                If strCellText = "" Then
                    ToolTip1.Active = False
                    strCellText = ""
                    ToolTip1.ShowAlways = False
                    oCell = Nothing
                End If
                With ToolTip1
                    .Active = True
                    .ShowAlways = True
                    .IsBalloon = False 'TRUE,  that is to display dialog balloon style
                    .ToolTipIcon = ToolTipIcon.None ' do not need icon
                    ' The tooltip stays up for at most 20000 ms, or until the next Show or until
                    ' it is deactivated.
                    .Show(strCellText, lblChartToolTip, 0, -10, 20000)
                    .ToolTipTitle = ""
                End With
            End If

            c = Nothing
        Catch ex As Exception
            AppState.HandleError(thisComponent & "", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Export"
    ''' <summary>
    ''' Each export makes a new ReportController, sets the month and year as the report date and
    ''' kind 17, then passes the grid as drawn. The export shows whatever the last CreateDt or
    ''' DrawChart produced.
    ''' </summary>
    Private Sub btnExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToExcel.Click
        Dim controller As ReportController
        Try
            controller = New ReportController
            With controller
                .ReportDate = cboMonth.Text & "" & cboYear.Text
                .ReportKind = 17
                .ReportName = ""
                .ExportGridToExcel(flxRevPARChartGrid)
            End With
        Catch ex As Exception
            AppState.HandleError(thisComponent & "", ex.Message, "")
        Finally
            controller = Nothing
        End Try
    End Sub

    Private Sub btnExportToHtml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToHtml.Click
        Dim controller As ReportController = Nothing
        Try
            controller = New ReportController
            With controller
                .ReportDate = cboMonth.Text & "" & cboYear.Text
                .ReportName = ""
                .ReportKind = 17
                .ExportGridToHtml(flxRevPARChartGrid)
            End With
        Catch ex As Exception
            AppState.HandleError(thisComponent & "", ex.Message, "")
        Finally
            controller = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other two exports, this one also sets a subtitle and page margins before calling
    ''' PrintOrExportGrid.
    ''' </summary>
    Private Sub btnExportToPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToPDF.Click
        Dim controller As ReportController
        Try
            controller = New ReportController
            With controller
                .ReportDate = cboMonth.Text & "" & cboYear.Text
                .ReportName = ""
                .ReportKind = 17
                .ReportSubtitle = "Rate range based on [" & cboMonth.Text & "] ADR & Revenue Pecent Chart - " & cboYear.Text
                .BottomMargin = 2
                .TopMargin = 1
                .LeftMargin = 0
                .RightMargin = 0
                .PrintOrExportGrid(flxRevPARChartGrid, False, 100)
            End With
        Catch ex As Exception
            AppState.HandleError(thisComponent & "", ex.Message, "")
        Finally
            controller = Nothing
        End Try
    End Sub
#End Region

End Class
