' Builds and shows a monthly report for a month and year that the user picks from two combo boxes.
' On load, the form fills the month and year lists from the application's reference and
' last-closed dates, then renders the report at once. Each render in btnShow_Click loads a fresh
' report document and sets its text objects and fonts. It then runs a parameterised query for the
' chosen month and year, fills a new dataset with the results and binds that dataset to the
' viewer. The selection handlers only record the chosen month and year, which the next render
' uses.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports System.Data.SqlClient

Public Class MonthlyReportForm12
    Private moduleTitle As String = My.Application.Info.Title
#Region " Constructor "
    ''' <summary>
    ''' Creates the viewer here, before the Load event, because Load configures the viewer and adds
    ''' it to the form.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call ...
        viewer = New CrystalReportViewer
    End Sub
#End Region

#Region " Variables & Objects "
    ''' <summary>
    ''' The report document, dataset and viewer are rebuilt or released by btnShow_Click and
    ''' FormClosed. isLoaded stays False while the combos are filled, so the selection handlers
    ''' ignore changes the code itself makes.
    ''' </summary>
    Private controller As ReportController
    Private reportData As ReportDataSet19
    Private report As ReportDocument
    Private viewer As CrystalReportViewer
    Private isLoaded As Boolean
    ''' <summary>
    ''' Month number and year passed as the query parameters. Month 0 is possible when the leading
    ''' non-month entry is selected.
    ''' </summary>
    Private selectedMonth As Integer = 0
    Private selectedYear As Integer = 0
#End Region

#Region " Methods "
    ''' <summary>
    ''' Fills both combos and records the starting month and year directly, because the selection
    ''' handlers are still muted by isLoaded at this point.
    ''' </summary>
    Private Sub LoadPeriods()
        Dim sql As String = ""
        Try

            With cboMonth
                .Items.Clear()
                ' A leading entry sits at index 0, so each month's index equals its month number.
                ' For example, March lands at index 3, and selecting it sets selectedMonth to 3.
                cboMonth.Items.Add(Resources2.StringTable.GetString2(373612))
                For monthIndex As Integer = 1 To 12
                    .Items.Add(MonthName(monthIndex))
                Next
                .SelectedIndex = Month(AppState.ReferenceDate)
                selectedMonth = .SelectedIndex
            End With

            ' Lists one year per offset, from the last closed year up to the reference year. If
            ' the last closed year is Y and the reference year is Y+2, the offsets 0 to 2 give Y,
            ' Y+1 and Y+2. If the reference year is earlier than the last closed year, the loop
            ' does not run and the list stays empty.
            For yearOffset As Integer = 0 To Year(AppState.ReferenceDate) - Year(AppState.LastClosedDate)
                cboYear.Items.Add(Year(AppState.LastClosedDate) + yearOffset)
            Next
            cboYear.SelectedItem = Year(AppState.ReferenceDate)
            selectedYear = Year(AppState.ReferenceDate)

        Catch ex As SqlException
            AppState.HandleError(moduleTitle & Resources2.StringTable.GetString2(373616), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(moduleTitle & Resources2.StringTable.GetString2(373620), ex.Message, "")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Relies on btnShow_Click having created reportData first. It clears the target table, then
    ''' copies one dataset row per reader row, so an empty result leaves the table empty.
    ''' </summary>
    Private Sub LoadData()
        Dim sql As String = ""
        Dim command As New SqlCommand
        Dim reader As SqlDataReader = Nothing
        Dim row As DataRow
        Try
            sql = Resources2.StringTable.GetString2(373624)
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(373628), selectedMonth)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(373632), selectedYear)
                reader = .ExecuteReader
                reportData.Tables(Resources2.StringTable.GetString2(373636)).Clear()
                If reader.HasRows Then
                    If reader.HasRows Then
                        While reader.Read
                            row = reportData.Tables(Resources2.StringTable.GetString2(373640)).NewRow
                            row.Item(Resources2.StringTable.GetString2(373644)) = reader.Item(Resources2.StringTable.GetString2(373648))
                            row.Item(Resources2.StringTable.GetString2(373652)) = reader.Item(Resources2.StringTable.GetString2(373656))
                            row.Item(Resources2.StringTable.GetString2(373660)) = reader.Item(Resources2.StringTable.GetString2(373664))
                            ' Val keeps only the leading numeric text of the value, so "12abc"
                            ' becomes 12 and non-numeric text becomes 0.
                            row.Item(Resources2.StringTable.GetString2(373668)) = Val(reader.Item(Resources2.StringTable.GetString2(373672)))
                            row.Item(Resources2.StringTable.GetString2(373676)) = Val(reader.Item(Resources2.StringTable.GetString2(373680)))
                            row.Item(Resources2.StringTable.GetString2(373684)) = Val(reader.Item(Resources2.StringTable.GetString2(373688)))
                            reportData.Tables(Resources2.StringTable.GetString2(373692)).Rows.Add(row)
                        End While
                    End If
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(moduleTitle & Resources2.StringTable.GetString2(373696), ex.Message, "")
        Finally
            ' Closing the reader frees the shared connection for the next command, because a
            ' connection can serve only one open reader at a time.
            If reader IsNot Nothing Then
                reader.Close()
            End If
            command.Parameters.Clear()
            command = Nothing
        End Try
    End Sub
#End Region

