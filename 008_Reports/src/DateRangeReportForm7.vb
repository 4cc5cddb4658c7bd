' Shows a Crystal Reports document for a from/to date range, filled from a database query run by
' this form. Form_Load limits both pickers to the range from AppState.LastClosedDate to
' AppState.ReferenceDate and then runs btnShow_Click at once. Each show disposes any earlier
' document and builds a new document, dataset and controller, then loads the .rpt file.
' setHeaderFooter then fills the header text and calls bindGrid, which fills dsReport and the
' totals. Only after that is the dataset bound and the document handed to the viewer, so the
' helpers depend on btnShow_Click having created rptDocument, clsReport and dsReport first.
Imports System.Data.SqlClient

Public Class DateRangeReportForm7
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private dsReport As ReportDataSet23
    Private clsReport As ReportController
    Private rptDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument
    ''' <summary>
    ''' One viewer is created with the form and reused by every show; only its ReportSource changes
    ''' between runs.
    ''' </summary>
    Private crvReport As CrystalDecisions.Windows.Forms.CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer
    ''' <summary>
    ''' Prefix for messages passed to AppState.HandleError; each handler appends its own method
    ''' name.
    ''' </summary>
    Private sClassName As String = "Class: Sale Summary Report, Function: "

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Form_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            dsReport = Nothing

            ' The viewer is detached before the document is closed and disposed, so it no longer
            ' points at a released document.
            crvReport.ReportSource = Nothing
            If rptDocument IsNot Nothing Then
                rptDocument.Close()
                rptDocument.Dispose()
            End If
            rptDocument = Nothing
            clsReport = Nothing
        Catch ex As Exception
            AppState.HandleError(sClassName & "Form_Closed ", ex.Message, "")
        End Try
    End Sub

    Private Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.Text = Me.Text.Replace(My.Resources.FormName, AppState.ContactEmail)
            With dtpFromDate
                .Format = System.Windows.Forms.DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' MinDate and MaxDate are set before Value, so ReferenceDate is assigned only once
                ' the allowed range is in place.
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With


            With dtpToDate
                .Format = System.Windows.Forms.DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With

            ' The report is produced as soon as the form opens, with both dates at ReferenceDate,
            ' which is a valid range of one day.
            btnShow_Click(eventSender, eventArgs)
        Catch ex As Exception
            AppState.HandleError(sClassName & "Form_Load ", ex.Message, "")
        End Try
    End Sub

