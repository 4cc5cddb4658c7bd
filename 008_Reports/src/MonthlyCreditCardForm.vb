''' <summary>
''' Shows a monthly card-sales summary in a FlexCell grid and sends that grid to print, PDF or
''' Excel. On load the form creates one MonthlyCardSalesReport and fills the mode, month, year and
''' zoom choices, and ApplyPaymentTypes stores the chosen payment types on that same report object.
''' The Show button copies month, year and mode into the report and keeps the DataTable it builds.
''' FormatGrid then stacks header rows, a caption row and those data rows into one table and copies
''' it cell by cell into the grid. The export and print handlers read only the finished grid, so
''' their output reflects the last Show, and each handler reports exceptions through
''' AppState.HandleError.
''' </summary>
Public Class MonthlyCreditCardForm
    ''' <summary>
    ''' Holds the rows from the last BuildReport call; FormatGrid merges them under the header rows
    ''' and counts them to find the last data row.
    ''' </summary>
    Private dtReport As DataTable = Nothing
    ''' <summary>
    ''' Created in the Load handler and set to Nothing on close; ApplyPaymentTypes, LoadReport and
    ''' FormatGrid all dereference it, so they only work between those two events.
    ''' </summary>
    Private oReport As MonthlyCardSalesReport = Nothing
    ''' <summary>
    ''' Prefixed to every message this form passes to AppState.HandleError.
    ''' </summary>
    Private mstrModuleName As String = "MonthlyCreditCardSummary.vb"
    ''' <summary>
    ''' SortOrder receives the number of entries (three types give 3). FormatGrid later reads the
    ''' dictionary back through SelectedCardTypes to size the payment columns and write their
    ''' captions. oReport must already exist, so this only works after the form has loaded.
    ''' </summary>
    Public Sub ApplyPaymentTypes(dicSelectedPaymentType As Dictionary(Of String, Integer))
        oReport.SortOrder = dicSelectedPaymentType.Count
        oReport.SelectedCardTypes = dicSelectedPaymentType
    End Sub
    Private Sub LoadCriteria()
        Dim oCurrentYear As ComboBoxFiller = Nothing
        Try

            ' Two report modes; LoadReport passes the selected index (0 or 1) as ReportMode, and
            ' the second entry starts selected.
            With Me.cboCardProcess
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(367232))
                .Items.Add(Resources2.StringTable.GetString2(367236))
                .SelectedIndex = 1
            End With
            With Me.cboMonth
                .Items.Clear()
                ' Index 0 is a placeholder, so the month names occupy indexes 1 to 12 and each
                ' index equals its month number; OnShowClick refuses index 0.
                .Items.Add(Resources2.StringTable.GetString2(367240))
                For zaldetia As Integer = 1 To 12
                    .Items.Add(MonthName(zaldetia))
                Next zaldetia
                ' Preselects the reference date's month directly by number, e.g. a March date
                ' gives index 3.
                .SelectedIndex = Month(AppState.ReferenceDate)

            End With
            oCurrentYear = New ComboBoxFiller
            oCurrentYear.FillComboBox(Me.cboYear)
            ' Index 0 is selected first so the combo has a selection before the working year is
            ' applied; the guard skips both when the filler added no years.
            If cboYear.Items.Count > 0 Then
                cboYear.SelectedIndex = 0
                cboYear.SelectedItem = AppState.WorkingYear
            End If
            ' Supplies the zoom value that the print handler converts with CInt.
            SalesHelpers.FillQuantityList(Me.cboZoom)
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(367244), ex.Message, "")
        Finally
            oCurrentYear = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Copies the on-screen criteria into the report object, keeps the table BuildReport returns
    ''' and redraws the grid from it; if BuildReport throws, FormatGrid is skipped and the grid
    ''' keeps its earlier content.
    ''' </summary>
    Private Sub LoadReport()
        Try
            With oReport
                ' The month number 1 to 12 follows from the placeholder at index 0 of cboMonth.
                .Month = Me.cboMonth.SelectedIndex
                .Year = CInt(Me.cboYear.SelectedItem)
                .ReportMode = Me.cboCardProcess.SelectedIndex
                dtReport = .BuildReport
            End With
            Call FormatGrid()
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(367248), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds a display table with seven header rows, one blank caption row, the report rows and
    ''' one trailing blank row, then mirrors it into the grid. Row 0 and column 0 are hidden, so
    ''' grid cell (i, k) holds table row i - 1, column k - 1. The column count is the number of
    ''' selected payment types plus two.
    ''' </summary>
    Private Sub FormatGrid()
        'declaring variables and disposible objects
        Dim currentRowNumber As Integer = 0
        Dim detailRowIndex As Integer = 0
        Dim detailCount As Integer = 0
        Dim drSpace As System.Data.DataRow = Nothing
        Dim dt As System.Data.DataTable = Nothing
        Dim dicPayment As Dictionary(Of String, Integer) = Nothing

        Try

            ' If no payment types were applied and this is Nothing, the Count call below throws
            ' and the catch reports it.
            dicPayment = oReport.SelectedCardTypes     '  Get column names (dynamic number of columns)

            ' -------------- Build  data based on column number , names  which can change  -------------

            '   Creates the the dependent size dataTable  that we will fill with data
            '   Populate the table based on columns names
            '-----------------------------------------------------------------------------------------

            dt = New System.Data.DataTable
            dt.Columns.Add(Resources2.StringTable.GetString2(367252))
            ' One numbered column per payment type, so three types give five columns in all. The
            ' later Merge matches dtReport's columns by name and adds any report column not found
            ' here on the right.
            For i = 1 To dicPayment.Count
                dt.Columns.Add(Resources2.StringTable.GetString2(367256) & i)
            Next
            dt.Columns.Add(Resources2.StringTable.GetString2(367260))

            '--------------------------------------------------------------------------------------
            '//Report Title Inserted into datatable
            drSpace = dt.NewRow
            ' Each header row fills only one column; grid rows 1 to 7 are merged across all
            ' columns later so the text spans the width.
            drSpace.Item(Resources2.StringTable.GetString2(367264)) = AppState.headerText1
            dt.Rows.Add(drSpace)

            drSpace = dt.NewRow
            drSpace.Item(Resources2.StringTable.GetString2(367268)) = AppState.CurrentUser
            dt.Rows.Add(drSpace)

            drSpace = dt.NewRow
            drSpace.Item(Resources2.StringTable.GetString2(367272)) = AppState.ContactInfo
            dt.Rows.Add(drSpace)

            drSpace = dt.NewRow
            drSpace.Item(Resources2.StringTable.GetString2(367276)) = AppState.CurrentModule
            dt.Rows.Add(drSpace)

            drSpace = dt.NewRow
            dt.Rows.Add(drSpace)

            '//Report Title Inserted into datatable
            drSpace = dt.NewRow
            drSpace.Item(Resources2.StringTable.GetString2(367280)) = Resources2.StringTable.GetString2(367284) & Me.cboMonth.Text & Resources2.StringTable.GetString2(367288) & Me.cboYear.Text
            dt.Rows.Add(drSpace)

            drSpace = dt.NewRow
            dt.Rows.Add(drSpace)


            'Row where data starts
            currentRowNumber = 8

            'Inserts a blank line
            drSpace = dt.NewRow
            ' This eighth table row becomes grid row 8, which is currentRowNumber; the captions
            ' are written there directly in the grid rather than in the table.
            dt.Rows.Add(drSpace)




            '//Merge datatables
            dt.Merge(dtReport)

            ' Trailing blank row; it becomes the grid's last row, which is merged across all
            ' columns below.
            drSpace = dt.NewRow
            dt.Rows.Add(drSpace)


            '//Format Grid
            With Me.flxMonthlyCreditCard
                'Disable redraw and locked properties to allow ncrease  performance
                .AutoRedraw = False
                .Locked = False

                'Sets grid to one column and row to avoid crach from Flexcel properties
                .Rows = 1
                .Cols = 1
                .NullText = ""
                'Set style for the grid
                .BackColorBkg = Color.White
                .GridColor = AppState.BorderColorPrimary
                .AllowUserReorderColumn = False
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .Font = New System.Drawing.Font(Resources2.StringTable.GetString2(367292), .Font.Size, FontStyle.Regular)

                '// Adjust the rows and colomns based on dataTable data
                .Cols = dt.Columns.Count + 1
                ' The extra row and column are the hidden row 0 and column 0, which shift table
                ' indexes by one. With 3 types and 20 report rows, 9 + 20 = 29 table rows give 30
                ' grid rows, and 5 columns give 6 grid columns.
                .Rows = dt.Rows.Count + 1


                ' // Populates the rows and columns as same as data table
                For i As Integer = 1 To dt.Rows.Count
                    For k As Integer = 1 To dt.Columns.Count
                        ' DBNull cells are written as empty text; other values go in as their text
                        ' form.
                        .Cell(i, k).Text = IIf(IsDBNull(dt.Rows(i - 1)(k - 1)), "", dt.Rows(i - 1)(k - 1))
                        .Cell(i, k).Font = New System.Drawing.Font(Resources2.StringTable.GetString2(367296), .Font.Size, FontStyle.Regular)
                    Next k
                Next i
                .Row(0).Visible = False
                .Column(0).Visible = False

                '// Merge bottom rows with data
                .Range(.Rows - 1, 1, .Rows - 1, .Cols - 1).Merge()
                .FixedRows = 7
                '// Make fixed seal to data same as other cells
                .CellBorderColorFixed = Color.White
                .BackColorFixed = Color.White
                .BackColorFixedSel = Color.White

                ' Each header row 1 to 7 becomes one cell spanning all visible columns, so text
                ' placed in column 1 shows across the width.
                .Range(1, 1, 1, .Cols - 1).Merge()
                .Range(2, 1, 2, .Cols - 1).Merge()
                .Range(3, 1, 3, .Cols - 1).Merge()
                .Range(4, 1, 4, .Cols - 1).Merge()
                .Range(5, 1, 5, .Cols - 1).Merge()
                .Range(6, 1, 6, .Cols - 1).Merge()
                .Range(7, 1, 7, .Cols - 1).Merge()

                ' Row 1 is made taller for its 15-point bold title; rows 2 to 4 and row 6 (the
                ' month/year title) get their own fonts, while rows 5 and 7 stay blank.
                .Row(1).Height = 35
                '//Formats different rows 
                .Range(1, 1, 1, .Cols - 2).Font = New Drawing.Font(Resources2.StringTable.GetString2(367300), 15, FontStyle.Bold)
                .Range(2, 1, 2, .Cols - 2).Font = New System.Drawing.Font(Resources2.StringTable.GetString2(367304), 10, FontStyle.Regular)
                .Range(3, 1, 3, .Cols - 2).Font = New System.Drawing.Font(Resources2.StringTable.GetString2(367308), 10, FontStyle.Regular)
                .Range(4, 1, 4, .Cols - 2).Font = New System.Drawing.Font(Resources2.StringTable.GetString2(367312), 10, FontStyle.Regular)
                .Range(6, 1, 6, .Cols - 2).Font = New System.Drawing.Font(Resources2.StringTable.GetString2(367316), 10, FontStyle.Bold)
                .Range(1, 1, 1, .Cols - 2).Alignment = 6
                .Range(2, 1, 2, .Cols - 2).Alignment = 6
                .Range(3, 1, 3, .Cols - 2).Alignment = 6
                .Range(4, 1, 4, .Cols - 2).Alignment = 6
                .Range(6, 1, 6, .Cols - 2).Alignment = 6

                '//below will freezing the header row into top of the grid
                .FrozenRows = 2

                '//Inserts captions into left and right cells
                .Cell(currentRowNumber, 1).Text = Resources2.StringTable.GetString2(367320)
                .Cell(currentRowNumber, 1).Alignment = 10
                .Column(1).Width = 75
                .Column(1).Alignment = 10

                detailRowIndex = 1
                ' Captions follow the dictionary's key order, one per payment column starting at
                ' grid column 2; with three keys they fill columns 2 to 4 and detailRowIndex ends
                ' at 4.
                For Each key As String In dicPayment.Keys
                    detailRowIndex += 1
                    .Cell(currentRowNumber, detailRowIndex).Text = key
                    .Cell(currentRowNumber, detailRowIndex).Alignment = 10
                    .Column(detailRowIndex).Width = 125
                    .Column(detailRowIndex).Alignment = 14
                Next
                ' Moves one past the last payment column to the final data column (5 with three
                ' types).
                detailRowIndex = detailRowIndex + 1

                .Cell(currentRowNumber, detailRowIndex).Text = Resources2.StringTable.GetString2(367324)
                .Cell(currentRowNumber, detailRowIndex).Alignment = 10
                .Column(detailRowIndex).Width = 125
                .Column(detailRowIndex).Alignment = 14
                ' dtReport's row count locates its last row in the grid: report rows start at grid
                ' row 9, so with 20 rows the last sits at 8 + 20 = 28.
                detailCount = dtReport.Rows.Count
                For zaldetia As Integer = 1 To .Cols - 1

                    .Cell(currentRowNumber, zaldetia).Font = New System.Drawing.Font(Resources2.StringTable.GetString2(367328), .Font.Size, FontStyle.Bold)
                    ' With an empty report there is no last data row, so only the caption row is
                    ' made bold.
                    If detailCount > 0 Then
                        .Cell(currentRowNumber + detailCount, zaldetia).Font = New System.Drawing.Font(Resources2.StringTable.GetString2(367332), .Font.Size, FontStyle.Bold)
                    End If

                Next zaldetia

                ' Locking and redraw are restored only after every cell is set, so the grid
                ' repaints once.
                .Locked = True
                .Refresh()
                .AutoRedraw = True
            End With
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(367336), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The report object is created here, before the user can press Show or apply payment types.
    ''' </summary>
    Private Sub MonthlyCreditCardForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            ' Reuses the icon of TapeChartForm through the My.Forms default instance.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            oReport = New MonthlyCardSalesReport
            LoadCriteria()
            Dim track As New SelectionForm(True)
            track = Nothing
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(367340), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Drops both references; a later ApplyPaymentTypes call on this instance would then
    ''' dereference a Nothing report.
    ''' </summary>
    Private Sub MonthlyCreditCardForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        dtReport = Nothing
        oReport = Nothing

    End Sub

    Public Sub OnShowClick(sender As Object, e As EventArgs) Handles btnShow.Click
        Try
            ' Index 0 is the month placeholder, so nothing is built until a real month is chosen.
            If Me.cboMonth.SelectedIndex = 0 Then
                Exit Sub
            End If
            Call LoadReport()
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(367344), ex.Message, "")
        End Try
    End Sub

    Private Sub btnCardType_Click(sender As Object, e As EventArgs) Handles btnCardType.Click
        Try
            ' Shown modally, so this handler waits until the card-type dialog closes.
            CType(My.Forms.GetCardTypeForm(), System.Windows.Forms.Form).ShowDialog()
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(367348), ex.Message, "")
        Finally
            ' Passes Nothing to SetCardTypeForm whether or not the dialog raised an error.
            My.Forms.SetCardTypeForm(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the grid exactly as last drawn. The date label is read from the combos at click
    ''' time, so it follows the current selection even if Show was not pressed again.
    ''' </summary>
    Private Sub btnExportToExcel_Click(sender As Object, e As EventArgs) Handles btnExportToExcel.Click
        Dim oExport2Excel As ReportController = Nothing
        Try
            oExport2Excel = New ReportController
            With oExport2Excel
                .ReportDate = cboMonth.Text & Resources2.StringTable.GetString2(367352) & cboYear.Text
                .ReportName = Resources2.StringTable.GetString2(367356)
                .ReportKind = 2
                .ExportGridToExcel(flxMonthlyCreditCard)
            End With
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(367360), ex.Message, "")
        Finally
            oExport2Excel = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same date label as the Excel export and adds a subtitle. PrintOrExportGrid gets
    ''' False and a zoom of 100 here, while the print button passes True and the chosen zoom.
    ''' </summary>
    Private Sub btnExportToPDF_Click(sender As Object, e As EventArgs) Handles btnExportToPDF.Click
        Dim oExport2PDF As ReportController = Nothing
        Try
            oExport2PDF = New ReportController
            With oExport2PDF
                .ReportDate = cboMonth.Text & Resources2.StringTable.GetString2(367364) & cboYear.Text
                .ReportName = Resources2.StringTable.GetString2(367368)
                .ReportKind = 2

                .ReportSubtitle = Resources2.StringTable.GetString2(367372) & cboMonth.Text & Resources2.StringTable.GetString2(367376) & cboYear.Text
                .PrintOrExportGrid(flxMonthlyCreditCard, False, 100)
            End With
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(367380), ex.Message, "")
        Finally
            oExport2PDF = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Zoom comes from cboZoom through CInt, so non-numeric text throws and is reported by the
    ''' catch; all four margins are set to 2 before the call.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim monthlyClinicianActivityExport2PDF As ReportController
        Try
            monthlyClinicianActivityExport2PDF = New ReportController
            With monthlyClinicianActivityExport2PDF
                .ReportKind = 2
                .ReportName = Resources2.StringTable.GetString2(367384)
                .ReportDate = cboMonth.Text & Resources2.StringTable.GetString2(367388) & cboYear.Text
                .ReportSubtitle = Resources2.StringTable.GetString2(367392) & cboMonth.Text & Resources2.StringTable.GetString2(367396) & cboYear.Text
                .BottomMargin = 2
                .TopMargin = 2
                .LeftMargin = 2
                .RightMargin = 2
                .PrintOrExportGrid(flxMonthlyCreditCard, True, CInt(cboZoom.Text))
            End With

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(367400), ex.Message, "")
        Finally
            monthlyClinicianActivityExport2PDF = Nothing
        End Try
    End Sub
End Class
