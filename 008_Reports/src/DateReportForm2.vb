' Builds a date-filtered Crystal report and shows it in a modal dialog, or exports or prints it.
' ShowReport stores the print, export and batch-date choices and opens the form. Form_Load, which
' runs inside ShowDialog, seeds the date picker, creates the controller and dataset, and triggers
' LoadReport; the Show button calls LoadReport again for another date. LoadReport replaces any
' earlier document, has FillDataSet query rows for the picked date through the shared AppState
' adapter and connection, fills the header and footer text objects, and binds the result to the
' viewer.
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

Public Class DateReportForm2
    ''' <summary>
    ''' Prefix added to every HandleError message so a report names the form and step that failed.
    ''' </summary>
    Private fName As String = Resources2.StringTable.GetString2(297040)
    Private ds As ReportDataSet15
    Private rptDocument As ReportDocument
    ''' <summary>
    ''' Created once with the form and reused on every LoadReport run; only its ReportSource is
    ''' swapped.
    ''' </summary>
    Private rptViewer As CrystalReportViewer = New CrystalReportViewer
    ''' <summary>
    ''' When True, LoadReport prints and then closes the form instead of leaving the report open for
    ''' viewing.
    ''' </summary>
    Private isPrintReport As Boolean = False
    Private printName As String = ""

    Private rptController As ReportController
    ''' <summary>
    ''' When True, LoadReport exports to disk first; the form then closes unless printing was also
    ''' requested.
    ''' </summary>
    Private isSaveExport As Boolean
    ''' <summary>
    ''' Read only by Form_Load to seed the date picker; later runs take the date from the picker.
    ''' </summary>
    Private reportBatchDate As Date


    ''' <summary>
    ''' The fields must be set before ShowDialog, because Form_Load reads them inside that call.
    ''' </summary>
    Public Sub ShowReport(ByVal PrintReport As Boolean, ByVal BatchDate As Date, Optional ByVal SaveExportReport As Boolean = False)

        Try
            isPrintReport = PrintReport
            isSaveExport = SaveExportReport
            reportBatchDate = BatchDate
            ShowDialog()
        Catch ex As Exception
            AppState.HandleError(fName & Resources2.StringTable.GetString2(297044), ex.Message, "")
        End Try
    End Sub
    Private Sub LoadReport()
        ' Built from AppState.LicenseKey plus a string-table suffix; if it does not name a
        ' loadable report, Load throws inside the Try.
        Dim reportPath As String = AppState.LicenseKey & Resources2.StringTable.GetString2(297048)

        Try

            ' Set only on a second or later run, such as after pressing Show; detaching the viewer
            ' before Close and Dispose keeps it from showing a disposed document.
            If rptDocument IsNot Nothing Then
                rptViewer.ReportSource = Nothing
                rptDocument.Close()
                rptDocument.Dispose()
            End If
            rptDocument = New ReportDocument
            rptDocument.Load(reportPath)
            ' Cleared before filling so that a rerun for another date replaces the old rows
            ' instead of adding to them.
            ds.SummaryTable.Clear()

            'fill dataset
            FillDataSet()

            'Report Header Info         
            rptController.FindTextObject(Resources2.StringTable.GetString2(297052), rptDocument).Text = AppState.headerText1
            rptController.FindTextObject(Resources2.StringTable.GetString2(297056), rptDocument).Text = AppState.CurrentUser
            rptController.FindTextObject(Resources2.StringTable.GetString2(297060), rptDocument).Text = AppState.ContactInfo
            rptController.FindTextObject(Resources2.StringTable.GetString2(297064), rptDocument).Text = AppState.CurrentModule
            ' The picker value is cut to its date part and converted with CStr, so the header
            ' shows no time of day.
            rptController.FindTextObject(Resources2.StringTable.GetString2(297068), rptDocument).Text = CStr(dtpDate.Value.Date)

            'Report Footer Info
            rptController.FindTextObject(Resources2.StringTable.GetString2(297072), rptDocument).Text = AppState.DisabledMessage
            rptController.FindTextObject(Resources2.StringTable.GetString2(297076), rptDocument).Text = Replace(Resources2.StringTable.GetString2(297080), Resources2.StringTable.GetString2(297084), AppState.MessageTokenOne)
            rptController.FindTextObject(Resources2.StringTable.GetString2(297088), rptDocument).Text = Replace(Resources2.StringTable.GetString2(297092), Resources2.StringTable.GetString2(297096), AppState.AppName)

            rptController.SetReportFooter(rptDocument, Resources2.StringTable.GetString2(297100))
            rptController.SetReportDates(rptDocument, Resources2.StringTable.GetString2(297104), Resources2.StringTable.GetString2(297108))

            ' Must follow FillDataSet so the report binds the filled SummaryTable.
            rptDocument.SetDataSource(ds)

            If isSaveExport = True Then
                If Not IO.Directory.Exists(AppState.ServerHost) Then IO.Directory.CreateDirectory(AppState.ServerHost)
                rptController.ExportReportToDisk(rptDocument, Resources2.StringTable.GetString2(297112), "", "")
                If Not isPrintReport Then Me.Close()
            End If

            If isPrintReport = True Then
                ' Prints one collated copy, with 0 passed as both the start page and the end page.
                rptDocument.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            End If

            'Initialize Crystal report viewer
            With rptViewer
                .Dock = System.Windows.Forms.DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' Only with this setting on does the controller get the name, formatted date and
            ' document that it needs before replacing the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                rptController.ReportName = Resources2.StringTable.GetString2(297116)
                rptController.ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True)
                rptController.ReportKind = 1
                rptController.ReportDocument = rptDocument
                rptController.ReplaceToolbarButtons(rptViewer)
            End If

            Me.Controls.Add(rptViewer)
            rptViewer.ReportSource = rptDocument

        Catch exWin32 As System.ComponentModel.Win32Exception
            ' Native code 1223 closes the form without a message; any other Win32 failure is
            ' reported.
            If exWin32.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(fName & Resources2.StringTable.GetString2(297120), exWin32.Message, "")
            End If

        Catch ex As Exception
            AppState.HandleError(fName & Resources2.StringTable.GetString2(297124), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Sends the date as the text that FormatDate produces, not as a Date value. A failure is
    ''' reported and not rethrown, so LoadReport still binds whatever rows were loaded.
    ''' </summary>
    Private Sub FillDataSet()
        Dim dateText As String
        Dim sqlString As String = ""
        dateText = ""

        Try

            dateText = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True)

            'Fill Adapter
            sqlString = Resources2.StringTable.GetString2(297128)
            sqlString = sqlString + Resources2.StringTable.GetString2(297132)

            ' A new adapter replaces the one in shared AppState on each run, so later readers of
            ' AppState.SqlAdapter see this report's query.
            AppState.SqlAdapter = New SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlCommand(sqlString, AppState.DbConnection)

            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(Resources2.StringTable.GetString2(297136), dateText)
            End With
            ' Adds rows to SummaryTable, which LoadReport has already emptied.
            AppState.SqlAdapter.Fill(ds.SummaryTable)

        Catch ex As Exception
            AppState.HandleError(fName & Resources2.StringTable.GetString2(297140), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' After this, ds, rptController and rptViewer are Nothing, so LoadReport cannot run again on
    ''' this instance.
    ''' </summary>
    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ds = Nothing
        If rptDocument IsNot Nothing Then
            rptDocument.Close()
            rptDocument.Dispose()
        End If
        rptDocument = Nothing
        rptViewer = Nothing
        rptController = Nothing
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome

            With dtpDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' Throws if reportBatchDate lies outside the picker's MinDate to MaxDate range,
                ' for example a Date that was never set; the catch then reports the error and no
                ' report loads.
                .Value = reportBatchDate
            End With

            rptController = New ReportController
            ds = New ReportDataSet15

            ' Uses the same path as pressing Show, so the first report appears as soon as the
            ' dialog opens.
            btnShow_Click(sender, e)

        Catch ex As Exception
            AppState.HandleError(fName & Resources2.StringTable.GetString2(297144), ex.Message, "")
        End Try
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        LoadReport()

    End Sub

End Class