#Region " Controls Event "


    Private Sub btnShow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnShow.Click
        Dim sRPTPath As String = ""

        Try


            ' Equal dates pass this check; only a from date later than the to date is rejected,
            ' and the report already shown stays as it is.
            If dtpFromDate.Value > dtpToDate.Value Then
                zaldetiaMsgBox.Show(My.Resources.Message_070706, AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' A previous run's document is released before the new one replaces it, so repeated
            ' clicks don't keep old documents open.
            If rptDocument IsNot Nothing Then
                crvReport.ReportSource = Nothing
                rptDocument.Close()
                rptDocument.Dispose()
            End If
            rptDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            dsReport = New ReportDataSet23
            clsReport = New ReportController

            ' The file path is the AppState.LicenseKey value followed by the fixed relative report
            ' path.
            sRPTPath = AppState.LicenseKey & "\Reports\rpt_12001.rpt"
            rptDocument.Load(sRPTPath)

            ' Header text and rows are filled before SetDataSource, so the data source bound below
            ' already holds the rows bindGrid added.
            Call setHeaderFooter()

            rptDocument.SetDataSource(dsReport)

            With crvReport
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Me.Controls.Add(crvReport)
            crvReport.ReportSource = rptDocument

            ' Toolbar replacement is done only when AppSettings.ShowParameters is on; the date
            ' given to the controller is the from date only.
            If AppSettings.ShowParameters = True Then
                With clsReport
                    .ReportName = AppState.ContactEmail.Replace(My.Resources.FormNo, "") & My.Resources.rpt_12001
                    .ReportDate = DateFormatting.FormatDate(dtpFromDate.Value, False, True, True)
                    .ReportKind = 6
                    .ReportDocument = rptDocument
                    .ReplaceToolbarButtons(crvReport)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(sClassName & "btnShow_Click ", ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Report Method "


    Private Sub setHeaderFooter()
        Try
            ' setCompanyInfo and setReportTitle each catch and report their own errors, so a
            ' failure in one still lets the later steps run.
            setCompanyInfo()
            setReportTitle()
            bindGrid()
        Catch ex As Exception
            AppState.HandleError(sClassName & "setHeaderFooter ", ex.Message, "")
        End Try
    End Sub

    Private Sub setCompanyInfo()
        Try
            With clsReport
                .FindTextObject(My.Resources.fmt_txtCompName, rptDocument).Text = AppState.headerText1
                .FindTextObject(My.Resources.fmt_txtCompAddress, rptDocument).Text = AppState.CurrentUser
                .FindTextObject(My.Resources.fmt_txtCompTel, rptDocument).Text = AppState.ContactInfo
                .FindTextObject(My.Resources.fmt_txtCompRemark, rptDocument).Text = AppState.CurrentModule
            End With
        Catch ex As Exception
            AppState.HandleError(sClassName & "setCompanyInfo ", ex.Message, "")
        End Try
    End Sub

    Private Sub setReportTitle()
        Try
            With clsReport
                ' The dates are joined with the default Date-to-string conversion, not with
                ' AppState.dateFormat as the pickers use.
                .FindTextObject(My.Resources.fmt_txtReportHeader1, rptDocument).Text = AppState.ContactEmail & My.Resources.Space & dtpFromDate.Value & My.Resources.HYPHEN3 & dtpToDate.Value
                .FindTextObject(My.Resources.fmt_txtReportHeader2, rptDocument).Text = AppState.DisabledMessage
                .FindTextObject(My.Resources.fmt_txtReportHeader3, rptDocument).Text = AppState.ContactEmail
                .FindTextObject(My.Resources.fmt_txtReportHeader4, rptDocument).Text = My.Resources.PRINT_DATE & AppState.AppName & My.Resources.Space
                .FindTextObject(My.Resources.fmt_txtReportHeader6, rptDocument).Text = AppState.AppName & My.Resources.HYPHEN1
            End With
            clsReport.SetReportDates(rptDocument, My.Resources.fmt_txtPageNoStartLine, My.Resources.fmt_txtPageNoEndLine)
            clsReport.SetReportFooter(rptDocument, My.Resources.fmt_txtSignature)
        Catch ex As Exception
            AppState.HandleError(sClassName & "setReportTitle ", ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Method "

    Private Sub bindGrid()
        Dim sSQL As String = ""
        Dim dt As DataTable = Nothing
        Dim dr As DataTable = Nothing
        Dim da As SqlDataAdapter = Nothing

        Try
            sSQL = My.Resources.rps_12001
            dt = New DataTable

            dr = New DataTable
            ' The query text comes from a resource and takes a start and an end parameter; here
            ' the end date is sent unchanged.
            da = New SqlDataAdapter(sSQL, AppState.DbConnection)
            With da.SelectCommand.Parameters
                .Clear()
                .AddWithValue(My.Resources.at_dtmStart, DateFormatting.FormatDate(dtpFromDate.Value, False, True, True))
                .AddWithValue(My.Resources.at_dtmEnd, DateFormatting.FormatDate(dtpToDate.Value, False, True, True))
            End With
            da.Fill(dr)

            Dim dbl_TotalSubTotal As Double = 0.0
            Dim int_TotalTotalSalesQty As Integer = 0
            ' Two passes are needed: the first sums every row's count so the second can express
            ' each row as a share of that sum.
            If dr.Rows.Count > 0 Then
                For i As Integer = 0 To dr.Rows.Count - 1
                    int_TotalTotalSalesQty = int_TotalTotalSalesQty + dr.Rows(i)(My.Resources.Column_cnt)
                Next

                For i As Integer = 0 To dr.Rows.Count - 1
                    Dim row1 As DataRow = dsReport.Tables(0).NewRow
                    row1.Item(My.Resources.Column_no) = dr.Rows(i)(My.Resources.Column_ProID)
                    row1.Item(My.Resources.Column_pdt_desp) = dr.Rows(i)(My.Resources.Column_ProDesp)
                    row1.Item(My.Resources.Column_uom_desp) = dr.Rows(i)(My.Resources.Column_MeasDesp)
                    ' With counts 3 and 1 the sum is 4, giving 75 and 25; "/" yields a Double, so
                    ' a count of 1 out of 3 gives 33.33… rather than 33.
                    row1.Item(My.Resources.Column_TotalPercentage) = CInt(dr.Rows(i)(My.Resources.Column_cnt)) * 100 / int_TotalTotalSalesQty
                    ' The price is stored as text already formatted with AppState.AmountFormat.
                    row1.Item(My.Resources.Column_SupplierPrice) = Format(Val(dr.Rows(i)(My.Resources.Column_SupplierPrice)), AppState.AmountFormat)
                    ' Each subtotal is rounded by the AmountFormat format before it is summed, so the
                    ' total matches the printed row values.
                    dbl_TotalSubTotal += Format(Val(dr.Rows(i)(My.Resources.Column_SubTotal)), AppState.AmountFormat)
                    dsReport.Tables(My.Resources.Table3).Rows.Add(row1)
                Next
            End If
            ' With no rows returned, both totals stay zero and are still written to the report.
            clsReport.FindTextObject(My.Resources.txtTotalSales, rptDocument).Text = Format(dbl_TotalSubTotal, AppState.AmountFormat)
            clsReport.FindTextObject(My.Resources.txtTotalSalesQty, rptDocument).Text = int_TotalTotalSalesQty.ToString

        Catch sqlex As SqlException
            AppState.HandleError(sClassName & "bindGrid ", sqlex.Message, "")
        Catch ex As Exception
            AppState.HandleError(sClassName & "bindGrid ", ex.Message, "")
        Finally
            If Not dt Is Nothing Then dt = Nothing
            If Not dr Is Nothing Then dr = Nothing
            If Not da Is Nothing Then da = Nothing
        End Try
    End Sub
#End Region


End Class
