' Builds a day-by-day monthly statement as a Crystal Reports document and shows it in a viewer
' docked on the form. Loading the form fills the month and year pickers, then runs the same
' routine as the Show button. That routine loads the .rpt file, sets its header texts, and runs
' several stored procedures. For each day of the chosen month it rebuilds one row of
' MeasurementTable in the typed dataset. The per-day amounts live in class fields shared with
' FillOpening_Datewise: btnShow_Click zeroes them for each day, FillOpening_Datewise adds to them
' from several result tables, and three more tables are then applied directly before the row is
' written and the report is bound.
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries.Enumerations
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

Public Class MonthlyReportForm3

#Region " Declarations "

    ''' <summary>
    ''' Prefix for the error codes passed to AppState.HandleError, so each handler reports its text
    ''' followed by its own "Form_nnnn" suffix.
    ''' </summary>
    Private ModuleHeader As String = "sdvwe"



    ''' <summary>
    ''' Holds the typed dataset bound to the report. It is created once in the Load handler, must
    ''' exist before btnShow_Click runs, and its MeasurementTable is cleared and refilled on every
    ''' run.
    ''' </summary>
    Private reportData As MonthlyCollectionDataSet
    ''' <summary>
    ''' The currently displayed report. Each Show run closes and disposes the previous one before
    ''' loading a fresh copy, and FormCleanup releases the last one.
    ''' </summary>
    Private crystalReport As ReportDocument
    Private comboFiller As ComboBoxFiller
    ''' <summary>
    ''' Created with the form and added to Controls in the Load handler. Its ReportSource must be
    ''' cleared before crystalReport is closed.
    ''' </summary>
    Private reportViewer As New CrystalReportViewer
    Private reportController As ReportController

    ''' <summary>
    ''' The eleven accumulators below are shared by btnShow_Click and FillOpening_Datewise. They are
    ''' reset to zero at the start of every day in the loop, then written into that day's row.
    ''' Keeping them as fields lets FillOpening_Datewise add to the running day totals across
    ''' several tables without returning values.
    ''' </summary>
    Private gtiAmount As Double
    Private mtsAmount As Double
    Private authorizedShareAmount As Double
    Private borrowedAmount As Double
    Private gpfAmount As Double
    Private depositsAmount As Double
    Private loanAmount As Double
    Private payrollStaffAmount As Double
    Private prefundsAmount As Double
    Private refundAmount As Double
    Private totalAmount As Double

#End Region

    ''' <summary>
    ''' Runs when the form closes. It detaches the viewer before closing and disposing the report,
    ''' so the viewer never points at a disposed document, then drops the other references.
    ''' </summary>
    Private Sub FormCleanup(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        Me.reportData = Nothing
        reportViewer.ReportSource = Nothing
        If Me.crystalReport IsNot Nothing Then
            Me.crystalReport.Close()
            Me.crystalReport.Dispose()
        End If
        Me.crystalReport = Nothing
        Me.comboFiller = Nothing
        Me.reportController = Nothing
    End Sub

    ''' <summary>
    ''' Prepares the pickers and the viewer, then calls btnShow_Click directly, so a report for the
    ''' preselected month and year shows as soon as the form opens.
    ''' </summary>
    Private Sub MonthlyReportForm3_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Reuses the icon of another form in the application rather than loading one of its own.
        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome

        comboFiller = New ComboBoxFiller
        reportController = New ReportController

        ' The placeholder takes index 0, so SelectedIndex 1 to 12 equals the month number;
        ' btnShow_Click relies on this when it reads SelectedIndex as the month.
        Me.cboMonth.Items.Add("---Select---")
        For mmm As Integer = 1 To 12
            Me.cboMonth.Items.Add(MonthName(mmm))
        Next
        ' Month() returns 1 to 12, so this selects that month's entry, for example index 3 for a
        ' reference date in March.
        cboMonth.SelectedIndex = Month(AppState.ReferenceDate)
        comboFiller.FillComboBox(Me.cboYear)
        If Me.cboYear.Items.Count > 0 Then Me.cboYear.SelectedItem = AppState.WorkingYear
        ' The filler is only needed to populate the year list, so it is released straight away.
        comboFiller = Nothing

        With reportViewer
            .Dock = DockStyle.Fill
            .DisplayGroupTree = False
        End With
        Me.Controls.Add(reportViewer)
        ' Must be created before the btnShow_Click call below, which clears and fills its
        ' MeasurementTable.
        Me.reportData = New MonthlyCollectionDataSet
        ' Passes the Load arguments through, which btnShow_Click does not use.
        btnShow_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Loads the report layout, fetches the month's data, builds one MeasurementTable row per
    ''' calendar day, and binds the result to the viewer. It is also called from the Load handler.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShow.Click

        Dim sqlSTR As String
        Dim mysda As SqlDataAdapter
        Dim OpeningBydateofexamdt As DataSet
        Dim LastyearTo_dateBydateofexamdt As DataSet
        Dim ExpenditureByDateOfExamdt As DataSet
        Dim IncomeByDateOfExamdt As DataSet
        Dim OpeningCurrentYear As DataTable = Nothing
        Dim LastyearTo_dateCurrentYear As DataSet
        Dim IncomeCurrentYear As DataSet
        Dim OnAccountsCurrentYear As DataSet

        Dim days As Integer
        ' Index 0 is the placeholder, so this is the month number 1 to 12, or 0 when nothing is
        ' chosen.
        Dim month As Integer = cboMonth.SelectedIndex
        ' Evaluated before the Try block, so a year value that cannot be converted fails here
        ' rather than in the handler below.
        Dim year As Integer = CInt(cboYear.SelectedItem)
        Dim ReportPath As String
        Dim x As Integer
        Try
            ' Leaves before the old report is touched, so choosing the placeholder keeps whatever
            ' report is already displayed.
            If cboMonth.SelectedIndex = 0 Then Exit Sub
            ' The report file path is built by prefixing AppState.LicenseKey to the relative path
            ' of the .rpt file.
            ReportPath = AppState.LicenseKey & "Report\PwscMonthlyStatementOfReceiptAndPaymentAtAGlancebyDateOfExam.rpt"
            ' The viewer is detached first so it stops referring to the document that is about to
            ' be closed and disposed.
            If crystalReport IsNot Nothing Then
                reportViewer.ReportSource = Nothing
                crystalReport.Close()
                crystalReport.Dispose()
            End If
            crystalReport = New ReportDocument()
            crystalReport.Load(ReportPath)
            ' Each named text object in the loaded layout receives a value from AppState. The
            ' "ppp" object gets the title built from the month name in the picker and the numeric
            ' year.
            reportController.FindTextObject("txtAddress", crystalReport).Text = AppState.headerText1
            reportController.FindTextObject("txtPlace", crystalReport).Text = AppState.CurrentUser
            reportController.FindTextObject("txtPhone", crystalReport).Text = AppState.ContactInfo
            reportController.FindTextObject("txtFax", crystalReport).Text = AppState.CurrentModule
            reportController.FindTextObject("ppp", crystalReport).Text = "Statement of Cash Receipts & Cash Payments by Date of Examination for the month of " & cboMonth.Text & " " & year
            reportController.FindTextObject("Tax", crystalReport).Text = AppState.DisabledMessage
            reportController.SetReportFooter(crystalReport, "picLogo")
            reportController.SetReportDates(crystalReport, "lblMainHead", "")
            ' Each statement below gets its own adapter on AppState.DbConnection.
            ' SqlDataAdapter.Fill opens the connection if it is closed and restores its state
            ' afterwards. Only the first table of each result is read later.
            sqlSTR = "exec gstrGetMisBook_ByDateOfExam " & month & "," & month & "," & year & "," & year
            mysda = New SqlDataAdapter(sqlSTR, AppState.DbConnection)
            OpeningBydateofexamdt = New DataSet
            mysda.Fill(OpeningBydateofexamdt)
            sqlSTR = "exec gstrGetMisBook_ByDateOfExam " & month & "," & month & "," & year & "," & year
            mysda = New SqlDataAdapter(sqlSTR, AppState.DbConnection)
            LastyearTo_dateBydateofexamdt = New DataSet
            mysda.Fill(LastyearTo_dateBydateofexamdt)
            sqlSTR = "exec gstrGetMisBook_ByDateOfExam " & month & "," & month & "," & year & "," & year
            mysda = New SqlDataAdapter(sqlSTR, AppState.DbConnection)
            ExpenditureByDateOfExamdt = New DataSet
            mysda.Fill(ExpenditureByDateOfExamdt)
            sqlSTR = "exec gstrGetLastYearToDateCurrentYear " & month & "," & month & "," & year & "," & year
            mysda = New SqlDataAdapter(sqlSTR, AppState.DbConnection)
            LastyearTo_dateCurrentYear = New DataSet
            mysda.Fill(LastyearTo_dateCurrentYear)
            sqlSTR = "exec gstrGetOpeningCurrentYear " & CStr(3) & "," & month & "," & month & "," & year & "," & year
            mysda = New SqlDataAdapter(sqlSTR, AppState.DbConnection)
            OpeningCurrentYear = New DataTable
            mysda.Fill(OpeningCurrentYear)
            sqlSTR = "exec gstrGetMisBook_ByDateOfExam " & month & "," & year
            mysda = New SqlDataAdapter(sqlSTR, AppState.DbConnection)
            IncomeByDateOfExamdt = New DataSet
            mysda.Fill(IncomeByDateOfExamdt)
            sqlSTR = "exec gstrGetIncomeCurrentYear " & month & "," & year
            mysda = New SqlDataAdapter(sqlSTR, AppState.DbConnection)
            IncomeCurrentYear = New DataSet
            mysda.Fill(IncomeCurrentYear)
            sqlSTR = "exec gstrGetOnAccountsCurrentYear " & month & "," & year
            mysda = New SqlDataAdapter(sqlSTR, AppState.DbConnection)
            OnAccountsCurrentYear = New DataSet
            mysda.Fill(OnAccountsCurrentYear)

            ' Clears rows from any earlier run, so pressing Show again replaces the days rather
            ' than appending them.
            reportData.MeasurementTable.Rows.Clear()

            ' Sets how many rows are built: for February 2024 it is 29, so x runs 1 to 29 and 29
            ' rows are added.
            days = DateTime.DaysInMonth(year, month)

            ' Builds one row for each day x. The order matters: all accumulators are zeroed first,
            ' then the tables passed to FillOpening_Datewise add their signed amounts, then the
            ' income-by-date table adds, then the two current-year tables subtract. Only after
            ' that is the total taken.
            For x = 1 To days
                gtiAmount = 0
                mtsAmount = 0
                authorizedShareAmount = 0
                borrowedAmount = 0
                depositsAmount = 0
                gpfAmount = 0
                loanAmount = 0
                payrollStaffAmount = 0
                prefundsAmount = 0
                refundAmount = 0
                totalAmount = 0
                ' Each table is passed only when it has rows. FillOpening_Datewise keeps only rows
                ' whose DATEOFEXAM equals x and whose MTSforMonth equals the selected month.
                If OpeningBydateofexamdt.Tables(0).Rows.Count > 0 Then
                    FillOpening_Datewise(OpeningBydateofexamdt.Tables(0), x, month)
                End If
                If LastyearTo_dateBydateofexamdt.Tables(0).Rows.Count > 0 Then
                    FillOpening_Datewise(LastyearTo_dateBydateofexamdt.Tables(0), x, month)
                End If
                If (ExpenditureByDateOfExamdt.Tables(0).Rows.Count > 0) Then
                    FillOpening_Datewise(ExpenditureByDateOfExamdt.Tables(0), x, month)
                End If
                If OpeningCurrentYear.Rows.Count > 0 Then
                    FillOpening_Datewise(OpeningCurrentYear, x, month)
                End If
                If LastyearTo_dateCurrentYear.Tables(0).Rows.Count > 0 Then
                    FillOpening_Datewise(LastyearTo_dateCurrentYear.Tables(0), x, month)
                End If
                If (IncomeByDateOfExamdt.Tables(0).Rows.Count > 0) Then
                    For i As Integer = 0 To (IncomeByDateOfExamdt.Tables(0).Rows.Count - 1)
                        Dim Row As DataRow
                        Row = IncomeByDateOfExamdt.Tables(0).Rows(i)
                        ' Rows from this table count for day x without the payment-status sign
                        ' rules used in FillOpening_Datewise. Each status column is tested on its
                        ' own, so a row with StimSTATUS 1 and MTSStatus 2 adds its amount to both
                        ' gtiAmount and mtsAmount. FTCStatus picks at most one of the four FTC
                        ' categories.
                        If Row.Item("DATEOFEXAM") = x Then
                            If CInt(Row.Item("StimSTATUS")) = 1 Then
                                gtiAmount += Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("MTSStatus")) = 2 Then
                                mtsAmount += Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("FTCStatus")) = 6 Then
                                authorizedShareAmount += Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("FTCStatus")) = 7 Then
                                borrowedAmount += Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("FTCStatus")) = 8 Then
                                gpfAmount += Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("FTCStatus")) = 9 Then
                                depositsAmount += Row.Item("StimulusAmount")
                            End If
                        End If
                    Next
                End If
                ' Uses the same category tests as the table above, but subtracts. For example, if
                ' day 5 has a deposits amount of 1000 from the income-by-date table and 400 here,
                ' depositsAmount ends at 600 plus whatever FillOpening_Datewise added.
                If (IncomeCurrentYear.Tables(0).Rows.Count > 0) Then
                    For i As Integer = 0 To (IncomeCurrentYear.Tables(0).Rows.Count - 1)
                        Dim Row As DataRow
                        Row = IncomeCurrentYear.Tables(0).Rows(i)
                        If Row.Item("DATEOFEXAM") = x Then
                            If CInt(Row.Item("StimSTATUS")) = 1 Then
                                gtiAmount -= Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("MTSStatus")) = 2 Then
                                mtsAmount -= Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("FTCStatus")) = 6 Then
                                authorizedShareAmount -= Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("FTCStatus")) = 7 Then
                                borrowedAmount -= Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("FTCStatus")) = 8 Then
                                gpfAmount -= Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("FTCStatus")) = 9 Then
                                depositsAmount -= Row.Item("StimulusAmount")
                            End If
                        End If
                    Next
                End If
                ' Also subtracts per category, after the current-year income rows. Loan, payroll
                ' staff, refund and prefund amounts are never changed by these three direct loops,
                ' only by FillOpening_Datewise.
                If (OnAccountsCurrentYear.Tables(0).Rows.Count > 0) Then
                    For i As Integer = 0 To (OnAccountsCurrentYear.Tables(0).Rows.Count - 1)
                        Dim Row As DataRow
                        Row = OnAccountsCurrentYear.Tables(0).Rows(i)
                        If Row.Item("DATEOFEXAM") = x Then
                            If CInt(Row.Item("StimSTATUS")) = 1 Then
                                gtiAmount -= Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("MTSStatus")) = 2 Then
                                mtsAmount -= Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("FTCStatus")) = 6 Then
                                authorizedShareAmount -= Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("FTCStatus")) = 7 Then
                                borrowedAmount -= Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("FTCStatus")) = 8 Then
                                gpfAmount -= Row.Item("StimulusAmount")
                            End If
                            If CInt(Row.Item("FTCStatus")) = 9 Then
                                depositsAmount -= Row.Item("StimulusAmount")
                            End If
                        End If
                    Next
                End If
                ' Only six categories make up the total; loanAmount, payrollStaffAmount,
                ' refundAmount and prefundsAmount are written to their own columns but left out.
                ' For example, gti 500, mts -200 and authorized share 50 with loan 80 give a total
                ' of 350.
                totalAmount = gtiAmount + mtsAmount + authorizedShareAmount + borrowedAmount + gpfAmount + depositsAmount
                Dim newRow As DataRow
                ' Column names do not follow the field names: gtiAmount goes to
                ' OpeningBYDATEOFEXAM, mtsAmount to ONActBYDATEOFEXAM, and refundAmount to
                ' GTIBydateofexamee. Check the dataset schema and the report fields before
                ' changing any mapping.
                newRow = reportData.MeasurementTable.NewRow()
                newRow("DATEOFEXAM") = x
                newRow("OpeningBYDATEOFEXAM") = gtiAmount
                newRow("ONActBYDATEOFEXAM") = mtsAmount
                newRow("AuthorizedBySSBydateofexam") = authorizedShareAmount
                newRow("BorrowedBySSBydateofexam") = borrowedAmount
                newRow("GPFBydateofexam") = gpfAmount
                newRow("OnDepositsBydateofexam") = depositsAmount
                newRow("LoanOtherGovtBydateofexam") = loanAmount
                newRow("AuthPayservStaBydateofexam") = payrollStaffAmount
                newRow("GTIBydateofexamee") = refundAmount
                newRow("PretFundsBydateofexam") = prefundsAmount
                newRow("TotalBydateofexam") = totalAmount
                reportData.MeasurementTable.Rows.Add(newRow)

            Next
            ' Fonts are applied to the layout while it is still unbound. The data source is set
            ' next, and the viewer receives the document last, so it never shows a half-prepared
            ' report.
            FillCrystalLablesmonth()
            crystalReport.SetDataSource(reportData)
            reportViewer.ReportSource = crystalReport

            ' When the setting is on, the controller is given the export file name, the
            ' month-and-year text, the kind value and the document, then replaces the viewer's
            ' toolbar buttons.
            If AppSettings.ShowParameters Then
                With reportController
                    .ReportName = "\PwscMonthlyStatementOfReceiptAndPaymentAtAGlance.pdf"
                    .ReportDate = cboMonth.Text & " " & cboYear.Text
                    .ReportKind = 2
                    .ReportDocument = crystalReport
                    .ReplaceToolbarButtons(reportViewer)
                End With
            End If

        Catch ex As Exception
            ' Any failure in loading, querying or building rows ends up here. The viewer stays
            ' empty, because the earlier report was closed and the new one is set only at the end.
            Call AppState.HandleError(ModuleHeader & "Form_1364", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds the signed amounts of every row in the table that belongs to day DateOfExam into the
    ''' shared class accumulators. The third argument receives the month number from btnShow_Click
    ''' and is compared with MTSforMonth. Nothing is returned, so the caller must zero the fields
    ''' before the first call for a day.
    ''' </summary>
    Private Sub FillOpening_Datewise(ByVal datatable As DataTable, ByVal DateOfExam As Integer, ByVal month_year As Integer)
        ' Any exception, such as a missing column or a value that cannot be compared, abandons the
        ' rest of this table. Amounts already added for this day are kept, and btnShow_Click goes
        ' on with the next table.
        Try
            For i As Integer = 0 To (datatable.Rows.Count - 1)
                Dim Row As DataRow
                Row = datatable.Rows(i)
                ' Only rows for this day and month go further. Each category block below is tested
                ' on its own, so one row can add to both gtiAmount and mtsAmount as well as to one
                ' FTC category.
                If (Row.Item("DATEOFEXAM") = DateOfExam) And (Row.Item("MTSforMonth") = month_year) Then
                    'GTI
                    If CInt(Row.Item("StimSTATUS")) = 1 Then
                        ' Every category uses the same sign rule. When Card_PaymentStatus is True
                        ' and CheckCMTSBreakup differs from CheckGTIBreakup, the amount is
                        ' subtracted. When the two are equal, or when Card_PaymentStatus is False,
                        ' it is added. For example, an amount of 250 with breakups 4 and 5 gives
                        ' -250, and with both 4 it gives +250.
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") <> Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year) Then
                            gtiAmount += (Row.Item("StimulusAmount") * -1)
                        End If
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") = Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year) Then
                            gtiAmount += (Row.Item("StimulusAmount"))
                        End If
                        If (Row.Item("Card_PaymentStatus") = False And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year) Then
                            gtiAmount += (Row.Item("StimulusAmount"))
                        End If
                    End If

                    'MTS
                    If CInt(Row.Item("MTSStatus")) = 2 Then
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") <> Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year) Then
                            mtsAmount += (Row.Item("StimulusAmount") * -1)
                        End If
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") = Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year) Then
                            mtsAmount += (Row.Item("StimulusAmount"))
                        End If
                        If (Row.Item("Card_PaymentStatus") = False And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year) Then
                            mtsAmount += (Row.Item("StimulusAmount"))
                        End If
                    End If

                    'Authorized  city share of
                    If CInt(Row.Item("FTCStatus")) = 6 Then
                        ' For FTCStatus 6, the FCTStatus column decides the bucket. Any value
                        ' other than gEnumAuthorizeStatus.Reject goes to authorizedShareAmount,
                        ' and Reject goes to loanAmount. Both use the same sign rule, so each row
                        ' lands in exactly one of the two.
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") <> Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") <> gEnumAuthorizeStatus.Reject) Then
                            authorizedShareAmount += (Row.Item("StimulusAmount") * -1)
                        End If
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") = Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") <> gEnumAuthorizeStatus.Reject) Then
                            authorizedShareAmount += (Row.Item("StimulusAmount"))
                        End If
                        If (Row.Item("Card_PaymentStatus") = False And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") <> gEnumAuthorizeStatus.Reject) Then
                            authorizedShareAmount += (Row.Item("StimulusAmount"))
                        End If
                        'Loan
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") <> Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") = gEnumAuthorizeStatus.Reject) Then
                            ' This is the Reject branch of FTCStatus 6; the amount counts toward
                            ' loanAmount, which is written to its own column but is not part of
                            ' totalAmount.
                            loanAmount += (Row.Item("StimulusAmount") * -1)
                        End If
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") = Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") = gEnumAuthorizeStatus.Reject) Then
                            loanAmount += (Row.Item("StimulusAmount"))
                        End If
                        If (Row.Item("Card_PaymentStatus") = False And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") = gEnumAuthorizeStatus.Reject) Then
                            loanAmount += (Row.Item("StimulusAmount"))
                        End If
                    End If

                    'Borrowed
                    If CInt(Row.Item("FTCStatus")) = 7 Then
                        ' For FTCStatus 7, rows that are not rejected go to borrowedAmount and
                        ' rejected rows go to payrollStaffAmount, with the same sign rule as
                        ' above.
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") <> Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") <> gEnumAuthorizeStatus.Reject) Then
                            borrowedAmount += (Row.Item("StimulusAmount") * -1)
                        End If
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") = Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") <> gEnumAuthorizeStatus.Reject) Then
                            borrowedAmount += (Row.Item("StimulusAmount"))
                        End If
                        If (Row.Item("Card_PaymentStatus") = False And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") <> gEnumAuthorizeStatus.Reject) Then
                            borrowedAmount += (Row.Item("StimulusAmount"))
                        End If
                        'AuthorizePayrollservicesStaff
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") <> Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") = gEnumAuthorizeStatus.Reject) Then
                            ' Rejected FTCStatus 7 rows build payrollStaffAmount, which reaches
                            ' the AuthPayservStaBydateofexam column but not the total.
                            payrollStaffAmount += (Row.Item("StimulusAmount") * -1)
                        End If
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") = Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") = gEnumAuthorizeStatus.Reject) Then
                            payrollStaffAmount += (Row.Item("StimulusAmount"))
                        End If
                        If (Row.Item("Card_PaymentStatus") = False And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") = gEnumAuthorizeStatus.Reject) Then
                            payrollStaffAmount += (Row.Item("StimulusAmount"))
                        End If
                    End If

                    'G.P.F
                    If CInt(Row.Item("FTCStatus")) = 8 Then
                        ' For FTCStatus 8, rows that are not rejected go to gpfAmount and rejected
                        ' rows go to refundAmount, with the same sign rule.
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") <> Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") <> gEnumAuthorizeStatus.Reject) Then
                            gpfAmount += (Row.Item("StimulusAmount") * -1)
                        End If
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") = Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") <> gEnumAuthorizeStatus.Reject) Then
                            gpfAmount += (Row.Item("StimulusAmount"))
                        End If
                        If (Row.Item("Card_PaymentStatus") = False And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") <> gEnumAuthorizeStatus.Reject) Then
                            gpfAmount += (Row.Item("StimulusAmount"))
                        End If
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") <> Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") = gEnumAuthorizeStatus.Reject) Then
                            ' refundAmount is written to the GTIBydateofexamee column and is left
                            ' out of totalAmount.
                            refundAmount += (Row.Item("StimulusAmount") * -1)
                        End If
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") = Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") = gEnumAuthorizeStatus.Reject) Then
                            refundAmount += (Row.Item("StimulusAmount"))
                        End If
                        If (Row.Item("Card_PaymentStatus") = False And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") = gEnumAuthorizeStatus.Reject) Then
                            refundAmount += (Row.Item("StimulusAmount"))
                        End If
                    End If

                    'On Deposit
                    If CInt(Row.Item("FTCStatus")) = 9 Then
                        ' For FTCStatus 9, rows that are not rejected go to depositsAmount and
                        ' rejected rows go to prefundsAmount, with the same sign rule.
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") <> Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") <> gEnumAuthorizeStatus.Reject) Then
                            depositsAmount += (Row.Item("StimulusAmount") * -1)
                        End If
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") = Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") <> gEnumAuthorizeStatus.Reject) Then
                            depositsAmount += (Row.Item("StimulusAmount"))
                        End If
                        If (Row.Item("Card_PaymentStatus") = False And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") <> gEnumAuthorizeStatus.Reject) Then
                            depositsAmount += (Row.Item("StimulusAmount"))
                        End If
                        'Pre funds
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") <> Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") = gEnumAuthorizeStatus.Reject) Then
                            ' prefundsAmount is written to PretFundsBydateofexam and is left out
                            ' of totalAmount.
                            prefundsAmount += (Row.Item("StimulusAmount") * -1)
                        End If
                        If (Row.Item("Card_PaymentStatus") = True And Row.Item("CheckCMTSBreakup") = Row.Item("CheckGTIBreakup") And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") = gEnumAuthorizeStatus.Reject) Then
                            prefundsAmount += (Row.Item("StimulusAmount"))
                        End If
                        If (Row.Item("Card_PaymentStatus") = False And Row.Item("DATEOFEXAM") = DateOfExam And Row.Item("MTSforMonth") = month_year And Row.Item("FCTStatus") = gEnumAuthorizeStatus.Reject) Then
                            prefundsAmount += (Row.Item("StimulusAmount"))
                        End If
                    End If
                End If
            Next
        Catch ex As System.Exception
            ' Reports the failure and returns normally, so btnShow_Click continues building the
            ' current day's row.
            Call AppState.HandleError(ModuleHeader & "Form_1201", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies AppState.PrimaryFont or AppState.SecondaryFont to named field objects in the loaded
    ''' layout. It must run after crystalReport has been loaded.
    ''' </summary>
    Private Sub FillCrystalLablesmonth()
        ' If any lookup or font call throws, the remaining fields keep their layout fonts. The
        ' error is reported and btnShow_Click still binds and shows the report.
        Try
            reportController.FindFieldObject("txtOpeningMonthGTI", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtOpeningMonthMTS", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtOpeningMonthAuthorizedCityShare", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtOpeningMonthBorrowedFund", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtOpeningMonthGPF", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtOpeningMonthOnDeposits", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtOpeningMonthLoanOtherGovt", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtOpeningMonthAuthPayservStaff", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtOpeningMonthAuthPayservStaffRebate", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtOpeningMonthRefund", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtOpeningMonthPrefunds", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtOpeningMonthTotal", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtLastYearDateGTI", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtLastYearDateMTS", crystalReport).ApplyFont(AppState.PrimaryFont)
            ' From this field on, the last-year fields use SecondaryFont, except refund, prefunds
            ' and total, which go back to PrimaryFont.
            reportController.FindFieldObject("txtLastYearDateAuthorized_CityShare", crystalReport).ApplyFont(AppState.SecondaryFont)
            reportController.FindFieldObject("txtLastYearDateBorrowedFund", crystalReport).ApplyFont(AppState.SecondaryFont)
            reportController.FindFieldObject("txtLastYearDateGPFandOtherSpecial", crystalReport).ApplyFont(AppState.SecondaryFont)
            reportController.FindFieldObject("txtLastYearDateOnDeposits", crystalReport).ApplyFont(AppState.SecondaryFont)
            reportController.FindFieldObject("txtLastYearDateLoanOtherGovt", crystalReport).ApplyFont(AppState.SecondaryFont)
            reportController.FindFieldObject("txtLastYearDateAuth_PS_Staff", crystalReport).ApplyFont(AppState.SecondaryFont)
            reportController.FindFieldObject("txtLastYearDateAuth_PS_Staff", crystalReport).ApplyFont(AppState.SecondaryFont)
            reportController.FindFieldObject("txtLastYearDateRefund", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtLastYearDatePrefunds", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtLastYearDateTotal", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtAdCurrentYearOpeningGTI", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtCurrentYearOpeningMTS", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtCurrentYearOpeningAuth_City_Share", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtCurrentYearOpeningBorrowedFund", crystalReport).ApplyFont(AppState.PrimaryFont)
            reportController.FindFieldObject("txtCurrentYearOpeningGPF_Other_Special", crystalReport).ApplyFont(AppState.PrimaryFont)
            ' From the on-deposits field onward, the current-year opening fields switch to
            ' SecondaryFont.
            reportController.FindFieldObject("txtCurrentYearOpeningOnDeposits", crystalReport).ApplyFont(AppState.SecondaryFont)
            reportController.FindFieldObject("txtCurrentYearOpeningLoan_OtherGovt", crystalReport).ApplyFont(AppState.SecondaryFont)
            reportController.FindFieldObject("txtCurrentYearOpening_AuthPayservStaff", crystalReport).ApplyFont(AppState.SecondaryFont)
            reportController.FindFieldObject("txtCurrentYearOpening_AuthPayservStaffRebate", crystalReport).ApplyFont(AppState.SecondaryFont)
        Catch ex As Exception
            Call AppState.HandleError(ModuleHeader & "Form_1376", ex.Message, "")
        End Try
    End Sub

End Class
