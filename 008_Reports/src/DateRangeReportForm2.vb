' Shows a billing report over a chosen invoice date range in a Crystal Reports viewer. On load the
' form sets up the date pickers and the two filter lists, then runs the same path as the Show
' button. That path checks the range and calls LoadReport. LoadReport opens the report file and
' fills its header labels through ReportController. It then runs two SQL queries, built from the
' filter choices, into the Invoices table of ReportDataSet38, and binds that data set to the
' viewer. The report document, data set and controller are created once in Load and released in
' FormClosed.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Workspace
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Ribbon

Public Class DateRangeReportForm2

#Region " Constructor "

    Public Sub New()

        InitializeComponent()

    End Sub

#End Region

#Region " Declarations "

    ''' <summary>
    ''' Used as the prefix of every message passed to AppState.HandleError, so the failing routine
    ''' can be told apart.
    ''' </summary>
    Private ReadOnly moduleName As String = "avm"
    Private reportData As ReportDataSet38
    Private reportDoc As ReportDocument
    ''' <summary>
    ''' Created with the form, but only docked and added to the form's controls inside LoadReport.
    ''' </summary>
    Private reportViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private controller As ReportController

#End Region

#Region " Form Events "

    ''' <summary>
    ''' Closes and disposes the report document, then drops the references.
    ''' </summary>
    Private Sub DateRangeReportForm2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        'Clean up
        reportData = Nothing
        ' The guard covers a Load that failed before the document was created; Close comes before
        ' Dispose so the loaded report file is released first.
        If reportDoc IsNot Nothing Then
            reportDoc.Close()
            reportDoc.Dispose()
        End If
        reportDoc = Nothing
        reportViewer = Nothing
        controller = Nothing

    End Sub

#End Region

