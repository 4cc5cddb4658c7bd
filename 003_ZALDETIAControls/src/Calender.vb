''' <summary>
''' Hosts a FlexCell grid as a calendar control with three views: a six-week grid of days, a grid of
''' the twelve months of one year, and a page of twelve consecutive years. The Load handler reads
''' the culture's date patterns and today's date, then fillGrid picks the view from mintDisplay and
''' calls setDaysInGrid, setMonthsInGrid or setYearsInGrid, each of which ends by passing the grid
''' to setGridHeightWidth to share the control's size among visible rows and columns.
''' flxCalender_MouseDown decodes clicks by row and column to move between views, page the shown
''' month or year, and update mdtSelectedDate before refilling. Cell tags carry dates as yyyyMMdd
''' strings so that string comparison follows date order, and convertDate converts between that form
''' and the culture's short date. Several property setters refill or repaint the grid, but only
''' after Load has set mblnFormLoad.
''' </summary>
Public Class Calender
    ' ------------------------------------------------------------------------------------
    ' Parameters
    Const conDayTotalColumns As Integer = 8
    ''' <summary>
    ''' The day view uses rows 0 to 9: row 0 hidden, row 1 the title, row 2 weekday names, rows 3 to
    ''' 8 six weeks of dates, and row 9 the optional today line.
    ''' </summary>
    Const conDayTotalRows As Integer = 10
    ''' <summary>
    ''' Month and year views use columns 0 to 4, with column 0 hidden and four visible columns of
    ''' months or years.
    ''' </summary>
    Const conMonYearTotalColumn As Integer = 5
    ''' <summary>
    ''' The month and year views set Rows to this value plus one, giving rows 0 to 5: hidden row 0,
    ''' title row 1, content rows 2 to 4 and the optional today line in row 5.
    ''' </summary>
    Const conMonYearTotalRow As Integer = 5
    Const conTotalColumns As Integer = 8
    Const conTotalRows As Integer = 9
    Private mobjCalender As zaldetiaCalender = Nothing
    ''' <summary>
    ''' Stays False until Calender_Load has filled the grid once; Click, Resize and the property
    ''' setters test it so that nothing redraws a grid that has not been built.
    ''' </summary>
    Private mblnFormLoad As Boolean = False
    ''' <summary>
    ''' Current view as a Display value; flxCalender_MouseDown treats any value above 0 as the month
    ''' or year view and adds 1 to move to a coarser view.
    ''' </summary>
    Private mintDisplay As Integer
    ''' <summary>
    ''' Set in the constructor; False inside the designer, where Load builds nothing and clicks are
    ''' ignored.
    ''' </summary>
    Private mblnRunTime As Boolean
    ''' <summary>
    ''' Today's date as captured at load; it drives the bold today cell and the today line and is
    ''' not refreshed afterwards by this code.
    ''' </summary>
    Private mdtSystemDate As Date
    ''' <summary>
    ''' Working size for setGridHeightWidth, which subtracts from it while sizing columns, so
    ''' fillGrid reloads it from the control size before every fill.
    ''' </summary>
    Private mintCalenderWidth As Integer
    Private mintCalenderHeight As Integer
    ''' <summary>
    ''' Month shown in the day view (1 to 12); with mintCurrrentYear it decides which month
    ''' setDaysInGrid lays out. In the year view the year is the first year of the twelve shown.
    ''' </summary>
    Private mintCurrrentMonth As Integer
    Private mintCurrrentYear As Integer
    ''' <summary>
    ''' Short date pattern, time pattern and date separator of the current culture, filled by
    ''' setLocalizationFormats; convertDate formats with the pattern and splits on the separator.
    ''' </summary>
    Private mstrDateFormat As String = ""
    Private mstrTimeFormat As String = ""
    Private mstrDateSeparator As String = ""
    Private mstrCultureLanguage As String = ""
    ''' <summary>
    ''' Colours applied on each fill: selection background, title row background and text, and the
    ''' text of days marked in mstrWeekEnds.
    ''' </summary>
    Private m_SelectDateColor As System.Drawing.Color = Color.Yellow
    Private m_HeadingBackColor As System.Drawing.Color = Color.Blue
    Private m_HeadingForeColor As System.Drawing.Color = Color.White
    Private m_WeekendForeColor As System.Drawing.Color = Color.Red
    ''' <summary>
    ''' When True, the last grid row shows today's date, and clicking it jumps to today.
    ''' </summary>
    Private mblnShowTodayDate As Boolean = False
    ''' <summary>
    ''' Selectable range; cells outside it are drawn grey and clicks on them are ignored. The
    ''' setters keep MinDate no later than MaxDate.
    ''' </summary>
    Private mdtMinDate As Date = DateSerial(1957, 1, 1)
    Private mdtMaxDate As Date = DateSerial(9998, 12, 31)
    ''' <summary>
    ''' Currently selected date; the day view highlights it, and navigation keeps its day number
    ''' where the new month allows.
    ''' </summary>
    Private mdtSelectedDate As Date = Today.Date
    Private mintSelectedMonth As Integer = 1
    'To set the Month on Calender
    Private mintSelectedYear As Integer = Today.Year
    'To set the Year on Calender
    Private mstrWeekEnds As String = "1000000"
    'Weekend Margied as 1
    'Init codes
    Public Sub New()
        MyBase.New()
        mblnFormLoad = False

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The designer reports DesignTime here, so mblnRunTime is False there and the control
        ' stays an empty grid while being designed.
        If ComponentModel.LicenseManager.UsageMode = ComponentModel.LicenseUsageMode.Runtime Then
            mblnRunTime = True
        Else
            mblnRunTime = False
        End If
    End Sub
    ''' <summary>
    ''' Values run from finest to coarsest view, so adding 1 to mintDisplay moves from days to
    ''' months and from months to years.
    ''' </summary>
    Public Enum Display
        [Day] = 0
        [Month] = 1
        [Year] = 2
    End Enum
#Region "Private Methods "

    ''' <summary>
    ''' Central redraw: copies the current control size into the working width and height, then
    ''' rebuilds the grid for the view in mintDisplay. Every navigation step and range change ends
    ''' here.
    ''' </summary>
    Private Sub fillGrid()
        ' Set the calender's height and width
        With mobjCalender
            mintCalenderWidth = Me.Size.Width - 0
            mintCalenderHeight = Me.Size.Height - 0
            Select Case mintDisplay
                Case Display.Day

                    setDaysInGrid()
                Case Display.Month

                    setMonthsInGrid()
                Case Display.Year

                    setYearsInGrid()
            End Select
        End With
    End Sub

    ''' <summary>
    ''' After load, a click sends focus to cell (0,0), which lies in the hidden row and column.
    ''' </summary>
    Private Sub flxCalender_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles flxCalender.Click
        If Not mblnFormLoad Then Exit Sub
        flxCalender.Cell(0, 0).SetFocus()
    End Sub
    ''' <summary>
    ''' Decodes a click by the hit cell's row and column. In the month and year views row 1 holds
    ''' the arrows at columns 1 and 4 with the title between, rows 2 to 4 hold months or years and
    ''' row 5 the today line. In the day view row 1 holds the arrows at columns 1 and 7 with the
    ''' title between, rows 3 to 8 hold dates and row 9 the today line. Does nothing in the
    ''' designer, and shows any exception in a message box.
    ''' </summary>
    Public Sub flxCalender_MouseDown(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles flxCalender.MouseDown
        Dim oCell As FlexCell.Cell = Nothing
        Dim iRow As Integer = 0
        Dim iCol As Integer = 0
        Try
            If Not mblnRunTime Then Exit Sub
            ' HitTest returns Nothing when the point is not on a cell, and the click is then
            ' ignored.
            oCell = flxCalender.HitTest(e.X, e.Y)
            If oCell Is Nothing = False Then
                With flxCalender.Range(oCell.Row, oCell.Col, oCell.Row, oCell.Col)
                    iRow = .FirstRow
                    'row index of clicked cell range
                    iCol = .FirstCol

                    'column index of clicked cell range
                End With
            Else
                Exit Sub
            End If
            If mintDisplay > 0 Then
                ' Row 5 in these views is the today line; its tag is today as yyyyMMdd, which
                ' convertDate turns into the culture's short date so CDate can parse it, and the
                ' control then opens today's month in the day view.
                Select Case oCell.Row
                    Case 5
                        mintCurrrentYear = CDate(convertDate(flxCalender.Cell(iRow, iCol).Tag)).Year
                        mintCurrrentMonth = CDate(convertDate(flxCalender.Cell(iRow, iCol).Tag)).Month
                        mintDisplay = Display.Day
                        mdtSelectedDate = CDate(convertDate((flxCalender.Cell(iRow, iCol).Tag)))
                        fillGrid()
                        Exit Sub
                End Select
                Select Case oCell.Col
                    ' The case expression is a bitwise And of 1 with the Boolean iRow = 1, so it
                    ' evaluates to 1 on row 1 and to 0 on any other row; this branch therefore
                    ' handles the left arrow.
                    Case 1 And iRow = 1
                        If mintDisplay = Display.Month Then
                            ' The month view pages one year back only if that year is not before
                            ' MinDate's year.
                            If mintCurrrentYear - 1 >= mdtMinDate.Year Then
                                mintCurrrentYear = mintCurrrentYear - 1
                                fillGrid()
                            End If
                        ElseIf mintDisplay = Display.Year Then
                            ' The year view pages back twelve years but not past the minimum year.
                            ' Example: with a minimum of 1957 and a page starting at 1965, 1965 -
                            ' 12 = 1953 is too early, so the page starts at 1957 instead.
                            If mintCurrrentYear - 12 >= mdtMinDate.Year Then
                                mintCurrrentYear = mintCurrrentYear - 12
                            ElseIf mdtMinDate.Year < mintCurrrentYear Then
                                mintCurrrentYear = mdtMinDate.Year
                            End If
                            fillGrid()
                        End If
                    ' Same bitwise form as the left arrow: 4 on row 1 and 0 elsewhere, so this is
                    ' the right arrow in the four-column views.
                    Case 4 And iRow = 1
                        If mintDisplay = Display.Month Then
                            If mintCurrrentYear + 1 <= mdtMaxDate.Year Then
                                mintCurrrentYear = mintCurrrentYear + 1
                                fillGrid()
                            End If
                        ElseIf mintDisplay = Display.Year Then
                            ' Paging forward happens only if the whole twelve-year step stays
                            ' within MaxDate's year; otherwise the page stays where it is.
                            If mintCurrrentYear + 12 <= mdtMaxDate.Year Then
                                mintCurrrentYear = mintCurrrentYear + 12
                                fillGrid()
                            End If
                        End If
                    ' Any other cell: a month or year to open, or the title of the month view.
                    Case Else
                        With mobjCalender
                            If mintDisplay = Display.Month Then
                                If iRow > 1 Then
                                    ' Months before MinDate's month in the minimum year, or after
                                    ' MaxDate's month in the maximum year, are the grey cells and
                                    ' are not opened. And binds tighter than Or, so each year test
                                    ' pairs with its own month test.
                                    If mintCurrrentYear = mdtMinDate.Year And CInt(flxCalender.Cell(iRow, iCol).Tag) < mdtMinDate.Month Or mintCurrrentYear = mdtMaxDate.Year And CInt(flxCalender.Cell(iRow, iCol).Tag) > mdtMaxDate.Month Then
                                        Exit Sub
                                    End If
                                    ' The tag holds the month number 1 to 12; mdtSelectedDate is
                                    ' not changed here, and setDaysInGrid then moves the selection
                                    ' into the newly shown month.
                                    mintCurrrentMonth = CInt(flxCalender.Cell(iRow, iCol).Tag)
                                    mintDisplay = Display.Day
                                    fillGrid()
                                    Exit Sub
                                Else
                                    ' Row 1 outside the arrows is the year title; clicking it
                                    ' moves from the month view to the year view.
                                    mintDisplay += 1
                                    fillGrid()
                                    Exit Sub
                                End If
                            ElseIf mintDisplay = Display.Year And iRow > 1 Then
                                ' Years beyond MaxDate's year are the grey cells and are not
                                ' opened.
                                If CInt(flxCalender.Cell(iRow, iCol).Tag) > mdtMaxDate.Year Then
                                    Exit Sub
                                End If
                                ' The chosen year opens in the month view, keeping
                                ' mintCurrrentMonth.
                                mintCurrrentYear = CInt(flxCalender.Cell(iRow, iCol).Tag)
                                mintDisplay = Display.Month
                                fillGrid()
                                Exit Sub
                            End If
                        End With
                End Select
            Else
                ' Day view: only the title row is handled here; date rows and the today row are
                ' handled further down.
                If iRow = 1 Then
                    Select Case oCell.Col
                        Case 1
                            If mintDisplay = Display.Day Then
                                With mobjCalender
                                    ' Previous month, wrapping January back to December of the
                                    ' prior year.
                                    If mintCurrrentMonth = 1 Then
                                        mintCurrrentMonth = 12
                                        mintCurrrentYear = mintCurrrentYear - 1
                                    Else
                                        mintCurrrentMonth = mintCurrrentMonth - 1
                                    End If
                                    ' If the step left the allowed range it is undone, so the view
                                    ' stays on the same month and the grid is simply refilled.
                                    If (mintCurrrentYear = mdtMinDate.Year And mintCurrrentMonth < mdtMinDate.Month) Or (mintCurrrentYear < mdtMinDate.Year) Or (mintCurrrentYear = mdtMaxDate.Year And mintCurrrentMonth > mdtMaxDate.Month) Then
                                        If mintCurrrentMonth = 12 Then
                                            mintCurrrentMonth = 1
                                            mintCurrrentYear = mintCurrrentYear + 1
                                        Else
                                            mintCurrrentMonth = mintCurrrentMonth + 1
                                        End If
                                    End If
                                    ' The selected day is kept when the new month has it,
                                    ' otherwise set to that month's last day. Example: 31 March
                                    ' stepping back to a 28-day February selects 28 February.
                                    If DateTime.DaysInMonth(mintCurrrentYear, mintCurrrentMonth) >= mdtSelectedDate.Day Then
                                        mdtSelectedDate = DateSerial(mintCurrrentYear, mintCurrrentMonth, mdtSelectedDate.Day)
                                    Else
                                        mdtSelectedDate = DateSerial(mintCurrrentYear, mintCurrrentMonth, DateTime.DaysInMonth(mintCurrrentYear, mintCurrrentMonth))
                                    End If
                                    fillGrid()
                                End With
                            End If
                        Case 7
                            If mintDisplay = Display.Day Then
                                With mobjCalender
                                    ' Next month, wrapping December to January of the following
                                    ' year.
                                    If mintCurrrentMonth = 12 Then
                                        mintCurrrentMonth = 1
                                        mintCurrrentYear = mintCurrrentYear + 1
                                    Else
                                        mintCurrrentMonth = mintCurrrentMonth + 1
                                    End If
                                    ' A step past MaxDate's month or year is undone and the
                                    ' handler returns without redrawing.
                                    If mintCurrrentYear = mdtMinDate.Year And mintCurrrentMonth < mdtMinDate.Month Or mintCurrrentYear > mdtMaxDate.Year Or mintCurrrentYear = mdtMaxDate.Year And mintCurrrentMonth > mdtMaxDate.Month Or mintCurrrentYear > mdtMaxDate.Year Then
                                        If mintCurrrentMonth = 1 Then
                                            mintCurrrentMonth = 12
                                            mintCurrrentYear = mintCurrrentYear - 1
                                        Else
                                            mintCurrrentMonth = mintCurrrentMonth - 1
                                        End If
                                        Exit Sub
                                    End If
                                    ' When the new month is too short for the selected day, the
                                    ' selection becomes the 1st of the new month. Example: 31
                                    ' January stepping forward to February selects 1 February.
                                    If DateTime.DaysInMonth(mintCurrrentYear, mintCurrrentMonth) >= mdtSelectedDate.Day Then
                                        mdtSelectedDate = DateSerial(mintCurrrentYear, mintCurrrentMonth, mdtSelectedDate.Day)
                                    Else
                                        mdtSelectedDate = DateSerial(mintCurrrentYear, mintCurrrentMonth, 1)
                                    End If
                                    fillGrid()
                                End With
                            End If
                        Case Else
                            ' In the day view mintDisplay is 0, so the test passes and clicking
                            ' the title opens the month view.
                            If mintDisplay <= 2 Then
                                mintDisplay += 1
                                fillGrid()
                            End If
                    End Select
                End If
            End If
            ' Rows 3 to 8 are the date cells of the day view.
            If iRow > 2 And iRow < 9 Then
                ' Tags and both limits are yyyyMMdd strings, so this string comparison follows
                ' date order; dates outside the range are ignored.
                If flxCalender.Cell(iRow, iCol).Tag <= convertDate(CStr(mdtMaxDate), False) And flxCalender.Cell(iRow, iCol).Tag >= convertDate(CStr(mdtMinDate), False) Then
                    ' A grey day from the previous or next month opens that month with the clicked
                    ' day selected.
                    If CDate(convertDate(flxCalender.Cell(iRow, iCol).Tag)).Month <> mintCurrrentMonth Then
                        mintCurrrentMonth = CDate(convertDate(flxCalender.Cell(iRow, iCol).Tag)).Month
                        mintCurrrentYear = CDate(convertDate(flxCalender.Cell(iRow, iCol).Tag)).Year
                        mdtSelectedDate = CDate(convertDate(flxCalender.Cell(iRow, iCol).Tag))
                        fillGrid()
                    Else
                        With mobjCalender
                            If CDate(convertDate(oCell.Tag)).Month = mintCurrrentMonth Then
                                Dim introw As Integer
                                Dim inCol As Integer
                                ' Same month: the selection is repainted in place without
                                ' refilling. All date backgrounds are reset, and bold stays only
                                ' on today's cell when today's month is shown.
                                flxCalender.Range(3, 1, 8, 7).BackColor = Color.White
                                If mintCurrrentMonth = Today.Month And mintCurrrentYear = Today.Year Then
                                    For introw = 3 To 8
                                        For inCol = 1 To 7
                                            With flxCalender
                                                If .Cell(introw, inCol).Tag = convertDate(CStr(Today), False) Then
                                                    .Cell(introw, inCol).FontBold = True
                                                Else
                                                    .Cell(introw, inCol).FontBold = False
                                                End If
                                            End With
                                        Next inCol
                                    Next introw
                                Else
                                    flxCalender.Range(3, 1, 8, 7).FontBold = False
                                End If
                                ' Colour and bold go on the clicked cell after the reset above, so
                                ' the reset does not undo them.
                                oCell.BackColor = m_SelectDateColor
                                oCell.FontBold = True
                                mdtSelectedDate = CDate(convertDate(flxCalender.Cell(iRow, iCol).Tag))
                            End If
                        End With
                    End If
                End If
            ElseIf iRow = 9 Then
                ' Changing from one month (Current Month to Next or previous month )
                mintCurrrentMonth = CDate(convertDate(flxCalender.Cell(iRow, iCol).Tag)).Month
                ' Row 9 is the today line; its tag is today as yyyyMMdd, so this shows today's
                ' month with today selected.
                mintCurrrentYear = CDate(convertDate(flxCalender.Cell(iRow, iCol).Tag)).Year
                mdtSelectedDate = CDate(convertDate(flxCalender.Cell(iRow, iCol).Tag))
                fillGrid()
            End If
            oCell = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only at run time: loads the culture's date patterns first, because convertDate depends
    ''' on them, captures today, opens the day view on today's month and only then sets
    ''' mblnFormLoad, so earlier Resize events and setters do not fill the grid.
    ''' </summary>
    Private Sub Calender_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If mblnRunTime Then
            setLocalizationFormats()
            ' Today passes through yyyyMMdd and the culture's short date and back to a Date,
            ' keeping only the date part.
            mdtSystemDate = CDate(convertDate(convertDate(CStr(Today.Date), False)))
            mintDisplay = Display.Day
            mdtSelectedDate = Today.Date
            With mobjCalender
                mintCurrrentMonth = mdtSelectedDate.Month
                mintCurrrentYear = mdtSelectedDate.Year
                fillGrid()
                mblnFormLoad = True
            End With
        End If
    End Sub
    ''' <summary>
    ''' Refits the grid to the new size by rebuilding the current view.
    ''' </summary>
    Private Sub Calender_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Not mblnFormLoad Or Not mblnRunTime Then Exit Sub
        fillGrid()
    End Sub
    ''' <summary>
    ''' Lays out the day view for mintCurrrentMonth and mintCurrrentYear: title row with arrows,
    ''' weekday names, then 42 consecutive dates starting on the Sunday on or before the 1st. Each
    ''' date cell shows its day number and carries the date as yyyyMMdd in its Tag, which MouseDown
    ''' and the SelectionDateColor setter read back. It also picks the one cell to highlight and may
    ''' move mdtSelectedDate onto it.
    ''' </summary>
    Public Sub setDaysInGrid()
        ' Set once a cell has been highlighted, so at most one cell per fill gets the selection
        ' colour.
        Dim blnSelectedDFirstDate As Boolean = False
        ' the variable would track the early/late selection of date set
        Try
            Dim dtgivenDate As Date = DateSerial(mintCurrrentYear, mintCurrrentMonth, 1)
            ' Weekday of the 1st counted from 1 for Sunday to 7 for Saturday, which is also its
            ' grid column.
            Dim iDayofMonth As Integer = DateSerial(mintCurrrentYear, mintCurrrentMonth, 1).DayOfWeek + 1
            Dim dtFirstDateOfMonth As Date = dtgivenDate.AddMonths(-1)
            Dim iNumDayOfDaysPrevMonth As Integer = DateTime.DaysInMonth(dtFirstDateOfMonth.Year, dtFirstDateOfMonth.Month)
            ' First grid date, counted back into the previous month. Example: a month whose 1st is
            ' a Wednesday gives 4, and with a 31-day previous month the grid starts on the 31 - 2
            ' = 29th, so the 1st lands in column 4. When the 1st is a Sunday the day comes out one
            ' past the previous month's end, and DateSerial rolls it over to the 1st itself.
            Dim intDay As Integer = iNumDayOfDaysPrevMonth - (iDayofMonth - 2)
            dtFirstDateOfMonth = DateSerial(dtFirstDateOfMonth.Year, dtFirstDateOfMonth.Month, intDay)
            With flxCalender
                ' Drawing is suspended and the grid unlocked while it is rebuilt; the end of this
                ' method locks it again and resumes drawing.
                .AutoRedraw = False
                .Locked = False
                'set Initial Properties
                .BackColor1 = Color.White
                'bac color white
                .MultiSelect = False
                'multiselect false
                .AllowUserReorderColumn = False
                'no reorder in column
                .SelectionBorderColor = Color.White
                .AllowUserResizing = FlexCell.ResizeEnum.None
                'no resizing row and column
                .ScrollBars = FlexCell.ScrollBarsEnum.None
                'no scrollbars
                .Cols = conDayTotalColumns
                ' Ten rows and eight columns; index 0 of each is hidden, leaving seven visible
                ' columns.
                .Rows = conDayTotalRows
                'Clear all the cells in the grid
                .Range(1, 1, 9, 7).Locked = False
                .Range(1, 1, 9, 7).ClearAll()
                .Range(3, 1, 8, 7).BackColor = Color.White
                'make the first column and the row invisible
                .Column(0).Visible = False
                .Row(0).Visible = False
                'first Line Header
                .Cell(1, 2).Text = MonthName(mintCurrrentMonth) & ", " & mintCurrrentYear
                .Cell(1, 1).Text = "<"
                .Cell(1, 7).Text = ">"
                .Cell(1, 2).FontBold = True
                .Cell(1, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
                .Cell(1, 7).Alignment = FlexCell.AlignmentEnum.CenterCenter
                ' The title spans columns 2 to 6 between the arrow cells; MouseDown treats any
                ' row-1 column other than 1 and 7 as the title.
                .Range(1, 2, 1, 6).Merge()
                .Range(1, 2, 1, 6).Alignment = FlexCell.AlignmentEnum.CenterCenter
                .Range(1, 1, 1, 7).BackColor = m_HeadingBackColor
                .Range(1, 1, 1, 7).ForeColor = m_HeadingForeColor
                'second Line Week Name
                With Globalization.CultureInfo.CurrentCulture.DateTimeFormat
                    ' Weekday names come from the current culture in Sunday-first order, matching
                    ' how dates are placed by DayOfWeek.
                    flxCalender.Cell(2, 1).Text = .GetAbbreviatedDayName(DayOfWeek.Sunday)
                    flxCalender.Cell(2, 2).Text = .GetAbbreviatedDayName(DayOfWeek.Monday)
                    flxCalender.Cell(2, 3).Text = .GetAbbreviatedDayName(DayOfWeek.Tuesday)
                    flxCalender.Cell(2, 4).Text = .GetAbbreviatedDayName(DayOfWeek.Wednesday)
                    flxCalender.Cell(2, 5).Text = .GetAbbreviatedDayName(DayOfWeek.Thursday)
                    flxCalender.Cell(2, 6).Text = .GetAbbreviatedDayName(DayOfWeek.Friday)
                    flxCalender.Cell(2, 7).Text = .GetAbbreviatedDayName(DayOfWeek.Saturday)
                End With
                Dim intCo As Integer
                For intCo = 1 To 7
                    ' Character N of mstrWeekEnds marks column N as a weekend when it is 1; CDbl
                    ' raises an error on a non-numeric character, which the Catch below reports.
                    If CDbl(Mid(mstrWeekEnds, intCo, 1)) = 1 Then
                        .Cell(2, intCo).ForeColor = m_WeekendForeColor
                    Else
                        .Cell(2, intCo).ForeColor = Color.Black
                    End If
                    .Cell(2, intCo).BackColor = Color.White
                    .Cell(2, intCo).FontSize = 8
                    .Cell(2, intCo).Alignment = FlexCell.AlignmentEnum.CenterCenter
                    .Cell(2, intCo).Border(FlexCell.EdgeEnum.Bottom) = FlexCell.LineStyleEnum.Single
                Next intCo
                'Print days from 1 to 7 if is not current month
                Dim intRow As Integer
                Dim intCol As Integer
                For intRow = 3 To 8
                    'Code added for displaying days from 1 to 7 if it is not current month.
                    For intCol = 1 To 7
                        ' The text is the day number only; the full date is in the tag.
                        .Cell(intRow, intCol).Text = dtFirstDateOfMonth.Day
                        .Cell(intRow, intCol).Tag = convertDate(CStr(dtFirstDateOfMonth), False)
                        .Cell(intRow, intCol).Alignment = FlexCell.AlignmentEnum.CenterCenter
                        ' Bold marks today's cell when it falls in the shown month rather than in
                        ' a spillover week, and the selected date's cell.
                        If (convertDate(CStr(dtFirstDateOfMonth), False) = convertDate(CStr(mdtSystemDate), False) And mintCurrrentMonth = dtFirstDateOfMonth.Month) Or convertDate(CStr(dtFirstDateOfMonth), False) = convertDate(CStr(mdtSelectedDate), False) Then
                            .Cell(intRow, intCol).FontBold = True
                        Else
                            .Cell(intRow, intCol).FontBold = False
                        End If
                        .Cell(intRow, intCol).FontSize = 8
                        ' Days of the shown month are grey outside MinDate to MaxDate, otherwise
                        ' weekend colour or black; days spilling in from the adjacent months are
                        ' grey.
                        If (mintCurrrentMonth = Month(dtFirstDateOfMonth)) Then
                            If convertDate(CStr(dtFirstDateOfMonth), False) < convertDate(CStr(mdtMinDate), False) Or convertDate(CStr(dtFirstDateOfMonth), False) > convertDate(CStr(mdtMaxDate), False) Then
                                .Cell(intRow, intCol).ForeColor = Color.Gray
                            ElseIf CDbl(Mid(mstrWeekEnds, intCol, 1)) = 1 Then
                                .Cell(intRow, intCol).ForeColor = m_WeekendForeColor
                            Else
                                .Cell(intRow, intCol).ForeColor = Color.Black
                            End If
                        Else
                            .Cell(intRow, intCol).ForeColor = Color.Gray
                        End If
                        If blnSelectedDFirstDate = False Then
                            ' Selection rules, first match wins. When the shown month is shorter
                            ' than the selected day number, its last day is highlighted and
                            ' becomes the selection. Example: 31 May selected and April shown, so
                            ' 30 April is chosen.
                            If DateTime.DaysInMonth(mintCurrrentYear, mintCurrrentMonth) < mdtSelectedDate.Day Then
                                If mintCurrrentMonth = dtFirstDateOfMonth.Month And mintCurrrentYear = dtFirstDateOfMonth.Year _
                                And DateTime.DaysInMonth(mintCurrrentYear, mintCurrrentMonth) = dtFirstDateOfMonth.Day Then

                                    .Cell(intRow, intCol).BackColor = m_SelectDateColor
                                    .Cell(intRow, intCol).FontBold = True
                                    .Cell(intRow, intCol).Border(FlexCell.EdgeEnum.DiagonalUp Or FlexCell.EdgeEnum.DiagonalDown) = FlexCell.LineStyleEnum.None
                                    mdtSelectedDate = DateSerial(mintCurrrentYear, mintCurrrentMonth, DateTime.DaysInMonth(mintCurrrentYear, mintCurrrentMonth))
                                    blnSelectedDFirstDate = True
                                End If
                            ElseIf convertDate(CStr(dtFirstDateOfMonth), False) <= convertDate(CStr(mdtMinDate), False) And mdtSelectedDate.Day < mdtMaxDate.Day And dtFirstDateOfMonth.Month = mintCurrrentMonth And dtFirstDateOfMonth.Day = mdtSelectedDate.Day Then
                                ' A cell on or before MinDate whose day number matches the
                                ' selection makes MinDate the selection.
                                .Cell(intRow, intCol).BackColor = m_SelectDateColor
                                .Cell(intRow, intCol).FontBold = True
                                .Cell(intRow, intCol).Border(FlexCell.EdgeEnum.DiagonalUp Or FlexCell.EdgeEnum.DiagonalDown) = FlexCell.LineStyleEnum.None
                                mdtSelectedDate = mdtMinDate

                                blnSelectedDFirstDate = True
                            ElseIf convertDate(CStr(dtFirstDateOfMonth), False) >= convertDate(CStr(mdtMaxDate), False) And mdtSelectedDate.Day > mdtMaxDate.Day And dtFirstDateOfMonth.Month = mintCurrrentMonth And dtFirstDateOfMonth.Day = mdtSelectedDate.Day Then
                                .Cell(intRow, intCol).BackColor = m_SelectDateColor
                                .Cell(intRow, intCol).FontBold = True
                                .Cell(intRow, intCol).Border(FlexCell.EdgeEnum.DiagonalUp Or FlexCell.EdgeEnum.DiagonalDown) = FlexCell.LineStyleEnum.None
                                mdtSelectedDate = mdtMaxDate
                                blnSelectedDFirstDate = True
                            ElseIf dtFirstDateOfMonth.Day = mdtSelectedDate.Day And mintCurrrentMonth = dtFirstDateOfMonth.Month And mintCurrrentYear = dtFirstDateOfMonth.Year Then
                                .Cell(intRow, intCol).BackColor = m_SelectDateColor
                                .Cell(intRow, intCol).FontBold = True
                                .Cell(intRow, intCol).Border(FlexCell.EdgeEnum.DiagonalUp Or FlexCell.EdgeEnum.DiagonalDown) = FlexCell.LineStyleEnum.None
                                mdtSelectedDate = dtFirstDateOfMonth
                                blnSelectedDFirstDate = True
                            End If
                        End If
                        ' One day per cell, so the 42 cells run without gaps across month
                        ' boundaries.
                        dtFirstDateOfMonth = dtFirstDateOfMonth.AddDays(1)
                    Next intCol
                    .Row(intRow).Visible = True
                    'make the row to visible
                Next intRow
                'print row 3 onwards

                'If this condition is true then display current date in the last line
                If mblnShowTodayDate Then
                    ' Today line: shows the date captured at load and tags the cell with today as
                    ' yyyyMMdd for MouseDown's row 9 handler.
                    .Cell(9, 1).Text = "Today : " & mdtSystemDate
                    .Cell(9, 1).Tag = convertDate(CStr(DateTime.Today.Date), False)
                    .Cell(9, 1).ForeColor = Color.Black
                    .Cell(9, 1).FontBold = True
                    .Range(9, 1, 9, 7).Merge()
                    'Merging row 9 all columns
                    .Range(9, 1, 9, 7).Alignment = FlexCell.AlignmentEnum.CenterCenter
                Else
                    ' A hidden row 9 is left out of setGridHeightWidth's visible-row count, so the
                    ' remaining rows share its height.
                    .Row(9).Visible = False
                End If
                ' Sizing runs after row visibility is final, since it counts visible rows.
                setGridHeightWidth(flxCalender)
                .Locked = True
                .Refresh()
                .AutoRedraw = True
            End With
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Lays out the month view for mintCurrrentYear: a title row with the year and arrows, rows 2
    ''' to 4 with the twelve months as three-letter names and month numbers 1 to 12 in the tags, and
    ''' row 5 for the optional today line. Months outside the range in the boundary years are grey
    ''' and the shown month is highlighted.
    ''' </summary>
    Public Sub setMonthsInGrid()
        Dim inRow As Integer = 0
        Dim iCol As Integer = 0
        Dim intNo As Integer = 1
        With flxCalender
            .AutoRedraw = False
            .Locked = False
            'set Initial Properties
            .Cols = conMonYearTotalColumn
            'set last value
            .Rows = conMonYearTotalRow + 1
            'set last value
            .BackColor1 = Color.White
            'bac color white
            .SelectionBorderColor = Color.White
            'no resizing row and column
            .MultiSelect = False
            'multiselect false
            .ScrollBars = FlexCell.ScrollBarsEnum.None
            'no scrollbars
            'Clear all the cells in the grid
            .Range(1, 1, 5, 4).Locked = False
            .Range(1, 1, 4, 4).ClearAll()
            'make the first column and the row invisible
            .Column(0).Visible = False
            .Row(0).Visible = False
            'first Line Header
            .Cell(1, 2).Text = mintCurrrentYear
            .Cell(1, 2).Tag = mintCurrrentYear
            .Cell(1, 1).Text = "<"
            .Cell(1, 4).Text = ">"
            .Cell(1, 2).FontBold = True
            .Cell(1, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
            .Cell(1, 4).Alignment = FlexCell.AlignmentEnum.CenterCenter
            .Range(1, 2, 1, 3).Merge()
            'merge 1 Row 2 to 3 Column
            .Range(1, 2, 1, 3).Alignment = FlexCell.AlignmentEnum.CenterCenter
            .Range(1, 1, 1, 4).BackColor = m_HeadingBackColor
            .Range(1, 1, 1, 4).ForeColor = m_HeadingForeColor
            ' intNo runs 1 to 12 across three rows of four, so month N sits at row 2 + (N - 1) \ 4
            ' and column 1 + (N - 1) Mod 4; for example 6 is at row 3, column 2.
            For inRow = 2 To 4
                For iCol = 1 To 4
                    ' Names longer than three characters are cut to their first three; shorter
                    ' ones are shown whole.
                    If MonthName(intNo).Length > 3 Then
                        .Cell(inRow, iCol).Text = MonthName(intNo).Substring(0, 3)
                    Else
                        .Cell(inRow, iCol).Text = MonthName(intNo)
                    End If
                    .Cell(inRow, iCol).Tag = intNo
                    .Cell(inRow, iCol).Alignment = FlexCell.AlignmentEnum.CenterCenter
                    .Cell(inRow, iCol).FontSize = 8
                    ' And binds tighter than Or: grey for months before MinDate's month in its
                    ' year, or after MaxDate's month in its year.
                    If (mintCurrrentYear = mdtMinDate.Year And intNo < mdtMinDate.Month Or mintCurrrentYear = mdtMaxDate.Year And intNo > mdtMaxDate.Month) Then
                        .Cell(inRow, iCol).ForeColor = Color.Gray
                    Else
                        .Cell(inRow, iCol).ForeColor = Color.Black
                    End If
                    If mintCurrrentMonth = intNo Then
                        .Cell(inRow, iCol).BackColor = m_SelectDateColor
                    End If
                    intNo += 1
                Next iCol
                'make the row to visible
                .Row(inRow).Visible = True
            Next inRow
            'If this condition is true then display current date in the last line
            If mblnShowTodayDate Then
                .Cell(5, 1).Text = "Today : " & mdtSystemDate
                ' The tag is today as yyyyMMdd, read by the row 5 handler in MouseDown.
                .Cell(5, 1).Tag = convertDate(CStr(mdtSystemDate), False)
                .Cell(5, 1).ForeColor = Color.Black
                .Cell(5, 1).FontBold = True
                .Range(5, 1, 5, 4).Merge()
                .Range(5, 1, 5, 4).Alignment = FlexCell.AlignmentEnum.CenterCenter
            Else
                .Row(5).Visible = False
            End If
            setGridHeightWidth(flxCalender)
            .Locked = True
            .Refresh()
            .AutoRedraw = True
        End With
        ' The selection moves to the shown year and keeps its month and day. AddYears turns 29
        ' February into the 28th in a common year.
        mdtSelectedDate = mdtSelectedDate.AddYears(mintCurrrentYear - mdtSelectedDate.Year)
    End Sub
    ''' <summary>
    ''' Lays out the year view as a page of twelve consecutive years starting at mintCurrrentYear,
    ''' four to a row in rows 2 to 4, each year also in its cell's tag. The title shows the page's
    ''' first and last year. Years past MaxDate's year are grey, and the highlighted cell is the
    ''' first one, since it holds mintCurrrentYear.
    ''' </summary>
    Public Sub setYearsInGrid()
        Dim iRow As Integer = 0
        Dim iCol As Integer = 0
        With flxCalender
            .AutoRedraw = False
            .Locked = False
            'set Initial Properties
            .Cols = conMonYearTotalColumn
            ' Six rows by five columns, the same shape as the month view.
            .Rows = conMonYearTotalRow + 1
            .BackColor1 = Color.White
            'bac color white
            .SelectionBorderColor = Color.White
            'no resizing row and column
            .MultiSelect = False
            'multiselect false
            .ScrollBars = FlexCell.ScrollBarsEnum.None
            'Clear all the cells in the grid
            .Range(1, 1, flxCalender.Rows - 1, flxCalender.Cols - 1).Locked = False
            ' Rows - 1 and Cols - 1 are 5 and 4 here, so the whole visible area including the
            ' today line is cleared.
            .Range(1, 1, flxCalender.Rows - 1, flxCalender.Cols - 1).ClearAll()
            'make the first column and the row invisible
            .Column(0).Visible = False
            .Row(0).Visible = False
            ' intEndYear is the last year that can be opened; later years on the page are drawn
            ' grey.
            Dim intBeginYear As Integer = mintCurrrentYear
            Dim intEndYear As Integer = mdtMaxDate.Year
            ' Rows - 2 is 4, so rows 2 to 4 hold the years and row 5 stays for the today line.
            For iRow = 2 To flxCalender.Rows - 2
                For iCol = 1 To flxCalender.Cols - 1
                    .Cell(iRow, iCol).Text = intBeginYear
                    .Cell(iRow, iCol).Tag = intBeginYear
                    .Cell(iRow, iCol).Alignment = FlexCell.AlignmentEnum.CenterCenter
                    .Cell(iRow, iCol).FontSize = 8
                    If intBeginYear <= intEndYear Then
                        .Cell(iRow, iCol).ForeColor = Color.Black
                    Else
                        .Cell(iRow, iCol).ForeColor = Color.Gray
                    End If
                    If mintCurrrentYear = intBeginYear Then
                        .Cell(iRow, iCol).BackColor = m_SelectDateColor
                    End If
                    intBeginYear += 1
                Next iCol
                'make the row to visible
                .Row(iRow).Visible = True
            Next iRow
            ' After the loops intBeginYear is one past the last year shown. Example: a page
            ' starting at 2020 ends at 2031, giving the title 2020 - 2031.
            .Cell(1, 2).Text = mintCurrrentYear & " - " & CStr(intBeginYear - 1)
            .Cell(1, 2).Tag = mintCurrrentYear
            .Cell(1, 1).Text = "<"
            .Cell(1, 4).Text = ">"
            .Cell(1, 2).FontBold = True
            .Cell(1, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
            .Cell(1, 4).Alignment = FlexCell.AlignmentEnum.CenterCenter
            .Range(1, 2, 1, 3).Merge()
            'merge 1 Row 2 to 3 Column
            .Range(1, 2, 1, 3).Alignment = FlexCell.AlignmentEnum.CenterCenter
            .Range(1, 1, 1, 4).BackColor = m_HeadingBackColor
            .Range(1, 1, 1, 4).ForeColor = m_HeadingForeColor
            'If this condition is true then display current date in the last line
            If mblnShowTodayDate Then
                .Cell(5, 1).Text = "Today : " & mdtSystemDate
                .Cell(5, 1).Tag = convertDate(CStr(mdtSystemDate), False)
                .Cell(5, 1).ForeColor = Color.Black
                .Cell(5, 1).FontBold = True
                .Range(5, 1, 5, 4).Merge()
                .Range(5, 1, 5, 4).Alignment = FlexCell.AlignmentEnum.CenterCenter
            Else
                .Row(5).Visible = False
            End If
            setGridHeightWidth(flxCalender)
            .Locked = True
            .Refresh()
            .AutoRedraw = True
        End With
    End Sub
    ''' <summary>
    ''' Shares the control's width among visible columns and its height among visible rows. Each
    ''' column but the last gets width / 7 in the day view or width / 4 otherwise, rounded by CInt,
    ''' and the last takes what remains; rows work the same way using the count of visible rows.
    ''' Example: width 200 in the day view gives CInt(28.57) = 29 for columns 1 to 6 and 200 - 174 =
    ''' 26 for column 7. Both branches of the ShowTodayDate test compute the same layout.
    ''' </summary>
    Private Sub setGridHeightWidth(ByVal flxCalender As FlexCell.Grid)
        'Dimension the iWidth as integer 
        Dim iWidthP As Integer = 0
        'Dimension the iHeightP as Integer
        Dim iHeightP As Integer = 0
        'Dimension the Visible Row count variable as integer 
        Dim iNumVisibleRows As Integer = 0
        Dim iNRows As Integer
        Dim iNCols As Integer
        Dim iNRow As Integer
        Dim iNCol As Integer
        If mblnShowTodayDate = True Then
            ' Hidden row 0, and the today row when it is hidden, are left out of the count.
            For iNRows = 0 To flxCalender.Rows - 1
                'Check for each Row and if the Row is Visible, Increment iNumVisibleRows by 1
                If flxCalender.Row(iNRows).Visible = True Then
                    iNumVisibleRows += 1
                End If
            Next iNRows
            If mintDisplay = Display.Day Then
                ' The day view has seven visible columns and the other views four.
                iWidthP = CInt(mintCalenderWidth / 7)
            Else
                iWidthP = CInt(mintCalenderWidth / 4)
            End If
            iHeightP = CInt(mintCalenderHeight / iNumVisibleRows)
            For iNCols = 1 To flxCalender.Cols - 1
                If iNCols = flxCalender.Cols - 1 Then
                    flxCalender.Column(iNCols).Width = CShort(mintCalenderWidth)
                Else
                    flxCalender.Column(iNCols).Width = CShort(iWidthP)
                    mintCalenderWidth -= iWidthP
                End If
            Next iNCols
            ' Heights go to rows 1 up to the visible count, which relies on the visible rows being
            ' exactly those from row 1 upward, as each fill method leaves them.
            For iNRow = 1 To iNumVisibleRows
                If iNRow = iNumVisibleRows Then
                    flxCalender.Row(iNRow).Height = CShort(mintCalenderHeight)
                Else
                    flxCalender.Row(iNRow).Height = CShort(iHeightP)
                    mintCalenderHeight -= iHeightP
                End If
            Next iNRow
        Else
            For iNRows = 0 To flxCalender.Rows - 1
                'Check for each Row and if the Row is Visible, Increment iNumVisibleRows by 1
                If flxCalender.Row(iNRows).Visible = True Then
                    iNumVisibleRows += 1
                End If
            Next iNRows
            'Set Row height and Column Widths
            If mintDisplay = Display.Day Then
                iWidthP = CInt(mintCalenderWidth / 7)
            Else
                iWidthP = CInt(mintCalenderWidth / 4)
            End If
            iHeightP = CInt(mintCalenderHeight / iNumVisibleRows)
            For iNCol = 1 To flxCalender.Cols - 1
                If iNCol = flxCalender.Cols - 1 Then
                    flxCalender.Column(iNCol).Width = CShort(mintCalenderWidth)
                Else
                    flxCalender.Column(iNCol).Width = CShort(iWidthP)
                    mintCalenderWidth -= iWidthP
                End If
            Next iNCol
            For iNRow = 1 To iNumVisibleRows
                If iNRow = iNumVisibleRows Then
                    flxCalender.Row(iNRow).Height = CShort(mintCalenderHeight)
                Else
                    flxCalender.Row(iNRow).Height = CShort(iHeightP)
                    mintCalenderHeight -= iHeightP
                End If
            Next iNRow
        End If
    End Sub
#End Region
#Region "Public Methods"
    ''' <summary>
    ''' Converts between two date text forms. With isDBFormat True (the default) strSource must be
    ''' yyyyMMdd: characters 1-4, 5-6 and 7-8 give year, month and day, and the result is that date
    ''' in the culture's short pattern. With isDBFormat False strSource is parsed by CDate in the
    ''' current culture and returned as yyyyMMdd. An empty string returns an empty string. Example:
    ''' 20240315 with pattern dd/MM/yyyy gives 15/03/2024.
    ''' </summary>
    Public Function convertDate(ByVal strSource As String, Optional ByVal isDBFormat As Boolean = True, Optional ByVal is4DigitYear As Boolean = True, Optional ByVal isShowYear As Boolean = True) As String
        Dim strResult As String = ""
        Dim strDateResult As String
        If strSource = "" Then
            Return ""
        End If
        If isDBFormat Then
            strResult = Format(DateSerial(CInt(Mid(strSource, 1, 4)), CInt(Mid(strSource, 5, 2)), CInt(Mid(strSource, 7, 2))), mstrDateFormat)
            'increasing width of date field by 5 to counter for the year in the end
            If isShowYear = False Then
                ' Drops the last five characters, which are the separator and a four-digit year
                ' when the pattern ends with the year. Example: 15/03/2024 becomes 15/03.
                strDateResult = Mid(strResult, 1, strResult.Length - 5)
            Else
                If is4DigitYear = False Then
                    Dim sArray() As String
                    sArray = Split(strResult, mstrDateSeparator)
                    ' The third separator-delimited part is taken as the year; if it already has
                    ' two digits the text is kept, otherwise the last four characters are replaced
                    ' by their last two. Example: 15/03/2024 becomes 15/03/24.
                    If sArray(2).Length = 2 Then
                        strDateResult = strResult
                    Else
                        strDateResult = strResult.Substring(0, strResult.Length - 4) & strResult.Substring(strResult.Length - 2)
                    End If
                Else
                    strDateResult = strResult
                End If
            End If
        Else
            ' yyyyMMdd is zero-padded and year-first, so these strings sort in date order; the
            ' range checks throughout compare them as strings.
            strDateResult = Format(CDate(strSource), "yyyyMMdd")
        End If
        Return strDateResult
    End Function
    ''' <summary>
    ''' Must run before convertDate is called with isDBFormat True, because that branch formats with
    ''' the short date pattern read here; Calender_Load calls it first.
    ''' </summary>
    Public Sub setLocalizationFormats()
        Dim dtFormats As System.Globalization.DateTimeFormatInfo = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat
        Dim intCount As Integer = 0
        mstrDateFormat = dtFormats.ShortDatePattern
        mstrTimeFormat = dtFormats.ShortTimePattern
        mstrDateSeparator = dtFormats.DateSeparator
    End Sub
#End Region
#Region "Controls"
    'The control is embedding a single Element (FlexCell.Grid) which will display the calender
    'Desc:- Implemented Properties of Grid 
    '       which are exposed by the Calender.
    Public Property SelectionDateColor() As System.Drawing.Color
        Get
            Return m_SelectDateColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Repaints the selected day's cell in place instead of refilling the grid. The month
            ' and year views have no day cells; their next fill uses the new colour.
            m_SelectDateColor = Value
            If mblnFormLoad And mintDisplay = Display.Day Then
                '- First step set Selected day color
                Dim strSysDate As String = convertDate(mdtSelectedDate, False, , )
                For iRow As Integer = 3 To 8
                    For iColumn As Integer = 1 To 7
                        If flxCalender.Cell(iRow, iColumn).Tag = strSysDate Then
                            flxCalender.Cell(iRow, iColumn).BackColor = m_SelectDateColor
                            ' Exit For leaves only the column loop and the row loop carries on;
                            ' the 42 cells hold distinct dates, so at most one matches.
                            Exit For
                        End If
                    Next iColumn
                Next iRow
            End If
        End Set
    End Property
    Public Property HeadingBackColor() As System.Drawing.Color
        Get
            Return m_HeadingBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_HeadingBackColor = Value
            'first Line back color
            If mblnFormLoad Then
                ' Cols - 1 is the last visible column in every view (7 in the day view, 4 in the
                ' others), so the whole title row is recoloured.
                flxCalender.Range(1, 1, 1, flxCalender.Cols - 1).BackColor = m_HeadingBackColor
                flxCalender.Refresh()
            End If
        End Set
    End Property
    Public Property HeadingForeColor() As System.Drawing.Color
        Get
            Return m_HeadingForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_HeadingForeColor = Value
            'first Line fore color
            If mblnFormLoad Then
                flxCalender.Range(1, 1, 1, flxCalender.Cols - 1).ForeColor = m_HeadingForeColor
                flxCalender.Refresh()
            End If
        End Set
    End Property
    Public Property WeekendsForeColor() As System.Drawing.Color
        Get
            Return m_WeekendForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Only stored; weekday names and dates take it up at the next fill.
            m_WeekendForeColor = Value
        End Set
    End Property
    Public Property ShowTodayDate() As Boolean
        Get
            Return mblnShowTodayDate
        End Get
        Set(ByVal Value As Boolean)
            ' Only stored; the today line appears or disappears at the next fill, such as on
            ' resize or navigation.
            mblnShowTodayDate = Value
        End Set
    End Property
    Public Property MinDate() As Date
        Get
            Return mdtMinDate
        End Get
        Set(ByVal Value As Date)
            mdtMinDate = Value
            ' Both branches act alike: if the new minimum is after the maximum, the maximum is
            ' moved up to it. The comparison uses yyyyMMdd strings.
            If Not mblnRunTime Then
                ' Check if the Min year is greater than max year
                If convertDate(CStr(mdtMinDate), False, , ) > convertDate(CStr(mdtMaxDate), False, , ) Then
                    ' Setting Maxdate to mindate if mindate is greater
                    mdtMaxDate = mdtMinDate
                End If
            Else
                ' We are checking this when runtime and if mindate is > maxdate then set to maxdate to mindate
                If convertDate(CStr(mdtMinDate), False, , ) > convertDate(CStr(mdtMaxDate), False, , ) Then
                    ' Setting Maxdate to mindate if mindate is greater
                    mdtMaxDate = mdtMinDate
                End If
            End If
            If mblnFormLoad Then 'to avoid error
                ' After load, a selection earlier than the new minimum is moved to it and the grid
                ' is refilled on that month; otherwise the grid is not redrawn, so grey cells keep
                ' the old range until the next fill.
                If convertDate(CStr(mdtSelectedDate), False, , ) < convertDate(CStr(mdtMinDate), False, , ) Then 'to check previous selected date is greater than minimum date condition
                    mdtSelectedDate = mdtMinDate
                    ' Setting Selected date to mindate if mindate is greater
                    mintCurrrentYear = mdtSelectedDate.Year
                    mintCurrrentMonth = mdtSelectedDate.Month
                    fillGrid()
                End If
            End If
        End Set
    End Property
    Public Property MaxDate() As Date
        Get
            Return mdtMaxDate
        End Get
        Set(ByVal Value As Date)
            ' If the new maximum is before the minimum, the minimum is moved down to it, in either
            ' mode.
            mdtMaxDate = Value
            If Not mblnRunTime Then
                If convertDate(CStr(mdtMinDate), False, , ) > convertDate(CStr(mdtMaxDate), False, , ) Then
                    ' Setting Mindate to maxdate if mindate is greater
                    mdtMinDate = mdtMaxDate
                End If
            Else
                If convertDate(CStr(mdtMinDate), False, , ) > convertDate(CStr(mdtMaxDate), False, , ) Then
                    ' Setting Mindate to maxdate if mindate is greater
                    mdtMinDate = mdtMaxDate
                End If
            End If
            'to avoid error
            If mblnFormLoad Then
                ' to check previous selected date is greater than maximum date condition
                If convertDate(CStr(mdtSelectedDate), False, , ) > convertDate(CStr(mdtMaxDate), False, , ) Then
                    ' A selection later than the new maximum is moved to it and the view jumps to
                    ' its month.
                    mdtSelectedDate = mdtMaxDate
                    ' Setting Selected date to maxdate if it is greater
                    mintCurrrentYear = mdtSelectedDate.Year
                    mintCurrrentMonth = mdtSelectedDate.Month
                    fillGrid()
                End If
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public Property Value() As Date
        Get
            Return mdtSelectedDate
        End Get
        Set(ByVal Value As Date)
            mdtSelectedDate = Value
            ' A date outside the range in either direction falls back to MinDate, not to the
            ' nearer limit. Example: with range 2020-01-01 to 2020-12-31, setting 2021-06-01 gives
            ' 2020-01-01.
            If mdtMaxDate.Date < mdtSelectedDate.Date Or mdtMinDate.Date > mdtSelectedDate.Date Then
                mdtSelectedDate = mdtMinDate.Date
            End If
            ' Before load only the field is set, and Calender_Load then replaces it with today.
            If mblnFormLoad Then
                mintCurrrentYear = mdtSelectedDate.Year
                mintCurrrentMonth = mdtSelectedDate.Month
                fillGrid()
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public Property CurrentMonth() As Integer
        Get
            Return mintSelectedMonth
        End Get
        Set(ByVal Value As Integer)
            ' Clamped to 1 to 12.
            mintSelectedMonth = Value
            If mintSelectedMonth < 1 Then
                mintSelectedMonth = 1
                'Setting month to 1 if it is less than 1
            ElseIf mintSelectedMonth > 12 Then
                mintSelectedMonth = 12
                ' Setting month to 12 if it is greater than 12
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public Property CurrentYear() As Integer
        Get
            Return mintSelectedYear
        End Get
        Set(ByVal Value As Integer)
            mintSelectedYear = Value
            ' Years before the current year are raised to it, and years past 9998 are lowered to
            ' 9998.
            If mintSelectedYear < Today.Year Then
                mintSelectedYear = Today.Year
                ' Setting year to the current year if the selected year is earlier
            ElseIf mintSelectedYear > 9998 Then
                mintSelectedYear = 9998
                ' Setting year to 9998 if the selected year is greater
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public Property StringMinDate() As String
        Get
            Return convertDate(CStr(mdtMinDate), False)
        End Get
        Set(ByVal Value As String)
            ' Value is yyyyMMdd; an empty string leaves the minimum unchanged.
            If Value = "" Then Exit Property
            ' convertDate returns the culture's short date text, which the assignment converts
            ' back to a Date.
            mdtMinDate = convertDate(Value)
            ' At design time an early maximum is pulled up to the new minimum; at run time the new
            ' minimum is instead lowered to MaxDate, so the existing maximum wins.
            If Not mblnRunTime Then
                If mdtMinDate.Date > mdtMaxDate.Date Then
                    ' Setting Maxdate to mindate if mindate is greater
                    mdtMaxDate = mdtMinDate
                End If
            Else
                If mdtMinDate.Date > mdtMaxDate.Date Then
                    ' Setting Mindate to maxdate if mindate is greater
                    mdtMinDate = mdtMaxDate
                End If
            End If
            'to avoid error
            If mblnFormLoad Then
                'to check previous selected date is greater than minimum date condition
                If convertDate(CStr(mdtSelectedDate), False, , ) < convertDate(CStr(mdtMinDate), False, , ) Then
                    mdtSelectedDate = mdtMinDate
                    ' Setting Selected date to mindate if mindate is greater
                    mintCurrrentYear = mdtSelectedDate.Year
                    mintCurrrentMonth = mdtSelectedDate.Month
                    fillGrid()
                End If
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public Property StringMaxDate() As String
        Get
            Return convertDate(CStr(mdtMaxDate), False)
        End Get
        Set(ByVal Value As String)
            If Value = "" Then Exit Property
            ' Same yyyyMMdd parsing as StringMinDate; an empty string leaves the maximum
            ' unchanged.
            mdtMaxDate = convertDate(Value)
            ' In both modes a maximum earlier than MinDate is raised to MinDate.
            If Not mblnRunTime Then
                If mdtMinDate.Date > mdtMaxDate.Date Then
                    ' Setting Maxdate to mindate if mindate is greater
                    mdtMaxDate = mdtMinDate
                End If
            Else
                If mdtMinDate.Date > mdtMaxDate.Date Then
                    ' Setting Maxdate to mindate if mindate is greater
                    mdtMaxDate = mdtMinDate
                End If
            End If
            'to avoid error
            If mblnFormLoad Then
                'to check previous selected date is greater than maximum date condition

                If convertDate(CStr(mdtSelectedDate), False, , ) > convertDate(CStr(mdtMaxDate), False, , ) Then
                    mdtSelectedDate = mdtMaxDate
                    ' Setting Selected date to maxdate if it is greater
                    mintCurrrentYear = mdtSelectedDate.Year
                    mintCurrrentMonth = mdtSelectedDate.Month
                    fillGrid()
                End If
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public Property StringValue() As String
        Get
            Return convertDate(CStr(mdtSelectedDate), False)
        End Get
        Set(ByVal Value As String)
            If Value = "" Then Exit Property
            ' Parsed from yyyyMMdd through convertDate and the implicit conversion to Date.
            mdtSelectedDate = convertDate(Value)
            ' Out-of-range dates fall back to MinDate, as in the Value setter.
            If mdtMaxDate.Date < mdtSelectedDate.Date Or mdtMinDate.Date > mdtSelectedDate.Date Then
                mdtSelectedDate = mdtMinDate.Date
                ' Setting selected date to min date
            End If
            If mblnFormLoad Then
                mintCurrrentYear = mdtSelectedDate.Year
                mintCurrrentMonth = mdtSelectedDate.Month
                fillGrid()
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public Property WeekEnds() As String
        Get
            Return mstrWeekEnds
        End Get
        Set(ByVal Value As String)
            ' Nothing keeps the current days. Shorter strings are padded with "0" to seven characters,
            ' and only the first seven are read. Example: "01" becomes "0100000", marking Monday
            ' only.
            If Value Is Nothing Then Exit Property
            mstrWeekEnds = Value
            Dim intCount As Integer
            If mstrWeekEnds.Length < 7 Then
                For intCount = 0 To 7 - mstrWeekEnds.Length - 1
                    mstrWeekEnds = mstrWeekEnds & "0"
                Next intCount
            End If
            If mblnFormLoad Then
                'display the grid only once the load event is triggered
                fillGrid()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Values match the day view's column numbers, Sunday in column 1 through Saturday in column 7.
    ''' </summary>
    Public Enum enumColumnHeader
        'Heading Column Names
        'Not applicable for months and years
        Sunday = 1
        Monday = 2
        Tuesday = 3
        Wednesday = 4
        Thursday = 5
        Friday = 6
        Saturday = 7
    End Enum
    ''' <summary>
    ''' Values match the day view's row numbers: 1 the title, 2 the weekday names, 3 the first row
    ''' of dates.
    ''' </summary>
    Public Enum enumRowDisplay
        'Row1 is for display first row (month, year )
        Header = 1
        WeekName = 2
        'Row2 is for display week names.
        Day = 3
        'Row3 onwards is used to display dates from 1 to end of month
    End Enum
    ''' <summary>
    ''' PrevButton is 0 and NextButton is 1 by implicit numbering.
    ''' </summary>
    Public Enum ButtonStyles
        PrevButton
        NextButton
    End Enum
#End Region
End Class
