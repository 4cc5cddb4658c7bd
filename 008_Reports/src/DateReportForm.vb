' Builds and shows a Crystal Reports day-end summary for one date. ShowReport stores the export,
' print and date options, then opens the form modally. The Load handler fits that date into the
' picker's allowed range, creates the controller, dataset and repository, and runs btnShow_Click,
' which the user can also press again later. Each run rebuilds the report document: it clears the
' dataset, fills the header text, copies rows from two repository tables into one detail table,
' sets the remaining text, binds the data, and then exports, prints or displays the result.
' FormClosed releases the shared report document.
Imports System.IO
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

Partial Public Class DateReportForm

#Region " Variable Declaration "

    ''' <summary>
    ''' Prefix put in front of every error context passed to AppState.HandleError, so errors can be
    ''' traced to this form.
    ''' </summary>
    Private strFormName As String = "frmDayEndReport"
    Private objController As ReportController = Nothing
    Private objReports As ReportDataSet5 = Nothing
    Private objDayEndReport As ReportRepository2 = Nothing
    ''' <summary>
    ''' Only one report document is live at a time: btnShow_Click closes and disposes the previous
    ''' one before loading a new one, and FormClosed disposes the last one.
    ''' </summary>
    Private gMainReport As ReportDocument = Nothing
    Private gReportViewer As New CrystalReportViewer

    ''' <summary>
    ''' The three fields below are set only by ShowReport before the dialog opens, and they are read
    ''' during Load and btnShow_Click.
    ''' </summary>
    Private bblAutoExport As Boolean
    Private bblShowSpecificDate As Boolean
    Private gdtShowDate As Date

