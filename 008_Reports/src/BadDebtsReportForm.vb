' Shows a monthly bad-debts grid for a chosen month and year, and lets the user print it or export
' it to Excel or PDF. On load the form fills the month, year and zoom lists and defaults them to
' the application's reference month and working year. It then draws the grid at once by calling
' the Show handler. Drawing goes through a MonthlyReport kept for the form's lifetime. Each print
' or export instead builds a fresh ReportController, gives it the report name and a period caption
' taken from the two lists, and hands it the same grid.
Imports System.Drawing.Printing
Imports ComponentFactory.Krypton.Navigator
Imports System.Data.SqlClient

Public Class BadDebtsReportForm
    Private _sModuleName As String

    Dim _clsUtilities As ComboBoxFiller
    Dim _clsReports As MonthlyReport

    ''' <summary>
    ''' Only the module name and an empty utilities reference are set here; the report object is
    ''' created in Load, so btnShow_Click relies on Load having run first.
    ''' </summary>
    Public Sub New()
        _sModuleName = "BadDebtsReportForm"
        _clsUtilities = Nothing

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Drops both helper references when the form closes.
    ''' </summary>
    Private Sub CM_Bad_Debt_Report_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        _clsUtilities = Nothing
        _clsReports = Nothing
    End Sub
    Private Sub CM_Bad_Debt_Report_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.Icon = My.Forms.TapeChartForm.Icon

            '***************************************************
            _clsReports = New MonthlyReport
            _clsUtilities = New ComboBoxFiller
            ' Item 0 is a placeholder, so each month's index equals its number: a reference date
            ' in March selects index 3, "March".
            With cboMonth
                .Items.Add("Select Month")
                Dim i As Integer
                For i = 1 To 12
                    .Items.Add(MonthName(i))
                Next i
                .SelectedIndex = Month(AppState.ReferenceDate)
            End With
            With cboYear
                ' The working year is selected only when the filler added items; otherwise the
                ' list stays without a selection.
                _clsUtilities.FillComboBox(cboYear)
                If .Items.Count > 0 Then
                    .SelectedItem = AppState.WorkingYear
                End If
            End With
            ' The filler is needed only to build the year list, so it is released here rather than
            ' at close.
            _clsUtilities = Nothing
            SalesHelpers.FillQuantityList(cboZoom)
            '***************************************************
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(_sModuleName & ".Load ", ex.Message, "")
        End Try
    End Sub
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            '*****************************************************
            With _clsReports
                ' The list index is passed straight through as the month number, so picking the
                ' placeholder at index 0 sends month 0.
                .Month = cboMonth.SelectedIndex
                ' A non-numeric year item makes CInt throw, which lands in the handler below.
                .Year = CInt(cboYear.SelectedItem)
                .Render(flxBadDebts)
            End With
            '*****************************************************
        Catch ex As Exception
            AppState.HandleError(_sModuleName & ".Print_Preview ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToExcel.Click
        Dim objReport As ReportController = Nothing
        Try
            objReport = New ReportController
            With objReport
                ' Kind 2 and the name "Bad Debts" are shared by the Excel, print and PDF paths;
                ' the date caption is the month name, two spaces, then the year.
                .ReportKind = 2
                .ReportName = "Bad Debts"
                .ReportDate = cboMonth.Text & "  " & cboYear.Text
                .ExportGridToExcel(flxBadDebts)
            End With
        Catch ex As Exception
            AppState.HandleError(_sModuleName & ".btnExportToExcel_Click ", ex.Message, "")
        Finally
            If Not objReport Is Nothing Then
                objReport = Nothing
            End If
        End Try
    End Sub
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim objReport As ReportController
        Try
            objReport = New ReportController
            With objReport
                .ReportKind = 2
                .ReportName = "Bad Debts"
                .ReportDate = cboMonth.Text & "  " & cboYear.Text
                .ReportSubtitle = "Bad Debts Report" & "  " & cboMonth.Text & "  " & cboYear.Text
                ' Only printing sets margins, 2 on each side.
                .BottomMargin = 2
                .TopMargin = 2
                .LeftMargin = 2
                .RightMargin = 2
                ' Non-integer zoom text makes CType throw before anything prints, and the error is
                ' reported below.
                .PrintOrExportGrid(flxBadDebts, True, CType(cboZoom.Text, Integer))
            End With
        Catch ex As Exception
            AppState.HandleError(_sModuleName & ".btnPrint_Click ", ex.Message, "")
        Finally
            objReport = Nothing
        End Try
    End Sub

    Private Sub btnExportToPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToPDF.Click
        Dim objReport As ReportController
        Try
            Try
                objReport = New ReportController
                With objReport
                    .ReportKind = 2
                    .ReportName = "Bad Debts"
                    .ReportDate = cboMonth.Text & "  " & cboYear.Text
                    .ReportSubtitle = "Bad Debts Report" & "  " & cboMonth.Text & "  " & cboYear.Text
                    ' Same call as printing, but with False in place of True, a fixed zoom of 100
                    ' and no margin settings.
                    .PrintOrExportGrid(flxBadDebts, False, 100)
                End With
            Catch ex As Exception
                AppState.HandleError(_sModuleName & ".btnExportToPDF_Click ", ex.Message, "")
            Finally
                objReport = Nothing
            End Try
        Catch ex As Exception
            AppState.HandleError(_sModuleName & ".btnExportToPDF_Click ", ex.Message, "")
        End Try
    End Sub
End Class
