' This form partial fills two data grids from queries built out of resource-table fragments, then
' hides, formats and sizes their columns by fixed index, so each query must return its columns in
' the order those indexes assume. The load handler creates the three service objects and works out
' a system date, shifted when the time offset is enabled and raised to the reference date if it is
' earlier. It then bounds and presets the calendar, places the change-unit header checkbox, and
' calls LoadSettings and BindDoubleClickHandlers while row checking is switched off. The closing
' routine runs a command for the selected building, releases the service objects and refreshes the
' two date labels on TapeChartForm. Each routine catches its own exceptions and reports them
' through AppState.HandleError with a step-specific caption.
Partial Public Class GuestLedgerForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


    'Function will organize and extend layout of DataGrid:  Shows Other Charges grid
    Private Sub LoadOtherCharges()
        Dim intCounter As Integer = 0
        Dim strQuery As String = ""
        Try
            ' Single quotes in the building name are doubled so it can sit inside a quoted SQL
            ' literal, so O'Neil becomes O''Neil.
            strQuery = ResourceStrings.StringTable.GetString(190600) + Replace(_selectedBuilding, "'", "''") + ResourceStrings.StringTable.GetString(190604)
            ' The grid is bound first, and every column index below depends on the query's column
            ' order; a result with fewer than ten columns makes Columns.Item throw, and the catch
            ' reports it.
            DatabaseModule.BindGridFromQuery(strQuery, dgOtherCharges, True)

            With dgOtherCharges
                .Columns.Item(7).Visible = False
                .Columns.Item(8).Visible = False
                With .Columns.Item(9)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                End With

                .Columns.Item(3).DefaultCellStyle.Format = AppState.CurrencyFormat
                .Columns.Item(4).DefaultCellStyle.Format = AppState.CurrencyFormat
                .Columns.Item(5).DefaultCellStyle.Format = AppState.CurrencyFormat


                .Columns.Item(2).Width = 90
                .Columns.Item(3).Width = 75
                .Columns.Item(4).Width = 75
                .Columns.Item(6).Width = 95
                .Columns.Item(5).Width = 90

                ' Column 9 takes the width that remains and is sized only after the fixed widths
                ' above have been set.
                .Columns.Item(9).Width = SalesHelpers.CalculateGridRemainingWidth(dgOtherCharges, 9, 15)

                ' The header checkbox is ticked only when rows came back; on an empty result it
                ' keeps whatever state it had.
                If dgOtherCharges.Rows.Count > 0 Then
                    chkAll.Checked = True
                End If



                ' Column 0 of every row is set True, so all charges start out selected; with zero
                ' rows the range is 0 To -1 and the loop body never runs.
                For intCounter = 0 To dgOtherCharges.Rows.Count - 1
                    .Item(0, intCounter).Value = True
                Next
            End With


        Catch ex As Exception
            AppState.HandleError(_errorCaption + ResourceStrings.StringTable.GetString(190608), ex.Message, "")
        End Try
    End Sub

    Private Sub LoadChangeUnits()
        Dim intCounter As Integer = 0
        Dim strQuery As String = ""
        Try

            ' The application name is spliced in twice, along with the day after
            ' AppState.ReferenceDate as formatted by FormatDate.
            strQuery = ResourceStrings.StringTable.GetString(190612) + AppState.AppName + ResourceStrings.StringTable.GetString(190616) + AppState.AppName + ResourceStrings.StringTable.GetString(190620) + _
                       DateFormatting.FormatDate(AppState.ReferenceDate.AddDays(1).Date.ToString(), False, True, True) + ResourceStrings.StringTable.GetString(190624)
            DatabaseModule.BindGridFromQuery(strQuery, dgChangeUnits, True)

            With dgChangeUnits
                .Columns.Item(1).Visible = False
                .Columns.Item(8).Visible = False
                .Columns.Item(9).Visible = False
                .Columns.Item(10).Visible = False
                .Columns.Item(3).DefaultCellStyle.Format = AppState.CurrencyFormat
                .Columns.Item(4).DefaultCellStyle.Format = AppState.CurrencyFormat
                .Columns.Item(5).DefaultCellStyle.Format = AppState.CurrencyFormat

                .Columns.Item(0).Width = 20
                .Columns.Item(2).Width = 90
                .Columns.Item(3).Width = 75
                .Columns.Item(4).Width = 75
                .Columns.Item(5).Width = 95
                .Columns.Item(6).Width = 90
                ' Column 7 fills the remaining width and is sized after the fixed columns.
                .Columns.Item(7).Width = SalesHelpers.CalculateGridRemainingWidth(dgChangeUnits, 7, 15)

                If dgChangeUnits.Rows.Count > 0 Then
                    ' Unlike the other-charges grid, the header box is cleared when rows exist,
                    ' and the rows' column 0 values are not set here.
                    chkAllChangeUnit.Checked = False
                End If

            End With
        Catch ex As Exception
            AppState.HandleError(_errorCaption + ResourceStrings.StringTable.GetString(190628), ex.Message, "")
        End Try
    End Sub


    Private Sub BringFormToFront(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    'Kill all objects in form when closed
    Private Overloads Sub OnFormClosed(ByVal sender As System.Object, ByVal e As FormClosedEventArgs)
        Dim dtSystemDate As Date = Date.Now
        Try
            ' The building name is escaped the same way as in LoadOtherCharges, and the command
            ' runs before the service references are dropped.
            DatabaseModule.ExecuteCommand(ResourceStrings.StringTable.GetString(190632) + Replace(_selectedBuilding, "'", "''") + ResourceStrings.StringTable.GetString(190636))

            _chargeLoader = Nothing
            _backupService = Nothing
            _calendarState = Nothing

            Me.SuspendLayout()
            If AppSettings.TimeOffsetEnabled Then
                ' The full timestamp is offset here, as the load handler does.
                dtSystemDate = AppState.ApplyTimeOffset(dtSystemDate)
            End If
            ' The label shows the abbreviated day name for the current culture, followed by the
            ' reference date in a format pattern taken from the resource table.
            My.Forms.TapeChartForm.lblZALDETIAFrontDeskDateValue.Text = System.Globalization.DateTimeFormatInfo.CurrentInfo.GetAbbreviatedDayName(AppState.ReferenceDate.DayOfWeek) + Format$(AppState.ReferenceDate, ResourceStrings.StringTable.GetString(190640))
            ' This uses the offset system time without the clamp to the reference date that the
            ' load handler applies.
            My.Forms.TapeChartForm.lblSystemDateValue.Text = System.Globalization.DateTimeFormatInfo.CurrentInfo.GetAbbreviatedDayName(dtSystemDate.DayOfWeek) + Format$(dtSystemDate, ResourceStrings.StringTable.GetString(190644))
            Me.ResumeLayout()

        Catch ex As Exception
            AppState.HandleError(_errorCaption + ResourceStrings.StringTable.GetString(190648), ex.Message, "")
        End Try
    End Sub


    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim dtSystemDate As Date = Date.Now
        Try

            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.UseFormChrome
            ' Row checking stays off until setup finishes; if an exception is thrown before the
            ' reset below, it remains False.
            _allowRowCheck = False

            _chargeLoader = New ReportService
            _backupService = New BillingRepository
            _calendarState = New TransactionRecord3
            If AppSettings.TimeOffsetEnabled Then
                dtSystemDate = AppState.ApplyTimeOffset(dtSystemDate)
            End If
            ' If system date is not more than front desk date, then use front desk date; otherwise use system date
            If System.DateTime.Compare(dtSystemDate.Date, AppState.ReferenceDate) < 0 Then
                dtSystemDate = AppState.ReferenceDate
            End If

            With calNewDay
                ' Dates before the last closed date cannot be picked.
                .MinDate = AppState.LastClosedDate

                If AppState.IsLogEnabled Then
                    ' Formatted date strings are compared with >=, so the order follows string
                    ' comparison. When the reference date formats at or after the system date, the
                    ' calendar stops at the reference date; otherwise it allows the following day.
                    If DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) >= DateFormatting.FormatDate(CStr(dtSystemDate), False, True, True) Then
                        .MaxDate = AppState.ReferenceDate
                    Else
                        .MaxDate = AppState.ReferenceDate.AddDays(1).Date
                    End If
                    ' The change-unit tab is shown only when logging is enabled.
                    tbpChangeUnit.Visible = True
                Else
                    ' Without logging, the upper limit is the system date's day, which the clamp
                    ' above keeps at or after the reference date.
                    .MaxDate = dtSystemDate.Date
                    tbpChangeUnit.Visible = False
                End If
                ' The starting selection uses the same comparison: the reference date itself, or
                ' the next day when the system date formats later.
                If DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) >= DateFormatting.FormatDate(CStr(dtSystemDate), False, True, True) Then
                    .Value = AppState.ReferenceDate
                Else
                    .Value = AppState.ReferenceDate.AddDays(1)
                End If
                .HeadingBackColor = AppState.BackColorPrimary
                .SelectionDateColor = AppState.CalendarSelectionColor
            End With

            hgCalendar.ValuesPrimary.Description = String.Format(CStr(AppState.ReferenceDate.Date), AppState.CurrencyFormat)
            ' The checkbox is centred on the column header row, so with the grid at Y 40 and a
            ' 24-pixel header, Top becomes 40 + 12 - 5 = 47.
            chkAllChangeUnit.Top = (dgChangeUnits.Location.Y + (dgChangeUnits.ColumnHeadersHeight / 2)) - 5
            chkAllChangeUnit.Left = dgChangeUnits.Location.X + 3
            hgCalendar.ValuesSecondary.Heading = MessageCatalog.GetMessage(722, ResourceStrings.StringTable.GetString(190652)) + String.Format(CStr(dtSystemDate), AppState.CurrencyFormat)

            ' Both calls run while _allowRowCheck is still False.
            LoadSettings()
            BindDoubleClickHandlers()

            ' A Precision of 1 hides the building selector.
            If AppState.Precision = 1 Then
                lblBuildingName.Visible = False
                cboBuildingName.Visible = False
            End If

            _allowRowCheck = True

            ' These flags are set last, so they change only when everything above has succeeded.
            _isCalendarReady = True
            _isRefreshing = False

        Catch ex As Exception
            AppState.HandleError(_errorCaption + ResourceStrings.StringTable.GetString(190656), ex.Message, "")
        End Try
    End Sub

End Class
