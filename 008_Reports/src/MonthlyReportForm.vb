' Builds and shows a Trial Balance report in a Crystal Reports viewer for a chosen month and year.
' Opening the form fills the month and year combo boxes and runs btnShow_Click once. Each click
' reloads the report file, fills its header and parameter text objects, pulls account rows from a
' stored procedure into dtTrialBalance, and copies the accounts with a non-zero net into the data
' set that becomes the report source. iMonth and iYear must be set before DefineReport runs,
' because both the query and the period text read them. Closing the form detaches the viewer and
' releases the report document.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Public Class MonthlyReportForm

    Private reportDocument1 As ReportDocument
    Private crViewer1 As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    ''' <summary>
    ''' Created anew on each btnShow click, filled by filldata, then bound to the report through
    ''' SetDataSource.
    ''' </summary>
    Private objRpt As MonthlyBalanceDueDataSet
    ''' <summary>
    ''' Taken from the month combo index, so it is 1 to 12 for a month, or 0 when "Select" is
    ''' chosen.
    ''' </summary>
    Private iMonth As Integer
    Private iYear As Integer
    ''' <summary>
    ''' Written by bringdata and read by filldata, which must run after it.
    ''' </summary>
    Private dtTrialBalance As DataTable

    Private objCrystalReportFunction As ReportController
    Private objDateProcess As ComboBoxFiller
    ''' <summary>
    ''' Prefix for every error message this form passes to AppState.HandleError.
    ''' </summary>
    Private sFormName As String = "frmTrialBalance.Load"

    ''' <summary>
    ''' If a named text object is missing, the error is reported and the remaining assignments in
    ''' this method are skipped.
    ''' </summary>
    Private Sub DefineHeader()
        Try
            objCrystalReportFunction.FindTextObject("txtUser", reportDocument1).Text = AppState.headerText1
            objCrystalReportFunction.FindTextObject("txtUnit", reportDocument1).Text = AppState.CurrentUser
            objCrystalReportFunction.FindTextObject("txtAddress", reportDocument1).Text = AppState.ContactInfo
            objCrystalReportFunction.FindTextObject("txtModule", reportDocument1).Text = AppState.CurrentModule
        Catch ex As Exception
            AppState.HandleError(sFormName & "(sender,e)" & vbNewLine & "Exception" & vbNewLine, ex.Message, "")
        End Try
    End Sub

    Private Sub DefineParameters()
        Try
            objCrystalReportFunction.FindTextObject("txtHeading", reportDocument1).Text = AppState.DisabledMessage
            objCrystalReportFunction.FindTextObject("txtSubHead", reportDocument1).Text = AppState.MessageTokenOne & " - Trial Balance"
            ' The period shows the month name as displayed in the combo, followed by the year
            ' stored in iYear.
            objCrystalReportFunction.FindTextObject("txtPeriod", reportDocument1).Text = cboMonth.Text & " " & iYear
            objCrystalReportFunction.FindTextObject("txtRegNo", reportDocument1).Text = AppState.ExportFileName
            objCrystalReportFunction.FindTextObject("txtDiagnosis", reportDocument1).Text = AppState.ImportFileName
            objCrystalReportFunction.SetReportFooter(reportDocument1, "txtFooter")
            objCrystalReportFunction.SetReportDates(reportDocument1, "txtPrintDate", "txtPrintTime")
        Catch ex As Exception
            AppState.HandleError(sFormName & "(sender,e)" & vbNewLine & "Exception" & vbNewLine, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each called step catches its own errors, so a failure in one still lets the next run. A
    ''' failed query, for example, leaves dtTrialBalance empty, and filldata then adds no rows.
    ''' </summary>
    Private Sub DefineReport()
        Try
            Call DefineHeader()
            Call DefineParameters()
            Call bringdata()
            Call filldata()
        Catch ex As Exception
            AppState.HandleError(sFormName & "(sender,e)" & vbNewLine & "Exception" & vbNewLine, ex.Message, "")
        End Try
    End Sub

    Private Sub bringdata()
        Dim sSQL As String = String.Empty
        Dim da As SqlDataAdapter = Nothing
        Try

            ' A new table on each call keeps rows from an earlier month or year out of this run.
            dtTrialBalance = New DataTable
            dtTrialBalance.Rows.Clear()

            sSQL = "spPASelectAccountDetails"
            da = New SqlDataAdapter(sSQL, AppState.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            With da.SelectCommand.Parameters
                .Clear()
                .AddWithValue("@imonth", iMonth)
                .AddWithValue("@iyear", iYear)
            End With

            ' Fill opens the connection if it is closed and returns it to that state afterwards.
            da.Fill(dtTrialBalance)
        Catch ex As SqlException
            AppState.HandleError(sFormName & "(sender,e)" & vbNewLine & "SqlException" & vbNewLine, ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(sFormName & "(sender,e)" & vbNewLine & "Exception" & vbNewLine, ex.Message, "")
        Finally
            If da IsNot Nothing Then da.Dispose()
        End Try
    End Sub

    Private Sub filldata()
        Dim dblAmount As Double
        Dim drow As DataRow
        Try
            ' Cleared first so that only this run's accounts reach the report.
            objRpt.TableCollection("dtBalanceDue").Rows.Clear()
            For i As Integer = 0 To dtTrialBalance.Rows.Count - 1
                drow = dtTrialBalance.Rows(i)

                ' Each Format call returns text in AmountFormat, which is converted back to Double
                ' on assignment. The running total is therefore rounded to that format after every
                ' term.
                dblAmount = Format(Val(drow("BegDrCr")), AppState.AmountFormat)
                dblAmount = Format(dblAmount + Val(drow("MonthDrCr")), AppState.AmountFormat)
                dblAmount = Format(dblAmount + Val(drow("PreAdjustDrCr")), AppState.AmountFormat)
                dblAmount = Format(dblAmount + Val(drow("AdjustDrCr")), AppState.AmountFormat)
                dblAmount = Format(dblAmount - Val(drow("IncomeDeductDrCr")), AppState.AmountFormat)
                dblAmount = Format(dblAmount - Val(drow("OpenningCloseingDrCr")), AppState.AmountFormat)

                ' The net is built through Format with AppState.AmountFormat after each term, so this
                ' test sees the formatted value, not the raw sum. For example, Beg 100, Month 50,
                ' PreAdjust 10, Adjust -5, IncomeDeduct 30 and OpeningClosing 125 give 0, so the
                ' account is skipped.
                If dblAmount = 0 Then Continue For

                ' The columns below use the raw row values, not the formatted total. For example,
                ' with Beg 100, Month 50, PreAdjust 10, Adjust -5, IncomeDeduct 30 and
                ' OpeningClosing 100, the row gets EndBal 150, AdjustBal 5, IncomeBal 125 and
                ' FinalBal 25.
                drow = objRpt.BalanceDueTable.NewRow

                With dtTrialBalance.Rows(i)
                    drow("GL01RepCode") = .Item("GL01RepCode")
                    drow("GL01") = .Item("GL01")
                    drow("GL01Description") = .Item("GL01Description")

                    drow("EndBal") = .Item("BegDrCr") + .Item("MonthDrCr")

                    drow("PreAdjust") = .Item("PreAdjustDrCr")

                    drow("Adjust") = .Item("AdjustDrCr")

                    drow("AdjustBal") = .Item("PreAdjustDrCr") + .Item("AdjustDrCr")

                    drow("IncomeDeduct") = .Item("IncomeDeductDrCr")

                    drow("IncomeBal") = .Item("BegDrCr") + .Item("MonthDrCr") + .Item("PreAdjustDrCr") + .Item("AdjustDrCr") - .Item("IncomeDeductDrCr")

                    drow("OpeningClosing") = .Item("OpenningCloseingDrCr")

                    drow("FinalBal") = .Item("BegDrCr") + .Item("MonthDrCr") + .Item("PreAdjustDrCr") + .Item("AdjustDrCr") - .Item("IncomeDeductDrCr") - .Item("OpenningCloseingDrCr")
                End With

                objRpt.TableCollection("dtBalanceDue").Rows.Add(drow)
            Next
        Catch ex As Exception
            AppState.HandleError(sFormName & "(sender,e)" & vbNewLine & "Exception" & vbNewLine, ex.Message, "")
        End Try
    End Sub

    Private Sub frmTrialBalance_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try

            objRpt = Nothing
            ' The viewer is detached before the document is closed, so it no longer points to a
            ' released report.
            crViewer1.ReportSource = Nothing
            If reportDocument1 IsNot Nothing Then
                reportDocument1.Close()
                reportDocument1.Dispose()
            End If
            reportDocument1 = Nothing
            objCrystalReportFunction = Nothing

        Catch ex As Exception
            AppState.HandleError(sFormName & "(sender,e)" & vbNewLine & "Exception" & vbNewLine, ex.Message, "")
        End Try

    End Sub

    Private Sub frmTrialBalance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.Text = "Trial Balance"

            objDateProcess = New ComboBoxFiller

            'Clear Values 
            cboMonth.Items.Add("Select")
            ' "Select" sits at index 0, so each month's index equals its number. The line below
            ' then picks the reference month directly, for example index 3 for March.
            For iMonthIndex As Integer = 1 To 12
                cboMonth.Items.Add(MonthName(iMonthIndex))
            Next
            cboMonth.SelectedIndex = Month(AppState.ReferenceDate)

            objDateProcess.FillComboBox(cboYear)
            ' The year is chosen only when the filler produced items.
            If cboYear.Items.Count > 0 Then cboYear.SelectedItem = AppState.WorkingYear

            ' Shows the report for the default month and year as soon as the form opens.
            Call btnShow_Click(sender, e)

        Catch ex As Exception
            AppState.HandleError(sFormName & "(sender,e)" & vbNewLine & "Exception" & vbNewLine, ex.Message, "")
        Finally
            ' The filler is needed only while the combos are being filled.
            If objDateProcess IsNot Nothing Then objDateProcess = Nothing
        End Try
    End Sub

    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim sReportPath As String = String.Empty
        Try
            ' The report file path is AppState.LicenseKey followed by the file name.
            sReportPath = AppState.LicenseKey & "rptTrialBalance.rpt"

            objRpt = New MonthlyBalanceDueDataSet
            ' The previous document is detached, closed and disposed before a new one replaces it,
            ' so repeated clicks do not leave documents open.
            If reportDocument1 IsNot Nothing Then
                crViewer1.ReportSource = Nothing
                reportDocument1.Close()
                reportDocument1.Dispose()
            End If
            reportDocument1 = New ReportDocument
            objCrystalReportFunction = New ReportController

            ' These values are read here, before DefineReport, because the query and the period
            ' text both depend on them.
            iMonth = cboMonth.SelectedIndex
            iYear = cboYear.SelectedItem


            reportDocument1.Load(sReportPath)

            'Define the report
            Call DefineReport()

            ' The data source is set after DefineReport, so the data set already holds the
            ' filtered rows.
            reportDocument1.SetDataSource(objRpt)
            With crViewer1
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Me.Controls.Add(crViewer1)
            crViewer1.ReportSource = reportDocument1

            ' Toolbar buttons are replaced only when ShowParameters is on. The controller receives
            ' the report name, the period text and the current document.
            If AppSettings.ShowParameters Then
                With objCrystalReportFunction
                    .ReportName = "Trial Balance"
                    .ReportDate = cboMonth.Text & " " & cboYear.Text
                    .ReportKind = 2
                    .ReportDocument = reportDocument1
                    .ReplaceToolbarButtons(crViewer1)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(sFormName & "(sender,e)" & vbNewLine & "Exception" & vbNewLine, ex.Message, "")
        End Try
    End Sub
End Class
