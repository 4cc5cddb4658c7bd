' Shows a group's guest status report in a modal dialog built on the flxGroupGuestStatus grid,
' with print, Excel and PDF export. A caller sets the report id, the two name values and the
' arrival and departure dates through the setter methods, then calls ShowReport. Showing the form
' raises Load, which runs LoadData. LoadData has a ReportGenerator fill sourceTable,
' BuildReportTable reshapes it into the seven-column reportTable, and FormatGrid copies that into
' the grid and lays out the header, caption and footer rows. The export handlers read the grid as
' it stands, so they reflect the last LoadData run.
Imports ZALDETIA.Controls
Imports ComponentFactory.Krypton.Toolkit


Public Class GuestStatusForm
    ''' <summary>
    ''' Prefix for the source tag that every handler in this form passes to AppState.HandleError.
    ''' </summary>
    Private moduleName As String = "ctlGroupGuestStatus.vb"

#Region "Parameter"

    ''' <summary>
    ''' Filter values handed to ReportGenerator in LoadData. They must be set before the form loads,
    ''' because Load reads them at once.
    ''' </summary>
    Private reportId As Integer = 0
    Private guestFirstName As String = ""
    Private guestLastName As String = ""
    ''' <summary>
    ''' Left unset, the two dates keep the Date default of 1/1/0001, and that value then reaches the
    ''' query and the subtitles.
    ''' </summary>
    Private arrivalDate As Date
    Private departureDate As Date
    ''' <summary>
    ''' Raw rows from ReportGenerator.BuildReport. LoadData rebuilds this table on each call, and
    ''' the form drops it on close.
    ''' </summary>
    Private sourceTable As DataTable = Nothing
    ''' <summary>
    ''' Display-shaped copy built by BuildReportTable and read by FormatGrid.
    ''' </summary>
    Private reportTable As DataTable = Nothing
    ''' <summary>
    ''' Shared layout index. BuildReportTable treats the first headerRow source rows as header
    ''' lines, and FormatGrid puts the column captions in grid row headerRow and treats row
    ''' headerRow - 2 specially.
    ''' </summary>
    Private headerRow As Integer = 11
    Private reportController As ReportController
    ''' <summary>
    ''' Both flags are stored by ShowReport just before the dialog opens.
    ''' </summary>
    Private optionTwo As Boolean = False
    Private optionOne As Boolean = False

#End Region

#Region "property"

    ''' <summary>
    ''' Plain accessor pairs over the parameter fields. None of them reloads the grid, so a value
    ''' changed after Load shows only after another LoadData call.
    ''' </summary>
    Public Function GetReportId() As Integer
        Return reportId
    End Function

    Public Sub SetReportId(ByVal ValueIn As Integer)
        reportId = ValueIn
    End Sub

    Public Function GetGuestFirstName() As String
        Return guestFirstName
    End Function

    Public Sub SetGuestFirstName(ByVal ValueIn As String)
        guestFirstName = ValueIn
    End Sub

    Public Function GetGuestLastName() As String
        Return guestLastName
    End Function

    Public Sub SetGuestLastName(ByVal ValueIn As String)
        guestLastName = ValueIn
    End Sub

    Public Function GetArrivalDate() As Date
        Return arrivalDate
    End Function

    Public Sub SetArrivalDate(ByVal ValueIn As Date)
        arrivalDate = ValueIn
    End Sub

    Public Function GetDepartureDate() As Date
        Return departureDate
    End Function

    Public Sub SetDepartureDate(ByVal ValueIn As Date)
        departureDate = ValueIn
    End Sub

#End Region

