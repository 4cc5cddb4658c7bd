' Shows a close-batch report for one payment, record and revision in a report viewer. A caller
' passes the three numbers to ShowReport, which stores them in fields and opens the form modally.
' The Load handler then creates the helper objects and the report document, loads the .rpt file,
' fills it through ConnectData, and binds the document to the viewer. Each fill step catches its
' own errors and passes them to AppState.HandleError, so a failing step does not stop the steps
' after it. FormClosed detaches the viewer and releases the document.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms


Partial Public Class ReportPreviewForm6
    ''' <summary>
    ''' ShowReport sets these three numbers before the form opens, and the fill methods read them
    ''' during Load; each stays 0 until ShowReport runs.
    ''' </summary>
    Private paymentId As Int32 = 0
    Private recordId As Int32 = 0
    Private revision As Int32 = 0
    ''' <summary>
    ''' Created in Load, then closed and disposed in FormClosed.
    ''' </summary>
    Private reportDocument As ReportDocument = Nothing
    ''' <summary>
    ''' Built together with the form but only docked and added to Controls in Load.
    ''' </summary>
    Private reportViewer As New CrystalReportViewer
    ''' <summary>
    ''' The fill methods write summary rows into its CloseBatch table, and Load then makes it the
    ''' report's data source.
    ''' </summary>
    Private reportData As ReportDataSet9 = Nothing
    Private controller As ReportController = Nothing
    Private paymentRecord As PaymentRecord6 = Nothing
    ''' <summary>
    ''' Prefix for the routine name in every message passed to AppState.HandleError.
    ''' </summary>
    Private moduleName As String = "ReportPreviewForm6."

    Public Sub New()
        MyBase.New()

        ''
        'This call is required by the Windows Form Designer.
        ''
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The fields must be set before ShowDialog, because ShowDialog raises Load, which reads them.
    ''' The call blocks until the form closes.
    ''' </summary>
    Public Sub ShowReport(paymentNumber As Int32, recordNumber As Int32, revisionNumber As Int32)
        Try
            paymentId = paymentNumber
            recordId = recordNumber
            revision = revisionNumber
            ShowDialog()
        Catch ex As Exception
            AppState.HandleError(moduleName & "rptDispCloseBatch (): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' ConnectCrystalSummary fills reportData here, so this must run before Load calls
    ''' SetDataSource.
    ''' </summary>
    Private Sub ConnectData()
        Try
            ConnectCrystalHeader()
            ConnectCrystalContent()
            ConnectCrystalSummary()
            ConnectCrystalDetail()
        Catch ex As Exception
            AppState.HandleError(moduleName & "ConnectData (): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes header text from AppState into named text objects that FindTextObject looks up in the
    ''' loaded document.
    ''' </summary>
    Private Sub ConnectCrystalHeader()
        Dim ex As Exception

        Try
            controller.FindTextObject("txtprime", reportDocument).Text = AppState.headerText1
            controller.FindTextObject("txtcambio", reportDocument).Text = AppState.CurrentUser
            controller.FindTextObject("txtnumeric7", reportDocument).Text = AppState.ContactInfo
            controller.FindTextObject("txtnumeric8", reportDocument).Text = AppState.CurrentModule
            controller.SetFieldFont("Textbox26", reportDocument)
        Catch ex
            AppState.HandleError(moduleName & "ConnectCrystalHeader (): ", ex.Message, "")
        End Try
    End Sub

    Private Sub ConnectCrystalDetail()
        Dim ex As Exception

        Try
            ' A slash is appended, so a token "A" shows as "A/".
            controller.FindTextObject("txtestable", reportDocument).Text = AppState.MessageTokenOne & "/"
            ' Caption texts come from MessageCatalog by numeric key, each with an empty second
            ' argument.
            controller.FindTextObject("txtcampo1", reportDocument).Text = MessageCatalog.GetText(315, "")
            controller.FindTextObject("txtcampo2", reportDocument).Text = MessageCatalog.GetText(375, "")
            controller.FindTextObject("txtcampo3", reportDocument).Text = MessageCatalog.GetText(55, "")
            controller.FindTextObject("txtcampo4", reportDocument).Text = MessageCatalog.GetText(2294, "")
            controller.FindTextObject("txtcampo5", reportDocument).Text = MessageCatalog.GetText(2295, "")
            controller.FindTextObject("txtcampo6", reportDocument).Text = MessageCatalog.GetText(2296, "")
            controller.FindTextObject("txtcampo7", reportDocument).Text = MessageCatalog.GetText(2297, "")
            controller.FindTextObject("txtcampo110", reportDocument).Text = MessageCatalog.GetText(2305, "")
            controller.FindTextObject("txtextra1", reportDocument).Text = AppState.ExportFileName
            controller.FindTextObject("txtextra2", reportDocument).Text = AppState.ImportFileName
            ' The queue is added only when IsPrinterReady is true. For example, AppName "X" and
            ' PrinterQueue "Q" give "X/Q" when ready and plain "X" otherwise.
            controller.FindTextObject("txtextra3", reportDocument).Text = AppState.AppName & IIf(AppState.IsPrinterReady, "/" & AppState.PrinterQueue, "")
            controller.FindTextObject("txtextra4", reportDocument).Text = AppState.DisabledMessage
            controller.SetReportFooter(reportDocument, "Textbox")
            controller.SetReportDates(reportDocument, "pieChartDimg1", "600")
        Catch ex
            AppState.HandleError(moduleName & "ConnectCrystalDetail (): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each local starts as an empty string, so any value the PaymentRecord6 loaders leave unset
    ''' shows as blank text in the report.
    ''' </summary>
    Private Sub ConnectCrystalContent()
        Dim closeValue As String = ""
        Dim felValue As String = ""
        Dim dhpmValue As String = ""
        Dim fhiValue As String = ""
        Dim peValue As String = ""
        Dim userIdValue As String = ""
        Dim count1Value As String = ""
        Dim count2Value As String = ""
        Dim count3Value As String = ""
        Dim fhfValue As String = ""
        Dim count2cValue As String = ""
        Dim count4Value As String = ""
        Dim count5Value As String = ""
        Dim ex As Exception


        Try
            ' The record id is set before any loader runs. LoadPaymentDetails also receives
            ' paymentId directly.
            paymentRecord.SetRecordId(recordId)
            paymentRecord.LoadBillingDetails(closeValue, dhpmValue, peValue)

            controller.FindTextObject("txtclose", reportDocument).Text = closeValue
            controller.FindTextObject("txtdhpm", reportDocument).Text = dhpmValue
            controller.FindTextObject("txtpe", reportDocument).Text = peValue

            paymentRecord.LoadAddressDetails(felValue, fhiValue, userIdValue, fhfValue)

            controller.FindTextObject("txtfel", reportDocument).Text = felValue
            controller.FindTextObject("txtfhi", reportDocument).Text = fhiValue
            controller.FindTextObject("txtuserid", reportDocument).Text = userIdValue
            controller.FindTextObject("txtfhf", reportDocument).Text = fhfValue

            ' count2cValue is the fifth argument, between count3Value and count4Value. Keep this
            ' order in line with the txtcnt assignments below.
            paymentRecord.LoadPaymentDetails(paymentId, count1Value, count2Value, count3Value, count2cValue, count4Value, count5Value)

            controller.FindTextObject("txtcnt1", reportDocument).Text = count1Value
            controller.FindTextObject("txtcnt2", reportDocument).Text = count2Value
            controller.FindTextObject("txtcnt2c", reportDocument).Text = count2cValue
            controller.FindTextObject("txtcnt3", reportDocument).Text = count3Value
            controller.FindTextObject("txtcnt4", reportDocument).Text = count4Value
            controller.FindTextObject("txtcnt5", reportDocument).Text = count5Value
        Catch ex
            AppState.HandleError(moduleName & "ConnectCrystalContent (): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Exports the rows for the current record and revision, then copies each row into CloseBatch
    ''' with the money columns formatted. It also sums the raw money values into six totals that
    ''' feed the txtresum text objects.
    ''' </summary>
    Private Sub ConnectCrystalSummary()
        Dim totalMoratory As Double
        Dim totalPehf As Double
        Dim totalPefh As Double
        Dim totalAmount As Double
        Dim totalInterest As Double
        Dim totalPremium As Double
        Dim records As DataTable = Nothing
        Dim newRow As DataRow = Nothing

        Try
            Dim index As Int32


            ' The totals are reset on every call, so each run sums only its own export.
            totalMoratory = 0
            totalPehf = 0
            totalPefh = 0
            totalAmount = 0
            totalInterest = 0
            totalPremium = 0

            ' Record id and revision must both be set before ExportRecords, which fills the
            ' records table.
            paymentRecord.SetRecordId(recordId)
            paymentRecord.SetRevision(revision)
            paymentRecord.ExportRecords(records)

            ' Clearing first means a repeated fill replaces the rows instead of adding duplicates.
            reportData.CloseBatch.Clear()

            ' When no table comes back, the loop is skipped and every total prints as a formatted
            ' zero.
            If Not IsNothing(records) Then
                For index = 0 To records.Rows.Count - 1

                    newRow = reportData.CloseBatch.NewRow
                    ' Series, name, number and amount are copied as they are, without formatting.
                    newRow.Item("fieldserie") = records.Rows(index).Item("fieldserie")
                    newRow.Item("fieldname") = records.Rows(index).Item("fieldname")
                    newRow.Item("fieldnumber") = records.Rows(index).Item("fieldnumber")
                    newRow.Item("fieldamount") = records.Rows(index).Item("fieldamount")
                    ' Cells get the value formatted with the pattern in AppState.AmountFormat. The
                    ' totals below add the raw values through Val instead, so display rounding
                    ' never builds up in a sum.
                    newRow.Item("fieldtotal") = Format(records.Rows(index).Item("fieldtotal"), AppState.AmountFormat)
                    newRow.Item("fieldinterest") = Format(records.Rows(index).Item("fieldinterest"), AppState.AmountFormat)
                    newRow.Item("fieldpremium") = Format(records.Rows(index).Item("fieldpremium"), AppState.AmountFormat)
                    newRow.Item("fieldpefh") = Format(records.Rows(index).Item("fieldpefh"), AppState.AmountFormat)
                    newRow.Item("fieldpehf") = Format(records.Rows(index).Item("fieldpehf"), AppState.AmountFormat)
                    newRow.Item("fieldmoratory") = Format(records.Rows(index).Item("fieldmoratory"), AppState.AmountFormat)
                    ' The sums use Val on the raw cell. For example, fieldtotal values 10.5 and
                    ' 4.25 give totalAmount 14.75, which is then formatted once.
                    totalAmount = totalAmount + Val(records.Rows(index).Item("fieldtotal"))
                    totalInterest = totalInterest + Val(records.Rows(index).Item("fieldinterest"))
                    totalPremium = totalPremium + Val(records.Rows(index).Item("fieldpremium"))
                    totalPefh = totalPefh + Val(records.Rows(index).Item("fieldpefh"))
                    totalPehf = totalPehf + Val(records.Rows(index).Item("fieldpehf"))
                    totalMoratory = totalMoratory + Val(records.Rows(index).Item("fieldmoratory"))
                    ' The row is added only after all its cells are set and its values are summed.
                    reportData.CloseBatch.Rows.Add(newRow)
                Next index
            End If

            ' The totals use the same AmountFormat pattern as the cells, so the summary matches
            ' the rows.
            controller.FindTextObject("txtresum1", reportDocument).Text = Format(totalAmount, AppState.AmountFormat)
            controller.FindTextObject("txtresum2", reportDocument).Text = Format(totalInterest, AppState.AmountFormat)
            controller.FindTextObject("txtresum3", reportDocument).Text = Format(totalPremium, AppState.AmountFormat)
            controller.FindTextObject("txtresum4", reportDocument).Text = Format(totalPefh, AppState.AmountFormat)
            controller.FindTextObject("txtresum5", reportDocument).Text = Format(totalPehf, AppState.AmountFormat)
            controller.FindTextObject("txtresum6", reportDocument).Text = Format(totalMoratory, AppState.AmountFormat)

        Catch ex As Exception
            AppState.HandleError(moduleName & "ConnectCrystalSummary (): ", ex.Message, "")
        Finally
            ' Both locals are cleared whether or not the fill succeeded.
            If (Not IsNothing(newRow)) Then
                newRow = Nothing
            End If

            If (Not IsNothing(records)) Then
                records = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The viewer's ReportSource is cleared before the document is closed and disposed. The Nothing
    ''' check covers a Load that failed before the document was created.
    ''' </summary>
    Private Sub ReportPreviewForm6_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        controller = Nothing
        reportData = Nothing
        reportViewer.ReportSource = Nothing
        If reportDocument IsNot Nothing Then
            reportDocument.Close()
            reportDocument.Dispose()
        End If
        reportDocument = Nothing
    End Sub

    ''' <summary>
    ''' Order matters here. The document must be loaded before ConnectData can find its text
    ''' objects, and the data source is bound only after ConnectData has filled CloseBatch.
    ''' </summary>
    Private Sub ReportPreviewForm6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim reportPath As String = ""
        Dim ex As Exception

        Try
            ' Takes its icon from TapeChartForm.
            Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            ' The file name is appended directly to AppState.LicenseKey, with no separator added.
            reportPath = AppState.LicenseKey & "rptCrCloseBatch.rpt"

            controller = New ReportController
            paymentRecord = New PaymentRecord6

            reportData = New ReportDataSet9
            reportDocument = New ReportDocument

            reportDocument.Load(reportPath)
            ConnectData()

            ' CloseBatch already holds the summary rows at this point, so the report binds to the
            ' filled table.
            reportDocument.SetDataSource(reportData)

            With reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
                ' The export button shows only when AppSettings.ShowParameters is False.
                .ShowExportButton = Not AppSettings.ShowParameters
            End With

            ' The viewer gets its source before it is added to the form.
            reportViewer.ReportSource = reportDocument
            Controls.Add(reportViewer)

        Catch ex
            AppState.HandleError(moduleName & "rptCloseBatch_Load (): ", ex.Message, "")
        End Try
    End Sub

End Class
