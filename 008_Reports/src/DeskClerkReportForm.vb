' Builds a per-month summary report, optionally narrowed to one desk clerk, and shows it in a
' Crystal Reports viewer. On load, the month, year and desk-clerk pickers are filled and the Show
' handler runs once, so a report appears with the default choices. Each Show click disposes the
' previous ReportDocument and loads the layout file again. It then writes header text, runs three
' stored procedures in one batch into a single table and binds that table to the viewer. The
' report, viewer and controller fields are shared by the Show handler and SetReportFonts, which
' needs a loaded report.
Imports Microsoft.VisualBasic.DateAndTime
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

Public Class DeskClerkReportForm

    ''' <summary>
    ''' Prefix for the source label passed to AppState.HandleError; each handler appends its own
    ''' routine name.
    ''' </summary>
    Dim moduleName As String = "Sub DeskClerkReportForm.vb::"

    ''' <summary>
    ''' Created anew on every Show click, filled by the query batch and bound as the report's data
    ''' source.
    ''' </summary>
    Dim reportData As ReportDataSet16

    ''' <summary>
    ''' Holds the displayed report; Nothing until the first Show click, and closed and disposed
    ''' before each replacement and when the form closes.
    ''' </summary>
    Dim report As ReportDocument
    Dim reportViewer As CrystalReportViewer = New CrystalReportViewer
    Dim controller As ReportController = New ReportController

    Dim sqlText As String = ""

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub Form_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        reportData = Nothing
        ' Close and then Dispose release the loaded layout; the check skips this when no report
        ' was ever built, for example when loading failed.
        If report IsNot Nothing Then
            report.Close()
            report.Dispose()
        End If
        report = Nothing
        reportViewer = Nothing
        controller = Nothing
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' All takes index 0, so each month's index equals its calendar number (index 1 is
            ' January); that index is later sent as @Month, and choosing All sends 0.
            Me.cboMonth.Items.Add("All")
            For i As Integer = 1 To 12
                Me.cboMonth.Items.Add(MonthName(i))
            Next
            ' Selects the reference date's month; a March date gives index 3, the March entry.
            Me.cboMonth.SelectedIndex = Month(AppState.ReferenceDate)

            ' Lists every year from the last closed year through the reference year inclusive; a
            ' last-closed year two before the reference year adds three entries, and a reference
            ' year earlier than it leaves the list empty.
            For i As Integer = 0 To (Year(AppState.ReferenceDate) - Year(AppState.LastClosedDate))
                Me.cboYear.Items.Add(Year(AppState.LastClosedDate) + i)
            Next
            Me.cboYear.SelectedItem = Year(AppState.ReferenceDate)

            sqlText = "SELECT [ID], [Display] FROM [tblKIDeskClerk] ORDER BY [Display]"
            DatabaseModule.BindLookupControl(sqlText, Me.cboDeskClerk, False, True)

            ' Runs the report once with the defaults; the pickers must be filled first because the
            ' handler reads their selections.
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "Load", ex.Message, "")
        End Try

    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim cmd As SqlClient.SqlDataAdapter

        Dim reportPath As String = ""

        Try

            controller = New ReportController
            reportData = New ReportDataSet16

            reportPath = AppState.LicenseKey & "\Reports\Summary-Key-і§-MOve.rpt"
            ' The viewer is detached before the old document is closed, so it never points at a
            ' disposed report.
            If report IsNot Nothing Then
                reportViewer.ReportSource = Nothing
                report.Close()
                report.Dispose()
            End If
            report = New ReportDocument
            report.Load(reportPath)

            controller.FindTextObject("MainDatabaseName", report).Text = AppState.headerText1
            controller.FindTextObject("OtherDatabaseName", report).Text = AppState.CurrentUser
            controller.FindTextObject("MainDatabasePath", report).Text = AppState.ContactInfo
            controller.FindTextObject("OtherDatabasePath", report).Text = AppState.CurrentModule
            controller.FindTextObject("someDBname", report).Text = AppState.AppName
            controller.FindTextObject("CompanyName", report).Text = AppState.DisabledMessage
            controller.FindTextObject("OtherCompanyName", report).Text = AppState.MessageTokenOne
            controller.FindTextObject("rptSubTitle", report).Text = "For the month of " & Me.cboMonth.SelectedItem & ", " & Me.cboYear.SelectedItem
            controller.SetReportFooter(report, "False")
            controller.SetReportDates(report, "Summary-Key-", "і§-MOve")

            reportData.SummaryTable.Clear()

            sqlText = "EXEC [spKINSMonthSummary] @Month, @Year"
            ' The three EXEC lines and the parameter block must stay in step: each appends
            ' @DeskClerk under the same test used when adding that parameter below, so the text
            ' and the parameter list agree; only a positive selected ID narrows the results,
            ' otherwise each procedure gets month and year alone.
            If Me.cboDeskClerk.SelectedValue > 0 Then
                sqlText &= ", @DeskClerk"
            End If
            sqlText &= " " & ControlChars.CrLf
            sqlText &= "EXEC [spKISMoveSUM] @Month, @Year"
            If Me.cboDeskClerk.SelectedValue > 0 Then
                sqlText &= ", @DeskClerk"
            End If
            sqlText &= " " & ControlChars.CrLf
            sqlText &= "EXEC [spKINOTSafeSUM] @Month, @Year"
            If Me.cboDeskClerk.SelectedValue > 0 Then
                sqlText &= ", @DeskClerk"
            End If
            sqlText &= " " & ControlChars.CrLf

            cmd = New SqlClient.SqlDataAdapter
            ' One command runs the whole batch, and the single parameter set serves all three
            ' procedure calls.
            cmd.SelectCommand = New SqlClient.SqlCommand(sqlText, AppState.DbConnection)
            With cmd.SelectCommand.Parameters
                .Clear()
                ' The index is sent rather than the month name, giving 1 to 12 for a month or 0
                ' for All.
                .AddWithValue("@Month", Me.cboMonth.SelectedIndex)
                .AddWithValue("@Year", Me.cboYear.SelectedItem)
                If Me.cboDeskClerk.SelectedValue > 0 Then
                    .AddWithValue("@DeskClerk", Me.cboDeskClerk.SelectedValue)
                End If
            End With
            ' The batch returns one result set per procedure; each is added to the summary table.
            cmd.Fill(0, 0, reportData.SummaryTable, reportData.SummaryTable, reportData.SummaryTable)

            ' Binding comes after the table is filled so the viewer renders the fetched rows.
            report.SetDataSource(reportData)
            reportViewer.ReportSource = report

            ' Fonts are applied once the report is loaded and bound, since SetReportFonts works on
            ' the report field directly.
            Me.SetReportFonts()

            With reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            Me.Controls.Add(reportViewer)

            ' When parameters are shown, the controller receives the viewer name, a readable
            ' period label, kind 2 and the document before it replaces the viewer's toolbar
            ' buttons.
            If AppSettings.ShowParameters Then
                With controller
                    .ReportName = reportViewer.Name
                    .ReportDate = Me.cboMonth.Text & " month of " & Me.cboYear.Text
                    .ReportKind = 2
                    .ReportDocument = report
                    .ReplaceToolbarButtons(reportViewer)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "SHow", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Applies AppState's primary or secondary font to named fields of the loaded report; all calls
    ''' share one Try, so the first field that cannot be found or styled stops the rest and is
    ''' reported through HandleError.
    ''' </summary>
    Private Sub SetReportFonts()
        Try
            controller.FindFieldObject("MainDatabaseName", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("MainDatabaseName1", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("CompanyName", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("rptSubTitle", report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject("rptSubTitle1", report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject("rptSubTitle2", report).ApplyFont(AppState.SecondaryFont)
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "setReportFonts", ex.Message, "")
        End Try
    End Sub

End Class
