' Builds a date-range report with Crystal Reports: it loads a report template, fills its text
' objects and a typed data set from a SQL query, then exports it, prints it or shows it in an
' embedded viewer. ShowReport sets the print and export flags before opening the form modally.
' Load sets up the two date pickers, creates the report document and controller, and renders at
' once through btnShow_Click. btnShow_Click calls SetHeaders and LoadData in turn, and FormClosed
' releases the report document.
Imports ELTETIX.Libraries.Enumerations
Imports System.Data.SqlClient
Imports System.IO

Public Class ReportForm6
    ''' <summary>
    ''' Prefix passed to AppState.HandleError so that each handler's error label shows which form
    ''' raised it.
    ''' </summary>
    Private moduleName As String = "frmCRVQuarter.vb-"
    Private report As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Private controller As ReportController
    Private viewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private reportData As ReportDataSet14
    ''' <summary>
    ''' Set by ShowReport before ShowDialog, because Load renders straight away and reads these
    ''' flags inside btnShow_Click.
    ''' </summary>
    Private printReport As Boolean = False
    Private exportReport As Boolean = False

    Sub New()
        '
        ' This call is required by the designer.
        '
        InitializeComponent()
        '
        ' Add any initialization after the InitializeComponent().
        '
    End Sub

    ''' <summary>
    ''' ShowReport(True) prints the report and closes the form, and ShowReport(False, True) exports
    ''' it and closes without showing it.
    ''' </summary>
    Public Sub ShowReport(ByVal print As Boolean, Optional ByVal export As Boolean = False)
        Try
            printReport = print : exportReport = export
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(moduleName & ResourceStrings.StringTable.GetString2(374540), ex.Message, "")
        End Try
    End Sub

    Private Sub ReportForm6_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        reportData = Nothing
        ' The viewer is detached before the report is closed and disposed, so it never refers to a
        ' disposed document; Load creates a new one each time the form opens.
        viewer.ReportSource = Nothing
        If report IsNot Nothing Then
            report.Close()
            report.Dispose()
        End If
        report = Nothing
    End Sub

    Private Sub ReportForm6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MinDate = AppState.LastClosedDate
                ' The from date starts on the first day of the reference month, or on the last
                ' closed date if that is later, and no date before the last closed date can be chosen.
                Dim firstDay As Date = DateSerial(AppState.ReferenceDate.Year, AppState.ReferenceDate.Month, 1)
                ' MinDate is set first, so this clamp keeps Value from falling below it. If the
                ' reference date is the 15th and the last closed date is the 10th of the same
                ' month, the 1st is too early and the picker starts on the 10th.
                .Value = If(firstDay < .MinDate, .MinDate, firstDay)
            End With
            With dtpTodate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' Assigning dtpFromDate.Value above raises its ValueChanged event, which has
                ' already set this picker's MinDate to the from date.
                .Value = AppState.ReferenceDate
            End With

            report = New CrystalDecisions.CrystalReports.Engine.ReportDocument()
            controller = New ReportController
            ' Renders the report once with the default dates, so the form opens with data already
            ' shown.
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(moduleName & "frmQuarter_Load-", ex.Message, "")
        End Try
    End Sub

    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim reportFile As String
        ' The template path is AppState.LicenseKey followed by a resource string.
        reportFile = AppState.LicenseKey & ResourceStrings.StringTable.GetString2(374548)
        Try
            'Load the report
            report.Load(reportFile)
            reportData = New ReportDataSet14
            SetHeaders()
            controller.FindTextObject(ResourceStrings.StringTable.GetString2(374552), report).Text = Format(dtpFromDate.Value, AppState.dateFormat) & ResourceStrings.StringTable.GetString2(374556) & Format(dtpTodate.Value, AppState.dateFormat)
            controller.SetReportFooter(report, ResourceStrings.StringTable.GetString2(374560))
            controller.FindTextObject(ResourceStrings.StringTable.GetString2(374564), report).Text = AppState.DisabledMessage
            controller.SetReportDates(report, ResourceStrings.StringTable.GetString2(374568), ResourceStrings.StringTable.GetString2(374572))
            ' Reads one text object, passes its text through MessageCatalog.Translate with id 3,
            ' replaces a resource placeholder with AppState.AppName, and writes the result to
            ' another text object.
            controller.FindTextObject(ResourceStrings.StringTable.GetString2(374576), report).Text = Replace(MessageCatalog.Translate(3, controller.FindTextObject(ResourceStrings.StringTable.GetString2(374580), report).Text), ResourceStrings.StringTable.GetString2(374584), AppState.AppName)
            ' Must run before SetDataSource, because it fills the table the report binds to.
            LoadData()

            report.SetDataSource(reportData)
            ' Export runs before print, and export alone closes the form. The AppState.ServerHost
            ' directory is created first if it is missing.
            If exportReport Then
                If Not Directory.Exists(AppState.ServerHost) Then
                    Directory.CreateDirectory(AppState.ServerHost)
                End If
                controller.ExportReportToDisk(report, ResourceStrings.StringTable.GetString2(374588), "", "")
                If printReport = False Then Me.Close()
            End If

            If printReport Then
                'Print the report
                report.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            End If
            With viewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            Me.Controls.Add(viewer)


            ' Only when AppSettings.ShowParameters is set does the controller get the report name,
            ' a label built from the from-date month name and year, kind 2 and the document, and
            ' then replace the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                With controller
                    .ReportName = ResourceStrings.StringTable.GetString2(374592)
                    .ReportDate = MonthName(dtpFromDate.Value.Month, False) & ResourceStrings.StringTable.GetString2(374596) & CStr(dtpFromDate.Value.Year)
                    .ReportKind = 2
                    .ReportDocument = report
                    .ReplaceToolbarButtons(viewer)
                End With
            End If
            ' Assigned last, after the data source and the toolbar are set up.
            viewer.ReportSource = report
        Catch ex As Exception
            AppState.HandleError(moduleName & ResourceStrings.StringTable.GetString2(374600), ex.Message, "")
        End Try
    End Sub
    Private Sub dtpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromDate.ValueChanged
        Try
            ' Keeps the to date from being earlier than the from date: moving the from date to the
            ' 20th makes earlier to dates unselectable.
            dtpTodate.MinDate = dtpFromDate.Value

        Catch ex As Exception
            AppState.HandleError(moduleName & ResourceStrings.StringTable.GetString2(374604), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills four header text objects from AppState. Errors are reported and swallowed here, so
    ''' btnShow_Click carries on building the report.
    ''' </summary>
    Private Sub SetHeaders()
        Try
            controller.FindTextObject(ResourceStrings.StringTable.GetString2(374608), report).Text = AppState.headerText1
            controller.FindTextObject(ResourceStrings.StringTable.GetString2(374612), report).Text = AppState.CurrentUser
            controller.FindTextObject(ResourceStrings.StringTable.GetString2(374616), report).Text = AppState.ContactInfo
            controller.FindTextObject(ResourceStrings.StringTable.GetString2(374620), report).Text = AppState.CurrentModule
        Catch ex As Exception
            AppState.HandleError(moduleName & ResourceStrings.StringTable.GetString2(374624), ex.Message, "")
        End Try
    End Sub

    Private Sub LoadData()
        Dim sql As String = ""
        Dim adapter As System.Data.SqlClient.SqlDataAdapter = Nothing
        Try
            ' The query is built from five resource fragments and takes four parameters: the two
            ' picker dates and the Receipts and Payments category values.
            sql = ResourceStrings.StringTable.GetString2(374628)
            sql += ResourceStrings.StringTable.GetString2(374632)
            sql += ResourceStrings.StringTable.GetString2(374636)
            sql += ResourceStrings.StringTable.GetString2(374640)
            sql += ResourceStrings.StringTable.GetString2(374644)
            adapter = New SqlDataAdapter
            adapter.SelectCommand = New SqlCommand(sql, AppState.DbConnection)
            With adapter.SelectCommand.Parameters
                .Clear()
                ' Each date is turned into a string with CStr and reformatted by
                ' DateFormatting.FormatDate before it is bound.
                .AddWithValue(ResourceStrings.StringTable.GetString2(374648), DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True))
                .AddWithValue(ResourceStrings.StringTable.GetString2(374652), DateFormatting.FormatDate(CStr(dtpTodate.Value), False, True, True))
                .AddWithValue(ResourceStrings.StringTable.GetString2(374656), gEnumPaymentCategorys.Receipts)
                .AddWithValue(ResourceStrings.StringTable.GetString2(374660), gEnumPaymentCategorys.Payments)
            End With
            ' Clearing the rows first means a repeated Show replaces the data instead of appending
            ' to it.
            reportData.ReportTables.Item(ResourceStrings.StringTable.GetString2(374664)).Rows.Clear()
            adapter.Fill(reportData.ReportTables.Item(ResourceStrings.StringTable.GetString2(374668)))
            adapter.Dispose()
        Catch ex As Exception
            ' The SQL text goes to HandleError as the error detail.
            AppState.HandleError(moduleName & ResourceStrings.StringTable.GetString2(374672), ex.Message, sql)
        Finally
            adapter.Dispose()
        End Try
    End Sub

End Class
