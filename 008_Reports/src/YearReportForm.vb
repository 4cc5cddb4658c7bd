' Shows a year-at-a-glance report in an embedded report viewer: a grid with one row per day of the
' month and one column per month, plus a day-total column and month totals. Loading the form fills
' the year list and then takes the same path as the Show button. That path reloads the report
' template, writes header text through LoadHeaderFields, and then builds the grid in
' FillDailyTotals from database queries. LoadHeaderFields must run first because it sets
' baseTotal, and every daily figure FillDailyTotals derives depends on it. The report document is
' replaced on each show and released when the form closes.
Imports ComponentFactory.Krypton.Toolkit
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms


Public Class YearReportForm
    Inherits KryptonForm
    ''' <summary>
    ''' Prefix for every error message this form passes to AppState.HandleError, so errors can be
    ''' traced back to the handler that caught them.
    ''' </summary>
    Dim moduleName As String = Resources2.StringTable.GetString2(381680)
    ''' <summary>
    ''' Year chosen in cboYear. It is read again on each show and feeds the date keys and
    ''' DaysInMonth checks in FillDailyTotals.
    ''' </summary>
    Dim selectedYear As Integer
    ''' <summary>
    ''' Set by LoadHeaderFields and used as the base from which each day's derived figure is
    ''' subtracted. If the header query fails, it keeps its previous value, which is 0 on the first
    ''' show.
    ''' </summary>
    Dim baseTotal As Integer
    ''' <summary>
    ''' Rebuilt on every show. The previous instance is detached, closed and disposed first, and the
    ''' last one is disposed in FormClosed.
    ''' </summary>
    Dim report As ReportDocument
    Dim reportViewer As New CrystalReportViewer
    ''' <summary>
    ''' Dataset bound to the report. A new, empty instance is created on each show before
    ''' FillDailyTotals populates it.
    ''' </summary>
    Dim yearData As ReportDataSet30
    Dim reportController As ReportController
    ''' <summary>
    ''' Releases the report objects when the form closes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub YearReportForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The report is closed before it is disposed so the engine releases the loaded template.
        ' The references are then cleared so nothing holds the document after the form is gone.
        reportController = Nothing
        yearData = Nothing
        If report IsNot Nothing Then
            report.Close()
            report.Dispose()
        End If
        report = Nothing
        reportViewer = Nothing
    End Sub

    ''' <summary>
    ''' Form load event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub YearReportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Reuses the icon of the application's TapeChartForm so this window matches it.
            Icon = CType(My.Forms.TapeChartForm, System.Windows.Forms.Form).Icon
            AllowFormChrome = AppState.AllowFormChrome
            Text = AppState.AppName & Resources2.StringTable.GetString2(381968)
            'Actual component initialization
            reportController = New ReportController
            ' Fills the year combo. The next line parses its text with CType, so an empty or
            ' non-numeric selection throws and ends up in the Catch below without any report being
            ' shown.
            reportController.FillReportObject(cboYear)
            selectedYear = CType(cboYear.Text, Integer)
            ' Calls the Show handler directly, so the report for the default year appears as soon
            ' as the form opens.
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(381972), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows report data
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim reportPath As String = ""
        Try
            ' A fresh dataset per show means no rows from a previously displayed year survive.
            yearData = New ReportDataSet30
            reportPath = AppState.LicenseKey & Resources2.StringTable.GetString2(381976)
            ' The viewer's source is cleared before the old document is closed and disposed, so
            ' the viewer never points at a disposed report.
            If report IsNot Nothing Then
                reportViewer.ReportSource = Nothing
                report.Close()
                report.Dispose()
            End If
            report = New ReportDocument
            report.Load(reportPath)
            ' Re-read here because the user may have picked a different year since the form
            ' loaded.
            selectedYear = cboYear.Text

            'Load data
            LoadHeaderFields()

            'Set static text fields
            reportController.FindTextObject(Resources2.StringTable.GetString2(381980), report).Text = selectedYear
            reportController.FindTextObject(Resources2.StringTable.GetString2(381984), report).Text = AppState.DisabledMessage

            'Fill data
            FillDailyTotals()
            'Display report
            With reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            ' Binding happens after all text objects and rows are prepared, so the viewer renders
            ' the completed report.
            Controls.Add(reportViewer)
            report.SetDataSource(yearData)
            reportViewer.ReportSource = report

            ' Only when the ShowParameters setting is on does the controller receive the report's
            ' name, date and kind and replace the viewer's toolbar buttons. Otherwise the viewer
            ' keeps its default toolbar.
            If AppSettings.ShowParameters Then
                With reportController
                    .ReportName = Resources2.StringTable.GetString2(381988) & AppState.AppName & Resources2.StringTable.GetString2(381992)
                    .ReportDate = cboYear.Text
                    .ReportKind = 3
                    .ReportDocument = report
                    .ReplaceToolbarButtons(reportViewer)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(381996), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Retrieves form data from the database
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadHeaderFields()

        'Get data remotely
        Try
            ' Val returns 0 for an empty or non-numeric result, and it reads only a leading
            ' number, so a reply like "12abc" gives 12.
            baseTotal = Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(381684)))
            'Get field values and set 
            With reportController
                .FindTextObject(Resources2.StringTable.GetString2(381688), report).Text = AppState.HeaderText1
                .FindTextObject(Resources2.StringTable.GetString2(381692), report).Text = AppState.AddressLine1
                .FindTextObject(Resources2.StringTable.GetString2(381696), report).Text = AppState.ContactInfo
                .FindTextObject(Resources2.StringTable.GetString2(381700), report).Text = AppState.CurrentModule
                .FindTextObject(Resources2.StringTable.GetString2(381704), report).Text = AppState.AppName & Resources2.StringTable.GetString2(381708) & AppState.AppName & Resources2.StringTable.GetString2(381712)
                .FindTextObject(Resources2.StringTable.GetString2(381716), report).Text = AppState.AppName & Resources2.StringTable.GetString2(381720)
                .FindTextObject(Resources2.StringTable.GetString2(381724), report).Text = baseTotal
                ' Writes the report's date text objects through the controller.
                .SetReportDates(report, Resources2.StringTable.GetString2(381728), Resources2.StringTable.GetString2(381732))
            End With
            reportController.SetReportFooter(report, Resources2.StringTable.GetString2(381736))

        Catch ex As Exception
            ' Errors are reported here and not rethrown, so btnShow_Click carries on and shows the
            ' report with whatever header text was set before the failure.
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(381740), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Load the default monthly data into the report scaffold
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillDailyTotals()
        Dim REReceiptsMonth As Integer
        Dim REDepositsMonth As Integer
        Dim REERPRevMonth As Integer
        Dim TotalReceiptsMonth As Integer
        Dim TotalDepositsMonth As Integer
        Dim rd As String = ""
        Dim REReceiptsQuery As String = ""
        Dim row0 As DataRow
        Dim row As DataRow
        Dim col As Integer
        Dim totJanr As Integer, totJand As Integer
        Dim totFebr As Integer, totFebd As Integer
        Dim totMarr As Integer, totMard As Integer
        Dim totAprr As Integer, totAprd As Integer
        Dim totMayRev As Integer, totMayDeps As Integer
        Dim totJunRev As Integer, totJunDeps As Integer
        Dim totJulRev As Integer, totJulDeps As Integer
        Dim totAugRev As Integer, totAugDeps As Integer
        Dim totSepRev As Integer, totSepDeps As Integer
        Dim totOctRev As Integer, totOctDeps As Integer
        Dim totNovRev As Integer, totNovDeps As Integer
        Dim totDecRev As Integer, totDecDeps As Integer
        Dim totDayRev As Integer, totDayDeps As Integer

        Try

            REERPRevMonth = 0
            REReceiptsMonth = 0
            REDepositsMonth = 0

            TotalReceiptsMonth = 0
            TotalDepositsMonth = 0

            totDayRev = 0
            totDayDeps = 0

            ' The grid is rebuilt from scratch: 31 rows, one per possible day number, are added
            ' whatever the selected year.
            yearData.YearTables(0).Rows.Clear()

            For col = 1 To 31
                row0 = yearData.YearTables(0).NewRow
                ' Column 0 holds the day number. Columns 1–12 are months, and column 13 is the
                ' day's total across months. All cells start empty, so a date that does not exist
                ' (such as the 31st of April) stays blank.
                row0(0) = col
                row0(1) = ""
                row0(2) = ""
                row0(3) = ""
                row0(4) = ""
                row0(5) = ""
                row0(6) = ""
                row0(7) = ""
                row0(8) = ""
                row0(9) = ""
                row0(10) = ""
                row0(11) = ""
                row0(12) = ""
                row0(13) = ""

                yearData.YearTable.Rows.Add(row0)
            Next col

            For col = 1 To 31

                ' Find looks rows up by primary key, so the table must be keyed on the day column
                ' for this to return the row added above.
                row = yearData.YearTable.Rows.Find(col)
                totDayRev = 0
                totDayDeps = 0

                ' The three queries below run for every day/month pair, including dates that do
                ' not exist. That makes 31 × 12 × 3 = 1116 database calls per show, and the
                ' DaysInMonth checks only decide what gets written.
                For mo = 1 To 12

                    REERPRevMonth = 0
                    REReceiptsMonth = 0
                    REDepositsMonth = 0

                    ' Builds the date key from the year, zero-formatted month and day. The same
                    ' string is used in the queries and in the last-closed-date comparison below.
                    rd = selectedYear & Format(mo, Resources2.StringTable.GetString2(381744)) _
                        & Format(col, Resources2.StringTable.GetString2(381748))

                    REReceiptsQuery = Resources2.StringTable.GetString2(381752) & rd & Resources2.StringTable.GetString2(381756) & 6 & _
                        Resources2.StringTable.GetString2(381760)

                    ' Derived figure for the day: baseTotal minus the queried amount. For example,
                    ' baseTotal 100 and a result of 37 give 63.
                    REERPRevMonth = baseTotal - Val(DatabaseModule.QueryString(REReceiptsQuery))

                    REReceiptsQuery = Resources2.StringTable.GetString2(381764) & rd & Resources2.StringTable.GetString2(381768) & rd & _
                        Resources2.StringTable.GetString2(381772)

                    REReceiptsQuery = REReceiptsQuery & Resources2.StringTable.GetString2(381776)

                    REReceiptsQuery = REReceiptsQuery & _
                        Resources2.StringTable.GetString2(381780) & rd & Resources2.StringTable.GetString2(381784) & rd & _
                        Resources2.StringTable.GetString2(381788) & _
                        DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & Resources2.StringTable.GetString2(381792)

                    REReceiptsQuery = REReceiptsQuery & Resources2.StringTable.GetString2(381796)

                    REReceiptsQuery = REReceiptsQuery & _
                        Resources2.StringTable.GetString2(381800) & rd & Resources2.StringTable.GetString2(381804) & rd & _
                        Resources2.StringTable.GetString2(381808) & _
                        DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & Resources2.StringTable.GetString2(381812)

                    REReceiptsQuery = Resources2.StringTable.GetString2(381816) & REReceiptsQuery & Resources2.StringTable.GetString2(381820)



                    ' The query is assembled as an outer wrapper around several inner parts, some
                    ' bounded by the reference date, and returns one number read with Val.
                    REReceiptsMonth = Val(DatabaseModule.QueryString(REReceiptsQuery))

                    REReceiptsQuery = Resources2.StringTable.GetString2(381824) & rd & Resources2.StringTable.GetString2(381828)

                    REReceiptsQuery = REReceiptsQuery & Resources2.StringTable.GetString2(381832)

                    REReceiptsQuery = REReceiptsQuery & _
                            Resources2.StringTable.GetString2(381836) & rd & _
                            Resources2.StringTable.GetString2(381840)

                    REReceiptsQuery = Resources2.StringTable.GetString2(381844) & REReceiptsQuery & Resources2.StringTable.GetString2(381848)

                    ' Second amount for the same date, added to the first on the next line. For
                    ' example, 40 and 5 give 45 for that cell.
                    REDepositsMonth = Val(DatabaseModule.QueryString(REReceiptsQuery))

                    REReceiptsMonth = REReceiptsMonth + REDepositsMonth

                    ' Skips dates past the end of the month. In 2023, February has 28 days, so
                    ' rows 29–31 of column 2 stay blank, while in 2024 row 29 gets filled.
                    If System.DateTime.DaysInMonth(selectedYear, mo) >= col Then
                        ' A string comparison that orders dates correctly only because both sides
                        ' share the same fixed-width year-month-day layout. Days on or after the
                        ' last closed date get real figures, and earlier days show zeros and add
                        ' nothing to the totals.
                        If rd >= DateFormatting.FormatDate(AppState.LastClosedDate, False, True, True) Then
                            ' Each cell holds a composite string: the combined amount, a
                            ' separator, and the derived figure.
                            row(mo) = REReceiptsMonth & Resources2.StringTable.GetString2(381852) & REERPRevMonth
                            totDayRev = totDayRev + REReceiptsMonth
                            totDayDeps = totDayDeps + REERPRevMonth
                            ' Rewritten after each month, so after the loop column 13 holds the
                            ' running sum of all valid months for that day.
                            row(13) = totDayRev & Resources2.StringTable.GetString2(381856) & totDayDeps
                        Else
                            row(mo) = 0 & Resources2.StringTable.GetString2(381860) & 0
                            totDayRev = totDayRev + 0
                            totDayDeps = totDayDeps + 0
                            row(13) = totDayRev & Resources2.StringTable.GetString2(381864) & totDayDeps
                        End If
                    End If
                    ' Repeats the same two conditions as above so month totals accumulate only the
                    ' values actually shown in the grid.
                    If System.DateTime.DaysInMonth(selectedYear, mo) >= col Then
                        If rd >= DateFormatting.FormatDate(AppState.LastClosedDate, False, True, True) Then
                            Select Case mo
                                Case 1
                                    ' Each month's pair of totals sums that month's day values.
                                    ' These locals start at 0 on every call, so totals never carry
                                    ' over between shows.
                                    totJanr = totJanr + REReceiptsMonth
                                    totJand = totJand + REERPRevMonth
                                Case 2
                                    totFebr = totFebr + REReceiptsMonth
                                    totFebd = totFebd + REERPRevMonth
                                Case 3
                                    totMarr = totMarr + REReceiptsMonth
                                    totMard = totMard + REERPRevMonth
                                Case 4
                                    totAprr = totAprr + REReceiptsMonth
                                    totAprd = totAprd + REERPRevMonth
                                Case 5
                                    totMayRev = totMayRev + REReceiptsMonth
                                    totMayDeps = totMayDeps + REERPRevMonth
                                Case 6
                                    totJunRev = totJunRev + REReceiptsMonth
                                    totJunDeps = totJunDeps + REERPRevMonth
                                Case 7
                                    totJulRev = totJulRev + REReceiptsMonth
                                    totJulDeps = totJulDeps + REERPRevMonth
                                Case 8
                                    totAugRev = totAugRev + REReceiptsMonth
                                    totAugDeps = totAugDeps + REERPRevMonth
                                Case 9
                                    totSepRev = totSepRev + REReceiptsMonth
                                    totSepDeps = totSepDeps + REERPRevMonth
                                Case 10
                                    totOctRev = totOctRev + REReceiptsMonth
                                    totOctDeps = totOctDeps + REERPRevMonth
                                Case 11
                                    totNovRev = totNovRev + REReceiptsMonth
                                    totNovDeps = totNovDeps + REERPRevMonth
                                Case 12
                                    totDecRev = totDecRev + REReceiptsMonth
                                    totDecDeps = totDecDeps + REERPRevMonth
                            End Select
                        End If
                    End If
                    ' Commits the row edits made so far. It runs once per month inside the day
                    ' loop.
                    yearData.YearTable.AcceptChanges()
                Next mo
            Next col

            'Set field values.
            With reportController
                ' Each month's total text object gets the summed combined amount, a separator, and
                ' the summed derived figure, in the same layout as the grid cells.
                .FindTextObject(Resources2.StringTable.GetString2(381868), report).Text = totJanr & Resources2.StringTable.GetString2(381872) & totJand
                .FindTextObject(Resources2.StringTable.GetString2(381876), report).Text = totFebr & Resources2.StringTable.GetString2(381880) & totFebd
                .FindTextObject(Resources2.StringTable.GetString2(381884), report).Text = totMarr & Resources2.StringTable.GetString2(381888) & totMard
                .FindTextObject(Resources2.StringTable.GetString2(381892), report).Text = totAprr & Resources2.StringTable.GetString2(381896) & totAprd
                .FindTextObject(Resources2.StringTable.GetString2(381900), report).Text = totMayRev & Resources2.StringTable.GetString2(381904) & totMayDeps
                .FindTextObject(Resources2.StringTable.GetString2(381908), report).Text = totJunRev & Resources2.StringTable.GetString2(381912) & totJunDeps
                .FindTextObject(Resources2.StringTable.GetString2(381916), report).Text = totJulRev & Resources2.StringTable.GetString2(381920) & totJulDeps
                .FindTextObject(Resources2.StringTable.GetString2(381924), report).Text = totAugRev & Resources2.StringTable.GetString2(381928) & totAugDeps
                .FindTextObject(Resources2.StringTable.GetString2(381932), report).Text = totSepRev & Resources2.StringTable.GetString2(381936) & totSepDeps
                .FindTextObject(Resources2.StringTable.GetString2(381940), report).Text = totOctRev & Resources2.StringTable.GetString2(381944) & totOctDeps
                .FindTextObject(Resources2.StringTable.GetString2(381948), report).Text = totNovRev & Resources2.StringTable.GetString2(381952) & totNovDeps
                .FindTextObject(Resources2.StringTable.GetString2(381956), report).Text = totDecRev & Resources2.StringTable.GetString2(381960) & totDecDeps
            End With
        Catch ex As Exception
            ' A failure here leaves the grid and totals partly filled. The caller still binds and
            ' displays the report.
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(381964), ex.Message, "")
        End Try
    End Sub

End Class
