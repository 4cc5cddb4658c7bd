''' <summary>
''' Copies the rows of a Krypton grid into a typed data set and shows them through a Crystal Reports
''' viewer in a modal dialog. ShowGridReport must be called first. It stores the subject and milling
''' type and fills ds, then calls ShowDialog, which raises Load. Load opens the report file, fills
''' the header text objects, calls AdjustReportLayout and binds ds to the viewer. A milling type of
''' "TMP2" changes the subject prefix, the window title, the by-whom column and the column layout.
''' FormClosed closes and disposes the report document, and each step sends its errors to
''' AppState.HandleError instead of throwing them.
''' </summary>
Public Class GridReportForm4
    ''' <summary>
    ''' Used as the prefix of every error message that this form passes to AppState.HandleError.
    ''' </summary>
    Private cModuleName As String = "ScheduledCementMillReport"
    Private ds As GridDataSet
    Private rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Private crptViewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private zaldetiaCrystalReport1 As ReportController
    ''' <summary>
    ''' cSubject and cMillingType are set by ShowGridReport and read by Load and AdjustReportLayout,
    ''' so they must be assigned before ShowDialog raises Load.
    ''' </summary>
    Private cSubject As String
    Private cMillingType As String

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Grid cells are read by fixed column index, 2 through 9, plus 10 for "TMP2", so columns 0 and
    ''' 1 are never copied. An empty grid gives a report with no detail rows.
    ''' </summary>
    Public Sub ShowGridReport(ByVal dgr1 As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal cst As String, ByVal cmt As String)

        Dim daRow0 As DataRow
        Dim iRow As Integer

        Try
            cSubject = cst
            cMillingType = cmt

            ds = New GridDataSet
            With dgr1
                For iRow = 0 To .Rows.Count - 1
                    ' Each grid row becomes one new row of the daPrintOutScheduledCementMill table
                    ' in a fresh data set, so rows from an earlier call are not carried over.
                    daRow0 = ds.Tables("daPrintOutScheduledCementMill").NewRow()
                    daRow0("material_desc") = .Item(2, iRow).Value
                    daRow0("material_quantity_estimated") = .Item(3, iRow).Value
                    daRow0("material_quantity_actual") = .Item(4, iRow).Value
                    daRow0("material_quantity_damage") = .Item(5, iRow).Value
                    daRow0("material_quantity_shortage") = Format(CDate(.Item(6, iRow).Value), AppState.dateFormat)
                    daRow0("material_quantity_dispitem") = Format(CDate(.Item(7, iRow).Value), AppState.dateFormat)
                    daRow0("material_earlier_quantity") = .Item(8, iRow).Value
                    daRow0("material_note") = .Item(9, iRow).Value
                    ' Column 10 is read only for "TMP2", so grids for other milling types can have
                    ' fewer columns; for them countingSheet_by_whom keeps the column's default.
                    If cMillingType = "TMP2" Then
                        daRow0("countingSheet_by_whom") = .Item(10, iRow).Value
                    End If
                    ds.Tables("daPrintOutScheduledCementMill").Rows.Add(daRow0)
                Next
            End With

            ' ShowDialog blocks until the form closes, and Load runs inside this call, so ds is
            ' already complete when Load binds it.
            Me.ShowDialog()

        Catch ex As Exception
            ' A failure while copying, for example CDate on a cell that holds no date, is reported
            ' here and the dialog is never shown.
            AppState.HandleError(cModuleName & ".ShowGridReport.Error: ", ex.Message, "")
        End Try
    End Sub


    Private Sub GridReportForm4_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            zaldetiaCrystalReport1 = Nothing
            ds = Nothing
            ' rpt is still Nothing when Load failed before creating it, so Close and Dispose are
            ' called only on a document that exists.
            If rpt IsNot Nothing Then
                rpt.Close()
                rpt.Dispose()
            End If
            rpt = Nothing
            crptViewer = Nothing
        Catch ex As Exception
            AppState.HandleError(cModuleName & ".GridReportForm4_FormClosed.Error: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. The report file must be loaded before its text objects can be found, the
    ''' layout is adjusted before the viewer shows the report, and ds is bound last. FindTextObject
    ''' results are used directly, so an object name missing from the report file throws, and the
    ''' rest of Load, including adding the viewer, is skipped.
    ''' </summary>
    Private Sub GridReportForm4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim cRptFile As String = ""

        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            zaldetiaCrystalReport1 = New ReportController
            rpt = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            ' The report path is AppState.LicenseKey with the report file name appended.
            cRptFile = AppState.LicenseKey & "rptScheduledCementMill.rpt"
            rpt.Load(cRptFile)

            zaldetiaCrystalReport1.FindTextObject("DATABASE_NAME", rpt).Text = AppState.headerText1
            zaldetiaCrystalReport1.FindTextObject("DATABASE_CONTRACTOR", rpt).Text = AppState.CurrentUser
            zaldetiaCrystalReport1.FindTextObject("ASOCIATION_Of_CONTRACTOR", rpt).Text = AppState.ContactInfo
            zaldetiaCrystalReport1.FindTextObject("ZALDETIAUser", rpt).Text = AppState.CurrentModule
            zaldetiaCrystalReport1.FindTextObject("Version", rpt).Text = AppState.DisabledMessage
            zaldetiaCrystalReport1.SetReportDates(rpt, "TextDateFrom", "TextDateTo")
            zaldetiaCrystalReport1.SetReportFooter(rpt, "PageFooter")
            ' "TMP2" labels the subject as a schedule and other types label it as a period, and
            ' the window title follows the same choice.
            If cMillingType = "TMP2" Then
                zaldetiaCrystalReport1.FindTextObject("TextSubject1", rpt).Text = "Schedule: " & cSubject
                Me.Text = "Scheduled Cement Mill Print Out"
            Else
                zaldetiaCrystalReport1.FindTextObject("TextSubject1", rpt).Text = "Period: " & cSubject
                Me.Text = "Cement Mill Print Out"
            End If
            AdjustReportLayout()

            With crptViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            Me.Controls.Add(crptViewer)

            rpt.SetDataSource(ds)
            crptViewer.ReportSource = rpt

            ' The controller gets the report name, date and document and replaces the viewer's
            ' toolbar buttons only when ShowParameters is set. ReportKind is 7 here and 14 in
            ' ReportPreviewForm7.
            If AppSettings.ShowParameters Then
                With zaldetiaCrystalReport1
                    If cMillingType = "TMP2" Then
                        .ReportName = "ScheduledCementMill"
                    Else
                        .ReportName = "CementMill"
                    End If
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .ReportKind = 7
                    .ReportDocument = rpt
                    .ReplaceToolbarButtons(crptViewer)
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(cModuleName & ".GridReportForm4_Load.Error: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Moves and widens report objects by fixed amounts in report units. Each header text object
    ''' and its matching field get the same change so that they stay aligned. When the printer is
    ''' not ready, the Printed column is suppressed and its space is handed to columns 2 to 4: Text2
    ''' widens by 400, Text3 moves right 400 and widens 400, and Text4 therefore moves 800, which is
    ''' 400 for column 2 plus 400 for column 3, and widens 200.
    ''' </summary>
    Private Sub AdjustReportLayout()
        Try
            If Not AppState.IsPrinterReady Then
                zaldetiaCrystalReport1.FindTextObject("TextPrinted", rpt).ObjectFormat.EnableSuppress = True
                zaldetiaCrystalReport1.FindLineObject("LinePrinted", rpt).ObjectFormat.EnableSuppress = True
                zaldetiaCrystalReport1.FindTextObject("Text2", rpt).Width = zaldetiaCrystalReport1.FindTextObject("Text2", rpt).Width + 400
                zaldetiaCrystalReport1.FindFieldObject("Field2", rpt).Width = zaldetiaCrystalReport1.FindFieldObject("Field2", rpt).Width + 400
                zaldetiaCrystalReport1.FindTextObject("Text3", rpt).Left = zaldetiaCrystalReport1.FindTextObject("Text3", rpt).Left + 400
                zaldetiaCrystalReport1.FindFieldObject("Field3", rpt).Left = zaldetiaCrystalReport1.FindFieldObject("Field3", rpt).Left + 400
                zaldetiaCrystalReport1.FindTextObject("Text3", rpt).Width = zaldetiaCrystalReport1.FindTextObject("Text3", rpt).Width + 400
                zaldetiaCrystalReport1.FindFieldObject("Field3", rpt).Width = zaldetiaCrystalReport1.FindFieldObject("Field3", rpt).Width + 400
                zaldetiaCrystalReport1.FindTextObject("Text4", rpt).Left = zaldetiaCrystalReport1.FindTextObject("Text4", rpt).Left + 800
                zaldetiaCrystalReport1.FindFieldObject("Field4", rpt).Left = zaldetiaCrystalReport1.FindFieldObject("Field4", rpt).Left + 800
                zaldetiaCrystalReport1.FindTextObject("Text4", rpt).Width = zaldetiaCrystalReport1.FindTextObject("Text4", rpt).Width + 200
                zaldetiaCrystalReport1.FindFieldObject("Field4", rpt).Width = zaldetiaCrystalReport1.FindFieldObject("Field4", rpt).Width + 200
            End If
            ' For "TMP2" the by-whom objects are suppressed and columns 5 to 8 are spread out.
            ' Column 8 moves 800, which equals column 7's move of 500 plus its widening of 300.
            If cMillingType = "TMP2" Then
                zaldetiaCrystalReport1.FindTextObject("TextByWhom", rpt).ObjectFormat.EnableSuppress = True
                zaldetiaCrystalReport1.FindLineObject("LineByWhom", rpt).ObjectFormat.EnableSuppress = True
                zaldetiaCrystalReport1.FindTextObject("Text5", rpt).Width = zaldetiaCrystalReport1.FindTextObject("Text5", rpt).Width + 100
                zaldetiaCrystalReport1.FindFieldObject("Field5", rpt).Width = zaldetiaCrystalReport1.FindFieldObject("Field5", rpt).Width + 100
                zaldetiaCrystalReport1.FindTextObject("Text6", rpt).Left = zaldetiaCrystalReport1.FindTextObject("Text6", rpt).Left + 200
                zaldetiaCrystalReport1.FindFieldObject("Field6", rpt).Left = zaldetiaCrystalReport1.FindFieldObject("Field6", rpt).Left + 200
                zaldetiaCrystalReport1.FindTextObject("Text6", rpt).Width = zaldetiaCrystalReport1.FindTextObject("Text6", rpt).Width + 100
                zaldetiaCrystalReport1.FindFieldObject("Field6", rpt).Width = zaldetiaCrystalReport1.FindFieldObject("Field6", rpt).Width + 100
                zaldetiaCrystalReport1.FindTextObject("Text7", rpt).Left = zaldetiaCrystalReport1.FindTextObject("Text7", rpt).Left + 500
                zaldetiaCrystalReport1.FindFieldObject("Field7", rpt).Left = zaldetiaCrystalReport1.FindFieldObject("Field7", rpt).Left + 500
                zaldetiaCrystalReport1.FindTextObject("Text7", rpt).Width = zaldetiaCrystalReport1.FindTextObject("Text7", rpt).Width + 300
                zaldetiaCrystalReport1.FindFieldObject("Field7", rpt).Width = zaldetiaCrystalReport1.FindFieldObject("Field7", rpt).Width + 300
                zaldetiaCrystalReport1.FindTextObject("Text8", rpt).Left = zaldetiaCrystalReport1.FindTextObject("Text8", rpt).Left + 800
                zaldetiaCrystalReport1.FindFieldObject("Field8", rpt).Left = zaldetiaCrystalReport1.FindFieldObject("Field8", rpt).Left + 800
                zaldetiaCrystalReport1.FindTextObject("Text8", rpt).Width = zaldetiaCrystalReport1.FindTextObject("Text8", rpt).Width + 300
                zaldetiaCrystalReport1.FindFieldObject("Field8", rpt).Width = zaldetiaCrystalReport1.FindFieldObject("Field8", rpt).Width + 300
                zaldetiaCrystalReport1.FindFieldObject("SumField1", rpt).Width = zaldetiaCrystalReport1.FindFieldObject("SumField1", rpt).Width + 30
                ' SumField2 and SumField3 copy Left from Field6 and Field7 after those fields have
                ' moved, so they stay under those columns. The two lines must stay after the moves
                ' above.
                zaldetiaCrystalReport1.FindFieldObject("SumField2", rpt).Left = zaldetiaCrystalReport1.FindFieldObject("Field6", rpt).Left
                zaldetiaCrystalReport1.FindFieldObject("SumField3", rpt).Left = zaldetiaCrystalReport1.FindFieldObject("Field7", rpt).Left
                zaldetiaCrystalReport1.FindFieldObject("SumField4", rpt).Width = zaldetiaCrystalReport1.FindFieldObject("SumField4", rpt).Width + 30
            End If
        Catch ex As Exception
            ' If an object name is missing from the report, the adjustments already made stay in
            ' place and the remaining ones are skipped.
            AppState.HandleError(cModuleName & ".AdjustReportLayout.Error: ", ex.Message, "")
        End Try
    End Sub

End Class