#Region "Form "

    Private Sub DateRangeReportForm2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try

            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' These must exist before the Show call at the end of Load, because LoadReport uses
            ' them without creating them.
            controller = New ReportController

            reportData = New ReportDataSet38
            reportDoc = New ReportDocument

            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' The From date cannot be set earlier than AppState.LastClosedDate.
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With

            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' The To date's minimum starts at the From value, and dtpFromDate_ValueChanged
                ' keeps it in step afterwards.
                .MinDate = dtpFromDate.Value
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With

            'Fill cboActiveCancel with active and cancel values.  Select the first.
            With cboActiveCancel
                .Items.Add("Active and Cancelled")
                .Items.Add("Active Only")
                .Items.Add("Cancelled Only")
                ' LoadReport reads this by index: 0 adds no filter, 1 adds Active=1 and 2 adds
                ' Active=0, so the item order must not change.
                .SelectedIndex = 0
            End With

            'Fill cboStatus with status values.  Select all.
            With cboStatus
                .Items.Add("Active and Deleted")
                .Items.Add("Active Only")
                .Items.Add("Deleted Only")
                .Items.Add("Inactive")
                ' By index, 0 adds no filter and 1, 2 and 3 add Status 'A', 'D' and 'I'. Once both
                ' lists are filled, Load shows the report straight away.
                .SelectedIndex = 0
            End With

            'Fill the report
            btnShow_Click(sender, e)

        Catch ex As Exception
            ' Any failure during setup is reported, and the form stays open.
            AppState.HandleError(moduleName & " Form Load: ", ex.Message, "")
        End Try


    End Sub

    ''' <summary>
    ''' Builds and displays the report from the current picker and filter values; it is public, so
    ''' it can be rerun without the range check in btnShow_Click.
    ''' </summary>
    Public Sub LoadReport()

        Dim objDA As SqlDataAdapter
        Dim strSQL As String = ""
        Dim strReportFile As String = ""

        ' The report path is AppState.LicenseKey joined directly to rptBilling.rpt, with no
        ' separator added.
        Try
            '==========================
            ' Prepare the report
            '==========================

            'Specify filepath
            strReportFile = AppState.LicenseKey & "rptBilling.rpt"

            'Open the report
            reportDoc.Load(strReportFile)

            'Set parameter text values
            controller.FindTextObject("lblCompanyName", reportDoc).Text = AppState.headerText1
            ' Text objects are looked up by name in the loaded report, so reportDoc.Load must come
            ' before these lines.
            controller.FindTextObject("lblLocationNumber", reportDoc).Text = AppState.CurrentUser
            controller.FindTextObject("lblLocationName", reportDoc).Text = AppState.ContactInfo
            controller.FindTextObject("lblPrimaryPortion", reportDoc).Text = AppState.CurrentModule
            ' The title has two lines: the words Billing Report, then From and To, each followed
            ' by its date in AppState.dateFormat with two spaces around the To.
            controller.FindTextObject("lblReportTitle", reportDoc).Text = "Billing Report" + vbCrLf + "From:  " + Format(dtpFromDate.Value, AppState.dateFormat) + "  To:  " + Format(dtpToDate.Value, AppState.dateFormat)
            controller.FindTextObject("lblReportDate", reportDoc).Text = AppState.DisabledMessage
            controller.FindTextObject("lblReportTime", reportDoc).Text = AppState.MessageTokenOne
            controller.FindTextObject("lblUserName", reportDoc).Text = AppState.AppName + " " + AppState.PrinterQueue
            controller.SetReportFooter(reportDoc, "")
            controller.SetReportDates(reportDoc, "", "")

            ' Clearing only here means each Show rebuilds the table, while the rows from both
            ' queries below land in the same table.
            reportData.Invoices.Clear()

            'Load the report data
            strSQL = "SELECT I.InvoiceID, I.InvoiceNumber, I.Description, I.InvoiceSeqNo, I.Name AS InvoicedName, " & _
                    "I.InvoiceDate, I.PrintDueDate, I.PrintReadingsInBill, I.PrintReadingsBeforeUsage, " & _
                    "I.PrintBudgetPayments, I.Notes, PU.Name AS BillingGroup, PU.UnitNumber, " & _
                    "PE.Name AS PortionExportName, PE.PortionExportNumber " & _
                    "FROM PrintUtilities AS PU INNER JOIN Invoices AS I ON PU.PrintUtilityID = I.PrintUtilityID " & _
                    "LEFT OUTER JOIN PortionExports AS PE ON PU.PortionExportID = PE.PortionExportID " & _
                    "WHERE I.InvoiceDate >= @FromDate AND I.InvoiceDate <= @ToDate"

            ' Filters are appended as fixed text chosen by index, while the dates go in as
            ' parameters.
            If cboActiveCancel.SelectedIndex = 1 Then
                strSQL += " AND I.Active=1"
            ElseIf cboActiveCancel.SelectedIndex = 2 Then
                strSQL += " AND I.Active=0"
            End If
            If cboStatus.SelectedIndex = 1 Then
                strSQL += " AND I.Status='A'"
            ElseIf cboStatus.SelectedIndex = 2 Then
                strSQL += " AND I.Status='D'"
            ElseIf cboStatus.SelectedIndex = 3 Then
                strSQL += " AND I.Status='I'"
            End If
            ' EXISTS keeps only invoices whose BatchID matches a Paid receipt batch, without
            ' repeating an invoice for each matching batch.
            If chkWithPayments.Checked = True Then
                strSQL += " AND EXISTS (SELECT 1 FROM PaymentBatches AS PB WHERE PB.BatchType = 'Receipt' AND PB.SourceName='Paid' AND I.BatchID = PB.SourceID)"
            End If
            strSQL += " ORDER BY I.InvoiceDate, I.InvoiceNumber"

            'open recordset of PrintUtilityInvoices model
            objDA = New SqlDataAdapter
            ' Both adapters use the shared AppState.DbConnection; Fill opens it when closed and
            ' closes it again afterwards.
            objDA.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)

            With objDA.SelectCommand.Parameters

                .Clear()
                ' Both dates are formatted through DateFormatting.FormatDate before being bound,
                ' and the same values are used by both queries.
                .AddWithValue("@FromDate", DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True))
                .AddWithValue("@ToDate", DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True))

            End With

            ' First fill: invoices in the range that match the filters, with no receipt UID column
            ' value.
            objDA.Fill(reportData.Invoices)

            objDA.Dispose()

            'Load the report data
            strSQL = "SELECT  I.InvoiceID, I.InvoiceNumber, I.Description, I.InvoiceSeqNo, I.Name AS InvoicedName, " & _
                    "I.InvoiceDate, I.PrintDueDate, I.PrintReadingsInBill, I.PrintReadingsBeforeUsage, " & _
                    "I.PrintBudgetPayments, I.Notes, PU.Name AS BillingGroup, PU.UnitNumber, PB.UID, Max(Rt.PaymentID) AS PaymentID, " & _
                    "PE.Name AS PortionExportName, PE.PortionExportNumber " & _
                    "FROM  Invoices AS I INNER JOIN  PrintUtilities AS PU ON I.PrintUtilityID = PU.PrintUtilityID " & _
                    "LEFT OUTER JOIN PortionExports AS PE ON PU.PortionExportID = PE.PortionExportID " & _
                    "INNER JOIN  PaymentBatches AS PB ON PB.BatchType = 'Receipt' AND PB.SourceName = 'Paid' AND I.BatchID = PB.SourceID " & _
                    "INNER JOIN  ReceiptTotals AS Rt ON " & _
                    "PB.UID = Rt.ReceiptNumber INNER JOIN Payments AS P ON Rt.PaymentID = P.PaymentID " & _
                    "LEFT JOIN PrintDueDates AS D " & _
                    "ON I.PrintDueDateID = D.PrintDueDateID " & _
                    "WHERE I.InvoiceDate >= @FromDate AND I.InvoiceDate <= @ToDate"

            ' The second query returns only invoices joined to a Paid receipt batch, its
            ' ReceiptTotals and Payments. The same Active and Status filters are appended here.
            If cboActiveCancel.SelectedIndex = 1 Then
                strSQL += " AND I.Active=1"
            ElseIf cboActiveCancel.SelectedIndex = 2 Then
                strSQL += " AND I.Active=0"
            End If
            If cboStatus.SelectedIndex = 1 Then
                strSQL += " AND I.Status='A'"
            ElseIf cboStatus.SelectedIndex = 2 Then
                strSQL += " AND I.Status='D'"
            ElseIf cboStatus.SelectedIndex = 3 Then
                strSQL += " AND I.Status='I'"
            End If
            If chkWithPayments.Checked = True Then
                strSQL += " AND PB.SourceName='Paid'"
            End If
            ' Grouping gives one row per invoice and batch UID, even when several ReceiptTotals
            ' rows match, and Max picks the highest PaymentID among them.
            strSQL += " GROUP BY I.BillingMonth, I.InvoiceID, I.InvoiceNumber, I.Description, I.InvoiceSeqNo, I.Name, " & _
                    "I.BillingGroup, I.InvoiceDate, I.PrintDueDate, I.PrintReadingsInBill, I.PrintReadingsBeforeUsage, " & _
                    "I.PrintBudgetPayments, I.Notes, PU.Name, PU.UnitNumber, PB.UID, PE.Name, PE.PortionExportNumber ORDER BY I.InvoiceNumber "

            'open recordset of PrintUtilityInvoices model
            objDA = New SqlDataAdapter
            objDA.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)

            With objDA.SelectCommand.Parameters

                .Clear()
                .AddWithValue("@FromDate", DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True))
                .AddWithValue("@ToDate", DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True))

            End With

            ' These rows are appended after the first query's rows in the same Invoices table.
            objDA.Fill(reportData.Invoices)

            ' Adds the receipt UID under the invoice number so both print in one field. For
            ' example, invoice number 100 with UID R7 becomes 100, a line break, then R7.
            For cc As Integer = 0 To reportData.Invoices.Rows.Count - 1
                ' Rows from the first query have a null UID; AndAlso stops the string comparison
                ' from running on DBNull.
                If Not IsDBNull(reportData.Invoices.Rows(cc)("UID")) AndAlso reportData.Invoices.Rows(cc)("UID") <> "" Then
                    reportData.Invoices.Rows(cc)("InvoiceNumber") = reportData.Invoices.Rows(cc)("InvoiceNumber") + vbCrLf + reportData.Invoices.Rows(cc)("UID")
                End If
            Next

            'Load data
            reportDoc.SetDataSource(reportData)

            'Display the report
            With reportViewer
                ' The viewer fills the form, and its group tree pane is hidden.
                .Dock = Windows.Forms.DockStyle.Fill
                .DisplayGroupTree = False
            End With
            ' The viewer is added to the form's controls here rather than in Load.
            Me.Controls.Add(reportViewer)
            reportViewer.ReportSource = reportDoc

            ' Toolbar buttons are replaced, and the controller given the report details, only when
            ' AppSettings.ShowParameters is set.
            If AppSettings.ShowParameters Then

                With controller
                    .ReportName = "Billing"
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True)
                    ' ReportDate takes only the From date.
                    .ReportKind = 9
                    .ReportDocument = reportDoc
                    .ReplaceToolbarButtons(reportViewer)
                End With

            End If

        Catch ex As Exception
            ' Errors from loading, querying or binding are reported under this label, and no
            ' partial report is shown past the failing step.
            AppState.HandleError(moduleName & " FillReportButton_Click: ", ex.Message, "")
        Finally
            ' Clears the reference to the adapter last assigned above.
            objDA = Nothing
        End Try

    End Sub

    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click

        ' A From date later than the To date stops here with a message, before any query runs.
        Try
            'Validate date range
            If dtpFromDate.Value > dtpToDate.Value Then
                zaldetiaMsgBox.Show("From date cannot be greater than to date.", AppState.AppTitle, MessageBoxIcon.Information)
                Exit Sub
            End If

            LoadReport()

        Catch ex As Exception
            AppState.HandleError(moduleName & " btnShow_Click: ", ex.Message, "")
        End Try

    End Sub

#Region "dtpFromDate"

    Private Sub dtpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromDate.ValueChanged
        ' Keeps the To picker from offering dates before the newly chosen From date.
        dtpToDate.MinDate = dtpFromDate.Value
    End Sub

#End Region

#End Region

End Class
