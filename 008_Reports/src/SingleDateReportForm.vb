' Shows a Crystal Reports document for all data up to one chosen date. Form_Load creates the
' dataset, document, viewer and controller once and then calls btnShow_Click, which needs those
' objects to exist. Every show reloads the .rpt file into that same document and sets its header
' text. It then clears and refills SummaryTable from the query and binds the dataset again.
' Form_Closed releases the one document.
Imports System.Data.SqlClient

Public Class SingleDateReportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm
    Private sClassName As String = "Class: Sale Order Summary Report, Function: "
    Private dsReport As SummaryDataSet
    Private rptDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Private crvReport As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private clsReport As ReportController

    Public Sub New()
        InitializeComponent()

    End Sub

    Private Sub Form_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        clsReport = Nothing
        dsReport = Nothing
        ' Closes and disposes the single document made in Form_Load, then drops the remaining
        ' references.
        If rptDocument IsNot Nothing Then
            rptDocument.Close()
            rptDocument.Dispose()
        End If
        rptDocument = Nothing
        crvReport = Nothing
    End Sub

    Private Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            With dtpToDate
                .Format = System.Windows.Forms.DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
            End With

            ' These objects live for the whole form and are reused by each click, unlike a form
            ' that rebuilds them per show.
            dsReport = New SummaryDataSet
            rptDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            crvReport = New CrystalDecisions.Windows.Forms.CrystalReportViewer
            clsReport = New ReportController
            btnShow_Click(eventSender, eventArgs)
        Catch ex As Exception
            AppState.HandleError(sClassName & "Form_Load ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnShow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnShow.Click
        Dim sSQL As String = ""
        Dim sRPTPath As String = ""
        Dim dbAdapter As SqlDataAdapter

        Try
            ' The path is the AppState.LicenseKey value followed by a relative path held in
            ' resources.
            sRPTPath = AppState.LicenseKey & My.Resources.rpt_Path_12002
            rptDocument.Load(sRPTPath)

            With clsReport
                .FindTextObject(My.Resources.fmt_txtCompName, rptDocument).Text = AppState.headerText1
                .FindTextObject(My.Resources.fmt_txtCompAddress, rptDocument).Text = AppState.CurrentUser
                .FindTextObject(My.Resources.fmt_txtCompTel, rptDocument).Text = AppState.ContactInfo
                .FindTextObject(My.Resources.fmt_txtCompRemark, rptDocument).Text = AppState.CurrentModule
                .FindTextObject(My.Resources.fmt_txtReportHeader1, rptDocument).Text = My.Resources.DateTo & Format(dtpToDate.Value, AppState.dateFormat)
                .FindTextObject(My.Resources.fmt_txtReportHeader2, rptDocument).Text = AppState.DisabledMessage
                .FindTextObject(My.Resources.fmt_txtReportHeader3, rptDocument).Text = AppState.MessageTokenOne
                .FindTextObject(My.Resources.fmt_txtReportHeader4, rptDocument).Text = AppState.AppName
                .FindTextObject(My.Resources.fmt_txtReportHeader6, rptDocument).Text = AppState.PrinterQueue
                .SetReportDates(rptDocument, My.Resources.fmt_txtPageNoStartLine, My.Resources.fmt_txtPageNoEndLine)
                ' When AppState.IsPrinterReady is False, the second-price label, its total field
                ' and two boxes are hidden. Two other objects are then widened to 2280 in the
                ' report's width units.
                If AppState.IsPrinterReady = False Then
                    .FindTextObject(My.Resources.fmt_txtSecondPrice, rptDocument).ObjectFormat.EnableSuppress = True
                    .FindFieldObject(My.Resources.fmt_txtTotalSecond, rptDocument).ObjectFormat.EnableSuppress = True
                    .FindLineObject(My.Resources.fmt_box1, rptDocument).ObjectFormat.EnableSuppress = True
                    .FindLineObject(My.Resources.fmt_box2, rptDocument).ObjectFormat.EnableSuppress = True
                    .FindTextObject("Text12", rptDocument).Width = 2280  'Second Price Label
                    .FindFieldObject("Text19", rptDocument).Width = 2280  'Total Second Price
                End If
                .FindTextObject(My.Resources.fmt_txtReportHeader7, rptDocument).Text = AppState.AppName & My.Resources.reportheader7
            End With
            clsReport.SetReportFooter(rptDocument, My.Resources.fmt_txtSignature)

            sSQL = My.Resources.rps_12002
            ' The dataset is shared by all clicks, so its table is emptied first; without this
            ' each show would add rows on top of the previous ones.
            dsReport.SummaryTable.Clear()
            dbAdapter = New SqlDataAdapter()
            dbAdapter.SelectCommand = New SqlCommand(sSQL, AppState.DbConnection)
            With dbAdapter.SelectCommand.Parameters
                .Clear()
                ' The end parameter is one day past the picked date: choosing the 10th sends the
                ' 11th.
                .AddWithValue(My.Resources.at_dtmEnd, DateFormatting.FormatDate(dtpToDate.Value.AddDays(1), False, True, True))
            End With
            dbAdapter.Fill(dsReport.SummaryTable)

            rptDocument.SetDataSource(dsReport)

            With crvReport
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' The same viewer instance is added on each show and pointed at the reused document.
            Me.Controls.Add(crvReport)
            crvReport.ReportSource = rptDocument

            If AppSettings.ShowParameters = True Then
                With clsReport
                    .ReportName = My.Resources.rpt_12002 & AppState.MessageTokenOne & My.Resources.reportheader7
                    ' The controller gets the picked date itself, without the extra day used in
                    ' the query.
                    .ReportDate = DateFormatting.FormatDate(dtpToDate.Value, False, True, True)
                    .ReportKind = 7
                    .ReportDocument = rptDocument
                    .ReplaceToolbarButtons(crvReport)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(sClassName & "btnShow_Click ", ex.Message, "")
        Finally
            dbAdapter = Nothing
        End Try
    End Sub


End Class