#Region "procedure"

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        'handles for clicking to print button

        Dim sw As ReportGenerator = Nothing
        Dim strTitle As String = ""
        Dim strSubtitle As String = ""

        Try
            sw = New ReportGenerator

            strTitle = "Guest Status"
            ' The subtitle puts the group and code first and the dates after. The Date values are
            ' joined by implicit conversion, so their text follows the current culture.
            strSubtitle = "Group : " & guestFirstName & Space(20) & _
                          "Code : " & guestLastName & " "
            strSubtitle = strSubtitle & "Arrival Date: " & arrivalDate & _
                          Space(5) & "Departure Date: " & departureDate

            With sw
                ' The second argument is the group name plus the formatted reference date. The
                ' Boolean flags passed here differ from those in the PDF handler's call.
                .PrintOrExport(flxGroupGuestStatus, guestFirstName & " " & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True), strTitle, strSubtitle, True, False, False, False, True, True, True)
            End With
        Catch ex As Exception
            AppState.HandleError(moduleName & ".printChart", ex.Message, "")
        Finally
            sw = Nothing

        End Try
    End Sub


    Private Sub btnExportToExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExportToExcel.Click
        'handles for clicking to excel button
        Dim swExcel As ReportController

        Try
            swExcel = New ReportController
            With swExcel
                ' The file name is the fixed title plus AppState.MessageTokenOne and the .xls
                ' extension, and the report date is the formatted reference date.
                .ReportName = "Guest Status " & AppState.MessageTokenOne & ".xls"
                .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                .ReportKind = 16
                ' Exports whatever the grid currently holds, so LoadData must already have run.
                .ExportGridToExcel(flxGroupGuestStatus)
            End With
        Catch ex As Exception
            AppState.HandleError(moduleName & ".btnExportToExcel_Click", ex.Message, "")
        Finally
            ' clear off object excel
            swExcel = Nothing
        End Try
    End Sub

    Private Sub btnExportToPDF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExportToPDF.Click

        Dim sw As ReportGenerator = Nothing
        Dim strFolder As String = ""
        Dim strFileName As String = ""
        Dim strSub As String = ""

        Try
            'set to report folder
            If AppSettings.ShowParameters Then
                strFolder = AppState.OutputFolder & "\Reports"
            Else
                strFolder = AppState.ExportFolder & "\Output\Reports"
            End If

            'Check Existing
            If Not System.IO.Directory.Exists(strFolder) Then
                System.IO.Directory.CreateDirectory(strFolder)
            End If

            ' Worked example with reportId 42: with ShowParameters the path becomes
            ' OutputFolder\Reports followed directly by BranchName, then \GroupName_42\; otherwise
            ' it becomes ExportFolder\Output\Reports\GroupName_42.pdf\.
            If AppSettings.ShowParameters Then
                strFolder = strFolder & AppState.BranchName & "\GroupName_" & reportId & "\"
            Else
                strFolder = strFolder & "\GroupName_" & reportId & ".pdf\"

            End If

            strFileName = "GuestStatus.pdf"

            strSub = _
                 "Group : " & guestFirstName & Space(20) & _
                 "Code : " & guestLastName & " "
            strSub = strSub & "Arrival Date: " & arrivalDate & _
                 Space(5) & "Departure Date: " & departureDate

            sw = New ReportGenerator
            With sw
                ' The Boolean result of PrintOrExport gates the message. On False, nothing is
                ' shown and no folder is opened.
                If .PrintOrExport(flxGroupGuestStatus, strFolder, strFileName, strSub, True, False, False, False, False, True, False) Then
                    zaldetiaMsgBox.Show("Convert to PDF Successfully!" & vbCrLf & "Do you want to open the report?", AppState.AppTitle, MessageBoxIcon.Information)
                    ' Only the non-ShowParameters layout opens strFolder afterwards.
                    If Not AppSettings.ShowParameters Then SalesHelpers.OpenFileIfExists(strFolder)
                End If
            End With


        Catch ex As Exception
            AppState.HandleError(moduleName & ".btnExportToPDF_Click", ex.Message, "")
        Finally
            ' clear off object
            sw = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Drops only the sourceTable reference; reportTable and the grid contents are left as they
    ''' are.
    ''' </summary>
    Private Sub GuestStatusForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            sourceTable = Nothing
        Catch ex As Exception
            AppState.HandleError(moduleName & ".Form_Unload", ex.Message, "")
        End Try
    End Sub

    Private Sub GuestStatusForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' My.Forms creates the TapeChartForm default instance if needed, just to borrow its
            ' icon.
            Me.Icon = My.Forms.TapeChartForm.Icon
            'check chrome form 
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.Text = "Group Guest Status" & " " & AppState.MessageTokenOne & " "

            ' LoadData runs from here, so every setter must be called before ShowReport.
            reportController = New ReportController
            LoadData()
        Catch ex As Exception
            AppState.HandleError(moduleName & ".Form_Load", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the two flags, then blocks in ShowDialog until the form closes. The data is loaded by
    ''' the Load handler, not here.
    ''' </summary>
    Public Sub ShowReport(Optional ByVal ValueIn1 As Boolean = False, Optional ByVal ValueIn2 As Boolean = False)
        Try
            optionOne = ValueIn1
            optionTwo = ValueIn2
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(moduleName & ".setData", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Public, so a caller can rebuild the report. Each call replaces sourceTable and reportTable
    ''' and reformats the grid from scratch.
    ''' </summary>
    Public Sub LoadData()
        Dim sw As ReportGenerator = Nothing
        Try
            sw = New ReportGenerator

            sourceTable = New DataTable

            With sw
                .RecordId = reportId
                .PartyName = guestFirstName
                .PartyCode = guestLastName
                .StartDate = arrivalDate
                .EndDate = departureDate
                ' BuildReport is given the new empty table, and whatever it leaves in sourceTable
                ' is what BuildReportTable then reads.
                .BuildReport(sourceTable)
            End With
            ' Order matters: FormatGrid reads reportTable, which BuildReportTable builds from
            ' sourceTable.
            BuildReportTable()
            FormatGrid()
        Catch ex As Exception
            AppState.HandleError(moduleName & ".showReport", ex.Message, "")
        Finally
            sw = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reshapes sourceTable into seven text columns. Each of the first headerRow source rows
    ''' becomes one line that holds only ReservationDate, or a blank when it is null, in Function.
    ''' Later rows are grouped by HallID. On each change of hall, a hall name line (for every hall
    ''' but the first) and a line with EventDate and EventCode are added, then one detail line per
    ''' row.
    ''' </summary>
    Private Sub BuildReportTable()
        Dim pblnFirst As Boolean
        Dim prow As DataRow = Nothing
        ' Starts at -1 so the first grouped row always counts as a hall change. pblnFirst
        ' suppresses the hall name line for that first group.
        Dim plngHall As Integer = -1
        pblnFirst = True

        Try
            reportTable = New DataTable
            With reportTable.Columns
                ' These column names are the string keys used below and in FormatGrid, so all
                ' three places must match.
                .Add("Time")
                .Add("Function")
                .Add("BAR")
                .Add("Room")
                .Add("Set-up")
                .Add("Pax")
                .Add("Euipment")
            End With

            For i = 0 To sourceTable.Rows.Count - 1
                prow = reportTable.NewRow
                ' With headerRow 11, indexes 0 to 10 take the Else branch and index 11 onward is
                ' grouped.
                If i > headerRow - 1 Then


                    ' Worked example: rows 11 and 12 are in hall 1, rows 13 and 14 are in hall 2,
                    ' and 14 is the last row. At i=11 a date line and a detail line are added, at
                    ' i=12 a detail line, at i=13 hall 2's name line, a date line and a detail
                    ' line, and at i=14 nothing.
                    If plngHall <> sourceTable.Rows(i)("HallID") Then
                        If Not pblnFirst Then

                            prow = reportTable.NewRow
                            ' The name comes from the row that starts the new hall, so it heads
                            ' that hall's group.
                            prow("Time") = sourceTable.Rows(i)("HallName")
                            prow("Function") = ""
                            prow("BAR") = ""
                            prow("Room") = ""
                            prow("Set-up") = ""
                            prow("Pax") = ""
                            prow("Euipment") = ""
                            reportTable.Rows.Add(prow)
                            ' A fresh row is taken after each Add because a DataRow can belong to
                            ' the table only once.
                            prow = reportTable.NewRow

                        End If
                        pblnFirst = False

                        plngHall = sourceTable.Rows(i)("HallID")

                        prow("Time") = sourceTable.Rows(i)("EventDate")
                        prow("Function") = sourceTable.Rows(i)("EventCode")
                        prow("BAR") = ""
                        prow("Room") = ""
                        prow("Set-up") = ""
                        prow("Pax") = ""
                        prow("Euipment") = ""
                        reportTable.Rows.Add(prow)
                        prow = reportTable.NewRow
                    End If


                    ' The last source row gets no detail line, although it can still open a hall
                    ' group above.
                    If i < sourceTable.Rows.Count - 1 Then

                        prow("Time") = ""
                        prow("Function") = sourceTable.Rows(i)("StartTime")
                        ' Values go in by position rather than by caption: Function holds
                        ' StartTime, BAR holds RoomCode and Room holds EventName.
                        prow("BAR") = sourceTable.Rows(i)("RoomCode")
                        prow("Room") = sourceTable.Rows(i)("EventName")
                        prow("Set-up") = sourceTable.Rows(i)("SetupName")
                        prow("Pax") = sourceTable.Rows(i)("ReservedPax")
                        prow("Euipment") = sourceTable.Rows(i)("Equipment")
                        reportTable.Rows.Add(prow)

                    End If

                Else
                    prow("Time") = ""
                    ' IIf evaluates both arms, so the field is read even when null.
                    ' ReservationDate is the only data these lines carry.
                    prow("Function") = IIf(IsDBNull(sourceTable.Rows(i)("ReservationDate")), "", sourceTable.Rows(i)("ReservationDate"))

                    prow("BAR") = ""
                    prow("Room") = ""
                    prow("Set-up") = ""
                    prow("Pax") = ""
                    prow("Euipment") = ""
                    reportTable.Rows.Add(prow)

                End If
            Next

        Catch ex As Exception
            AppState.HandleError(moduleName & ".setDtldt", ex.Message, "")
        End Try

    End Sub

    Private Sub FormatGrid()
        Dim lngRows, lngARows As Integer

        Try

            With flxGroupGuestStatus
                ' Redraw stays off until the end, so the many cell writes do not repaint one by
                ' one. Setting Rows and Cols to 1 shrinks the grid before it is resized.
                .AutoRedraw = False
                .Locked = False
                .Rows = 1
                .Cols = 1
                .NullText = ""
                .BackColorBkg = Color.White
                .GridColor = AppState.BorderColorPrimary
                .AllowUserReorderColumn = False
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .Font = New Font("Arial", .Font.Size, FontStyle.Regular)

                ' Adds one column for the hidden column 0, and four rows: hidden row 0 plus three
                ' footer rows. Worked example: 20 reportTable rows give 24 grid rows, with data in
                ' rows 1 to 20, Print by in row 21, row 22 merged with it, and row 23 hidden.
                .Cols = reportTable.Columns.Count + 1
                .Rows = reportTable.Rows.Count + 4

                ' Grid row n shows reportTable row n - 1. The Euipment column is never copied.
                For lngRows = 1 To reportTable.Rows.Count

                    ' Row headerRow - 2, which is row 9, gets only the Function value in column 1,
                    ' because the header lines keep their text there.
                    If lngRows = headerRow - 2 Then
                        .Cell(lngRows, 1).Text = IIf(IsDBNull(reportTable.Rows(lngRows - 1)("Time")), "", reportTable.Rows(lngRows - 1)("Function"))
                    Else
                        .Cell(lngRows, 1).Text = IIf(IsDBNull(reportTable.Rows(lngRows - 1)("Time")), "", reportTable.Rows(lngRows - 1)("Time"))
                        .Cell(lngRows, 2).Text = IIf(IsDBNull(reportTable.Rows(lngRows - 1)("Function")), "", reportTable.Rows(lngRows - 1)("Function"))
                        .Cell(lngRows, 3).Text = IIf(IsDBNull(reportTable.Rows(lngRows - 1)("BAR")), "", reportTable.Rows(lngRows - 1)("BAR"))
                        .Cell(lngRows, 4).Text = IIf(IsDBNull(reportTable.Rows(lngRows - 1)("Room")), "", reportTable.Rows(lngRows - 1)("Room"))
                        .Cell(lngRows, 5).Text = IIf(IsDBNull(reportTable.Rows(lngRows - 1)("Set-up")), "", reportTable.Rows(lngRows - 1)("Set-up"))
                        .Cell(lngRows, 6).Text = IIf(IsDBNull(reportTable.Rows(lngRows - 1)("Pax")), "", reportTable.Rows(lngRows - 1)("Pax"))
                    End If
                    ' Any line with Time text, such as a hall name or an event date, is bolded and
                    ' merged across columns 1 to Cols - 2.
                    If reportTable.Rows(lngRows - 1)("Time") <> "" Then

                        .Cell(lngRows, 1).FontBold = True
                        .Range(lngRows, 1, lngRows, .Cols - 2).Merge()

                    End If

                Next
                ' Hiding row 0, column 0 and the last column leaves columns 1 to 6 visible.
                .Row(0).Visible = False
                .Column(0).Visible = False
                .Column(.Cols - 1).Visible = False

                .Range(.Rows - 2, 1, .Rows - 3, .Cols - 1).Merge()
                .Range(.Rows - 1, 1, .Rows - 1, .Cols - 1).Merge()

                ' The first ten rows are fixed and painted white, and each is merged across the
                ' visible columns, so the header lines read as one block.
                .FixedRows = 10
                .CellBorderColorFixed = Color.White
                .BackColorFixed = Color.White
                .BackColorFixedSel = Color.White


                .Range(1, 1, 1, .Cols - 2).Merge()
                .Range(2, 1, 2, .Cols - 2).Merge()
                .Range(3, 1, 3, .Cols - 2).Merge()
                .Range(4, 1, 4, .Cols - 2).Merge()
                .Range(5, 1, 5, .Cols - 2).Merge()
                .Range(6, 1, 6, .Cols - 2).Merge()
                .Range(7, 1, 7, .Cols - 2).Merge()
                .Range(8, 1, 8, .Cols - 2).Merge()
                .Range(9, 1, 9, .Cols - 2).Merge()
                .Range(10, 1, 10, .Cols - 2).Merge()


                ' Row 1 is the title line. Rows 2 to 4, 6, 8 and 9 get their own fonts, while rows
                ' 5, 7 and 10 keep the grid font.
                .Row(1).Height = 35
                .Range(1, 1, 1, .Cols - 2).Font = New Font("Arial", 15, FontStyle.Bold)
                .Range(2, 1, 2, .Cols - 2).Font = New Font("", 10, FontStyle.Regular)
                .Range(3, 1, 3, .Cols - 2).Font = New Font("", 10, FontStyle.Regular)
                .Range(4, 1, 4, .Cols - 2).Font = New Font("", 10, FontStyle.Regular)
                .Range(6, 1, 6, .Cols - 2).Font = New Font("", 10, FontStyle.Bold)
                .Range(8, 1, 8, .Cols - 2).Font = New Font("", 10, FontStyle.Bold)
                .Range(9, 1, 9, .Cols - 2).Font = New Font("", 10, FontStyle.Bold)

                .Range(.Rows - 2, 1, .Rows - 2, .Cols - 2).Font = New Font("", 8, FontStyle.Bold)
                .Range(.Rows - 2, 1, .Rows - 2, .Cols - 2).WrapText = True
                .Row(.Rows - 3).Height = 40

                .Range(1, 1, 1, .Cols - 2).Alignment = FlexCell.AlignmentEnum.CenterCenter
                .Range(2, 1, 2, .Cols - 2).Alignment = FlexCell.AlignmentEnum.CenterCenter
                .Range(3, 1, 3, .Cols - 2).Alignment = FlexCell.AlignmentEnum.CenterCenter
                .Range(4, 1, 4, .Cols - 2).Alignment = FlexCell.AlignmentEnum.CenterCenter
                .Range(6, 1, 6, .Cols - 2).Alignment = FlexCell.AlignmentEnum.CenterCenter
                .Range(8, 1, 8, .Cols - 2).Alignment = FlexCell.AlignmentEnum.CenterCenter
                .Range(9, 1, 9, .Cols - 2).Alignment = FlexCell.AlignmentEnum.CenterCenter

                ' Only the first two rows stay in place while scrolling, even though ten rows are
                ' fixed.
                .FrozenRows = 2
                ' These writes replace what the loop put in grid row headerRow. Replace
                ' substitutes AppState.AppName for the whole literal, so columns 1 and 2 both show
                ' the application name.
                .Cell(headerRow, 1).Text = Replace("com", "com", AppState.AppName)

                .Cell(headerRow, 2).Text = Replace("com", "com", AppState.AppName)
                .Cell(headerRow, 3).Text = "ID Status Code"
                ' Puts MessageTokenOne in proper case, so a token such as hotel becomes Hotel ID.
                .Cell(headerRow, 4).Text = StrConv(AppState.MessageTokenOne, VbStrConv.ProperCase) & " ID"
                .Cell(headerRow, 5).Text = "Gender"
                .Cell(headerRow, 6).Text = "Age"


                ' The footer line at Rows - 3 sits in the two-row block merged above.
                .Cell(.Rows - 3, 1).Text = "Print by" & ": " & AppState.DisabledMessage & " " & Format(AppState.ReferenceDate, AppState.dateFormat) & " " & Format(System.DateTime.Now, AppState.ShortTimePattern)

                .Cell(headerRow, 1).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Cell(headerRow, 2).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Cell(headerRow, 3).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Cell(headerRow, 4).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Cell(headerRow, 5).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Cell(headerRow, 6).Alignment = FlexCell.AlignmentEnum.RightCenter

                .Column(1).Width = 130
                .Column(2).Width = 100
                .Column(3).Width = 120
                .Column(4).Width = 120
                .Column(5).Width = 70
                .Column(6).Width = 70
                .Row(headerRow).Height = 35
                ' Bolds caption cells 1 to Cols - 1, including the hidden last column.
                For lngARows = 1 To .Cols - 1
                    .Cell(headerRow, lngARows).FontBold = True
                Next

                .Column(3).AutoFit()
                ' The last row is merged but hidden, so only the footer block shows below the
                ' data.
                .Row(.Rows - 1).Visible = False
                ' The grid is locked and redrawn only after all writes are done.
                .Locked = True
                .AutoRedraw = True
                .Refresh()
            End With
        Catch ex As Exception
            AppState.HandleError(moduleName & ".showReport", ex.Message, "")
        End Try
    End Sub

#End Region


End Class
