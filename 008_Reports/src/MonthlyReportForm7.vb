' Shows a monthly summary report in a Crystal Reports viewer, built from data that ReportBuilder2
' generates into a dataset rather than from a query. Load creates the controller, fills the month
' and year pickers, creates the dataset once, docks and adds the viewer, and then runs the Show
' handler. That handler therefore depends on Load having created the controller and the dataset.
' Each Show click replaces the ReportDocument and regenerates the Summary table for the chosen
' month and year. It then writes header text, applies fonts and finally binds the dataset to the
' viewer.
Imports Microsoft.VisualBasic.DateAndTime
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

Public Class MonthlyReportForm7

    Dim moduleName As String = "Sub MonthlyReportForm7.vb::"

    ''' <summary>
    ''' Created once in Load and reused by every Show click; ReportBuilder2 writes into its Summary
    ''' table each time.
    ''' </summary>
    Dim monthlyData As MonthlyDataSet

    Dim report As ReportDocument
    Dim reportViewer As CrystalReportViewer = New CrystalReportViewer

    ''' <summary>
    ''' Unlike the viewer, these are created in Load, so they stay Nothing until Load has run.
    ''' </summary>
    Dim controller As ReportController
    Dim calculator As TaxCalculator

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub Form_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        monthlyData = Nothing

        ' The viewer is detached before the document is closed and disposed, leaving it without a
        ' reference to a released report.
        reportViewer.ReportSource = Nothing
        If report IsNot Nothing Then
            report.Close()
            report.Dispose()
        End If
        report = Nothing

        controller = Nothing
        calculator = Nothing
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Icon and chrome are set outside the Try, so an exception here is not routed through
        ' HandleError.
        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome

        Try
            ' All takes index 0 so that each month's index matches its calendar number; index 4 is
            ' April.
            Me.cboMonth.Items.Add("All")
            controller = New ReportController
            calculator = New TaxCalculator
            For i As Integer = 1 To 12
                Me.cboMonth.Items.Add(MonthName(i))
            Next
            Me.cboMonth.SelectedIndex = Month(AppState.ReferenceDate)

            ' The year list comes from ComboBoxFiller; the Show handler reads SelectedItem, so
            ' this relies on the reference year's text matching one of its entries.
            Dim filler As ComboBoxFiller = New ComboBoxFiller
            filler.FillComboBox(Me.cboYear)
            Me.cboYear.Text = Year(AppState.ReferenceDate)
            filler = Nothing

            monthlyData = New MonthlyDataSet

            ' The viewer is docked and added only here, once; each Show click changes only its
            ' report source.
            With Me.reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Me.Controls.Add(reportViewer)

            ' Shows the default month straight away, after the dataset and viewer exist.
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "Load", ex.Message, "")
        End Try
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim i As Integer
        Dim j As Integer
        Dim summaryDefinition As ReportBuilder2
        Dim errMsg As String = ""
        Dim realPath As String = AppState.LicenseKey & "\Reports\Summary-Key-" & "і§-MOve" & ".rpt"
        Try
            ' A failed load is reported and ends the click early, so the summary is not
            ' regenerated for a layout that could not be read.
            If report IsNot Nothing Then
                reportViewer.ReportSource = Nothing
                report.Close()
                report.Dispose()
            End If
            report = New ReportDocument
            report.Load(realPath)
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "rptAuditLoad", ex.Message, "")
            Exit Sub
        End Try

        'Set summary
        i = Me.cboMonth.SelectedIndex
        ' i holds the month index read just above and j the selected year, converted from the
        ' boxed item.
        j = Me.cboYear.SelectedItem
        summaryDefinition = New ReportBuilder2

        ' ReportBuilder2 fills the Summary table for the period starting on day 1 of the chosen
        ' month; index 4 and year j give 1 April of year j. This is the same table bound to the
        ' report below.
        summaryDefinition.GenerateReport(monthlyData.Tables("Summary"), DateSerial(j, i, 1), "M"c)

        summaryDefinition = Nothing

        Try
            'Set report definitions
            controller.FindTextObject("MainDatabaseName", report).Text = AppState.headerText1
            controller.FindTextObject("OtherDatabaseName", report).Text = AppState.CurrentUser
            controller.FindTextObject("MainDatabasePath", report).Text = AppState.ContactInfo
            controller.FindTextObject("OtherDatabasePath", report).Text = AppState.CurrentModule
            ' CompanyName1 and CompanyName both receive the chosen month name and the year joined
            ' by a space, such as April followed by j.
            controller.FindTextObject("CompanyName1", report).Text = Me.cboMonth.Text & " " & j
            controller.FindTextObject("CompanyName", report).Text = "" & Me.cboMonth.Text & " " & j
            controller.FindTextObject("SubTitle", report).Text = AppState.DisabledMessage

            controller.SetReportFooter(report, "False")
            controller.SetReportDates(report, "Summary-Key-", "і§-Move")

            If AppSettings.ShowParameters Then
                With controller
                    .ReportName = reportViewer.Name
                    .ReportDate = Me.cboMonth.Text & " month of " & Me.cboYear.Text
                    .ReportKind = 2
                    .ReportDocument = report
                    .ReplaceToolbarButtons(reportViewer)
                End With
            End If

            ' Fonts are applied after the header text inside this Try; SetReportFonts also catches
            ' and reports its own lookup failures.
            SetReportFonts()

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "rptAudit", ex.Message, "")
        End Try

        ' Binding sits outside the Try, so the dataset is attached to the new report and shown
        ' even when header or font setup failed.
        report.SetDataSource(monthlyData)
        reportViewer.ReportSource = report

    End Sub

    ''' <summary>
    ''' Gives the title and subtitle fields the primary font and the Column fields the secondary
    ''' font; one Try covers every call, so the first field that fails stops the remaining ones.
    ''' </summary>
    Private Sub SetReportFonts()
        Try
            controller.FindFieldObject("SubTitle1", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("SubTitle2", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("SubTitle3", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("SubTitle4", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("SubTitle5", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("SubTitle6", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("SubTitle7", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("SubTitle8", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("SubTitle9", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("CompanyName", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("CompanyName1", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("CompanyName2", report).ApplyFont(AppState.PrimaryFont)

            controller.FindFieldObject("Column01", report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject("Column02", report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject("Column03", report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject("Column04", report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject("Column05", report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject("Column06", report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject("Column07", report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject("Column08", report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject("Column09", report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject("Column11", report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject("Column12", report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject("Column13", report).ApplyFont(AppState.SecondaryFont)
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "SetReportFonts", ex.Message, "")
        End Try
    End Sub

End Class