#Region " Events "
    ''' <summary>
    ''' Closes and disposes the last report document when the form closes.
    ''' </summary>
    Private Sub MonthlyReportForm12_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        reportData = Nothing
        If report IsNot Nothing Then
            report.Close()
            report.Dispose()
        End If
        report = Nothing
        viewer = Nothing
        controller = Nothing
    End Sub

    ''' <summary>
    ''' Errors are routed to AppState.HandleError and are not rethrown, so the form still opens if a
    ''' step fails.
    ''' </summary>
    Private Sub MonthlyReportForm12_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            controller = New ReportController
            isLoaded = False
            LoadPeriods()
            With viewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
                .ShowExportButton = Not AppSettings.ShowParameters
            End With
            Controls.Add(viewer)
            ' Renders the report for the default period straight away. isLoaded becomes True only
            ' after this step, so later user selections are recorded.
            btnShow_Click(sender, e)
            isLoaded = True
        Catch ex As Exception
            AppState.HandleError(moduleTitle & Resources2.StringTable.GetString2(373700), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Order matters. The report must be loaded before its text objects and fonts are set, and the
    ''' dataset must be filled before it is set as the data source.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShow.Click
        Dim reportPath As String = ""
        Try
            reportData = New ReportDataSet19
            ' The viewer is detached before the previous document is closed and disposed, so it
            ' never points to a disposed report.
            If report IsNot Nothing Then
                viewer.ReportSource = Nothing
                report.Close()
                report.Dispose()
            End If
            report = New ReportDocument

            ' The report file path is formed by concatenating AppState.LicenseKey with a resource
            ' string.
            reportPath = AppState.LicenseKey + Resources2.StringTable.GetString2(373704)
            report.Load(reportPath)

            With controller
                .FindTextObject(Resources2.StringTable.GetString2(373708), report).Text = AppState.headerText1
                .FindTextObject(Resources2.StringTable.GetString2(373712), report).Text = AppState.CurrentUser
                .FindTextObject(Resources2.StringTable.GetString2(373716), report).Text = AppState.ContactInfo
                .FindTextObject(Resources2.StringTable.GetString2(373720), report).Text = AppState.CurrentModule
                ' The title takes its month and year from the combos as displayed, while the query
                ' uses selectedMonth and selectedYear.
                .FindTextObject(Resources2.StringTable.GetString2(373724), report).Text = Resources2.StringTable.GetString2(373728) & cboMonth.Text & Resources2.StringTable.GetString2(373732) & cboYear.SelectedItem
                .FindTextObject(Resources2.StringTable.GetString2(373736), report).Text = AppState.DisabledMessage
                .FindTextObject(Resources2.StringTable.GetString2(373740), report).Text = AppState.AppName
                .FindTextObject(Resources2.StringTable.GetString2(373744), report).Text = AppState.MessageTokenOne
                .FindTextObject(Resources2.StringTable.GetString2(373748), report).Text = AppState.ExportFileName & Resources2.StringTable.GetString2(373752)
                .FindTextObject(Resources2.StringTable.GetString2(373756), report).Text = AppState.ExportFileName & Resources2.StringTable.GetString2(373760)

                .SetReportDates(report, Resources2.StringTable.GetString2(373764), Resources2.StringTable.GetString2(373768))
            End With

            controller.SetReportFooter(report, Resources2.StringTable.GetString2(373772))


            ' Fonts are applied after the text setup and before the data binding, and they use the
            ' document that was just loaded.
            ApplyFonts()
            LoadData()

            report.SetDataSource(reportData)
            viewer.ReportSource = report
        Catch ex As Exception
            AppState.HandleError(moduleTitle & Resources2.StringTable.GetString2(373776), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only stores the index. The report is not redrawn until btnShow is clicked.
    ''' </summary>
    Private Sub cboMonth_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMonth.SelectedIndexChanged
        Try
            If Not isLoaded Then
                Exit Sub
            End If

            selectedMonth = cboMonth.SelectedIndex
        Catch ex As Exception
            AppState.HandleError(moduleTitle & Resources2.StringTable.GetString2(373780), ex.Message, "")
        End Try
    End Sub

    Private Sub cboYear_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboYear.SelectedIndexChanged
        Try
            If Not isLoaded Then
                Exit Sub
            End If
            ' The year items were added as integers, so CInt converts the selected item back
            ' without any parsing.
            selectedYear = CInt(cboYear.SelectedItem)
        Catch ex As Exception
            AppState.HandleError(moduleTitle & Resources2.StringTable.GetString2(373784), ex.Message, "")
        End Try
    End Sub
#End Region

#Region " Functions "
    ''' <summary>
    ''' Sets six named field objects to the primary font and three to the secondary font. A failure
    ''' in any lookup skips the lines that follow it.
    ''' </summary>
    Private Sub ApplyFonts()
        Try
            controller.FindFieldObject(Resources2.StringTable.GetString2(373788), report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject(Resources2.StringTable.GetString2(373792), report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject(Resources2.StringTable.GetString2(373796), report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject(Resources2.StringTable.GetString2(373800), report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject(Resources2.StringTable.GetString2(373804), report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject(Resources2.StringTable.GetString2(373808), report).ApplyFont(AppState.PrimaryFont)
            controller.FindFieldObject(Resources2.StringTable.GetString2(373812), report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject(Resources2.StringTable.GetString2(373816), report).ApplyFont(AppState.SecondaryFont)
            controller.FindFieldObject(Resources2.StringTable.GetString2(373820), report).ApplyFont(AppState.SecondaryFont)
        Catch ex As Exception
            AppState.HandleError(moduleTitle & Resources2.StringTable.GetString2(373824), ex.Message, "")
        End Try
    End Sub
#End Region

End Class
