' Shows a Crystal report in a viewer docked across the form, opening the report file when the form
' loads and releasing it when the form closes. Form_Load opens the report document and fills its
' text objects from AppState values through a ReportController. It then calls LoadData, which
' fills the typed ReportData table from a SQL query on the reference date, and binds that data and
' the document to the viewer. LoadData must run after reportDataSet is created and before
' SetDataSource binds it. Both methods pass any exception to AppState.HandleError instead of
' throwing, so a failure leaves the report only partly built.
Public Partial Class ReportViewerForm16
    ''' <summary>
    ''' Prefixes the location text passed to AppState.HandleError in both catch blocks.
    ''' </summary>
    Private moduleName As String = Resources2.StringTable.GetString2(381388)
    Private reportDataSet As ReportData
    Private crystalReport As CrystalDecisions.CrystalReports.Engine.ReportDocument
    ''' <summary>
    ''' Created with the form, but only added to Controls inside Form_Load.
    ''' </summary>
    Private reportViewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private reportController As ReportController
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The viewer's source is cleared before the document is closed and disposed, so the viewer no
    ''' longer refers to it. The IsNot Nothing check covers a Form_Load that failed before the
    ''' document was created.
    ''' </summary>
    Private Sub Form_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        reportDataSet = Nothing
        reportViewer.ReportSource = Nothing
        If crystalReport IsNot Nothing Then
            crystalReport.Close()
            crystalReport.Dispose()
        End If
        crystalReport = Nothing
        reportController = New ReportController
    End Sub

    Private Sub Form_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' set the icon for this form
            Icon = CType(My.Forms.TapeChartForm, Global.System.Windows.Forms.Form).Icon

            ' set the form chrome
            AllowFormChrome = AppState.AllowFormChrome

            ' populate the report
            reportDataSet = New ReportData
            ' The path is AppState.LicenseKey with a fixed string appended. If Load cannot open
            ' it, control jumps to the catch and none of the setup below runs.
            Dim reportPath As String = AppState.LicenseKey & Resources2.StringTable.GetString2(381400)
            crystalReport = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            crystalReport.Load(reportPath)

            ' assign CR parameters
            reportController = New ReportController
            ' Each FindTextObject result is used directly, so a text object that cannot be found
            ' raises an exception that stops the setup at that line.
            reportController.FindTextObject(Resources2.StringTable.GetString2(381404), crystalReport).Text = AppState.HeaderText1
            reportController.FindTextObject(Resources2.StringTable.GetString2(381408), crystalReport).Text = AppState.CurrentUser
            reportController.FindTextObject(Resources2.StringTable.GetString2(381412), crystalReport).Text = AppState.ContactInfo
            reportController.FindTextObject(Resources2.StringTable.GetString2(381416), crystalReport).Text = AppState.CurrentModule
            reportController.FindTextObject(Resources2.StringTable.GetString2(381420), crystalReport).Text = AppState.DisabledMessage

            reportController.SetReportFooter(crystalReport, Resources2.StringTable.GetString2(381424))

            ' Needs reportDataSet to exist already, since it was created above; the filled table
            ' is bound to the document further down.
            LoadData()

            ' set the title
            Me.Text = Replace(Me.Text, Resources2.StringTable.GetString2(381428), AppState.AppName)
            Me.Text = Replace(Me.Text, Resources2.StringTable.GetString2(381432), AppState.ContactEmail)

            ' set the constant elements of the report
            reportController.FindTextObject(Resources2.StringTable.GetString2(381436), crystalReport).Text = Replace(reportController.FindTextObject(Resources2.StringTable.GetString2(381440), crystalReport).Text, Resources2.StringTable.GetString2(381444), AppState.AppName)
            reportController.FindTextObject(Resources2.StringTable.GetString2(381448), crystalReport).Text = Replace(reportController.FindTextObject(Resources2.StringTable.GetString2(381452), crystalReport).Text, Resources2.StringTable.GetString2(381456), AppState.ContactEmail)

            reportController.FindTextObject(Resources2.StringTable.GetString2(381460), crystalReport).Text = Replace(reportController.FindTextObject(Resources2.StringTable.GetString2(381464), crystalReport).Text, Resources2.StringTable.GetString2(381468), AppState.AppName)

            reportController.FindTextObject(Resources2.StringTable.GetString2(381472), crystalReport).Text = Replace(reportController.FindTextObject(Resources2.StringTable.GetString2(381476), crystalReport).Text, Resources2.StringTable.GetString2(381480), AppState.AppName)
            reportController.FindTextObject(Resources2.StringTable.GetString2(381484), crystalReport).Text = Replace(reportController.FindTextObject(Resources2.StringTable.GetString2(381488), crystalReport).Text, Resources2.StringTable.GetString2(381492), AppState.ContactEmail)


            ' bind things together
            reportController.SetReportDates(crystalReport, Resources2.StringTable.GetString2(381496), Resources2.StringTable.GetString2(381500))
            With reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            Me.Controls.Add(reportViewer)
            ' Bound only after LoadData so the document receives the filled table.
            crystalReport.SetDataSource(reportDataSet)
            reportViewer.ReportSource = crystalReport

            ' Toolbar buttons are replaced only when ShowParameters is set; otherwise the viewer
            ' keeps its own toolbar.
            If AppSettings.ShowParameters Then

                With reportController
                    .ReportName = AppState.AppName & Resources2.StringTable.GetString2(381504)
                    ' Uses the same formatted reference date that LoadData puts into its query.
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .ReportKind = 6
                    .ReportDocument = crystalReport
                    .ReplaceToolbarButtons(reportViewer)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(381508), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies query rows into ReportTable. Each of the first four output columns is blanked when
    ''' its compared value equals the previous row's, so a repeated value prints once per run of
    ''' equal rows.
    ''' </summary>
    Private Sub LoadData()
        Dim rowIndex As Integer = 0
        Dim newRow As System.Data.DataRow
        Dim lastValue1, lastValue2, lastValue3, lastValue4 As Integer
        Dim sql As String = ""
        lastValue1 = 0
        lastValue2 = 0
        ' Starting values for the first row: its first, second and fourth columns are blanked when
        ' their compared value is 0, and its third when that value is -1.
        lastValue3 = -1
        lastValue4 = 0
        Dim sourceRow As System.Data.DataRow
        Try
            ' The formatted reference date is inserted twice into the query text by plain
            ' concatenation.
            sql = Resources2.StringTable.GetString2(381512) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(381516) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(381520)

            Dim ds As New System.Data.DataSet
            ' The adapter is stored in the shared AppState.SqlAdapter, replacing whatever it held
            ' before.
            AppState.SqlAdapter = New System.Data.SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(ds)

            ' Clears earlier rows so a repeated call does not append; if the query returns no
            ' rows, the loop is skipped and the table stays empty.
            reportDataSet.ReportTable.Rows.Clear()
            For rowIndex = 0 To ds.Tables(0).Rows.Count - 1

                newRow = reportDataSet.ReportTable.NewRow()
                sourceRow = ds.Tables(0).Rows(rowIndex)

                ' Example: compared values 5, 5, 6 on three rows give the shown value, a blank,
                ' then the shown value.
                newRow(Resources2.StringTable.GetString2(381524)) = IIf(lastValue1 = sourceRow(Resources2.StringTable.GetString2(381528)), "", sourceRow(Resources2.StringTable.GetString2(381532)))
                newRow(Resources2.StringTable.GetString2(381536)) = IIf(lastValue2 = sourceRow(Resources2.StringTable.GetString2(381540)), "", sourceRow(Resources2.StringTable.GetString2(381544)))
                newRow(Resources2.StringTable.GetString2(381548)) = IIf(lastValue3 = sourceRow(Resources2.StringTable.GetString2(381552)), "", sourceRow(Resources2.StringTable.GetString2(381556)))
                newRow(Resources2.StringTable.GetString2(381560)) = IIf(lastValue4 = sourceRow(Resources2.StringTable.GetString2(381564)), "", sourceRow(Resources2.StringTable.GetString2(381568)))
                newRow(Resources2.StringTable.GetString2(381572)) = sourceRow(Resources2.StringTable.GetString2(381576))
                ' Maps the code: -1 becomes 1, -2 becomes 7, -3 and -4 become fixed strings, and
                ' any other value is copied as is. IIf evaluates all of its arguments before
                ' choosing one.
                newRow(Resources2.StringTable.GetString2(381580)) = IIf(sourceRow(Resources2.StringTable.GetString2(381584)) = -1, 1, IIf(sourceRow(Resources2.StringTable.GetString2(381588)) = -2, 7, IIf(sourceRow(Resources2.StringTable.GetString2(381592)) = -3, Resources2.StringTable.GetString2(381596), IIf(sourceRow(Resources2.StringTable.GetString2(381600)) = -4, Resources2.StringTable.GetString2(381604), sourceRow(Resources2.StringTable.GetString2(381608))))))
                newRow(Resources2.StringTable.GetString2(381612)) = sourceRow(Resources2.StringTable.GetString2(381616))


                ' Recorded only after the row is built, so the next row compares against this one;
                ' each assignment converts the value to Integer.
                lastValue1 = sourceRow(Resources2.StringTable.GetString2(381620))
                lastValue2 = sourceRow(Resources2.StringTable.GetString2(381624))
                lastValue3 = sourceRow(Resources2.StringTable.GetString2(381628))
                lastValue4 = sourceRow(Resources2.StringTable.GetString2(381632))
                reportDataSet.ReportTable.Rows.Add(newRow)
            Next
            newRow = Nothing
            ds = Nothing

        Catch ex As Exception
            ' Rows added before the failure stay in ReportTable.
            AppState.HandleError(moduleName + Resources2.StringTable.GetString2(381636), ex.Message, "")
        End Try
    End Sub
End Class
