' Builds a Crystal Reports document from a file on disk, fills a typed dataset from two database
' queries, binds the data to the report and shows it in a docked viewer when the form loads. The
' load handler creates the dataset and report first, then runs LoadDateSummary and LoadReportData,
' which both clear and refill tables in the shared reportData field through the shared
' AppState.SqlAdapter. Text fields, footer and dates are set after the data loads. Every failure
' is passed to AppState.HandleError instead of being thrown, and FormClosed releases the report.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms

''' <summary>
''' Holds the report, viewer and dataset as fields so that the load handler, both query helpers and
''' the close handler work on the same objects.
''' </summary>
Public Class ReportViewerForm12
    Private moduleName As String = Resources2.StringTable.GetString2(362568)
    Private crReport As ReportDocument
    Private crViewer As CrystalReportViewer = New CrystalReportViewer
    Private reportData As ReportDataSet12
    Private resultTable As DataTable
    Private reportController As ReportController
    '
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub ReportViewerForm12_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'icon
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            '
            'form chrome
            '
            Me.AllowFormChrome = AppState.allowFormChrome

            'initialize class
            reportController = New ReportController
            ' The report file path is the value of AppState.LicenseKey with a string-table suffix
            ' appended.
            Dim reportPath As String = AppState.LicenseKey & Resources2.StringTable.GetString2(362580)
            ' The dataset must exist before the two helpers run, because each one clears one of
            ' its tables before filling it.
            reportData = New ReportDataSet12
            crReport = New ReportDocument()
            crReport.Load(reportPath)

            ' Each helper catches its own errors, so a failed query still lets the report open
            ' with that table left empty.
            LoadDateSummary()
            LoadReportData()

            ' The result of FindTextObject is used without a check, so if it returns Nothing the
            ' outer Catch runs and the remaining setup steps are skipped.
            reportController.FindTextObject(Resources2.StringTable.GetString2(362584), crReport).Text = AppState.headerText1
            reportController.FindTextObject(Resources2.StringTable.GetString2(362588), crReport).Text = AppState.CurrentUser
            reportController.FindTextObject(Resources2.StringTable.GetString2(362592), crReport).Text = AppState.ContactInfo
            reportController.FindTextObject(Resources2.StringTable.GetString2(362596), crReport).Text = AppState.CurrentModule

            'assign headers to Crystal Report
            reportController.SetReportFooter(crReport, Resources2.StringTable.GetString2(362600))

            reportController.SetReportDates(crReport, Resources2.StringTable.GetString2(362604), Resources2.StringTable.GetString2(362608))

            'view report
            With crViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            '
            Me.Controls.Add(crViewer)
            ' Binding comes after both helpers so the report reads the filled tables.
            crReport.SetDataSource(reportData)
            crViewer.ReportSource = crReport
            '
            'load appropriate preference
            If (AppSettings.ShowParameters) Then
                ' Controller properties are set only when AppSettings.ShowParameters is on, and
                ' the report document is assigned before ReplaceToolbarButtons is called with the
                ' viewer.
                With reportController
                    .ReportName = Resources2.StringTable.GetString2(362612)

                    '
                    'display
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    '
                    .ReportKind = 7

                    '
                    'report and viewer
                    .ReportDocument = crReport
                    .ReplaceToolbarButtons(crViewer)
                End With
            End If

        Catch ex As Exception
            Call AppState.HandleError(moduleName & Resources2.StringTable.GetString2(362616), ex.Message, "")
        End Try
    End Sub

    Private Sub ReportViewerForm12_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        '
        'clean-up report design
        reportData = Nothing
        crViewer = Nothing
        ' crReport stays Nothing if Load failed before the report was created, so Close and
        ' Dispose are called only when it exists.
        If crReport IsNot Nothing Then
            crReport.Close()
            crReport.Dispose()
        End If
        crReport = Nothing
        reportController = Nothing
    End Sub

    Private Sub LoadReportData()
        Dim sqlQuery As String
        Try
            'set query
            sqlQuery = Resources2.StringTable.GetString2(362620) & CStr(AppState.ClientModuleId) & Resources2.StringTable.GetString2(362624)

            'clear dataset object
            reportData.Tables(Resources2.StringTable.GetString2(362628)).Rows.Clear()
            '
            'lookup records from database tables
            AppState.SqlAdapter = New SqlDataAdapter(sqlQuery, AppState.DbConnection)
            '
            'download printed information to DataSet
            AppState.SqlAdapter.Fill(reportData, Resources2.StringTable.GetString2(362632))
            ' Only the adapter is disposed; the shared AppState.DbConnection is left as it is.
            AppState.SqlAdapter.Dispose()


        Catch sqlEx As SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(362636), sqlEx.Message, "")

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(362640), ex.Message, "")
        End Try
    End Sub

    Private Sub LoadDateSummary()
        Dim pString As String
        Dim grossAmount As Double
        Try
            pString = Resources2.StringTable.GetString2(362644)
            '
            'clear dataset
            reportData.Tables(Resources2.StringTable.GetString2(362648)).Rows.Clear()

            'initialize data adapter
            AppState.SqlAdapter = New SqlDataAdapter
            '
            With AppState.SqlAdapter
                '
                'assign command
                .SelectCommand = New SqlCommand(pString, AppState.DbConnection)
                '
                'add parameters
                With .SelectCommand.Parameters
                    .Clear()
                    ' The reference date goes in as a command parameter, formatted the same way as
                    ' the ReportDate that the load handler shows.
                    .AddWithValue(Resources2.StringTable.GetString2(362652), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                End With
                '
                'download retrieved data into DataTable
                .Fill(reportData, Resources2.StringTable.GetString2(362656))
                .Dispose()
            End With

            'compute the total amount of the retrieved rows
            For rowIndex As Integer = 0 To reportData.Tables(Resources2.StringTable.GetString2(362660)).Rows.Count - 1
                ' Val reads only the leading number in the text of each cell, so a value such as
                ' "12.5 kg" adds 12.5 and text that doesn't start with a digit adds 0.
                grossAmount += Val(reportData.Tables(Resources2.StringTable.GetString2(362664)).Rows(rowIndex).Item(Resources2.StringTable.GetString2(362668)))
            Next
        Catch sqlex As SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(362672), sqlex.Message, "")

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(362676), ex.Message, "")
        End Try
    End Sub
End Class
