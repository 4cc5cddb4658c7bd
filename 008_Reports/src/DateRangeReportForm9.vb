''' <summary>
''' Builds and shows a Crystal Reports bill register for a date range picked with two date pickers.
''' On load, both pickers are limited to the span from AppState.LastClosedDate to
''' AppState.ReferenceDate, and the viewer is docked into the form. Load then calls btnShow_Click,
''' so a report for the reference date appears at once. Each show loads the report file into a fresh
''' ReportDocument, sets its text objects, refills dsBillRegister from the SP_Select_Bill_Register
''' command, and binds the dataset to the document and the document to the viewer. The dataset,
''' document and ReportController are fields shared by these methods, and the form releases them
''' when it closes.
''' </summary>
Public Class DateRangeReportForm9

#Region "Private Variables"

    Private strModuleName As String = "Bill Register"
    ''' <summary>
    ''' Created in Load and reused by every show, which clears and refills its DT_REGISTER table.
    ''' </summary>
    Private dsBillRegister As ReportDataSet29
    ''' <summary>
    ''' Replaced on every show; the previous document is detached from the viewer, closed and
    ''' disposed first.
    ''' </summary>
    Private rptd_Register As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Private crptv_Viewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private objReportInfo As ReportController

#End Region


#Region "Procedures"


    ''' <summary>
    ''' Fills DT_REGISTER with the command's result for the picked range. Errors go to
    ''' AppState.HandleError and are not rethrown, so btnShow_Click still binds the table, which may
    ''' then be empty because its rows were cleared before the query.
    ''' </summary>
    Private Sub FillDataSet()

        Dim strData As String = ""
        Dim objDataAdapter As SqlClient.SqlDataAdapter = Nothing

        Try

            'Clear dataset
            strData = SP_Select_Bill_Register
            ' Fill adds to rows already present, so without this clear a second show would keep
            ' the previous range's rows alongside the new ones.
            dsBillRegister.Tables(ReportDataSet29.DT_REGISTER).Rows.Clear()

            objDataAdapter = New SqlClient.SqlDataAdapter(strData, AppState.DbConnection)
            With objDataAdapter.SelectCommand
                .Parameters.Clear()
                ' Both dates go to the command as strings built by DateFormatting.FormatDate from
                ' the CStr text of each picker value, not as DateTime parameters.
                .Parameters.AddWithValue("@from_date", DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True))
                .Parameters.AddWithValue("@to_date", DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True))
            End With
            objDataAdapter.Fill(dsBillRegister, ReportDataSet29.DT_REGISTER)
            objDataAdapter.Dispose()

        Catch sqlExp As SqlClient.SqlException

            ' Only SQL errors pass the command text strData as the third argument; other errors
            ' pass an empty string.
            AppState.HandleError(strModuleName + " - FillDataSet", sqlExp.Message, strData)
            Exit Sub

        Catch exp As Exception

            AppState.HandleError(strModuleName + " - FillDataSet", exp.Message, "")
            Exit Sub

        Finally
            If Not (objDataAdapter Is Nothing) Then objDataAdapter = Nothing
        End Try

    End Sub
    Private Sub DateRangeReportForm9_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        dsBillRegister = Nothing
        ' The viewer is detached before the document is closed and disposed.
        crptv_Viewer.ReportSource = Nothing
        If rptd_Register IsNot Nothing Then
            rptd_Register.Close()
            rptd_Register.Dispose()
        End If
        rptd_Register = Nothing
        objReportInfo = Nothing
    End Sub

    Private Sub DateRangeReportForm9_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            'Initialize objects
            dsBillRegister = New ReportDataSet29
            objReportInfo = New ReportController

            ' Both pickers get the same bounds and the same starting value, so the first report
            ' covers the single day AppState.ReferenceDate.
            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
            End With

            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
            End With

            With crptv_Viewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Me.Controls.Add(crptv_Viewer)
            ' Calling the show handler here builds the report during load, so the dataset and
            ' controller created above must already exist; any error inside is handled by
            ' btnShow_Click itself.
            btnShow_Click(sender, e)

        Catch exp As Exception
            AppState.HandleError(strModuleName + " - DateRangeReportForm9_Load", exp.Message, "")
            Exit Sub


        End Try

    End Sub
    ''' <summary>
    ''' Sets four text objects of the loaded document, found by ReportController.FindTextObject
    ''' through the named constants, to values from AppState. It must run after rptd_Register.Load.
    ''' One Try covers all four, so a failure on one skips the rest.
    ''' </summary>
    Private Sub Initialize_Report_Formulae()

        Try

            objReportInfo.FindTextObject(ASIFACTOR_REPORT, rptd_Register).Text = AppState.headerText1
            objReportInfo.FindTextObject(DISTRICT_NAME_REPORT, rptd_Register).Text = AppState.CurrentUser
            objReportInfo.FindTextObject(BILL_DATE_REPORT, rptd_Register).Text = AppState.ContactInfo
            objReportInfo.FindTextObject(DISTRICT_OFFICE_ADDRESS_REPORT, rptd_Register).Text = AppState.CurrentModule

        Catch exp As Exception
            AppState.HandleError(strModuleName + " - Initialize_Report_Formulae", exp.Message, "")
            Exit Sub

        End Try

    End Sub
    Private Sub Initialize_Report_Parameters()

        Try

            'date
            objReportInfo.FindTextObject("txtPeriod", rptd_Register).Text = "From " & CStr(dtpFromDate.Value) & " To " & CStr(dtpToDate.Value)
            ' CStr of each picker value follows the current culture's conversion, not the pickers'
            ' AppState.dateFormat display.
            objReportInfo.FindTextObject("txtProgramName", rptd_Register).Text = AppState.AppName + " Report"
            objReportInfo.FindTextObject("txtDisabledMessage", rptd_Register).Text = AppState.DisabledMessage
            ' Footer and date fields are filled by the controller from the document and the named
            ' text objects or constants passed in.
            objReportInfo.SetReportFooter(rptd_Register, "txtFooter")
            objReportInfo.SetReportDates(rptd_Register, FROM_DATE_REPORT, TO_DATE_REPORT)

        Catch exp As Exception
            AppState.HandleError(strModuleName + " - Initialize_Report_Parameters", exp.Message, "")
            Exit Sub

        End Try

    End Sub

    Private Sub dtpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpToDate.ValueChanged
    End Sub

    Private Sub dtpToDate_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblToDateCaption.Paint

    End Sub

    Private Sub dtpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromDate.ValueChanged
    End Sub

    Private Sub dtpFromDate_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblFromDateCaption.Paint
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim strRptPath As String = ""
        Try

            ' The full DateTime values are compared, and equal values pass, so a one-day range
            ' with both pickers on the same date is allowed.
            If dtpFromDate.Value > dtpToDate.Value Then
                zaldetiaMsgBox.Show("From Date cannot be greater than To Date", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The report file path is AppState.LicenseKey followed by str__REPORT_BILL_REGISTER.
            strRptPath = AppState.LicenseKey & str__REPORT_BILL_REGISTER

            'Load report
            If rptd_Register IsNot Nothing Then
                ' On a repeat show, the old document is released before the new one replaces it in
                ' the field.
                crptv_Viewer.ReportSource = Nothing
                rptd_Register.Close()
                rptd_Register.Dispose()
            End If
            rptd_Register = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            rptd_Register.Load(strRptPath)

            ' The text objects are set before the data is bound; both need the document already
            ' loaded from strRptPath.
            Initialize_Report_Formulae()

            'Set Parameters
            Initialize_Report_Parameters()

            'Fill dataset
            FillDataSet()

            ' Binding comes after FillDataSet so the document reads the refreshed table, and the
            ' viewer receives the document last.
            rptd_Register.SetDataSource(dsBillRegister)
            crptv_Viewer.ReportSource = rptd_Register

            ' Only when AppSettings.ShowParameters is set does the controller get the report's
            ' details and replace the viewer's toolbar buttons.
            If (AppSettings.ShowParameters) Then
                With objReportInfo
                    .ReportName = "Bill/Muster Roll/Contingency Register"
                    ' MonthName with False gives the full month name, so a From date in March
                    ' becomes "March" followed by a space and the four-digit year.
                    .ReportDate = MonthName(dtpFromDate.Value.Month, False) & " " & dtpFromDate.Value.Year
                    .ReportKind = 2
                    .ReportDocument = rptd_Register
                    .ReplaceToolbarButtons(crptv_Viewer)
                End With
            End If

        Catch exp As Exception
            AppState.HandleError(strModuleName + " - btnShow_Click", exp.Message, "")
            Exit Sub

        End Try

    End Sub

#End Region

End Class
