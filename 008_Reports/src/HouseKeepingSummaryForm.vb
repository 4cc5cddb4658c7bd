''' <summary>
''' Builds a read-only summary grid with one row per day and one column per door group, and each
''' cell holds the sum of four counts for that group and day. LoadReport drives the work.
''' BuildColumns fetches the door groups through GetDoorGroups and rebuilds reportTable, then
''' LoadReport adds header rows, the day rows and a totals row, and copies the table into the
''' FlexCell grid with an offset of one row and one column. The fields doorGroups and reportTable
''' are shared by these steps, and their row and column order must match. On load the date pickers
''' are set before the report first runs, and the export buttons send the grid as it was last
''' displayed.
''' </summary>
Public Class HouseKeepingSummaryForm
    ''' <summary>
    ''' Rebuilt on each LoadReport call. Column 0 is labelColumn, followed by one column per door
    ''' group, named by its DoorGroupNumber, in the order of the doorGroups rows.
    ''' </summary>
    Private reportTable As DataTable
    ''' <summary>
    ''' Result of GetDoorGroups; its row order sets both the column order of reportTable and the
    ''' grid header order.
    ''' </summary>
    Private doorGroups As DataTable
    ''' <summary>
    ''' Prefix passed to AppState.HandleError so each reported error names this class and the method
    ''' in brackets.
    ''' </summary>
    Private className As String = "CLASS: HouseKeepingSummaryForm "
    Private labelColumn As String = "COLUMN0"


    Public Sub New()

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region " Functions and Procedures "

    ''' <summary>
    ''' Both pickers are limited to dates on or after AppState.LastClosedDate. The range defaults to
    ''' the span from the reference date to the last day of its month.
    ''' </summary>
    Private Sub InitializeDates()

        Try

            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' MinDate is set before Value, so a ReferenceDate earlier than LastClosedDate
                ' makes the DateTimePicker throw ArgumentOutOfRangeException, which the Catch
                ' reports.
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With

            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MinDate = AppState.LastClosedDate
                ' Moves forward by the days left in the month; for example, the 10th of a 30-day
                ' month gives 30 - 10 = 20, and AddDays(20) lands on the 30th.
                .Value = AppState.ReferenceDate.AddDays(DateTime.DaysInMonth(Year(AppState.ReferenceDate), Month(AppState.ReferenceDate)) - AppState.ReferenceDate.Day)
                .CalendarTodayDate = AppState.ReferenceDate
            End With

        Catch ex As Exception
            AppState.HandleError(className & "[InitializeDates]", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Must run before any rows are added, because the day rows write to columns by
    ''' DoorGroupNumber. If GetDoorGroups returns Nothing, the Rows access throws, the error is
    ''' reported, and only the label column is left.
    ''' </summary>
    Private Sub BuildColumns()

        Dim iFld As Integer

        Try

            doorGroups = GetDoorGroups()

            reportTable = New DataTable

            reportTable.Columns.Add(labelColumn)

            For iFld = 0 To doorGroups.Rows.Count - 1

                reportTable.Columns.Add(doorGroups.Rows(iFld).Item("DoorGroupNumber"))

            Next iFld

        Catch ex As Exception
            AppState.HandleError(className & "[BuildColumns]", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' The report table ends up with 8 preamble rows (indices 0-7), one row per day, a blank row,
    ''' and a totals row, in that order. The summing loop and the grid formatting both rely on these
    ''' positions.
    ''' </summary>
    Private Sub LoadReport()

        Dim iCol As Integer
        Dim iFlxCol As Integer
        Dim iFlxRow As Integer
        Dim sSql As String = ""
        Dim dLastRow As DataRow
        Dim oFields As New System.Collections.Generic.Dictionary(Of String, String)
        Dim iDoorItemCheckInCount As Integer = 0
        Dim iDoorItemCheckOutCount As Integer = 0
        Dim iTotalDoorItemCount As Integer = 0
        Dim iDoorItemOOSCount As Integer = 0
        Dim iDoorItemTotalDailyCount As Integer = 0
        Dim iStartRow As Integer = 0
        Dim iEndRow As Integer = 0
        Dim iTotalCount As Integer = 0

        Try

            ' Time of day is removed so the While loop below steps through whole calendar days,
            ' with both ends included.
            Dim dtFromDate As DateTime = dtpFromDate.Value.Date
            Dim dtToDate As DateTime = dtpToDate.Value.Date

            ' Rebuilding here means that clicking Show again starts from empty columns and rows
            ' instead of adding to the previous run.
            BuildColumns()

            dLastRow = reportTable.NewRow
            dLastRow(labelColumn) = AppState.headerText1
            reportTable.Rows.Add(dLastRow)

            dLastRow = reportTable.NewRow
            dLastRow(labelColumn) = AppState.CurrentUser
            reportTable.Rows.Add(dLastRow)

            dLastRow = reportTable.NewRow
            dLastRow(labelColumn) = AppState.ContactInfo
            reportTable.Rows.Add(dLastRow)


            dLastRow = reportTable.NewRow
            dLastRow(labelColumn) = AppState.CurrentModule
            reportTable.Rows.Add(dLastRow)


            dLastRow = reportTable.NewRow
            reportTable.Rows.Add(dLastRow)


            dLastRow = reportTable.NewRow
            dLastRow(labelColumn) = "From " & dtFromDate & " to " & dtToDate
            reportTable.Rows.Add(dLastRow)

            dLastRow = reportTable.NewRow
            reportTable.Rows.Add(dLastRow)

            dLastRow = reportTable.NewRow
            reportTable.Rows.Add(dLastRow)

            ' Index in reportTable of the first day row. Because the grid is offset by one, the
            ' same number is also the grid row of the blank preamble row (table index 7), which
            ' later becomes the column header row.
            iStartRow = 8

            ' When the From date is later than the To date, no day rows are added and every total
            ' comes out as 0.
            While dtFromDate <= dtToDate

                dLastRow = reportTable.NewRow
                ' Only the day of the month is shown, so a range that crosses a month boundary
                ' shows the same day numbers more than once.
                dLastRow(labelColumn) = dtFromDate.Day.ToString

                For iCol = 0 To doorGroups.Rows.Count - 1

                    sSql = "EXEC aviDoorItem_DoorItemCountByGroup @DoorCode = @DoorCode, @DoorItemType = @DoorItemType, @DoorItemStatus = @DoorItemStatus, @CheckInDate = @CheckInDate"
                    oFields.Clear()
                    oFields.Add("@DoorCode", doorGroups.Rows(iCol).Item("DoorCode"))
                    oFields.Add("@DoorItemType", 0)
                    oFields.Add("@DoorItemStatus", 1)
                    oFields.Add("@CheckInDate", DateFormatting.FormatDate(dtFromDate, False, True, True))
                    ' Val turns an empty or non-numeric scalar result into 0, so a query that
                    ' returns nothing adds 0 to the day's sum.
                    iDoorItemCheckInCount = Val(DatabaseModule.ExecuteScalarString(sSql, oFields))

                    sSql = "EXEC aviDoorItem_DoorItemCountByGroupCheckOutDate @DoorCode = @DoorCode, @DoorItemType = @DoorItemType, @DoorItemStatus = @DoorItemStatus, @DoorItemCheckStatus = @DoorItemCheckStatus, @CheckOutDate = @CheckOutDate"
                    oFields.Clear()
                    oFields.Add("@DoorCode", doorGroups.Rows(iCol).Item("DoorCode"))
                    oFields.Add("@DoorItemType", 0)
                    oFields.Add("@DoorItemStatus", 0)
                    oFields.Add("@DoorItemCheckStatus", 1)
                    oFields.Add("@CheckOutDate", DateFormatting.FormatDate(dtFromDate, False, True, True))
                    iDoorItemCheckOutCount = Val(DatabaseModule.ExecuteScalarString(sSql, oFields))

                    sSql = "EXEC aviDoorItem_ItemCountByGroup @DoorCode = @DoorCode, @DoorItemType = @DoorItemType, @DoorItemStatus = @DoorItemStatus, @DoorItemCheckStatus = @DoorItemCheckStatus, @CheckOutDate = @CheckOutDate"
                    oFields.Clear()
                    oFields.Add("@DoorCode", doorGroups.Rows(iCol).Item("DoorCode"))
                    oFields.Add("@DoorItemType", 0)
                    oFields.Add("@DoorItemStatus", 0)
                    oFields.Add("@DoorItemCheckStatus", 1)
                    oFields.Add("@CheckOutDate", DateFormatting.FormatDate(dtFromDate, False, True, True))
                    iTotalDoorItemCount = Val(DatabaseModule.ExecuteScalarString(sSql, oFields))

                    ' This query takes no door code, so the same out-of-service count for the day
                    ' is added to every group's column.
                    sSql = "EXEC aviDoorItem_OOSCount @OutOfServiceStatus = @OutOfServiceStatus, @OutOfServiceCheckInDate = @OutOfServiceCheckInDate"
                    oFields.Clear()
                    oFields.Add("@OutOfServiceStatus", 0)
                    oFields.Add("@OutOfServiceCheckInDate", DateFormatting.FormatDate(dtFromDate, False, True, True))
                    iDoorItemOOSCount = Val(DatabaseModule.ExecuteScalarString(sSql, oFields))


                    ' The cell value is the sum of the four counts; for example, 3 check-ins, 2
                    ' check-outs, 5 items and 1 out-of-service give 11.
                    iDoorItemTotalDailyCount = iDoorItemCheckInCount + iDoorItemCheckOutCount + iTotalDoorItemCount + iDoorItemOOSCount

                    ' The column is looked up by the DoorGroupNumber text, which matches the name
                    ' BuildColumns gave that column.
                    dLastRow(doorGroups.Rows(iCol).Item("DoorGroupNumber").ToString) = iDoorItemTotalDailyCount

                    iDoorItemCheckInCount = 0
                    iDoorItemCheckOutCount = 0
                    iTotalDoorItemCount = 0
                    iDoorItemTotalDailyCount = 0
                    iDoorItemOOSCount = 0

                Next iCol

                reportTable.Rows.Add(dLastRow)
                dtFromDate = dtFromDate.AddDays(1)
            End While

            ' Blank separator row. The summing loop stops at Count - 2, so this row is left out
            ' while the last day row is still included.
            dLastRow = reportTable.NewRow
            reportTable.Rows.Add(dLastRow)

            iEndRow = reportTable.Rows.Count - iStartRow

            ' Builds the totals row one column at a time, starting at column 1 so the label column
            ' is skipped. Day cells of 11, 4 and 0 in a column give a total of 15.
            dLastRow = reportTable.NewRow
            For iCol = 1 To reportTable.Columns.Count - 1
                For iFlxRow = iStartRow To reportTable.Rows.Count - 2
                    If Not IsDBNull(reportTable.Rows(iFlxRow).Item(iCol)) Then
                        ' Split on "Check" keeps the text before any "Check" suffix; the cells
                        ' written above hold plain integers, so the whole value is kept.
                        iTotalCount += CInt(Split(reportTable.Rows(iFlxRow).Item(iCol), "Check")(0))
                    End If
                Next iFlxRow
                dLastRow(reportTable.Columns(iCol)) = iTotalCount
                iTotalCount = 0
            Next iCol

            dLastRow(labelColumn) = "Total Room Orders"
            reportTable.Rows.Add(dLastRow)

            With flxHouseKeepingSummary

                ' Redrawing is turned off during the cell-by-cell fill and turned back on after
                ' Refresh at the end.
                .AutoRedraw = False
                .Locked = False
                ' Shrinking to one row and one column clears the cells and merges from the
                ' previous run before the grid is resized.
                .Rows = 1
                .Cols = 1
                .NullText = ""
                .BackColorBkg = Color.White
                .GridColor = AppState.BorderColorPrimary
                .AllowUserReorderColumn = False
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .Font = New Font(AppState.PrimaryFont.Name, .Font.Size, FontStyle.Regular)

                ' One extra row and column are added because row 0 and column 0 are hidden; table
                ' cell (r, c) goes to grid cell (r + 1, c + 1).
                .Cols = reportTable.Columns.Count + 1
                .Rows = reportTable.Rows.Count + 1

                For iFlxRow = 1 To reportTable.Rows.Count
                    For iFlxCol = 1 To reportTable.Columns.Count

                        .Cell(iFlxRow, iFlxCol).Text = IIf(IsDBNull(reportTable.Rows(iFlxRow - 1).Item(iFlxCol - 1)), "", reportTable.Rows(iFlxRow - 1).Item(iFlxCol - 1))
                        .Cell(iFlxRow, iFlxCol).Font = New Font(AppState.PrimaryFont.Name, AppState.PrimaryFont.Size, FontStyle.Regular)
                        .Cell(iFlxRow, iFlxCol).Alignment = CType(10, FlexCell.AlignmentEnum)

                    Next iFlxCol
                Next iFlxRow

                .Row(0).Visible = False
                .Column(0).Visible = False
                ' Grid rows 0-6 are fixed: the hidden row, then the header, user, contact, module,
                ' blank and date-range rows.
                .FixedRows = 7

                .CellBorderColorFixed = Color.White
                .BackColorFixed = Color.White
                .BackColorFixedSel = Color.White
                ' Merges each preamble row into a single banner cell. Rows 1-6 end one column
                ' before the last, and row 7 reaches the last column.
                .Range(1, 1, 1, .Cols - 2).Merge()
                .Range(2, 1, 2, .Cols - 2).Merge()
                .Range(3, 1, 3, .Cols - 2).Merge()
                .Range(4, 1, 4, .Cols - 2).Merge()
                .Range(5, 1, 5, .Cols - 2).Merge()
                .Range(6, 1, 6, .Cols - 2).Merge()
                .Range(7, 1, 7, .Cols - 1).Merge()

                .Row(1).Height = 35
                ' Row 1 (header text) is 15 point bold, rows 2-4 are 10 point regular, and row 6
                ' (the date range) is 10 point bold; the blank row 5 keeps the default font.
                .Range(1, 1, 1, .Cols - 2).Font = New Font(AppState.PrimaryFont.Name, 15, FontStyle.Bold)
                .Range(2, 1, 2, .Cols - 2).Font = New Font(AppState.PrimaryFont.Name, 10, FontStyle.Regular)
                .Range(3, 1, 3, .Cols - 2).Font = New Font(AppState.PrimaryFont.Name, 10, FontStyle.Regular)
                .Range(4, 1, 4, .Cols - 2).Font = New Font(AppState.PrimaryFont.Name, 10, FontStyle.Regular)
                .Range(6, 1, 6, .Cols - 2).Font = New Font(AppState.PrimaryFont.Name, 10, FontStyle.Bold)
                .Range(1, 1, 1, .Cols - 2).Alignment = CType(6, FlexCell.AlignmentEnum)
                .Range(2, 1, 2, .Cols - 2).Alignment = CType(6, FlexCell.AlignmentEnum)
                .Range(3, 1, 3, .Cols - 2).Alignment = CType(6, FlexCell.AlignmentEnum)
                .Range(4, 1, 4, .Cols - 2).Alignment = CType(6, FlexCell.AlignmentEnum)
                .Range(6, 1, 6, .Cols - 2).Alignment = CType(6, FlexCell.AlignmentEnum)
                .FrozenRows = 2

                ' Column headers go into the blank preamble row above the first day row. They show
                ' RoomNumber, while the table columns are named by DoorGroupNumber.
                .Cell(iStartRow, 1).Text = "Dates / Room"
                For iCol = 0 To doorGroups.Rows.Count - 1
                    ' iCol + 2 skips the hidden column 0 and the label column 1.
                    .Cell(iStartRow, iCol + 2).Text = doorGroups.Rows(iCol).Item("RoomNumber").ToString.Trim
                Next iCol

                .Cell(iStartRow, 1).Alignment = CType(10, FlexCell.AlignmentEnum)
                For iCol = 0 To doorGroups.Rows.Count - 1
                    .Cell(iStartRow, iCol + 2).Alignment = CType(10, FlexCell.AlignmentEnum)
                Next iCol

                .Column(1).Width = 125
                For iFlxCol = 2 To doorGroups.Rows.Count + 1
                    .Column(iFlxCol).Width = 100
                Next iFlxCol

                For iFlxCol = 1 To .Cols - 1
                    .Cell(iStartRow, iFlxCol).Font = New Font(AppState.PrimaryFont.Name, .Font.Size, FontStyle.Bold)
                Next iFlxCol
                ' Bolds the last two grid rows, which are the blank separator and the totals row.
                .Range(.Rows - 2, 1, .Rows - 1, .Cols - 1).Font = New Font(AppState.PrimaryFont.Name, .Font.Size, FontStyle.Bold)

                .Locked = True
                .Refresh()
                .AutoRedraw = True

            End With

        Catch ex As Exception
            AppState.HandleError(className & "[LoadReport]", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the door groups for AppState.ReferenceDate, not for the selected range, so the set
    ''' of columns does not change when the pickers change. On failure it reports the error
    ''' (including the procedure name for SQL errors) and returns Nothing.
    ''' </summary>
    Private Function GetDoorGroups() As DataTable

        Dim oda As SqlClient.SqlDataAdapter = Nothing
        Dim dt As DataTable = Nothing
        Dim sSql As String = ""

        Try

            sSql = "aviDoor_BlockGroupsByRoomNumber"
            oda = New SqlClient.SqlDataAdapter

            With oda
                .SelectCommand = New SqlClient.SqlCommand
                With .SelectCommand
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = sSql
                    .Parameters.AddWithValue("@RecordDate", DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                End With

                dt = New DataTable
                ' Fill opens AppState.DbConnection if it is closed and returns it to its earlier
                ' state afterwards.
                .Fill(dt)
                Return dt
            End With

        Catch ex As SqlClient.SqlException
            AppState.HandleError(className & "[GetDoorGroups]", ex.Message, sSql)
            Return Nothing
        Catch ex As Exception
            AppState.HandleError(className & "[GetDoorGroups]", ex.Message, "")
            Return Nothing
        Finally
            If Not oda Is Nothing Then
                oda = Nothing
            End If
        End Try

    End Function

#End Region

#Region " Event Functions and Procedures "

    Private Sub HouseKeepingSummaryForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' The icon is borrowed from the TapeChartForm instance so both forms show the same
            ' one.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            AllowFormChrome = AppState.allowFormChrome

            ' The dates must be set before the report runs, because LoadReport reads both pickers.
            InitializeDates()

            ' Calls the Show handler directly so the report is built as soon as the form opens.
            btnShow_Click(sender, e)

        Catch ex As Exception
            AppState.HandleError(className + "[HouseKeepingSummaryForm_Load]", ex.Message, "")
        End Try

    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click

        Try

            LoadReport()

        Catch ex As Exception
            AppState.HandleError(className + "[btnShow_Click]", ex.Message, "")
        End Try

    End Sub

    Private Sub HouseKeepingSummaryForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Try

            ' Releases the form's references to both tables when the form closes.
            If doorGroups IsNot Nothing Then
                doorGroups = Nothing
            End If

            If reportTable IsNot Nothing Then
                reportTable = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(className + "[HouseKeepingSummaryForm_FormClosing]", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Exports the grid as it was last built, so picker changes made since the last Show are not
    ''' included. ReportDate comes from the From picker.
    ''' </summary>
    Private Sub btnExportToExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportToExcel.Click

        Dim oGridExport As ReportController = Nothing

        Try

            oGridExport = New ReportController()

            With oGridExport
                .ReportDate = DateFormatting.FormatDate(dtpFromDate.Value, False, True, True)
                .ReportName = AppState.ExcelReportName
                .ReportKind = 14
                .ExportGridToExcel(flxHouseKeepingSummary)
            End With

        Catch ex As Exception
            AppState.HandleError(className + "[btnExportToExcel_Click]", ex.Message, "")
        Finally
            oGridExport = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Same as the Excel export but produces HTML; it also uses the last built grid and the From
    ''' date.
    ''' </summary>
    Private Sub btnExportToHtml_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportToHtml.Click

        Dim oGridExport As ReportController = Nothing

        Try

            oGridExport = New ReportController()

            With oGridExport
                .ReportDate = DateFormatting.FormatDate(dtpFromDate.Value, False, True, True)
                .ReportName = AppState.HtmlReportName
                .ReportKind = 14
                .ExportGridToHtml(flxHouseKeepingSummary)
            End With

        Catch ex As Exception
            AppState.HandleError(className + "[btnExportToHtml_Click]", ex.Message, "")
        Finally
            oGridExport = Nothing
        End Try

    End Sub

#End Region

End Class