#End Region

    ''' <summary>
    ''' blShowDate is the requested report date even though it is typed as Date with a flag-style
    ''' name. The fields must be assigned before ShowDialog, because Load, which runs inside
    ''' ShowDialog, reads them at once.
    ''' </summary>
    Public Sub ShowReport(ByVal blAutoExport As Boolean, ByVal blShowDate As Date, Optional ByVal blShowSpecificDate As Boolean = False)
        Try
            bblAutoExport = blAutoExport
            bblShowSpecificDate = blShowSpecificDate
            gdtShowDate = blShowDate
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(295368), ex.Message, "")
        End Try
    End Sub

#Region " Events "

    ''' <summary>
    ''' Runs once the dialog is closed. A document still loaded is closed before it is disposed, so
    ''' the report engine can release it.
    ''' </summary>
    Private Sub DateReportForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        objController = Nothing
        objReports = Nothing
        objDayEndReport = Nothing
        gReportViewer = Nothing
        If gMainReport IsNot Nothing Then
            gMainReport.Close()
            gMainReport.Dispose()
        End If
        gMainReport = Nothing
    End Sub

    ''' <summary>
    ''' The controller, dataset and repository are created here, after the picker is set up and just
    ''' before the first btnShow_Click. That handler depends on all three, so the report cannot be
    ''' built before Load has run.
    ''' </summary>
    Private Sub DateReportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Set form icon
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome
            With dtpDate
                .CustomFormat = AppState.dateFormat
                .Format = DateTimePickerFormat.Custom
                ' MinDate is set before MaxDate. If LastClosedDate were later than ReferenceDate,
                ' setting MaxDate would throw, HandleError would report it, and the report would
                ' not be built.
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                ' Setting Value outside MinDate and MaxDate would throw, so a later date is pulled
                ' back to reportDate and an earlier one up to LastClosedDate.
                If gdtShowDate.Date > AppState.ReferenceDate.Date Then
                    ' For example, a requested date two days after ReferenceDate shows
                    ' ReferenceDate itself, while a date before LastClosedDate shows
                    ' LastClosedDate.
                    .Value = AppState.ReferenceDate.Date
                ElseIf gdtShowDate.Date < .MinDate Then
                    .Value = .MinDate
                Else
                    .Value = gdtShowDate.Date
                End If
            End With

            objController = New ReportController
            objReports = New ReportDataSet5
            objDayEndReport = New ReportRepository2
            ' Display report
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(295372), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Also called straight from Load with Load's arguments. Every call reloads the report file and
    ''' refills the dataset for the picker's current date.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim strMainReportPath As String = ""
        Try
            ' Set date
            With objDayEndReport
                ' The repository must get the date before GetParentRecord asks it for tables,
                ' since both loads run after this.
                .SetReportDate(dtpDate.Value.Date)
            End With

            '---- Report Processing Start ---

            ' Set main report path
            strMainReportPath = AppState.LicenseKey & Resources2.StringTable.GetString2(295376)
            ' Objct for main report
            If gMainReport IsNot Nothing Then
                ' The viewer is detached first so that it never points at a document that has just
                ' been closed and disposed.
                gReportViewer.ReportSource = Nothing
                gMainReport.Close()
                gMainReport.Dispose()
            End If
            gMainReport = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            ' Load main report
            gMainReport.Load(strMainReportPath)

            ' Clear data
            objReports.Clear()
            ' Set group header information for main report
            SetTxtFiledValue()
            ' Get till / tenderring parent records
            Call GetParentRecord()
            ' Set report texts
            Call SetText()

            ' Set data to report
            gMainReport.SetDataSource(objReports)

            '---- Close Report Processing---

            '   ' If check mark for report export is mark true the report will be
            '   ' export without showing the report.
            If bblShowSpecificDate = True Then
                ' The export target directory is created if missing, so ExportReportToDisk does
                ' not fail on a fresh machine.
                If Not Directory.Exists(AppState.ServerHost) Then
                    Directory.CreateDirectory(AppState.ServerHost)
                End If
                objController.ExportReportToDisk(gMainReport, Resources2.StringTable.GetString2(295380), "", "")
                ' When the specific-date export runs without auto-export, the form closes after
                ' export. With auto-export, control falls through to printing, and the form closes
                ' there.
                If bblAutoExport = False Then Me.Close()
            End If

            ' Print report
            If bblAutoExport = True Then
                ' Prints one collated copy; a page range of 0 to 0 asks Crystal for all pages.
                gMainReport.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            Else
                ' Docking report
                With gReportViewer
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With
            End If
            ' Add user control on form
            Me.Controls.Add(gReportViewer)
            ' Show rpt in user controls
            gReportViewer.ReportSource = gMainReport
            ' Record report information
            If AppSettings.ShowParameters = True Then
                ' Report details are recorded on the controller only when
                ' AppSettings.ShowParameters is set. ReplaceToolbarButtons then changes the
                ' viewer's toolbar.
                With objController
                    .ReportName = Resources2.StringTable.GetString2(295384)
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True)
                    .ReportKind = 8
                    .ReportDocument = gMainReport
                    .ReplaceToolbarButtons(gReportViewer)
                End With
            End If

        Catch ex As ComponentModel.Win32Exception
            ' A Win32Exception with native code 1223 closes the form quietly. Any other native
            ' code is reported like a general error.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(strFormName & Resources2.StringTable.GetString2(295388), ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(295392), ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Functional Method "

    ''' <summary>
    ''' The four header text objects are filled in order. If one assignment throws, the rest are
    ''' skipped. The error is handled here, so btnShow_Click still goes on to bind and show the
    ''' report.
    ''' </summary>
    Private Sub SetTxtFiledValue()
        Try
            objController.FindTextObject(Resources2.StringTable.GetString2(295396), gMainReport).Text = AppState.headerText1
            objController.FindTextObject(Resources2.StringTable.GetString2(295400), gMainReport).Text = AppState.CurrentUser
            objController.FindTextObject(Resources2.StringTable.GetString2(295404), gMainReport).Text = AppState.ContactInfo
            objController.FindTextObject(Resources2.StringTable.GetString2(295408), gMainReport).Text = AppState.CurrentModule
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(295412), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends rows to the rdtDayEndSumDetl table: first one row per row of LoadMonthlyTable, then
    ''' one per row of LoadCountTable(0). The monthly rows therefore come first in insertion order.
    ''' A failure partway through keeps the rows already added, and the caller still binds them.
    ''' </summary>
    Private Sub GetParentRecord()
        Dim drRowDetl As DataRow = Nothing
        Dim dtExVoucher As DataTable
        Dim dtTillDetl As DataTable = Nothing
        dtExVoucher = Nothing

        Try
            dtTillDetl = objDayEndReport.LoadMonthlyTable()

            If Not IsNothing(dtTillDetl) = True Then
                For intCnt = 0 To dtTillDetl.Rows.Count - 1
                    drRowDetl = objReports.rdtDayEndSumDetl.NewRow
                    ' Only a positive value selects the Payment sequence and its label. Zero and
                    ' negative values take the Receive branch.
                    If CInt(dtTillDetl.Rows(intCnt)(Resources2.StringTable.GetString2(295416))) > 0 Then
                        drRowDetl(Resources2.StringTable.GetString2(295420)) = DisplaySequence.Payment
                        drRowDetl(Resources2.StringTable.GetString2(295424)) = Resources2.StringTable.GetString2(295428)
                        drRowDetl(Resources2.StringTable.GetString2(295432)) = dtTillDetl.Rows(intCnt)(Resources2.StringTable.GetString2(295436))
                    Else
                        drRowDetl(Resources2.StringTable.GetString2(295440)) = DisplaySequence.Receive
                        drRowDetl(Resources2.StringTable.GetString2(295444)) = Resources2.StringTable.GetString2(295448)
                        drRowDetl(Resources2.StringTable.GetString2(295452)) = dtTillDetl.Rows(intCnt)(Resources2.StringTable.GetString2(295456))
                    End If
                    ' This column is used directly as a condition. When it is true, a fixed prefix
                    ' is joined to the value; otherwise the value is copied as it is.
                    If dtTillDetl.Rows(intCnt)(Resources2.StringTable.GetString2(295460)) Then
                        drRowDetl(Resources2.StringTable.GetString2(295464)) = Resources2.StringTable.GetString2(295468) & dtTillDetl.Rows(intCnt)(Resources2.StringTable.GetString2(295472))
                    Else
                        drRowDetl(Resources2.StringTable.GetString2(295476)) = dtTillDetl.Rows(intCnt)(Resources2.StringTable.GetString2(295480))
                    End If
                    drRowDetl(Resources2.StringTable.GetString2(295484)) = dtTillDetl.Rows(intCnt)(Resources2.StringTable.GetString2(295488))
                    drRowDetl(Resources2.StringTable.GetString2(295492)) = dtTillDetl.Rows(intCnt)(Resources2.StringTable.GetString2(295496))
                    drRowDetl(Resources2.StringTable.GetString2(295500)) = dtTillDetl.Rows(intCnt)(Resources2.StringTable.GetString2(295504))
                    drRowDetl(Resources2.StringTable.GetString2(295508)) = dtTillDetl.Rows(intCnt)(Resources2.StringTable.GetString2(295512))
                    drRowDetl(Resources2.StringTable.GetString2(295516)) = dtTillDetl.Rows(intCnt)(Resources2.StringTable.GetString2(295520))
                    ' The amount is negated before formatting. A source value of 250 becomes -250,
                    ' and -40 becomes 40, both in AppState.numberFormat. Val turns non-numeric
                    ' text into 0, which is written as a formatted zero.
                    drRowDetl(Resources2.StringTable.GetString2(295524)) = Format(-1 * Val(dtTillDetl.Rows(intCnt)(Resources2.StringTable.GetString2(295528))), AppState.numberFormat)
                    objReports.rdtDayEndSumDetl.Rows.Add(drRowDetl)
                Next
            End If
            '1,Fill External Vouchernumber
            dtExVoucher = objDayEndReport.LoadCountTable(0)
            ' Every row from the second table is tagged as Payment, and the prefix is always added
            ' to its second text field. Unlike the first loop, this one has no sign or flag test.
            If Not IsNothing(dtExVoucher) = True Then
                For intCnt = 0 To dtExVoucher.Rows.Count - 1
                    drRowDetl = objReports.rdtDayEndSumDetl.NewRow
                    drRowDetl(Resources2.StringTable.GetString2(295532)) = DisplaySequence.Payment
                    drRowDetl(Resources2.StringTable.GetString2(295536)) = Resources2.StringTable.GetString2(295540)
                    drRowDetl(Resources2.StringTable.GetString2(295544)) = dtExVoucher.Rows(intCnt)(Resources2.StringTable.GetString2(295548))
                    drRowDetl(Resources2.StringTable.GetString2(295552)) = Resources2.StringTable.GetString2(295556) & dtExVoucher.Rows(intCnt)(Resources2.StringTable.GetString2(295560))
                    drRowDetl(Resources2.StringTable.GetString2(295564)) = dtExVoucher.Rows(intCnt)(Resources2.StringTable.GetString2(295568))
                    drRowDetl(Resources2.StringTable.GetString2(295572)) = dtExVoucher.Rows(intCnt)(Resources2.StringTable.GetString2(295576))
                    drRowDetl(Resources2.StringTable.GetString2(295580)) = dtExVoucher.Rows(intCnt)(Resources2.StringTable.GetString2(295584))
                    drRowDetl(Resources2.StringTable.GetString2(295588)) = dtExVoucher.Rows(intCnt)(Resources2.StringTable.GetString2(295592))
                    drRowDetl(Resources2.StringTable.GetString2(295596)) = dtExVoucher.Rows(intCnt)(Resources2.StringTable.GetString2(295600))
                    ' Uses the same sign flip and number format as the first loop, so amounts from
                    ' both sources are shown the same way.
                    drRowDetl(Resources2.StringTable.GetString2(295604)) = Format(-1 * Val(dtExVoucher.Rows(intCnt)(Resources2.StringTable.GetString2(295608))), AppState.numberFormat)
                    objReports.rdtDayEndSumDetl.Rows.Add(drRowDetl)
                Next
            End If
        Catch ex As Exception
            ' Only local references are cleared in Finally. The rows already added to objReports
            ' stay in place.
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(295612), ex.Message, "")
        Finally
            drRowDetl = Nothing
            dtTillDetl = Nothing
            dtExVoucher = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Must run after the document is loaded, because each call looks up text objects or sections
    ''' in gMainReport. An exception stops the remaining assignments but is handled here.
    ''' </summary>
    Private Sub SetText()
        Try
            objController.FindTextObject(Resources2.StringTable.GetString2(295616), gMainReport).Text = AppState.DisabledMessage
            ' The title date comes from CStr of the picker value, so its layout follows the
            ' current culture, not AppState.dateFormat.
            objController.FindTextObject(Resources2.StringTable.GetString2(295620), gMainReport).Text = Resources2.StringTable.GetString2(295624) & CStr(dtpDate.Value)
            objController.SetReportDates(gMainReport, Resources2.StringTable.GetString2(295628), Resources2.StringTable.GetString2(295632))
            objController.SetReportFooter(gMainReport, Resources2.StringTable.GetString2(295636))
            ' Fills the text object from a template string by replacing a placeholder token with
            ' an AppState value. The next line does the same with the application name.
            objController.FindTextObject(Resources2.StringTable.GetString2(295640), gMainReport).Text = Resources2.StringTable.GetString2(295644).Replace(Resources2.StringTable.GetString2(295648), AppState.MessageTokenOne)
            objController.FindTextObject(Resources2.StringTable.GetString2(295652), gMainReport).Text = Resources2.StringTable.GetString2(295656).Replace(Resources2.StringTable.GetString2(295660), AppState.AppName)
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(295664), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
