' Builds a receipt report for one customer, project or ticket with the Crystal Reports engine and
' then previews, prints or exports it. ShowReport only stores its options in fields and opens the
' form modally. The Load handler loads the report file, fills FolioDataSet3 through getLowerFrame,
' binds the dataset and then exports, prints or shows the viewer. getLowerFrame runs the remaining
' steps in a fixed order: header texts and folio data first, then CreateTables and the daily
' charge rows from getTheDtSource and AddDailyDetails, grouping in GroupDetailRows, the charge,
' credit, adjustment, rental and payment sections appended to dtSource, and finally the discount,
' total and balance rows. Running totals live in fields shared between these steps, so each step
' must run after the steps that fill the values it reads. A positive customer id wins over a
' project id, which wins over a ticket id, and AppState.PlaceholderText marks amount cells that
' have no value.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports Reports.ResourceStrings.StringTable

Public Class ReceiptReportForm2
    ''' <summary>
    ''' Every message this form passes to AppState.HandleError starts with this text. Each Catch
    ''' appends its own GetString2 text so the failing step can be told apart.
    ''' </summary>
    Private errorPrefix As String = GetString2(333984)
    ''' <summary>
    ''' The If chains in this class test customer, then project, then ticket, so the first positive
    ''' id decides which queries, mode codes and labels are used. If all three are zero, most
    ''' queries stay empty and fail inside the Try blocks.
    ''' </summary>
    Private _ticketID As Integer
    Private _projectId As Integer
    Private _customerId As Integer
    ''' <summary>
    ''' Created and loaded in the Load handler and changed by almost every method through frI
    ''' lookups. FormClosed closes and disposes it.
    ''' </summary>
    Private reportDocument1 As CrystalDecisions.CrystalReports.Engine.ReportDocument
    ''' <summary>
    ''' Built together with the form, but it is docked into Controls and given a ReportSource only
    ''' in preview mode. Export and print mode never show it.
    ''' </summary>
    Private crystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
    ''' <summary>
    ''' Typed dataset that becomes the report's data source. Its tables are cleared and refilled by
    ''' getCustomerInformation, GetLetterheadAddresses and GetLeftColumn, and all of this happens
    ''' before SetDataSource runs.
    ''' </summary>
    Private invoice As FolioDataSet3
    ''' <summary>
    ''' Flat list of report body lines. Each helper called by getLowerFrame appends rows in turn, so
    ''' the row order is the order of the lines on the report. GetLeftColumn reads this list last to
    ''' fill the invoice table.
    ''' </summary>
    Private dtSource As DataTable
    ''' <summary>
    ''' grossTotal is only ever added to, by the final summing loop in getLowerFrame. pricedTotal is
    ''' reset and reused several times: getTheDtSource adds priced amounts to it, AddChargeLines
    ''' checks its line sum against it, and the final loop rebuilds it. getCustomerBalance reads
    ''' both fields.
    ''' </summary>
    Private grossTotal As Double = 0.0
    Private pricedTotal As Double = 0.0
    ''' <summary>
    ''' ShowReport supplies both the discount amount and the discount percentage. getCustomerBalance
    ''' then recomputes one from the other, and discountByPercent decides which one is kept.
    ''' </summary>
    Private discountAmount As Double
    Private discountPercent As Double
    Private discountByPercent As Boolean
    ''' <summary>
    ''' The Load handler tests exportReport before printDirect, so export wins when both are set.
    ''' </summary>
    Private printDirect As Boolean
    Private exportReport As Boolean = False
    Private recordStatus As Integer
    ''' <summary>
    ''' Must be set through SetReportTitle before ShowReport, because getCustomerBalance compares it
    ''' while the form loads.
    ''' </summary>
    Private reportTitle As String
    ''' <summary>
    ''' The ReportController created in the Load handler. Every lookup and change of report objects
    ''' goes through it, and FormClosed sets it to Nothing.
    ''' </summary>
    Private frI As ReportController
    ''' <summary>
    ''' Passed to getTheDtSource together with fixedRate and useFixedRate. The fixed rate replaces a
    ''' row's own price only when useFixedRate is set and the current day falls inside that row's
    ''' range.
    ''' </summary>
    Private fromDate As Date
    Private toDate As Date
    Private fixedRate As Double
    ''' <summary>
    ''' Chooses the period-mode query in getTheDtSource and the date-and-time wording of each charge
    ''' description.
    ''' </summary>
    Private groupByPeriod As Boolean
    Private useFixedRate As Boolean
    ''' <summary>
    ''' Working tables built by CreateTables. dtDetails receives the day-by-day rows from
    ''' AddDailyDetails. GroupDetailRows folds those rows into the charge, credit and adjustment
    ''' tables, and insertInventory fills dtRentalLines.
    ''' </summary>
    Private dtDetails As DataTable
    Private dtChargeLines As DataTable
    Private dtAdjustmentLines As DataTable
    Private dtCreditLines As DataTable
    Private dtRentalLines As DataTable
    ''' <summary>
    ''' Starts True but is passed ByRef to getTheDtSource, which clears it as soon as a priced row
    ''' is read. From then on, GroupDetailRows and AddCreditLines use their summed form instead of
    ''' the details form.
    ''' </summary>
    Private showDetails As Boolean = True
    ''' <summary>
    ''' Filter text built by getTheDtSource for the selected id. AddDailyDetails and insertInventory
    ''' reuse it inside their queries.
    ''' </summary>
    Private rentalFilter As String = ""
    ''' <summary>
    ''' Number of rental groups that insertInventory produced. AddRentalLines walks group indexes 0
    ''' up to rentalCount − 1.
    ''' </summary>
    Private rentalCount As Integer = 0
    ''' <summary>
    ''' creditTotal and adjustmentTotal come from getTheDtSource and GroupDetailRows. creditApplied
    ''' and adjustmentApplied are summed by GroupDetailRows. getLowerFrame subtracts each applied
    ''' amount from its total to decide how the credit and adjustment sections look.
    ''' </summary>
    Private creditTotal As Double = 0.0
    Private adjustmentTotal As Double = 0.0
    Private adjustmentApplied As Double = 0.0
    Private creditApplied As Double = 0.0
    Private rentalTotal As Double = 0.0
    ''' <summary>
    ''' Set by insertInventory when a rental line carries the placeholder. AddRentalLines reads it
    ''' to decide whether to add a placeholder closing line.
    ''' </summary>
    Private hasUnpricedRental As Boolean = False
    ''' <summary>
    ''' Sum of the flagged non-card payments collected by AddPayments. It is written into a report
    ''' text object after the payment loop.
    ''' </summary>
    Private depositTotal As Double = 0.0
    ''' <summary>
    ''' ShowReport replaces this with its own value, which defaults to 1. It is used only by
    ''' PrintToPrinter.
    ''' </summary>
    Private copies As Integer = 0

    Public Function GetReportTitle() As String
        Return reportTitle
    End Function

    ''' <summary>
    ''' Must be called before ShowReport. The title set here changes where getCustomerBalance reads
    ''' its balance flags from.
    ''' </summary>
    Public Sub SetReportTitle(ByVal value As String)
        reportTitle = value
    End Sub

    ''' <summary>
    ''' Show the report for a customer, project or ticket.
    ''' </summary>
    Public Sub ShowReport(ByVal customerId As Integer, ByVal projectId As Integer, ByVal ticketId As Integer, ByVal p_fromDate As Date, ByVal p_toDate As Date, ByVal p_fixedRate As Double, ByVal p_discountAmount As Double, ByVal p_discountPercent As Double, ByVal p_groupByPeriod As Boolean, ByVal p_useFixedRate As Boolean, ByVal p_discountByPercent As Boolean, ByVal p_printDirect As Boolean, Optional ByVal p_exportReport As Boolean = False, Optional ByVal p_copies As Integer = 1)
        ' Only stores the arguments. The real work happens in the Load handler that ShowDialog
        ' triggers, so every field has to be assigned before ShowDialog. ShowDialog blocks until
        ' the form closes, and in export and print mode that happens inside Load itself.
        Try
            _customerId = customerId
            _projectId = projectId
            _ticketID = ticketId
            fromDate = p_fromDate
            toDate = p_toDate
            fixedRate = p_fixedRate
            groupByPeriod = p_groupByPeriod
            discountPercent = p_discountPercent
            useFixedRate = p_useFixedRate
            discountByPercent = p_discountByPercent
            discountAmount = p_discountAmount
            printDirect = p_printDirect
            exportReport = p_exportReport
            copies = p_copies
            Me.ShowDialog()
        Catch ex As Exception
            ' Reached for errors thrown by ShowDialog, or for errors that get past the Catch
            ' blocks in the Load handler.
            AppState.HandleError(errorPrefix & GetString2(333996), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Read the balances and calculate the discount amount or percentage.
    ''' </summary>
    Private Sub getCustomerBalance()
        ' Runs after getLowerFrame has summed grossTotal and pricedTotal from dtSource. It must
        ' also run before the discount row is written, because that row prints the discountAmount
        ' computed here.
        Dim baseAmount, previousBalance, currentBalance As Double
        Dim query As String = ""
        baseAmount = 0
        previousBalance = 0
        currentBalance = 0
        Try
            Dim balanceCommand As SqlCommand = AppState.CurrentCommand
            ' If every id is zero, the query stays empty and ExecuteReader throws into the Catch
            ' below.
            If _customerId > 0 Then
                query = GetString2(334000) & _customerId & GetString2(334004)
            ElseIf _projectId > 0 Then
                query = GetString2(334008) & _projectId & GetString2(334012)
            ElseIf _ticketID > 0 Then
                query = GetString2(334016) & _ticketID & GetString2(334020)
            End If
            balanceCommand.CommandText = query
            balanceCommand.Connection = AppState.DbConnection
            balanceCommand.CommandType = CommandType.Text
            balanceCommand.Parameters.Clear()
            ' The reader is kept in the shared AppState.ActiveReader. It is closed right after use
            ' and closed again in Finally, so no reader stays open on AppState.DbConnection for
            ' the next command.
            AppState.ActiveReader = balanceCommand.ExecuteReader()
            ' When no row comes back, both balances stay at 0 and only grossTotal and pricedTotal
            ' can add to the base.
            If AppState.ActiveReader.HasRows Then
                AppState.ActiveReader.Read()
                previousBalance = CDbl(AppState.ActiveReader(GetString2(334024)))
                currentBalance = CDbl(AppState.ActiveReader(GetString2(334028)))
            End If
            AppState.ActiveReader.Close()
            balanceCommand = Nothing
            ' For this one title, the four flags are read from the database for the selected id.
            ' For any other title they come from the BalanceFlags setting of OptionsForm.
            If reportTitle = GetString2(334032) Then
                Dim balanceFlags As String = ""
                If _customerId > 0 Then
                    balanceFlags = DatabaseModule.QueryString(GetString2(334036) & _customerId)
                ElseIf _projectId > 0 Then
                    balanceFlags = DatabaseModule.QueryString(GetString2(334040) & _projectId)
                ElseIf _ticketID > 0 Then
                    balanceFlags = DatabaseModule.QueryString(GetString2(334044) & _ticketID)
                End If
                ' Each of the first four characters switches one amount into baseAmount. Example:
                ' if only the first and third characters match, baseAmount = grossTotal +
                ' pricedTotal, so 400 + 350 = 750.
                If Mid(balanceFlags, 1, 1) = GetString2(334048) Then baseAmount += grossTotal
                If Mid(balanceFlags, 2, 1) = GetString2(334052) Then baseAmount += previousBalance
                If Mid(balanceFlags, 3, 1) = GetString2(334056) Then baseAmount += pricedTotal
                If Mid(balanceFlags, 4, 1) = GetString2(334060) Then baseAmount += currentBalance
            Else
                If Mid(My.Forms.OptionsForm.BalanceFlags, 1, 1) = GetString2(334064) Then baseAmount += grossTotal
                If Mid(My.Forms.OptionsForm.BalanceFlags, 2, 1) = GetString2(334068) Then baseAmount += previousBalance
                If Mid(My.Forms.OptionsForm.BalanceFlags, 3, 1) = GetString2(334072) Then baseAmount += pricedTotal
                If Mid(My.Forms.OptionsForm.BalanceFlags, 4, 1) = GetString2(334076) Then baseAmount += currentBalance
            End If
            ' With percentages, baseAmount 750 and discountPercent 10 give discountAmount 75.
            ' Otherwise, discountAmount 30 over baseAmount 750 gives discountPercent 4.
            ' CDbl(Format(...)) rounds each result to the precision of AppState.AmountFormat.
            If discountByPercent Then
                discountAmount = CDbl(Format(baseAmount * discountPercent / 100, AppState.AmountFormat))
            Else
                ' A zero or negative base would make the division below meaningless, so
                ' discountPercent keeps its passed value. Finally still runs after this Exit Sub.
                If baseAmount <= 0 Then Exit Sub
                discountPercent = CDbl(Format(100 * discountAmount / baseAmount, AppState.AmountFormat))
            End If
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(334080), ex.Message, "")
        Finally
            ' Runs on success, on error and after the early Exit Sub, so the shared command never
            ' keeps stale parameters.
            AppState.ActiveReader.Close()
            AppState.CurrentCommand.Parameters.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Populate information regarding the customer, project, or ticket.
    ''' </summary>
    Private Sub getCustomerInformation()
        ' The gateway object is built before the Try, so an exception from its constructor goes up
        ' to the Catch in getLowerFrame instead of the Catch here.
        Dim paymentGateway As ZALDETIAPaymentGateway.ASIPG
        Dim paymentInfo As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim query As String = ""
        paymentGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayPath, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
        Dim customerCommand As SqlCommand
        Try
            If _customerId > 0 Then
                query = GetString2(334084) & _customerId & GetString2(334088)
            ElseIf _projectId > 0 Then
                query = GetString2(334092) & _projectId & ""
            ElseIf _ticketID > 0 Then
                query = GetString2(334096) & _ticketID & GetString2(334100)
            End If
            ' Cleared before the fill so that Rows(0) is the row just loaded. Every later step
            ' reads Rows(0), so an empty result makes those reads throw and the Catch reports it.
            invoice.DataTables(GetString2(334104)).Rows.Clear()
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(invoice, GetString2(334108))
            AppState.SqlAdapter.Dispose()
            ' Report objects are hidden by setting their width to 0. When the signature is hidden,
            ' its box border is also made transparent so no empty frame is printed.
            If AppState.ShowFolioNumber = 0 Then
                invoice.DataTables(GetString2(334112)).Rows(0)(GetString2(334116)) = ""
                frI.FindTextObject(GetString2(334120), reportDocument1).Width = 0
            End If
            If AppState.ShowGuestSignature = 0 Then
                frI.FindTextObject(GetString2(334124), reportDocument1).Width = 0
                reportDocument1.ReportDefinition.ReportObjects(GetString2(334128)).Border.BorderColor = Color.Transparent
            End If
            ' Two text objects each get a date formatted with ReportDateFormat, followed by a time
            ' from DateFormatting.FormatDateTime. All of these values come from the first folio
            ' row.
            frI.FindTextObject(GetString2(334132), reportDocument1).Text = Format(invoice.DataTables(GetString2(334136)).Rows(0)(GetString2(334140)), AppState.ReportDateFormat) & GetString2(334144) & DateFormatting.FormatDateTime(CDate(invoice.DataTables(GetString2(334148)).Rows(0)(GetString2(334152))), True)
            frI.FindTextObject(GetString2(334156), reportDocument1).Text = Format(invoice.DataTables(GetString2(334160)).Rows(0)(GetString2(334164)), AppState.ReportDateFormat) & GetString2(334168) & DateFormatting.FormatDateTime(CDate(invoice.DataTables(GetString2(334172)).Rows(0)(GetString2(334176))), True)
            ' With ShowDeskClerk zero, four objects are hidden by setting their widths to 0.
            If AppState.ShowDeskClerk = 0 Then
                frI.FindTextObject(GetString2(334180), reportDocument1).Width = 0
                frI.FindTextObject(GetString2(334184), reportDocument1).Width = 0
                frI.FindFieldObject(GetString2(334188), reportDocument1).Width = 0
                frI.FindFieldObject(GetString2(334192), reportDocument1).Width = 0
            End If
            ' The four checks remove given substrings from folio columns. They run once for each
            ' character of the first column's text, so when that text is empty none of them run.
            For i As Integer = 0 To invoice.DataTables(GetString2(334196)).Rows(0)(GetString2(334200)).ToString().Length - 1
                If invoice.DataTables(GetString2(334204)).Rows(0)(GetString2(334208)).ToString().Contains(GetString2(334212)) Then
                    invoice.DataTables(GetString2(334216)).Rows(0)(GetString2(334220)) = invoice.DataTables(GetString2(334224)).Rows(0)(GetString2(334228)).ToString().Replace(GetString2(334232), "")
                End If

                If invoice.DataTables(GetString2(334236)).Rows(0)(GetString2(334240)).ToString().Contains(GetString2(334244)) Then
                    invoice.DataTables(GetString2(334248)).Rows(0)(GetString2(334252)) = invoice.DataTables(GetString2(334256)).Rows(0)(GetString2(334260)).ToString().Replace(GetString2(334264), "")
                End If

                If invoice.DataTables(GetString2(334268)).Rows(0)(GetString2(334272)).ToString().StartsWith(GetString2(334276)) Then
                    invoice.DataTables(GetString2(334280)).Rows(0)(GetString2(334284)) = invoice.DataTables(GetString2(334288)).Rows(0)(GetString2(334292)).ToString().Replace(GetString2(334296), "")
                End If

                If invoice.DataTables(GetString2(334300)).Rows(0)(GetString2(334304)).ToString().Equals(GetString2(334308)) Then
                    invoice.DataTables(GetString2(334312)).Rows(0)(GetString2(334316)) = invoice.DataTables(GetString2(334320)).Rows(0)(GetString2(334324)).ToString().Replace(GetString2(334328), "")
                End If
            Next
            ' A second query reuses the shared AppState.CurrentCommand. Its single row decides how
            ' the card and contact columns of the folio row are filled.
            customerCommand = AppState.CurrentCommand
            query = GetString2(334332)
            If _customerId > 0 Then
                query = query & GetString2(334336) & _customerId & GetString2(334340)
            ElseIf _projectId > 0 Then
                query = query & GetString2(334344) & _projectId & GetString2(334348)
            ElseIf _ticketID > 0 Then
                query = query & GetString2(334352) & _ticketID & GetString2(334356)
            End If
            customerCommand.CommandText = query
            customerCommand.Connection = AppState.DbConnection
            customerCommand.CommandType = CommandType.Text
            AppState.ActiveReader = customerCommand.ExecuteReader()
            customerCommand = Nothing
            If AppState.ActiveReader.HasRows Then
                AppState.ActiveReader.Read()
                ' A case-insensitive match of one column against a fixed text chooses a combined
                ' text plus a gateway card lookup. Any other value copies three columns straight
                ' from the reader.
                If UCase(AppState.ActiveReader(GetString2(334364))) = UCase(GetString2(334368)) Then
                    invoice.DataTables(GetString2(334372)).Rows(0)(GetString2(334376)) = AppState.ActiveReader(GetString2(334380)) & GetString2(334384) & AppState.ActiveReader(GetString2(334388)) & GetString2(334392)
                    ' A positive id is looked up with the gateway's GetPaymentID, which supplies
                    ' the card number and country. Zero or less blanks both columns.
                    If Val(AppState.ActiveReader(GetString2(334396))) > 0 Then
                        paymentInfo = paymentGateway.GetPaymentID(CInt(Val(AppState.ActiveReader(GetString2(334400)))))
                        invoice.DataTables(GetString2(334404)).Rows(0)(GetString2(334408)) = paymentInfo.CardNumber
                        invoice.DataTables(GetString2(334412)).Rows(0)(GetString2(334416)) = paymentInfo.Country
                    Else
                        invoice.DataTables(GetString2(334420)).Rows(0)(GetString2(334424)) = ""
                        invoice.DataTables(GetString2(334428)).Rows(0)(GetString2(334432)) = ""
                    End If
                Else
                    invoice.DataTables(GetString2(334436)).Rows(0)(GetString2(334440)) = AppState.ActiveReader(GetString2(334444))
                    invoice.DataTables(GetString2(334448)).Rows(0)(GetString2(334452)) = AppState.ActiveReader(GetString2(334456))
                    invoice.DataTables(GetString2(334460)).Rows(0)(GetString2(334464)) = AppState.ActiveReader(GetString2(334468))
                End If
            End If
            AppState.ActiveReader.Close()
        Catch ex As SqlException
            ' Both Catch blocks close the shared reader first, because a reader left open on
            ' AppState.DbConnection would block the next command on that connection.
            If Not IsNothing(AppState.ActiveReader) Then AppState.ActiveReader.Close()
            AppState.HandleError(errorPrefix & GetString2(334472), ex.Message, "")
        Catch ex As Exception
            If Not IsNothing(AppState.ActiveReader) Then AppState.ActiveReader.Close()
            AppState.HandleError(errorPrefix & GetString2(334476), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Releases the report in reverse order of setup. The viewer lets go of the document first,
    ''' then the document is closed and disposed. This also runs after the Me.Close calls made in
    ''' export and print mode.
    ''' </summary>
    Private Sub invoiceCrystalReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        invoice = Nothing
        crystalReportViewer1.ReportSource = Nothing
        If reportDocument1 IsNot Nothing Then
            reportDocument1.Close()
            reportDocument1.Dispose()
        End If
        reportDocument1 = Nothing
        frI = Nothing
    End Sub

    ''' <summary>
    ''' The order matters. The report file must be loaded before getLowerFrame, because every frI
    ''' lookup searches reportDocument1. SetDataSource comes after, so the report binds to a fully
    ''' filled dataset.
    ''' </summary>
    Private Sub invoiceCrystalReport_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim strReportPath As String
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.AllowFormChrome
            frI = New ReportController()
            ' The report file path is AppState.LicenseKey followed by a fixed name from the string
            ' table.
            strReportPath = AppState.LicenseKey & GetString2(334480)
            invoice = New FolioDataSet3()
            reportDocument1 = New CrystalDecisions.CrystalReports.Engine.ReportDocument()
            reportDocument1.Load(strReportPath)
            getLowerFrame()
            reportDocument1.SetDataSource(invoice)
            ' Export and print each close the form at once, so the viewer and its toolbar are
            ' never built in those modes.
            If exportReport Then
                frI.ExportReportFile(reportDocument1, _customerId, _projectId, _ticketID)
                Me.Close()
            ElseIf printDirect Then
                ' Prints the requested number of collated copies. A page range of 0 to 0 prints
                ' the whole report.
                reportDocument1.PrintToPrinter(copies, True, 0, 0)
                Me.Close()
            Else
                With crystalReportViewer1
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With
                Me.Controls.Add(crystalReportViewer1)
                crystalReportViewer1.ReportSource = reportDocument1
                ' The toolbar setup needs the file suffix from the first folio row, the reference
                ' date, a name, and a kind number of 12, 11 or 10 for customer, project or ticket.
                If AppSettings.ShowParameters Then
                    With frI
                        .FileSuffix = CStr(invoice.FolioTable.Rows(0)(GetString2(334484)))
                        .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                        .ReportName = GetString2(334488)
                        If _customerId > 0 Then
                            .ReportKind = 12
                        ElseIf _projectId > 0 Then
                            .ReportKind = 11
                        ElseIf _ticketID > 0 Then
                            .ReportKind = 10
                        End If
                        .ReportDocument = reportDocument1
                        .ReplaceToolbarButtons(crystalReportViewer1)
                    End With
                End If
            End If
        Catch ex As ComponentModel.Win32Exception
            ' Native error 1223 closes the form without a message. Any other Win32 error is
            ' reported.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(errorPrefix & GetString2(334492), ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(334496), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Starts from a collapsed layout: the blob field gets zero size and four text objects move to
    ''' a left position of 60. Crystal Reports measures positions in twips, where 1440 twips make
    ''' one inch.
    ''' </summary>
    Private Sub GetLetterheadAddresses()
        Dim selectQuery As String = ""
        Try
            selectQuery = GetString2(334500)
            invoice.DataTables(GetString2(334504)).Rows.Clear()
            AppState.SqlAdapter = New SqlDataAdapter(selectQuery, AppState.DbConnection)
            AppState.SqlAdapter.Fill(invoice, GetString2(334508))
            AppState.SqlAdapter.Dispose()
            frI.FindBlobFieldObject(GetString2(334512), reportDocument1).Width = 0
            frI.FindBlobFieldObject(GetString2(334516), reportDocument1).Height = 0
            frI.FindTextObject(GetString2(334520), reportDocument1).Left = 60
            frI.FindTextObject(GetString2(334524), reportDocument1).Left = 60
            frI.FindTextObject(GetString2(334528), reportDocument1).Left = 60
            frI.FindTextObject(GetString2(334532), reportDocument1).Left = 60
            ' Only a non-empty value in the first row restores the blob to 1440 by 1215 twips and
            ' moves the four texts to 1560, so they sit beside the 1440-wide blob instead of
            ' overlapping it.
            If Len(invoice.DataTables(GetString2(334536)).Rows(0)(GetString2(334540)).ToString) > 0 Then
                frI.FindBlobFieldObject(GetString2(334544), reportDocument1).Width = 1440
                frI.FindBlobFieldObject(GetString2(334548), reportDocument1).Height = 1215
                frI.FindTextObject(GetString2(334552), reportDocument1).Left = 1560
                frI.FindTextObject(GetString2(334556), reportDocument1).Left = 1560
                frI.FindTextObject(GetString2(334560), reportDocument1).Left = 1560
                frI.FindTextObject(GetString2(334564), reportDocument1).Left = 1560
            End If
        Catch ex As SqlException
            AppState.HandleError(errorPrefix & GetString2(334568), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(334572), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Called after getLowerFrame has appended the discount, totals and balance rows, which makes
    ''' those three rows the last three in dtSource. All earlier rows go into an invoice table, and
    ''' the last three fill summary text objects.
    ''' </summary>
    Private Sub GetLeftColumn()
        Dim i As Integer
        Dim invoiceRange As Double = 0.0
        Dim cashInPayments As Double = 0.0
        Dim cashOutPayments As Double = 0.0
        Dim category As String
        Dim adjustmentItemDescription As String = ""
        Dim generalAdjustmentItemDescription As String = ""
        category = ""
        Dim row As DataRow
        Try
            invoice.DataTables(GetString2(334576)).Rows.Clear()
            For i = 0 To dtSource.Rows.Count - 1
                ' Every row except the last three is copied. Example: with 10 rows, indexes 0 to 6
                ' are copied and indexes 7 to 9 are only scanned for summary values.
                If i <= dtSource.Rows.Count - 4 Then
                    row = invoice.DataTables(GetString2(334580)).NewRow()
                    row(GetString2(334584)) = dtSource.Rows(i)(GetString2(334588))
                    row(GetString2(334592)) = dtSource.Rows(i)(GetString2(334596))
                    row(GetString2(334600)) = dtSource.Rows(i)(GetString2(334604))
                    row(GetString2(334608)) = dtSource.Rows(i)(GetString2(334612))
                    invoice.DataTables(GetString2(334616)).Rows.Add(row)

                    ' Only cells that do not read as null are added. Val returns 0 for text it
                    ' cannot parse, so a placeholder adds nothing.
                    If dtSource.Rows(i)(GetString2(334620)).ToString <> DBNull.Value.ToString Then
                        cashInPayments += Val(dtSource.Rows(i)(GetString2(334624)))
                    End If

                    If dtSource.Rows(i)(GetString2(334628)).ToString <> DBNull.Value.ToString Then
                        cashOutPayments += Val(dtSource.Rows(i)(GetString2(334632)))
                    End If
                Else
                    ' Each of the last three rows is recognized by the text in its label column.
                    ' When the first match carries the placeholder, invoiceRange stays 0.
                    If dtSource.Rows(i)(GetString2(334636)) = GetString2(334640) AndAlso dtSource.Rows(i)(GetString2(334644)) <> AppState.PlaceholderText Then
                        invoiceRange = CDbl(dtSource.Rows(i)(GetString2(334648)))
                    End If

                    If dtSource.Rows(i)(GetString2(334652)) = GetString2(334656) Then
                        adjustmentItemDescription = CStr(dtSource.Rows(i)(GetString2(334660)))
                        generalAdjustmentItemDescription = CStr(dtSource.Rows(i)(GetString2(334664)))
                    End If

                    If dtSource.Rows(i)(GetString2(334668)) = GetString2(334672) Then
                        category = CStr(dtSource.Rows(i)(GetString2(334676)))
                    End If
                End If
            Next

            frI.FindTextObject(GetString2(334680), reportDocument1).Text = Format(invoiceRange, AppState.AmountFormat)

            ' A placeholder is copied into both text objects as it is. Formatting it through Val
            ' would print it as zero.
            If adjustmentItemDescription <> AppState.PlaceholderText Then
                frI.FindTextObject(GetString2(334684), reportDocument1).Text = Format(Val(adjustmentItemDescription), AppState.AmountFormat)
                frI.FindTextObject(GetString2(334688), reportDocument1).Text = Format(cashInPayments, AppState.AmountFormat)
            Else
                frI.FindTextObject(GetString2(334692), reportDocument1).Text = adjustmentItemDescription
                frI.FindTextObject(GetString2(334696), reportDocument1).Text = adjustmentItemDescription
            End If

            If generalAdjustmentItemDescription <> AppState.PlaceholderText Then
                frI.FindTextObject(GetString2(334700), reportDocument1).Text = Format(Val(generalAdjustmentItemDescription), AppState.AmountFormat)
                frI.FindTextObject(GetString2(334704), reportDocument1).Text = Format(cashOutPayments, AppState.AmountFormat)
            Else
                frI.FindTextObject(GetString2(334708), reportDocument1).Text = generalAdjustmentItemDescription
                frI.FindTextObject(GetString2(334712), reportDocument1).Text = generalAdjustmentItemDescription
            End If

            If category <> AppState.PlaceholderText Then
                frI.FindTextObject(GetString2(334716), reportDocument1).Text = Format(Val(category), AppState.AmountFormat)
            Else
                frI.FindTextObject(GetString2(334720), reportDocument1).Text = category
            End If

            frI.FindTextObject(GetString2(334724), reportDocument1).ObjectFormat.EnableSuppress = True
            frI.FindTextObject(GetString2(334728), reportDocument1).ObjectFormat.EnableSuppress = True
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(334732), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Mode codes 1, 2 and 3 stand for customer, project and ticket in every frI loader called
    ''' here. The three strings are then shown as filled by those calls.
    ''' </summary>
    Private Sub getHeadings()
        Dim invoiceTotals As String = ""
        Dim invoiceBalance As String = ""
        Dim paymentAmount As String = ""
        Try
            If _customerId > 0 Then
                frI.LoadInvoiceTotals(_customerId, 1, invoiceTotals, invoiceBalance, False)
                frI.LoadPaymentAmount(_customerId, 1, paymentAmount, False)
            ElseIf _projectId > 0 Then
                frI.LoadInvoiceTotals(_projectId, 2, invoiceTotals, invoiceBalance, False)
                frI.LoadPaymentAmount(_projectId, 2, paymentAmount, False)
            ElseIf _ticketID > 0 Then
                frI.LoadInvoiceTotals(_ticketID, 3, invoiceTotals, invoiceBalance, False)
                frI.LoadPaymentAmount(_ticketID, 3, paymentAmount, False)
            End If
            frI.FindTextObject(GetString2(334736), reportDocument1).Text = invoiceTotals
            frI.FindTextObject(GetString2(334740), reportDocument1).Text = invoiceBalance
            frI.FindTextObject(GetString2(334744), reportDocument1).Text = AppState.AppName
            frI.FindTextObject(GetString2(334748), reportDocument1).Text = paymentAmount
            If _customerId > 0 Then
                ' The heading label and company line depend on the mode. For tickets, a token in
                ' the translated text is replaced by AppState.AppName.
                frI.FindTextObject(GetString2(334752), reportDocument1).Text = Localizer.Translate(62, GetString2(334756))
                frI.FindTextObject(GetString2(334760), reportDocument1).Text = AppState.AppName
            ElseIf _projectId > 0 Then
                frI.FindTextObject(GetString2(334764), reportDocument1).Text = Localizer.Translate(2286, GetString2(334768))
                frI.FindTextObject(GetString2(334772), reportDocument1).Text = AppState.AppName
            ElseIf _ticketID > 0 Then
                frI.FindTextObject(GetString2(334776), reportDocument1).Text = Localizer.Translate(2286, GetString2(334780))
                frI.FindTextObject(GetString2(334784), reportDocument1).Text = Replace(Localizer.Translate(4, GetString2(334788)), GetString2(334792), AppState.AppName)
            End If
            frI.FindTextObject(GetString2(334796), reportDocument1).Text = Localizer.Translate(1162, GetString2(334800)).Replace(GetString2(334804), AppState.MessageTokenOne)

            ' ShowPaymentDetails gets the same mode code and id, plus the names of three report
            ' objects.
            If _customerId > 0 Then
                frI.ShowPaymentDetails(1, _customerId, reportDocument1, GetString2(334808), GetString2(334812), GetString2(334816), "", "")
            ElseIf _projectId > 0 Then
                frI.ShowPaymentDetails(2, _projectId, reportDocument1, GetString2(334820), GetString2(334824), GetString2(334828), "", "")
            ElseIf _ticketID > 0 Then
                frI.ShowPaymentDetails(3, _ticketID, reportDocument1, GetString2(334832), GetString2(334836), GetString2(334840), "", "")
            End If
            ' Record status exists only for projects. For customers and tickets, the two objects
            ' that would show it are suppressed.
            If _projectId > 0 Then
                recordStatus = frI.LoadRecordStatus(_projectId, reportDocument1)
            Else
                frI.FindTextObject(GetString2(334844), reportDocument1).ObjectFormat.EnableSuppress = True
                frI.FindTextObject(GetString2(334848), reportDocument1).ObjectFormat.EnableSuppress = True
            End If
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(334852), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The blob field is collapsed first. A per-customer image file can enlarge it again only when
    ''' AppState.IsConfigLoaded and AppState.IsAlertSticky are both set.
    ''' </summary>
    Private Sub getGlobalSettings()
        Dim configPath As String = AppState.ConfigFile
        Try
            frI.FindTextObject(GetString2(334856), reportDocument1).Text = Localizer.Translate(775, GetString2(334860)).Replace(GetString2(334864), AppState.MessageTokenOne)
            frI.FindBlobFieldObject(GetString2(334868), reportDocument1).Width = 0
            frI.FindBlobFieldObject(GetString2(334872), reportDocument1).Height = 0
            If AppState.IsConfigLoaded And AppState.IsAlertSticky Then
                ' Appends a separator when the path does not already end with one. An empty
                ' ConfigFile makes Mid throw, because its start position would be 0, and the Catch
                ' reports the error.
                If Mid(AppState.ConfigFile, Len(AppState.ConfigFile), 1) <> GetString2(334876) Then
                    configPath = AppState.ConfigFile & GetString2(334880)
                End If
                If System.IO.File.Exists(configPath & GetString2(334884) & _customerId & GetString2(334888)) Then
                    invoice.DataTables(GetString2(334892)).Rows(0)(GetString2(334896)) = AppState.ReadFileBytes(configPath & GetString2(334900) & _customerId & GetString2(334904))
                    ' The file's bytes go into a folio column, and the blob is sized to 2880 by
                    ' 1008 twips, which is two inches by 0.7 inches.
                    frI.FindBlobFieldObject(GetString2(334908), reportDocument1).Width = 2880
                    frI.FindBlobFieldObject(GetString2(334912), reportDocument1).Height = 1008
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(334916), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies four AppState texts into header objects, then calls SetFieldFont on one field. There
    ''' is no Try here, so a failure is handled by the Catch in getLowerFrame.
    ''' </summary>
    Private Sub LoadLetterheadAddresses()
        frI.FindTextObject(GetString2(334920), reportDocument1).Text = AppState.HeaderText1
        frI.FindTextObject(GetString2(334924), reportDocument1).Text = AppState.CurrentUser
        frI.FindTextObject(GetString2(334928), reportDocument1).Text = AppState.ContactInfo
        frI.FindTextObject(GetString2(334932), reportDocument1).Text = AppState.CurrentModule
        frI.SetFieldFont(GetString2(334936), reportDocument1)
    End Sub

    ''' <summary>
    ''' Builds the whole report body. It fills the headers and folio data, creates the working
    ''' tables, then appends charge, credit, adjustment, rental and payment sections to dtSource,
    ''' separated by AddTotal rows. It then sums the lines, works out the discount, and appends the
    ''' discount, totals and balance rows. GetLeftColumn, LoadAddresses, getGlobalSettings and
    ''' SetLabels finish the layout.
    ''' </summary>
    Private Sub getLowerFrame()
        Dim unappliedPayments, otherCharges, unpricedTotal, unpricedQuantity, discountValue As Double
        Dim dr As DataRow
        Dim dtPayments, dtPaymentMethods As DataTable
        Dim paidCount, unpaidCount, otherCount, otherUnpricedCount, pricedCount, unpricedCount As Integer
        Dim lineTotal As Double = 0.0
        Dim totalCharges, totalPayments As Double
        Dim creditRow, adjustmentRow As DataRow
        Dim i, j As Integer
        Try
            ' These four calls fill the invoice tables and header texts. The check that follows
            ' reads the first folio row that they load.
            LoadLetterheadAddresses()
            getHeadings()
            getCustomerInformation()
            GetLetterheadAddresses()

            ' When this column holds a value, the standard header objects are suppressed and one
            ' blob is shown 11520 twips (eight inches) wide at the left edge. Otherwise the whole
            ' section is suppressed.
            If Not IsDBNull(invoice.DataTables(GetString2(334940)).Rows(0)(GetString2(334944))) Then
                frI.SetReportHeaders(reportDocument1, GetString2(334948), GetString2(334952), GetString2(334956), GetString2(334960))
                frI.FindTextObject(GetString2(334964), reportDocument1).ObjectFormat.EnableSuppress = True
                frI.FindTextObject(GetString2(334968), reportDocument1).ObjectFormat.EnableSuppress = True
                frI.FindTextObject(GetString2(334972), reportDocument1).ObjectFormat.EnableSuppress = True
                frI.FindTextObject(GetString2(334976), reportDocument1).ObjectFormat.EnableSuppress = True
                frI.FindBlobFieldObject(GetString2(334980), reportDocument1).ObjectFormat.EnableSuppress = True
                frI.FindLineObject(GetString2(334984), reportDocument1).ObjectFormat.EnableSuppress = True

                With frI.FindBlobFieldObject(GetString2(334988), reportDocument1)
                    .ObjectFormat.EnableSuppress = False
                    .Height = 1270
                    .Width = 11520
                    .Left = 0
                End With
            Else
                reportDocument1.ReportDefinition.Sections(GetString2(334992)).SectionFormat.EnableSuppress = True
                frI.FindBlobFieldObject(GetString2(334996), reportDocument1).ObjectFormat.EnableSuppress = True
            End If

            ' Must run before getTheDtSource, which appends to dtSource and dtDetails.
            CreateTables()
            ' pricedTotal reaches getTheDtSource as its ByRef paymentSum, so priced amounts build
            ' up in it. AddChargeLines then uses it to correct the charge lines.
            pricedTotal = 0
            ' showDetails goes in ByRef. getTheDtSource may clear it, which changes the branch
            ' GroupDetailRows takes on the next line.
            getTheDtSource(dtDetails, showDetails, groupByPeriod, unpricedTotal, unpricedQuantity, unpricedCount, pricedCount, fromDate, toDate, rentalFilter, fixedRate, creditTotal, useFixedRate, pricedTotal)
            GroupDetailRows(dtDetails, dtChargeLines, dtCreditLines, dtAdjustmentLines, showDetails, creditTotal, adjustmentTotal, creditApplied, adjustmentApplied)

            ' The charge section is preceded by an AddTotal row and is skipped completely when
            ' there are no charge lines.
            If dtChargeLines.Rows.Count <> 0 Then
                AddTotal()
                AddChargeLines(dtChargeLines, showDetails)
            End If
            ' Reset so that the final loop below rebuilds pricedTotal from the printed lines only.
            pricedTotal = 0

            ' A heading row with the remaining credit goes to the top of the credit lines.
            ' Example: creditTotal 120 and creditApplied 80 put 40 in the heading.
            If dtCreditLines.Rows.Count <> 0 Then
                creditRow = dtCreditLines.NewRow()
                creditRow(GetString2(335000)) = AppState.CodeTitle
                creditRow(GetString2(335004)) = creditTotal - creditApplied
                dtCreditLines.Rows.InsertAt(creditRow, 0)
                AddCreditLines(dtCreditLines, showDetails)
            ElseIf creditTotal <> 0 And AppState.IsCodeExpanded Then
                dr = dtSource.NewRow()
                dr(GetString2(335008)) = AppState.CodeTitle
                dr(GetString2(335012)) = Format(Convert.ToDouble(creditTotal), AppState.AmountFormat)
                dtSource.Rows.Add(dr)
            ElseIf creditTotal > 0 And dtCreditLines.Rows.Count = 0 And Not AppState.IsCodeExpanded Then
                dr = dtSource.NewRow()
                dr(GetString2(335016)) = AppState.CodeTitle
                dr(GetString2(335020)) = Format(Convert.ToDouble(creditTotal), AppState.AmountFormat)
                dtSource.Rows.Add(dr)
            End If

            ' Adjustment lines are shown only when adjustmentTotal − adjustmentApplied is 0, and a
            ' CodeKey heading row is put first unless one already exists. Example: a total of 50
            ' with 50 applied shows the lines, while 50 with 30 applied falls through to the
            ' one-row summary branches.
            If dtAdjustmentLines.Rows.Count <> 0 And adjustmentTotal - adjustmentApplied = 0 Then
                If Not dtAdjustmentLines.Rows.Contains(AppState.CodeKey) Then
                    adjustmentRow = dtAdjustmentLines.NewRow()
                    adjustmentRow(GetString2(335024)) = AppState.CodeKey
                    adjustmentRow(GetString2(335028)) = ""
                    dtAdjustmentLines.Rows.InsertAt(adjustmentRow, 0)
                End If
                AddAdjustmentLines(dtAdjustmentLines, showDetails)
            ElseIf adjustmentTotal <> 0 And AppState.IsCodeExpanded Then
                dr = dtSource.NewRow()
                dr(GetString2(335032)) = AppState.CodeKey
                dr(GetString2(335036)) = Format(Convert.ToDouble(adjustmentTotal), AppState.AmountFormat)
                dtSource.Rows.Add(dr)
            ElseIf adjustmentTotal > 0 And dtAdjustmentLines.Rows.Count = 0 And Not AppState.IsCodeExpanded Then
                dr = dtSource.NewRow()
                dr(GetString2(335040)) = AppState.CodeKey
                dr(GetString2(335044)) = Format(Convert.ToDouble(adjustmentTotal), AppState.AmountFormat)
                dtSource.Rows.Add(dr)
            End If

            AddTotal()
            ' rentalCount is passed ByRef and comes back as the number of rental groups, which
            ' AddRentalLines then walks. A closing AddTotal row is added only when rental rows
            ' exist.
            insertInventory(rentalFilter, dtRentalLines, rentalCount)
            AddRentalLines(dtRentalLines, rentalCount)
            If dtRentalLines.Rows.Count > 0 Then
                AddTotal()
            End If

            ' The payment and method tables are created inside LoadPayments and passed back ByRef.
            ' AddPayments returns the counts and the unapplied sum that the totals below test.
            ' Customer reports also get their credit rows.
            LoadPayments(dtPayments, dtPaymentMethods)
            AddPayments(dtPayments, dtPaymentMethods, paidCount, unappliedPayments, unpaidCount)
            If _customerId > 0 Then
                AddCustomerCredits()
            End If

            ' Rebuilds the sums from every dtSource row whose tested cell is neither null nor the
            ' placeholder. Each value is rounded through AmountFormat before it is added, so the
            ' sums match the printed figures.
            For i = 0 To dtSource.Rows.Count - 1
                If Not IsDBNull(dtSource.Rows(i)(GetString2(335048))) AndAlso dtSource.Rows(i)(GetString2(335052)) <> AppState.PlaceholderText Then
                    lineTotal += CDbl(Format(CDbl(dtSource.Rows(i)(GetString2(335056))), AppState.AmountFormat))
                    pricedTotal += CDbl(Format(CDbl(dtSource.Rows(i)(GetString2(335060))), AppState.AmountFormat))
                    grossTotal += CDbl(Format(CDbl(dtSource.Rows(i)(GetString2(335064))), AppState.AmountFormat))
                End If
            Next

            ' Has to run here, after grossTotal and pricedTotal are complete and before the
            ' discount row uses discountAmount.
            getCustomerBalance()

            ' discountValue is read back from the formatted cell, so the total below subtracts
            ' exactly the discount figure that is printed.
            dr = dtSource.NewRow()
            dr(GetString2(335068)) = GetString2(335072)
            dr(GetString2(335076)) = Format(discountAmount, AppState.AmountFormat)
            discountValue = Val(dr(GetString2(335080)))
            dtSource.Rows.Add(dr)

            dr = dtSource.NewRow()
            dr(GetString2(335084)) = GetString2(335088)
            totalCharges = 0
            totalPayments = 0
            ' Charges skip rows with a given label, placeholder amounts and null cells. Payments
            ' skip placeholders, null cells and rows whose flag column reads 1.
            For j = 0 To dtSource.Rows.Count - 1
                If Not IsDBNull(dtSource.Rows(j)(GetString2(335092))) And dtSource.Rows(j)(GetString2(335096)) <> GetString2(335100) AndAlso dtSource.Rows(j)(GetString2(335104)) <> AppState.PlaceholderText Then
                    totalCharges += Val(dtSource.Rows(j)(GetString2(335108)))
                End If

                If Not IsDBNull(dtSource.Rows(j)(GetString2(335112))) AndAlso dtSource.Rows(j)(GetString2(335116)) <> AppState.PlaceholderText AndAlso Val(dtSource.Rows(j)(GetString2(335120))) <> 1 Then
                    totalPayments += Val(dtSource.Rows(j)(GetString2(335124)))
                End If
            Next

            ' Example: totalCharges 500 with discountValue 20 writes 480, and totalCharges is set
            ' to 480 so the balance row uses the discounted figure. When only unpriced charges
            ' exist, the placeholder is written; when there are none at all, a formatted 0 is
            ' written.
            If totalCharges > 0 Or (pricedCount > 0 Or otherCount > 0) Then
                dr(GetString2(335128)) = CDbl(Format(totalCharges, AppState.AmountFormat)) - discountValue
                totalCharges = CDbl(dr(GetString2(335132)))
            ElseIf unpricedTotal > 0 Or otherCharges > 0 Or (unpricedCount > 0 Or otherUnpricedCount > 0) Then
                dr(GetString2(335136)) = AppState.PlaceholderText
            Else
                dr(GetString2(335140)) = Format(0, AppState.AmountFormat)
            End If

            ' Payments follow the same pattern: a number when anything is paid, the placeholder
            ' when there are only unapplied or unpaid payments, otherwise 0.
            If totalPayments > 0 Or paidCount > 0 Then
                dr(GetString2(335144)) = Format(totalPayments, AppState.AmountFormat)
            ElseIf unappliedPayments > 0 Or unpaidCount > 0 Then
                dr(GetString2(335148)) = AppState.PlaceholderText
            Else
                dr(GetString2(335152)) = Format(0, AppState.AmountFormat)
            End If
            dtSource.Rows.Add(dr)

            dr = dtSource.NewRow()
            dr(GetString2(335156)) = GetString2(335160)
            ' Example: 480 in charges and 300 in payments give a balance of 180.00. Unpaid
            ' payments alone give the placeholder, and nothing at all gives 0.
            If pricedCount > 0 Or otherCount > 0 Or paidCount > 0 Then
                dr(GetString2(335164)) = Format(totalCharges - totalPayments, AppState.AmountFormat)
            ElseIf unpaidCount > 0 Then
                dr(GetString2(335168)) = AppState.PlaceholderText
            Else
                dr(GetString2(335172)) = Format(0, AppState.AmountFormat)
            End If
            dtSource.Rows.Add(dr)

            ' Must follow the three summary rows, because GetLeftColumn treats the last three rows
            ' of dtSource as summary rows.
            GetLeftColumn()
            LoadAddresses()
            getGlobalSettings()

            ' The two discount objects are visible only for a positive discountAmount.
            If discountAmount > 0 Then
                frI.FindTextObject(GetString2(335176), reportDocument1).ObjectFormat.EnableSuppress = False
                frI.FindTextObject(GetString2(335180), reportDocument1).ObjectFormat.EnableSuppress = False
            Else
                frI.FindTextObject(GetString2(335184), reportDocument1).ObjectFormat.EnableSuppress = True
                frI.FindTextObject(GetString2(335188), reportDocument1).ObjectFormat.EnableSuppress = True
            End If
            SetLabels()
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(335192), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the charge rows for the selected id into dtRows and turns each one into a description
    ''' line in dtSource. Each row is also passed to AddDailyDetails, which expands it day by day
    ''' into dtTarget. The ByRef arguments report back to getLowerFrame: priced amounts go into
    ''' paymentSum, credit values into creditSum, and unpriced sums and counts into their own
    ''' arguments. detailsVisible and filterText are also set here. There is no Try, so errors go up
    ''' to the Catch in getLowerFrame.
    ''' </summary>
    Private Sub getTheDtSource(ByRef dtTarget As DataTable, ByRef detailsVisible As Boolean, ByVal periodMode As Boolean, ByRef unpricedAmount As Double, ByRef unpricedUnits As Double, ByRef unpricedItems As Integer, ByRef pricedItems As Integer, ByVal startDate As Date, ByVal endDate As Date, ByRef filterText As String, ByVal rate As Double, ByRef creditSum As Double, ByVal applyRate As Boolean, ByRef paymentSum As Double)
        Dim paymentIds As ArrayList
        Dim isTaxable, isFilled As Boolean
        Dim adapter As SqlDataAdapter
        Dim price As Double
        Dim rowStart, rowEnd, periodFrom As Date
        Dim dtRows, dtAll, dtFiltered As DataTable
        Dim periodTo As Date
        Dim checkInLoader As CheckInInfoLoader
        Dim paymentIdList As String
        Dim query As String = ""
        dtRows = New DataTable()
        isFilled = False
        dtAll = New DataTable()
        dtFiltered = New DataTable()
        paymentIdList = ""
        Dim detailQuery As String
        Dim allPaymentIds As String = ""
        paymentIds = New ArrayList()
        Dim currentDate As Date
        Dim i As Integer
        Dim folioRow As DataRow
        Dim idLength, j As Integer
        Dim newRow As DataRow

        ' Period mode has queries only for customers and projects. A ticket-only call leaves the
        ' query empty, and the Fill below then throws.
        If Not periodMode Then
            If _customerId > 0 Then
                query = GetString2(335196) & _customerId
                ' With CodeFlags 1, customer rows are split at AppState.ReferenceDate. Rows ending
                ' earlier are copied unchanged. The first row reaching that date is replaced by
                ' the rows of a second, parameterized query run from its start date to the
                ' reference date, and the loop then stops.
                If AppState.CodeFlags = 1 Then
                    adapter = New SqlDataAdapter(query, AppState.DbConnection)
                    adapter.Fill(dtAll)
                    dtFiltered = dtAll.Clone()
                    For i = 0 To dtAll.Rows.Count - 1
                        rowStart = CDate(dtAll.Rows(i)(GetString2(335200)))
                        rowEnd = CDate(dtAll.Rows(i)(GetString2(335204)))
                        isFilled = True
                        ' Example: with the reference date on the 10th, a row ending on the 5th is
                        ' copied, and a row running from the 8th to the 12th triggers the second
                        ' query with the 8th and the 10th. Rows after it are not read.
                        If rowEnd < AppState.ReferenceDate Then
                            dtFiltered.ImportRow(dtAll.Rows(i))
                            dtFiltered.AcceptChanges()
                        Else
                            isTaxable = CBool(dtAll.Rows(i)(GetString2(335208)))
                            query = GetString2(335212) & isTaxable & GetString2(335216) & _customerId & GetString2(335220)
                            adapter = Nothing
                            adapter = New SqlDataAdapter()
                            adapter.SelectCommand = New SqlCommand(query, AppState.DbConnection)
                            With adapter.SelectCommand.Parameters
                                .Clear()
                                .AddWithValue(GetString2(335224), DateFormatting.FormatDate(CStr(rowStart), False, True, True))
                                .AddWithValue(GetString2(335228), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                                .AddWithValue(GetString2(335232), rowStart.Date)
                                .AddWithValue(GetString2(335236), AppState.ReferenceDate.Date)
                            End With
                            adapter.Fill(dtFiltered)
                            adapter.Dispose()
                            dtFiltered.AcceptChanges()
                            Exit For
                        End If
                    Next
                    ' If the first query returned no rows, isFilled stays False and the same query
                    ' is simply run again below.
                    dtRows = dtFiltered
                End If
                filterText = GetString2(335240) & _customerId
            ElseIf _projectId > 0 Then
                query = GetString2(335244) & _projectId
                filterText = GetString2(335248) & _projectId
            ElseIf _ticketID > 0 Then
                query = GetString2(335252) & _ticketID
                filterText = GetString2(335256) & _ticketID
            End If
        ElseIf _customerId > 0 Then
            query = GetString2(335260) & _customerId & GetString2(335264)
            filterText = GetString2(335268) & _customerId
        ElseIf _projectId > 0 Then
            query = GetString2(335272) & _projectId & GetString2(335276)
            filterText = GetString2(335280) & _projectId
        End If

        If Not isFilled Then
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtRows)
            AppState.SqlAdapter.Dispose()
        End If

        ' Outside period mode, currentDate starts at endDate and moves back one day when a row's
        ' date is earlier. When it reaches startDate, endDate becomes the next day, which also
        ' shifts the cut-off test below. Example: start on the 2nd, end on the 3rd, and a row
        ' dated the 1st: currentDate becomes the 2nd, so endDate is set to the 3rd.
        currentDate = endDate
        If dtRows.Rows.Count > 0 Then
            For j = 0 To dtRows.Rows.Count - 1
                newRow = dtSource.NewRow()
                If Not periodMode Then
                    If dtRows.Rows(j)(GetString2(335284)) < currentDate Then
                        currentDate = DateAdd(DateInterval.Day, -1, currentDate)
                    End If
                    If currentDate = startDate Then
                        endDate = DateAdd(DateInterval.Day, 1, currentDate)
                    End If
                End If

                ' The fixed rate applies only with applyRate set and currentDate inside the row's
                ' range. Example: rate 99.5, a row from the 1st to the 5th, and currentDate the
                ' 3rd give a price of 99.50; otherwise the row's own price is used.
                If currentDate >= dtRows.Rows(j)(GetString2(335288)) And currentDate <= dtRows.Rows(j)(GetString2(335292)) And applyRate Then
                    price = CDbl(Format(rate, AppState.AmountFormat))
                Else
                    price = CDbl(Format(dtRows.Rows(j)(GetString2(335296)), AppState.AmountFormat))
                End If

                newRow(GetString2(335300)) = IIf(dtRows.Rows(j)(GetString2(335304)).Equals(dtRows.Rows(j)(GetString2(335308))), Format(dtRows.Rows(j)(GetString2(335312)), AppState.ReportDateFormat), Format(dtRows.Rows(j)(GetString2(335316)), AppState.ReportDateFormat) & GetString2(335320) & Format(dtRows.Rows(j)(GetString2(335324)), AppState.ReportDateFormat)) & GetString2(335328) & AppState.AppName & GetString2(335332)
                DateFormatting.FormatDate(DateFormatting.FormatDate(CStr(dtRows.Rows(j)(GetString2(335336))), False, True, True), True, False, True)

                ' The first row whose date is on or after endDate ends the loop before its line is
                ' added, so later rows are not read.
                If dtRows.Rows(j)(GetString2(335340)) >= endDate Then
                    Exit For
                End If

                ' Recomputed here because endDate may have just moved. This price is the one
                ' passed to AddDailyDetails and printed.
                currentDate = endDate
                If Not periodMode AndAlso dtRows.Rows(j)(GetString2(335344)) < currentDate Then
                    currentDate = DateAdd(DateInterval.Day, -1, currentDate)
                End If

                If currentDate >= dtRows.Rows(j)(GetString2(335348)) And currentDate <= dtRows.Rows(j)(GetString2(335352)) And applyRate Then
                    price = CDbl(Format(rate, AppState.AmountFormat))
                Else
                    price = CDbl(Format(dtRows.Rows(j)(GetString2(335356)), AppState.AmountFormat))
                End If

                ' A single day or a date range is printed without period grouping. Grouped output
                ' prints both ends with their times.
                If Not groupByPeriod Then
                    newRow(GetString2(335360)) = IIf(dtRows.Rows(j)(GetString2(335364)) = dtRows.Rows(j)(GetString2(335368)), Format(dtRows.Rows(j)(GetString2(335372)), AppState.ReportDateFormat), Format(dtRows.Rows(j)(GetString2(335376)), AppState.ReportDateFormat) & GetString2(335380) & Format(dtRows.Rows(j)(GetString2(335384)), AppState.ReportDateFormat)) & GetString2(335388) & AppState.AppName & GetString2(335392)
                Else
                    periodFrom = CDate(dtRows.Rows(j)(GetString2(335396)))
                    periodTo = CDate(dtRows.Rows(j)(GetString2(335400)))
                    newRow(GetString2(335404)) = DateFormatting.FormatDate(DateFormatting.FormatDate(CStr(periodFrom), False, True, True), True, False, True) & GetString2(335408) & DateFormatting.FormatDateTime(periodFrom, False) & GetString2(335412) & DateFormatting.FormatDate(DateFormatting.FormatDate(CStr(periodTo), False, True, True), True, False, True) & GetString2(335416) & DateFormatting.FormatDateTime(periodTo, False) & GetString2(335420) & AppState.AppName & GetString2(335424)
                End If

                ' Each row is expanded into day rows before its own summary line is added to
                ' dtSource.
                detailQuery = GetString2(335428) & filterText & GetString2(335432)
                AddDailyDetails(dtTarget, dtRows, j, price, CBool(dtRows.Rows(j)(GetString2(335436))), detailQuery)

                ' Priced rows carry their price and amount and add to paymentSum and
                ' creditSum. Unpriced rows add to the unpriced totals and get
                ' AppState.PlaceholderText in both amount cells. Later steps treat that tag as
                ' "no amount".
                If dtRows.Rows(j)(GetString2(335440)) = True Then
                    newRow(GetString2(335444)) = Format(price, AppState.AmountFormat)
                    newRow(GetString2(335448)) = Format(dtRows.Rows(j)(GetString2(335452)), AppState.AmountFormat)
                    paymentSum = paymentSum + Val(Format(dtRows.Rows(j)(GetString2(335456)), AppState.AmountFormat))
                    ' A single priced row clears detailsVisible, which is getLowerFrame's
                    ' showDetails. The charge and credit sections then switch to their summed
                    ' form.
                    detailsVisible = False
                    creditSum = creditSum + Convert.ToDouble(dtRows.Rows(j)(GetString2(335460)))
                    pricedItems += 1
                Else
                    unpricedAmount = unpricedAmount + CDbl(Format(price, AppState.AmountFormat))
                    unpricedUnits = unpricedUnits + dtRows.Rows(j)(GetString2(335464))
                    unpricedItems += 1
                    newRow(GetString2(335468)) = AppState.PlaceholderText
                    newRow(GetString2(335472)) = AppState.PlaceholderText
                End If

                ' Without grouping, each line gets the payment ids for its date span.
                ' allPaymentIds collects every distinct list once, so a list shared by two lines
                ' is added only once.
                If Not groupByPeriod Then
                    checkInLoader = New CheckInInfoLoader()
                    paymentIdList = checkInLoader.GetPaymentIdList(_customerId, _projectId, CDate(dtRows.Rows(j)(GetString2(335476))), CDate(dtRows.Rows(j)(GetString2(335480))))
                    If paymentIdList <> "" Then
                        paymentIdList = paymentIdList.Trim()
                        paymentIdList = paymentIdList.Replace(GetString2(335484), "")
                        paymentIdList = paymentIdList.Replace(GetString2(335488), "")
                        newRow(GetString2(335492)) = newRow(GetString2(335496)) & GetString2(335500) & paymentIdList
                        If Not paymentIds.Contains(paymentIdList) Then
                            allPaymentIds = allPaymentIds & GetString2(335504) & paymentIdList
                            paymentIds.Add(paymentIdList)
                        End If
                    End If
                    checkInLoader = Nothing
                End If
                dtSource.Rows.Add(newRow)
            Next

            ' Runs only when dtRows had rows. It writes into the first FolioTable row, which
            ' getCustomerInformation must already have loaded.
            idLength = 0
            folioRow = invoice.FolioTable.Rows(0)
            If Not IsNothing(folioRow) And allPaymentIds <> "" Then
                allPaymentIds = allPaymentIds.Trim()
                allPaymentIds = allPaymentIds.Replace(GetString2(335508), "")
                allPaymentIds = allPaymentIds.Replace(GetString2(335512), "")
                ' idLength is taken before the ends are trimmed. Example: a 30-character list
                ' gives 29, which is over 26, so the list is cut to its first 26 characters,
                ' trimmed again and given a suffix. A 27-character list gives 26 and is kept
                ' whole.
                idLength = allPaymentIds.Length - 1
                If Strings.Left(allPaymentIds, 1) = GetString2(335516) Then
                    allPaymentIds = Strings.Right(allPaymentIds, allPaymentIds.Length - 1)
                End If
                If Strings.Right(allPaymentIds, 1) = GetString2(335520) Then
                    allPaymentIds = Strings.Left(allPaymentIds, allPaymentIds.Length - 1)
                End If
                If idLength > 26 Then
                    allPaymentIds = allPaymentIds.Substring(0, 26)
                    If Strings.Left(allPaymentIds, 1) = GetString2(335524) Then
                        allPaymentIds = Strings.Right(allPaymentIds, allPaymentIds.Length - 1)
                    End If
                    If Strings.Right(allPaymentIds, 1) = GetString2(335528) Then
                        allPaymentIds = Strings.Left(allPaymentIds, allPaymentIds.Length - 1)
                    End If
                    allPaymentIds &= GetString2(335532)
                End If
                folioRow(GetString2(335536)) = allPaymentIds
                folioRow.AcceptChanges()
            End If
            paymentIds = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Folds the day rows of dtDetailRows into one row per item name in the charge, credit and
    ''' adjustment tables. It relies on their single-column primary keys for Contains and Find. In
    ''' details mode each item appears once with a placeholder amount. In summed mode amounts are
    ''' added up, and openingAmount (getLowerFrame's adjustmentTotal), creditsApplied and
    ''' adjustmentsApplied are filled.
    ''' </summary>
    Private Sub GroupDetailRows(ByVal dtDetailRows As DataTable, ByRef dtCharges As DataTable, ByRef dtCredits As DataTable, ByRef dtAdjustments As DataTable, ByVal detailsVisible As Boolean, ByVal creditSum As Double, ByRef openingAmount As Double, ByRef creditsApplied As Double, ByRef adjustmentsApplied As Double)
        Dim i As Integer
        Dim itemKey As String
        Dim chargeRow, creditRow, adjustmentRow As DataRow
        Dim j As Integer
        Dim itemName As String
        Dim firstRow, existingCharge, newCharge, existingCredit, newCredit, newAdjustment, totalRow As DataRow

        If detailsVisible Then
            For i = 0 To dtDetailRows.Rows.Count - 1
                ' The first time a key appears, a row with a placeholder amount is created. A
                ' charge keyed AppState.ExportFileName goes to the top so it is printed first.
                itemKey = CStr(dtDetailRows.Rows(i)(GetString2(335540)))
                If dtDetailRows.Rows(i)(GetString2(335544)) = GetString2(335548) Then
                    If Not dtCharges.Rows.Contains(itemKey) Then
                        chargeRow = dtCharges.NewRow()
                        chargeRow(GetString2(335552)) = dtDetailRows.Rows(i)(GetString2(335556))
                        chargeRow(GetString2(335560)) = AppState.PlaceholderText
                        If chargeRow(GetString2(335564)) = AppState.ExportFileName Then
                            dtCharges.Rows.InsertAt(chargeRow, 0)
                        Else
                            dtCharges.Rows.Add(chargeRow)
                        End If
                    End If
                ElseIf dtDetailRows.Rows(i)(GetString2(335568)) = GetString2(335572) Then
                    If Not dtCredits.Rows.Contains(itemKey) Then
                        creditRow = dtCredits.NewRow()
                        creditRow(GetString2(335576)) = dtDetailRows.Rows(i)(GetString2(335580))
                        creditRow(GetString2(335584)) = AppState.PlaceholderText
                        dtCredits.Rows.Add(creditRow)
                    End If
                ElseIf dtDetailRows.Rows(i)(GetString2(335588)) = GetString2(335592) AndAlso Not dtAdjustments.Rows.Contains(itemKey) Then
                    adjustmentRow = dtAdjustments.NewRow()
                    adjustmentRow(GetString2(335596)) = dtDetailRows.Rows(i)(GetString2(335600))
                    adjustmentRow(GetString2(335604)) = AppState.PlaceholderText
                    dtAdjustments.Rows.Add(adjustmentRow)
                End If
            Next
        ElseIf dtDetailRows.Rows.Count <> 0 Then
            For j = 0 To dtDetailRows.Rows.Count - 1
                ' Only the first detail row can set openingAmount. When that row's amount is the
                ' placeholder but another of its columns is non-zero, a CodeKey placeholder row is
                ' added to the adjustments instead.
                If j = 0 And dtDetailRows.Rows(j)(GetString2(335608)) <> AppState.PlaceholderText Then
                    openingAmount = CDbl(dtDetailRows.Rows(0)(GetString2(335612)))
                ElseIf j = 0 And dtDetailRows.Rows(j)(GetString2(335616)) = AppState.PlaceholderText And Not Val(dtDetailRows.Rows(j)(GetString2(335620))) = 0 Then
                    firstRow = dtAdjustments.NewRow()
                    firstRow(GetString2(335624)) = AppState.CodeKey
                    firstRow(GetString2(335628)) = AppState.PlaceholderText
                    dtAdjustments.Rows.Add(firstRow)
                End If

                itemName = CStr(dtDetailRows.Rows(j)(GetString2(335632)))

                If dtDetailRows.Rows(j)(GetString2(335636)) = GetString2(335640) Then
                    If dtCharges.Rows.Contains(itemName) Then
                        existingCharge = dtCharges.Rows.Find(itemName)
                        ' Merge rules: two numbers are added, a number replaces a placeholder, and
                        ' a placeholder arriving later changes nothing. Example: 40.00 plus 25.50
                        ' stores 65.5; AddChargeLines formats it later.
                        If existingCharge(GetString2(335644)) <> AppState.PlaceholderText And dtDetailRows.Rows(j)(GetString2(335648)) <> AppState.PlaceholderText Then
                            existingCharge(GetString2(335652)) = Val(existingCharge(GetString2(335656))) + Val(Format(Val(dtDetailRows.Rows(j)(GetString2(335660))), AppState.AmountFormat))
                        ElseIf existingCharge(GetString2(335664)) = AppState.PlaceholderText And dtDetailRows.Rows(j)(GetString2(335668)) <> AppState.PlaceholderText Then
                            existingCharge(GetString2(335672)) = Format(dtDetailRows.Rows(j)(GetString2(335676)), AppState.AmountFormat)
                        End If
                        dtCharges.AcceptChanges()
                    Else
                        newCharge = dtCharges.NewRow()
                        newCharge(GetString2(335680)) = dtDetailRows.Rows(j)(GetString2(335684))
                        newCharge(GetString2(335688)) = Format(Val(dtDetailRows.Rows(j)(GetString2(335692))), AppState.AmountFormat)
                        If newCharge(GetString2(335696)) = AppState.ExportFileName Then
                            dtCharges.Rows.InsertAt(newCharge, 0)
                        Else
                            dtCharges.Rows.Add(newCharge)
                        End If
                    End If
                ElseIf dtDetailRows.Rows(j)(GetString2(335700)) = GetString2(335704) Then
                    ' Every numeric credit adds to creditsApplied, including the first one for
                    ' each name. getLowerFrame subtracts the result from creditTotal.
                    If dtDetailRows.Rows(j)(GetString2(335708)) <> AppState.PlaceholderText Then
                        creditsApplied = creditsApplied + Convert.ToDouble(dtDetailRows.Rows(j)(GetString2(335712)))
                    End If
                    If dtCredits.Rows.Contains(itemName) Then
                        existingCredit = dtCredits.Rows.Find(itemName)
                        If existingCredit(GetString2(335716)) <> AppState.PlaceholderText And dtDetailRows.Rows(j)(GetString2(335720)) <> AppState.PlaceholderText Then
                            existingCredit(GetString2(335724)) = Val(existingCredit(GetString2(335728))) + Convert.ToDouble(dtDetailRows.Rows(j)(GetString2(335732)))
                        ElseIf existingCredit(GetString2(335736)) = AppState.PlaceholderText And dtDetailRows.Rows(j)(GetString2(335740)) <> AppState.PlaceholderText Then
                            existingCredit(GetString2(335744)) = Convert.ToDouble(dtDetailRows.Rows(j)(GetString2(335748)))
                        End If
                        dtCredits.AcceptChanges()
                    Else
                        newCredit = dtCredits.NewRow()
                        newCredit(GetString2(335752)) = dtDetailRows.Rows(j)(GetString2(335756))
                        newCredit(GetString2(335760)) = dtDetailRows.Rows(j)(GetString2(335764))
                        dtCredits.Rows.Add(newCredit)
                    End If
                ElseIf dtDetailRows.Rows(j)(GetString2(335768)) = GetString2(335772) And Not Val(dtDetailRows.Rows(j)(GetString2(335776))) = 0 AndAlso Not dtAdjustments.Rows.Contains(itemName) Then
                    If dtDetailRows.Rows(j)(GetString2(335780)) <> AppState.PlaceholderText Then
                        adjustmentsApplied = adjustmentsApplied + Convert.ToDouble(dtDetailRows.Rows(j)(GetString2(335784)))
                    End If
                    newAdjustment = dtAdjustments.NewRow()
                    newAdjustment(GetString2(335788)) = dtDetailRows.Rows(j)(GetString2(335792))
                    newAdjustment(GetString2(335796)) = dtDetailRows.Rows(j)(GetString2(335800))
                    dtAdjustments.Rows.Add(newAdjustment)
                End If
            Next
        End If

        ' Makes sure an AppState.ExportFileName row exists at index 0. If there were no charges,
        ' summed mode gives it a fixed text and details mode gives it the placeholder; otherwise
        ' it gets another fixed text.
        If Not dtCharges.Rows.Contains(AppState.ExportFileName) Then
            totalRow = dtCharges.NewRow()
            totalRow(GetString2(335804)) = AppState.ExportFileName
            If dtCharges.Rows.Count = 0 And Not detailsVisible Then
                totalRow(GetString2(335808)) = GetString2(335812)
            ElseIf detailsVisible And dtCharges.Rows.Count = 0 Then
                totalRow(GetString2(335816)) = AppState.PlaceholderText
            Else
                totalRow(GetString2(335820)) = GetString2(335824)
            End If
            dtCharges.Rows.InsertAt(totalRow, 0)
        End If
    End Sub

    ''' <summary>
    ''' Appends one dtSource line per charge and remembers where the last numeric line went, so a
    ''' rounding difference against pricedTotal can be corrected on that line.
    ''' </summary>
    Private Sub AddChargeLines(ByVal dtLines As DataTable, ByVal detailsVisible As Boolean)
        Dim chargeSum As Double = 0
        Dim row As DataRow
        Dim lastIndex As Integer = -1
        Dim i As Integer
        Try
            For i = 0 To dtLines.Rows.Count - 1
                row = dtSource.NewRow()
                row(GetString2(335828)) = dtLines.Rows(i)(GetString2(335832))
                ' The third branch adds a label-only line just for index 0, which GroupDetailRows
                ' always fills with the AppState.ExportFileName row.
                If dtLines.Rows(i)(GetString2(335836)) <> GetString2(335840) And dtLines.Rows(i)(GetString2(335844)) <> AppState.PlaceholderText Then
                    chargeSum += Val(Format(Val(dtLines.Rows(i)(GetString2(335848))), AppState.AmountFormat))
                    lastIndex = dtSource.Rows.Count
                    row(GetString2(335852)) = Format(Val(dtLines.Rows(i)(GetString2(335856))), AppState.AmountFormat)
                    dtSource.Rows.Add(row)
                ElseIf dtLines.Rows(i)(GetString2(335860)) = AppState.PlaceholderText Then
                    row(GetString2(335864)) = dtLines.Rows(i)(GetString2(335868))
                    dtSource.Rows.Add(row)
                ElseIf i = 0 Then
                    dtSource.Rows.Add(row)
                End If
            Next
            pricedTotal = Val(Format(pricedTotal, AppState.AmountFormat))
            ' Example: pricedTotal 100.00 with lines of 33.34, 33.33 and 33.34 (100.01) changes
            ' the last line to 33.33, so the lines add up to the total.
            If pricedTotal <> chargeSum And lastIndex <> -1 And lastIndex <= dtSource.Rows.Count Then
                row = dtSource.Rows(lastIndex)
                row(GetString2(335872)) = Format(Val(row(GetString2(335876))) - (chargeSum - pricedTotal), AppState.AmountFormat)
                dtSource.AcceptChanges()
            End If
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(335880), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as AddChargeLines but has no rounding correction. The CodeKey
    ''' heading that getLowerFrame puts at index 0 with an empty amount comes out as a label-only
    ''' line.
    ''' </summary>
    Private Sub AddAdjustmentLines(ByVal dtLines As DataTable, ByVal detailsVisible As Boolean)
        Dim row As DataRow
        Dim i As Integer
        Try
            For i = 0 To dtLines.Rows.Count - 1
                row = dtSource.NewRow()
                row(GetString2(335884)) = dtLines.Rows(i)(GetString2(335888))
                If dtLines.Rows(i)(GetString2(335892)) <> AppState.PlaceholderText And dtLines.Rows(i)(GetString2(335896)) <> GetString2(335900) And dtLines.Rows(i)(GetString2(335904)) <> "" Then
                    row(GetString2(335908)) = Format(Val(dtLines.Rows(i)(GetString2(335912))), AppState.AmountFormat)
                    dtSource.Rows.Add(row)
                ElseIf dtLines.Rows(i)(GetString2(335916)) = AppState.PlaceholderText Then
                    row(GetString2(335920)) = dtLines.Rows(i)(GetString2(335924))
                    dtSource.Rows.Add(row)
                ElseIf i = 0 Then
                    dtSource.Rows.Add(row)
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(335928), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Numeric credits are printed only when detailsVisible is False. In details mode the heading
    ''' at index 0 keeps only its label. There is no Try here, so errors go to getLowerFrame.
    ''' </summary>
    Private Sub AddCreditLines(ByVal dtLines As DataTable, ByVal detailsVisible As Boolean)
        For i As Integer = 0 To dtLines.Rows.Count - 1
            Dim row As DataRow
            row = dtSource.NewRow()
            row(GetString2(335932)) = dtLines.Rows(i)(GetString2(335936))
            If dtLines.Rows(i)(GetString2(335940)) <> AppState.PlaceholderText And dtLines.Rows(i)(GetString2(335944)) <> GetString2(335948) And Not detailsVisible Then
                row(GetString2(335952)) = Format(Val(dtLines.Rows(i)(GetString2(335956))), AppState.AmountFormat)
                dtSource.Rows.Add(row)
            ElseIf dtLines.Rows(i)(GetString2(335960)) = AppState.PlaceholderText Then
                row(GetString2(335964)) = dtLines.Rows(i)(GetString2(335968))
                dtSource.Rows.Add(row)
            ElseIf i = 0 Then
                dtSource.Rows.Add(row)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the rentals for the selected id, optionally limited to dates before
    ''' AppState.ReferenceDate, and turns each into one or more rows of dtRentals tagged with a
    ''' group index. A nested item query uses filterText. Each rental read increases rentalIndex by
    ''' one, and the amounts are added to rentalTotal.
    ''' </summary>
    Private Sub insertInventory(ByVal filterText As String, ByRef dtRentals As DataTable, ByRef rentalIndex As Integer)
        Dim rentalCommand As SqlCommand
        Dim rentalReader, itemReader As SqlDataReader
        Dim query As String = ""
        rentalReader = Nothing
        itemReader = Nothing
        Try
            Dim isActiveRental As Boolean
            Dim groupIndex As Integer
            Dim newRow, singleRow, serviceRow, unpricedRow As DataRow
            Dim itemGroupIndex As Integer
            Dim itemRow, emptyRow As DataRow

            If _customerId > 0 Then
                query = GetString2(335972) & _customerId & GetString2(335976)
            ElseIf _projectId > 0 Then
                query = GetString2(335980) & _projectId & GetString2(335984)
            ElseIf _ticketID > 0 Then
                query = GetString2(335988) & _ticketID & GetString2(335992)
            End If

            If AppState.CodeFlags = 1 Then query &= GetString2(335996)

            query &= GetString2(336000)

            rentalCommand = New SqlCommand()
            With rentalCommand
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = query

                If AppState.CodeFlags = 1 Then .Parameters.AddWithValue(GetString2(336004), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))

                rentalReader = .ExecuteReader()
            End With

            If rentalReader.HasRows Then
                rentalReader.Read()

                Do
                    isActiveRental = False
                    ' A null flag counts as active.
                    If IsDBNull(rentalReader(GetString2(336008))) Then
                        isActiveRental = True
                    Else
                        isActiveRental = CBool(rentalReader(GetString2(336012)))
                    End If

                    ' The branches are tested in order. An active rental whose first flag is False
                    ' is split into item lines. Otherwise, a True first flag gives one combined
                    ' line. Otherwise, the second flag chooses a single placeholder line (True) or
                    ' placeholder item lines (False).
                    If isActiveRental And rentalReader(GetString2(336016)) = False Then
                        query = GetString2(336020) & filterText & GetString2(336024)
                        AppState.CurrentCommand = New SqlCommand()
                        With AppState.CurrentCommand
                            .Parameters.Clear()
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .CommandText = query
                            .Parameters.AddWithValue(GetString2(336028), DateFormatting.FormatDate(CStr(rentalReader(GetString2(336032))), False, True, True))
                            itemReader = .ExecuteReader()
                        End With

                        If itemReader.HasRows Then
                            ' The header line and its item lines share one group index, so
                            ' AddRentalLines can print them together.
                            groupIndex = rentalIndex
                            newRow = dtRentals.NewRow()
                            newRow(GetString2(336036)) = ""
                            newRow(GetString2(336040)) = ""
                            newRow(GetString2(336044)) = Format(rentalReader(GetString2(336048)), AppState.ReportDateFormat) & GetString2(336052) & rentalReader(GetString2(336056))
                            newRow(GetString2(336060)) = rentalReader(GetString2(336064))
                            newRow(GetString2(336068)) = groupIndex
                            rentalTotal = rentalTotal + rentalReader(GetString2(336072))
                            dtRentals.Rows.Add(newRow)

                            Do While itemReader.Read()
                                newRow = dtRentals.NewRow()
                                newRow(GetString2(336076)) = GetString2(336080) & itemReader(GetString2(336084))
                                newRow(GetString2(336088)) = itemReader(GetString2(336092))
                                newRow(GetString2(336096)) = Format(rentalReader(GetString2(336100)), AppState.ReportDateFormat) & GetString2(336104) & rentalReader(GetString2(336108))
                                ' An item's amount is the rental amount times the item percentage
                                ' just copied into the row, divided by 100. Example: 80 × 25 / 100
                                ' = 20. rentalTotal gets the rental amount once more per item, and
                                ' AddRentalLines only tests whether it is above 0.
                                newRow(GetString2(336112)) = Convert.ToDouble(Convert.ToDouble(rentalReader(GetString2(336116))) * Convert.ToDouble(newRow(GetString2(336120)))) / 100
                                newRow(GetString2(336124)) = groupIndex
                                rentalTotal = rentalTotal + rentalReader(GetString2(336128))
                                dtRentals.Rows.Add(newRow)
                            Loop
                        Else
                            ' A rental without items becomes one line whose first column is
                            ' AppState.ImportFileName.
                            singleRow = dtRentals.NewRow()
                            singleRow(GetString2(336132)) = AppState.ImportFileName
                            singleRow(GetString2(336136)) = rentalReader(GetString2(336140))
                            singleRow(GetString2(336144)) = Format(rentalReader(GetString2(336148)), AppState.ReportDateFormat) & GetString2(336152) & rentalReader(GetString2(336156))
                            singleRow(GetString2(336160)) = rentalReader(GetString2(336164))
                            singleRow(GetString2(336168)) = rentalIndex
                            rentalTotal = rentalTotal + rentalReader(GetString2(336172))
                            dtRentals.Rows.Add(singleRow)
                        End If
                        itemReader.Close()
                        rentalIndex += 1
                    ElseIf rentalReader(GetString2(336176)) = True Then
                        serviceRow = dtRentals.NewRow()
                        serviceRow(GetString2(336180)) = ""
                        serviceRow(GetString2(336184)) = GetString2(336188)
                        ' The combined line joins date, amount and several descriptive fields. The
                        ' last field is added only when it is not empty.
                        serviceRow(GetString2(336192)) = Format(rentalReader(GetString2(336196)), AppState.ReportDateFormat) & GetString2(336200) & rentalReader(GetString2(336204)) & GetString2(336208) & Format(rentalReader(GetString2(336212)), AppState.AmountFormat) & GetString2(336216) & rentalReader(GetString2(336220)) & GetString2(336224) & rentalReader(GetString2(336228)) & IIf(rentalReader(GetString2(336232)) = "", "", GetString2(336236) & rentalReader(GetString2(336240)))
                        serviceRow(GetString2(336244)) = rentalReader(GetString2(336248))
                        serviceRow(GetString2(336252)) = rentalIndex
                        dtRentals.Rows.Add(serviceRow)
                        rentalTotal = rentalTotal + rentalReader(GetString2(336256))
                        rentalIndex += 1
                    ElseIf rentalReader(GetString2(336260)) = False And rentalReader(GetString2(336264)) = True Then
                        unpricedRow = dtRentals.NewRow()
                        unpricedRow(GetString2(336268)) = ""
                        unpricedRow(GetString2(336272)) = ""
                        unpricedRow(GetString2(336276)) = Format(rentalReader(GetString2(336280)), AppState.ReportDateFormat) & GetString2(336284) & rentalReader(GetString2(336288))
                        unpricedRow(GetString2(336292)) = AppState.PlaceholderText
                        unpricedRow(GetString2(336296)) = rentalIndex
                        dtRentals.Rows.Add(unpricedRow)
                        ' Marks that at least one rental has no price. AddRentalLines then leaves
                        ' out its placeholder closing line.
                        hasUnpricedRental = True
                        rentalIndex += 1
                    ElseIf rentalReader(GetString2(336300)) = False And rentalReader(GetString2(336304)) = False Then
                        query = GetString2(336308) & filterText & GetString2(336312)
                        AppState.CurrentCommand = New SqlCommand()
                        With AppState.CurrentCommand
                            .Parameters.Clear()
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .CommandText = query
                            .Parameters.AddWithValue(GetString2(336316), DateFormatting.FormatDate(CStr(rentalReader(GetString2(336320))), False, True, True))
                            itemReader = .ExecuteReader()
                        End With

                        If itemReader.HasRows Then
                            itemGroupIndex = rentalIndex
                            itemRow = dtRentals.NewRow()
                            itemRow(GetString2(336324)) = ""
                            itemRow(GetString2(336328)) = ""
                            itemRow(GetString2(336332)) = Format(rentalReader(GetString2(336336)), AppState.ReportDateFormat) & GetString2(336340) & rentalReader(GetString2(336344))
                            itemRow(GetString2(336348)) = AppState.PlaceholderText
                            itemRow(GetString2(336352)) = itemGroupIndex
                            dtRentals.Rows.Add(itemRow)

                            Do While itemReader.Read()
                                itemRow = dtRentals.NewRow()
                                itemRow(GetString2(336356)) = GetString2(336360) & itemReader(GetString2(336364))
                                itemRow(GetString2(336368)) = itemReader(GetString2(336372))
                                itemRow(GetString2(336376)) = GetString2(336380) & itemReader(GetString2(336384))
                                itemRow(GetString2(336388)) = AppState.PlaceholderText
                                itemRow(GetString2(336392)) = itemGroupIndex
                                dtRentals.Rows.Add(itemRow)
                            Loop
                        Else
                            emptyRow = dtRentals.NewRow()
                            emptyRow(GetString2(336396)) = ""
                            emptyRow(GetString2(336400)) = ""
                            emptyRow(GetString2(336404)) = Format(rentalReader(GetString2(336408)), AppState.ReportDateFormat) & GetString2(336412) & rentalReader(GetString2(336416))
                            emptyRow(GetString2(336420)) = AppState.PlaceholderText
                            emptyRow(GetString2(336424)) = rentalIndex
                            dtRentals.Rows.Add(emptyRow)
                        End If
                        itemReader.Close()
                        rentalIndex += 1
                    End If
                Loop While rentalReader.Read()
            End If

            rentalReader.Close()
        Catch ex As SqlException
            If Not IsNothing(itemReader) Then itemReader.Close()
            If Not IsNothing(rentalReader) Then rentalReader.Close()
            AppState.HandleError(errorPrefix & GetString2(336428), ex.Message, query)
        Catch ex As Exception
            If Not IsNothing(itemReader) Then itemReader.Close()
            If Not IsNothing(rentalReader) Then rentalReader.Close()
            AppState.HandleError(errorPrefix & GetString2(336432), ex.Message, "")
        Finally
            If Not IsNothing(itemReader) Then
                itemReader.Close()
                AppState.CurrentCommand.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Prints the rentals group by group. For each group index it scans all of dtRentals, so the
    ''' work grows with groups times rows.
    ''' </summary>
    Private Sub AddRentalLines(ByVal dtRentals As DataTable, ByVal groupCount As Integer)
        Dim hasRentals As Boolean = False
        Dim row As DataRow
        Dim isFirst As Boolean
        Dim i, j As Integer
        Try
            For i = 0 To groupCount - 1
                isFirst = True
                For j = 0 To dtRentals.Rows.Count - 1
                    If dtRentals.Rows(j)(GetString2(336436)) = i Then
                        hasRentals = True
                        ' Placeholder rows are copied with their description and marker.
                        If dtRentals.Rows(j)(GetString2(336440)) = AppState.PlaceholderText Then
                            row = dtSource.NewRow()
                            row(GetString2(336444)) = dtRentals.Rows(j)(GetString2(336448))
                            row(GetString2(336452)) = dtRentals.Rows(j)(GetString2(336456))
                            dtSource.Rows.Add(row)
                        ElseIf isFirst Then
                            row = dtSource.NewRow()
                            row(GetString2(336460)) = dtRentals.Rows(j)(GetString2(336464))
                            row(GetString2(336468)) = Format(Val(dtRentals.Rows(j)(GetString2(336472))), AppState.AmountFormat)
                            isFirst = False
                            dtSource.Rows.Add(row)
                            If Val(dtRentals.Rows(j)(GetString2(336476))) <> CDbl(GetString2(336480)) Then
                                row = dtSource.NewRow()
                                row(GetString2(336484)) = dtRentals.Rows(j)(GetString2(336488))
                                row(GetString2(336492)) = Format(Val(dtRentals.Rows(j)(GetString2(336496))), AppState.AmountFormat)
                                dtSource.Rows.Add(row)
                            End If
                        ElseIf Val(dtRentals.Rows(j)(GetString2(336500))) <> CDbl(GetString2(336504)) Then
                            row = dtSource.NewRow()
                            row(GetString2(336508)) = dtRentals.Rows(j)(GetString2(336512))
                            row(GetString2(336516)) = Format(Val(dtRentals.Rows(j)(GetString2(336520))), AppState.AmountFormat)
                            dtSource.Rows.Add(row)
                        End If
                    End If
                Next
            Next
            ' rentalTotal above 0 leaves without a closing line. Otherwise the placeholder closing
            ' line is added only when rentals were printed and none was unpriced.
            row = dtSource.NewRow()
            row(GetString2(336524)) = AppState.ImportFileName
            If rentalTotal > 0 Then Exit Sub
            If hasRentals And Not hasUnpricedRental Then
                row(GetString2(336528)) = AppState.PlaceholderText
                dtSource.Rows.Add(row)
            End If
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(336532), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends a row carrying only a fixed label. getLowerFrame places these rows between sections
    ''' of dtSource.
    ''' </summary>
    Private Sub AddTotal()
        Dim dr As DataRow = dtSource.NewRow()
        dr(GetString2(336536)) = GetString2(336540)
        dtSource.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Builds a two-part query for the selected id. Each part gets the date filter when CodeFlags
    ''' is 1 and extra clauses when AppState.IncludeAllItems is off. The method list is then loaded
    ''' separately. Both tables are returned ByRef.
    ''' </summary>
    Private Sub LoadPayments(ByRef dtPayments As DataTable, ByRef dtPaymentMethods As DataTable)
        Dim dateFilter As String = ""
        Dim query As String = ""
        Dim keyColumns() As DataColumn
        Try
            dtPayments = New DataTable()
            If AppState.CodeFlags = 1 Then
                dateFilter = GetString2(336544) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & GetString2(336548)
            Else
                dateFilter = ""
            End If

            If _customerId > 0 Then
                query = GetString2(336552) & _customerId & GetString2(336556) & 4 & GetString2(336560) & dateFilter
                If Not AppState.IncludeAllItems Then query &= GetString2(336564)
                query = query & GetString2(336568) & _customerId & GetString2(336572) & dateFilter
                If Not AppState.IncludeAllItems Then query &= GetString2(336576)
                query &= GetString2(336580)
            ElseIf _projectId > 0 Then
                query = GetString2(336584) & _projectId & GetString2(336588) & 4 & GetString2(336592) & dateFilter
                If Not AppState.IncludeAllItems Then query &= GetString2(336596)
                query = query & GetString2(336600) & _projectId & GetString2(336604) & dateFilter & GetString2(336608)
                If Not AppState.IncludeAllItems Then query &= GetString2(336612)
            ElseIf _ticketID > 0 Then
                query = GetString2(336616) & 4 & GetString2(336620) & _ticketID & GetString2(336624)
                If Not AppState.IncludeAllItems Then query &= GetString2(336628)
                query = query & GetString2(336632) & _ticketID & GetString2(336636) & dateFilter & GetString2(336640)
                If Not AppState.IncludeAllItems Then query &= GetString2(336644)
            End If

            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtPayments)
            AppState.SqlAdapter.Dispose()

            dtPaymentMethods = New DataTable()
            query = GetString2(336648)
            AppState.SqlAdapter = New SqlDataAdapter(query, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtPaymentMethods)
            AppState.SqlAdapter.Dispose()

            ' The single-column key lets AddPayments find each payment's method row with
            ' Rows.Find.
            keyColumns = New DataColumn(0) {}
            keyColumns(0) = dtPaymentMethods.Columns(GetString2(336652))
            dtPaymentMethods.PrimaryKey = keyColumns
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(336656), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends one dtSource line per payment. Card details come from the gateway, and card payments
    ''' get a second line just after. paidCount, unpaidCount and unappliedPayments go back to
    ''' getLowerFrame, where they choose between a number, the placeholder or zero.
    ''' </summary>
    Private Sub AddPayments(ByVal dtPayments As DataTable, ByVal dtPaymentMethods As DataTable, ByRef paidCount As Integer, ByRef unappliedPayments As Double, ByRef unpaidCount As Integer)
        Dim isCardPayment As Boolean
        Dim row, reversalRow As DataRow
        Dim paymentId, transactionId As Integer
        Dim paymentGateway As New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayPath, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
        Dim paymentInfo As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Try
            Dim cardText As String
            Dim methodText As String
            Dim methodRow As DataRow
            For i As Integer = 0 To dtPayments.Rows.Count - 1
                row = dtSource.NewRow()
                cardText = ""
                paymentId = CInt(dtPayments.Rows(i)(GetString2(336660)))
                transactionId = CInt(dtPayments.Rows(i)(GetString2(336664)))
                isCardPayment = CBool(dtPayments.Rows(i)(GetString2(336668)))

                If paymentId > 0 Then
                    ' Card text is built only when the gateway reports ErrorCode 0. Each part is
                    ' added only when it is not empty, and the card number goes through
                    ' SalesHelpers.MaskText first.
                    paymentInfo = paymentGateway.GetPaymentID(paymentId, transactionId)
                    If paymentInfo.ErrorCode = 0 Then
                        If paymentInfo.CardNumber <> "" Then
                            cardText = GetString2(336672) & SalesHelpers.MaskText(paymentInfo.CardNumber, True, False)
                        End If
                        If paymentInfo.ExpMonth <> "" And paymentInfo.ExpYear <> "" Then
                            cardText = cardText & GetString2(336676) & paymentInfo.ExpMonth & GetString2(336680) & paymentInfo.ExpYear
                        End If
                        If paymentInfo.AuthenticationCode <> "" Then
                            cardText = cardText & GetString2(336684) & paymentInfo.AuthenticationCode & GetString2(336688)
                        End If
                    End If
                End If

                methodText = dtPayments.Rows(i)(GetString2(336692)).ToString()
                ' A method code missing from dtPaymentMethods makes Find return Nothing and the
                ' indexer throw. The Catch then ends the loop, so the deposit text is not set,
                ' while lines already added stay.
                If methodText <> "" And Not IsNothing(methodText) Then
                    methodRow = dtPaymentMethods.Rows.Find(dtPayments.Rows(i)(GetString2(336696)).ToString())
                    row(GetString2(336700)) = Format(dtPayments.Rows(i)(GetString2(336704)), AppState.ReportDateFormat) & GetString2(336708) & dtPayments.Rows(i)(GetString2(336712)) & GetString2(336716) & GetString2(336720) & methodRow(GetString2(336724))
                    methodRow = Nothing
                Else
                    row(GetString2(336728)) = Format(dtPayments.Rows(i)(GetString2(336732)), AppState.ReportDateFormat) & GetString2(336736) & dtPayments.Rows(i)(GetString2(336740))
                End If

                ' Payments flagged 1 get a prefix on their description. Non-card ones among them
                ' add to depositTotal.
                If Val(dtPayments.Rows(i)(GetString2(336744))) = 1 Then
                    row(GetString2(336748)) = GetString2(336752) & row(GetString2(336756))
                    If Not isCardPayment Then
                        depositTotal = depositTotal + Convert.ToDouble(dtPayments.Rows(i)(GetString2(336760)))
                    End If
                End If

                If cardText <> "" Then
                    row(GetString2(336764)) = row(GetString2(336768)) & cardText
                End If

                ' Applied payments print their amount and count as paid. Unapplied ones print the
                ' placeholder, count as unpaid, and add to unappliedPayments unless they are
                ' flagged 1 or are card payments.
                If dtPayments.Rows(i)(GetString2(336772)) = True Then
                    row(GetString2(336776)) = Format(CDbl(dtPayments.Rows(i)(GetString2(336780))), AppState.AmountFormat)
                    paidCount += 1
                Else
                    If Not Val(dtPayments.Rows(i)(GetString2(336784))) = 1 And Not isCardPayment Then
                        unappliedPayments = unappliedPayments + CDbl(dtPayments.Rows(i)(GetString2(336788)))
                    End If
                    unpaidCount += 1
                    row(GetString2(336792)) = AppState.PlaceholderText
                End If
                row(GetString2(336796)) = dtPayments.Rows(i)(GetString2(336800))

                ' A card payment gets a second line. Example: an applied 75.00 payment is followed
                ' by a line of -75.00; an unapplied one copies the placeholder.
                If isCardPayment Then
                    reversalRow = dtSource.NewRow()
                    reversalRow(GetString2(336804)) = Format(dtPayments.Rows(i)(GetString2(336808)), AppState.DateFormat) & GetString2(336812) & dtPayments.Rows(i)(GetString2(336816)) & cardText
                    If dtPayments.Rows(i)(GetString2(336820)) = True Then
                        reversalRow(GetString2(336824)) = Format(-1 * Val(row(GetString2(336828))), AppState.AmountFormat)
                    Else
                        reversalRow(GetString2(336832)) = row(GetString2(336836))
                    End If
                    reversalRow(GetString2(336840)) = row(GetString2(336844))
                Else
                    reversalRow = Nothing
                End If

                dtSource.Rows.Add(row)
                If Not IsNothing(reversalRow) Then
                    dtSource.Rows.Add(reversalRow)
                End If
                reversalRow = Nothing
            Next
            frI.FindTextObject(GetString2(336848), reportDocument1).Text = Format(depositTotal, AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(336852), ex.Message, "")
        Finally
            paymentGateway = Nothing
            paymentInfo = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Expands one charge row into day rows of dtTarget. For each day from the row's start to its
    ''' end it runs the query with that day as a parameter. Each reader row either joins an existing
    ''' dtTarget row found by the four-part key or starts a new one. A day that returns nothing gets
    ''' a default row carrying the row's own price and a per-day share.
    ''' </summary>
    Private Sub AddDailyDetails(ByRef dtTarget As DataTable, ByVal dtRows As DataTable, ByVal rowIndex As Integer, ByVal price As Double, ByVal isPriced As Boolean, ByVal query As String)
        Dim reader As SqlDataReader
        Dim detailCommand As SqlCommand = Nothing
        reader = Nothing
        Dim currentDay As Date
        currentDay = Nothing
        Dim lastDay As Date
        lastDay = Nothing
        Dim dayCount As Integer
        Dim keyValues(3) As Object
        dayCount = 0
        Try
            Dim detailRow, emptyRow As DataRow
            currentDay = CDate(dtRows.Rows(rowIndex)(GetString2(336856)))
            lastDay = CDate(dtRows.Rows(rowIndex)(GetString2(336860)))
            ' Days are counted inclusively. Example: from the 1st to the 3rd, DateDiff gives 2, so
            ' dayCount is 3.
            dayCount = CInt(DateDiff(DateInterval.Day, CDate(dtRows.Rows(rowIndex)(GetString2(336864))), CDate(dtRows.Rows(rowIndex)(GetString2(336868)))) + 1)

            While currentDay <= lastDay
                detailCommand = New SqlCommand()
                With AppState.CurrentCommand
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = query
                    .Parameters.AddWithValue(GetString2(336872), DateFormatting.FormatDate(CStr(currentDay), False, True, True))
                    reader = .ExecuteReader()
                End With

                If reader.HasRows Then
                    While reader.Read()
                        ' A reader row is used when its flag is not True and its limit is 0 or not
                        ' yet passed. The day number counts from the start of the first dtRows
                        ' row. Example: limit 2 and a start on the 1st: the 3rd is day 3 and is
                        ' skipped.
                        If reader(GetString2(336876)) <> True And (reader(GetString2(336880)) = 0 Or DateDiff(DateInterval.Day, CDate(dtRows.Rows(0)(GetString2(336884))), currentDay) + 1 <= reader(GetString2(336888))) Then
                            If reader(GetString2(336892)) = 1 And dtRows.Rows(rowIndex)(GetString2(336896)) <= 0 Then
                                Continue While
                            End If

                            ' The four values follow the column order of the primary key set on
                            ' dtDetails in CreateTables. They are strings, because all those
                            ' columns hold text.
                            keyValues(0) = CDate(dtRows.Rows(rowIndex)(GetString2(336900))).Date.ToShortDateString()
                            keyValues(1) = GetString2(336904) & reader(GetString2(336908))
                            If isPriced Then
                                keyValues(2) = Format(Val(reader(GetString2(336912))), AppState.AmountFormat)
                            Else
                                keyValues(2) = AppState.PlaceholderText
                            End If
                            keyValues(3) = reader(GetString2(336916))

                            detailRow = dtTarget.Rows.Find(keyValues)
                            If detailRow IsNot Nothing Then
                                If Not isPriced Then
                                    detailRow(GetString2(336920)) = AppState.PlaceholderText
                                Else
                                    ' Adds this day's share: the row amount divided by dayCount,
                                    ' times the reader's percentage, divided by 100. Example: 300
                                    ' over 3 days at 10 adds 10.00 each day.
                                    detailRow(GetString2(336924)) = Format(Val(detailRow(GetString2(336928))) + Val(Val(Val(dtRows.Rows(rowIndex)(GetString2(336932))) / dayCount) * Val(reader(GetString2(336936))) / 100), AppState.AmountFormat)
                                End If
                                dtTarget.AcceptChanges()
                            Else
                                detailRow = dtTarget.NewRow()
                                detailRow(GetString2(336940)) = CDate(dtRows.Rows(rowIndex)(GetString2(336944))).Date.ToShortDateString()
                                detailRow(GetString2(336948)) = CDate(dtRows.Rows(rowIndex)(GetString2(336952))).Date.ToShortDateString()
                                detailRow(GetString2(336956)) = dtRows.Rows(rowIndex)(GetString2(336960))
                                detailRow(GetString2(336964)) = dtRows.Rows(rowIndex)(GetString2(336968))
                                detailRow(GetString2(336972)) = dtRows.Rows(rowIndex)(GetString2(336976))
                                detailRow(GetString2(336980)) = GetString2(336984) & reader(GetString2(336988))
                                If isPriced Then
                                    detailRow(GetString2(336992)) = Format(Val(reader(GetString2(336996))), AppState.AmountFormat)
                                    ' A new priced row gets its first share from the same formula,
                                    ' using the cells just copied.
                                    detailRow(GetString2(337000)) = Format(Val(Val(detailRow(GetString2(337004))) * Val(detailRow(GetString2(337008)) / dayCount) / 100), AppState.AmountFormat)
                                ElseIf Not isPriced Then
                                    detailRow(GetString2(337012)) = AppState.PlaceholderText
                                    detailRow(GetString2(337016)) = AppState.PlaceholderText
                                End If
                                detailRow(GetString2(337020)) = reader(GetString2(337024))
                                dtTarget.Rows.Add(detailRow)
                            End If
                        End If
                    End While
                ElseIf dtRows.Rows(rowIndex)(GetString2(337028)) <> GetString2(337032) And dtRows.Rows(rowIndex)(GetString2(337036)) <> GetString2(337040) Then
                    emptyRow = dtTarget.NewRow()
                    emptyRow(GetString2(337044)) = currentDay
                    emptyRow(GetString2(337048)) = Format(price, AppState.AmountFormat)
                    emptyRow(GetString2(337052)) = dtRows.Rows(rowIndex)(GetString2(337056))
                    emptyRow(GetString2(337060)) = dtRows.Rows(rowIndex)(GetString2(337064))
                    emptyRow(GetString2(337068)) = AppState.ExportFileName
                    If isPriced Then
                        emptyRow(GetString2(337072)) = Format(dtRows.Rows(rowIndex)(GetString2(337076)) / dayCount, AppState.AmountFormat)
                        If AppState.IsCodeExpanded Then
                            ' With AppState.IsCodeExpanded, this writes back into dtRows: the
                            ' column is reduced by two other columns before the per-day share is
                            ' taken.
                            dtRows.Rows(rowIndex)(GetString2(337080)) = dtRows.Rows(rowIndex)(GetString2(337084)) - dtRows.Rows(rowIndex)(GetString2(337088)) - dtRows.Rows(rowIndex)(GetString2(337092))
                        End If
                        emptyRow(GetString2(337096)) = Format(dtRows.Rows(rowIndex)(GetString2(337100)) / dayCount, AppState.AmountFormat)
                    Else
                        emptyRow(GetString2(337104)) = AppState.PlaceholderText
                        emptyRow(GetString2(337108)) = AppState.PlaceholderText
                    End If
                    emptyRow(GetString2(337112)) = GetString2(337116)
                    dtTarget.Rows.Add(emptyRow)
                End If
                ' Goes to the next day and closes this day's reader, so the next ExecuteReader can
                ' use the connection.
                currentDay = currentDay.Date.AddDays(1)
                reader.Close()
            End While
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(337120), ex.Message, "")
        Finally
            If Not IsNothing(reader) Then
                reader.Close()
                detailCommand.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Creates the working tables. DataColumnCollection.Add with only a name creates String
    ''' columns, so every amount is stored as text and read back through Val or CDbl.
    ''' </summary>
    Private Sub CreateTables()
        dtSource = New DataTable()
        Dim keyColumns(), detailKey() As DataColumn
        With dtSource.Columns
            .Add(GetString2(337124))
            .Add(GetString2(337128))
            .Add(GetString2(337132))
            .Add(GetString2(337136))
            .Add(GetString2(337140))
        End With

        dtDetails = New DataTable()
        With dtDetails.Columns
            .Add(GetString2(337144))
            .Add(GetString2(337148))
            .Add(GetString2(337152))
            .Add(GetString2(337156))
            .Add(GetString2(337160))
            .Add(GetString2(337164))
            .Add(GetString2(337168))
            .Add(GetString2(337172))
            .Add(GetString2(337176))
        End With

        ' dtDetails is keyed on four columns so AddDailyDetails can find a row with a four-value
        ' array.
        detailKey = New DataColumn(3) {}
        detailKey(0) = dtDetails.Columns(GetString2(337180))
        detailKey(1) = dtDetails.Columns(GetString2(337184))
        detailKey(2) = dtDetails.Columns(GetString2(337188))
        detailKey(3) = dtDetails.Columns(GetString2(337192))
        dtDetails.PrimaryKey = detailKey

        dtChargeLines = New DataTable()
        With dtChargeLines.Columns
            .Add(GetString2(337196))
            .Add(GetString2(337200))
        End With

        dtCreditLines = New DataTable()
        With dtCreditLines.Columns
            .Add(GetString2(337204))
            .Add(GetString2(337208))
        End With

        dtAdjustmentLines = New DataTable()
        With dtAdjustmentLines.Columns
            .Add(GetString2(337212))
            .Add(GetString2(337216))
        End With

        ' The charge, credit and adjustment tables each get a single-column key, which
        ' GroupDetailRows and getLowerFrame need for Contains and Find by item name. dtRentalLines
        ' has no key; its rows are matched by a group index scan.
        keyColumns = New DataColumn(0) {}
        keyColumns(0) = dtChargeLines.Columns(GetString2(337220))
        dtChargeLines.PrimaryKey = keyColumns
        keyColumns(0) = dtCreditLines.Columns(GetString2(337224))
        dtCreditLines.PrimaryKey = keyColumns
        keyColumns(0) = dtAdjustmentLines.Columns(GetString2(337228))
        dtAdjustmentLines.PrimaryKey = keyColumns

        dtRentalLines = New DataTable()
        With dtRentalLines.Columns
            .Add(GetString2(337232))
            .Add(GetString2(337236))
            .Add(GetString2(337240))
            .Add(GetString2(337244))
            .Add(GetString2(337248))
        End With
    End Sub

    ''' <summary>
    ''' Picks one text for the mode and then loads address lines with code 3 for customers and 4 for
    ''' projects and tickets.
    ''' </summary>
    Private Sub LoadAddresses()
        Try
            If _customerId > 0 Then
                frI.FindTextObject(GetString2(337252), reportDocument1).Text = AppState.ReportName
            ElseIf _projectId > 0 Then
                frI.FindTextObject(GetString2(337256), reportDocument1).Text = AppState.ReportType
            ElseIf _ticketID > 0 Then
                frI.FindTextObject(GetString2(337260), reportDocument1).Text = AppState.ReportType
            End If
            If _customerId > 0 Then
                frI.LoadAddressLines(reportDocument1, 3)
            Else
                frI.LoadAddressLines(reportDocument1, 4)
            End If
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(337264), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends the customer's credit rows to dtSource, using the AppState.ReferenceDate filter when
    ''' CodeFlags is 1.
    ''' </summary>
    Private Sub AddCustomerCredits()
        Dim adapter As SqlDataAdapter
        Dim row As DataRow
        Dim dtCredits As DataTable
        Dim dateFilter As String
        Dim query As String = ""
        dateFilter = ""
        row = Nothing
        adapter = Nothing
        dtCredits = Nothing
        Try
            If AppState.CodeFlags = 1 Then
                dateFilter = GetString2(337268) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & GetString2(337272)
            End If
            query = GetString2(337276) & AppState.AppName & GetString2(337280) & _customerId & GetString2(337284) & dateFilter & GetString2(337288)
            adapter = New SqlDataAdapter(query, AppState.DbConnection)
            dtCredits = New DataTable()
            adapter.Fill(dtCredits)
            adapter.Dispose()
            For i As Integer = 0 To dtCredits.Rows.Count - 1
                row = dtSource.NewRow()
                row(GetString2(337292)) = dtCredits.Rows(i)(GetString2(337296))
                ' The branches are tested in order. A first flag of False gives the placeholder.
                ' True and True give the amount, and True with False gives the amount negated, for
                ' example 50 becomes -50.00. Each row also gets a 0 in its last column.
                If dtCredits.Rows(i)(GetString2(337300)) = False And dtCredits.Rows(i)(GetString2(337304)) = True Then
                    row(GetString2(337308)) = AppState.PlaceholderText
                ElseIf dtCredits.Rows(i)(GetString2(337312)) = False Then
                    row(GetString2(337316)) = AppState.PlaceholderText
                ElseIf dtCredits.Rows(i)(GetString2(337320)) = True And dtCredits.Rows(i)(GetString2(337324)) = True Then
                    row(GetString2(337328)) = Format(CDbl(dtCredits.Rows(i)(GetString2(337332))), AppState.AmountFormat)
                ElseIf dtCredits.Rows(i)(GetString2(337336)) = True Then
                    row(GetString2(337340)) = Format(CDbl(dtCredits.Rows(i)(GetString2(337344))) * -1, AppState.AmountFormat)
                End If
                row(GetString2(337348)) = 0
                dtSource.Rows.Add(row)
            Next
        Catch ex As Exception
            ' Unlike the other handlers, this one passes the full exception text and the query to
            ' HandleError.
            AppState.HandleError(errorPrefix & GetString2(337352), ex.ToString(), query)
        Finally
            row = Nothing
            adapter = Nothing
            dtCredits = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs last in getLowerFrame and fills the fixed captions. Each one uses Localizer.Translate
    ''' with a numeric id and a string from the table, and two of them have a token replaced by
    ''' AppState.MessageTokenOne.
    ''' </summary>
    Private Sub SetLabels()
        Try
            frI.FindTextObject(GetString2(337356), reportDocument1).Text = Localizer.Translate(315, GetString2(337360))
            frI.FindTextObject(GetString2(337364), reportDocument1).Text = Localizer.Translate(375, GetString2(337368))
            frI.FindTextObject(GetString2(337372), reportDocument1).Text = Localizer.Translate(55, GetString2(337376))
            frI.FindTextObject(GetString2(337380), reportDocument1).Text = Localizer.Translate(2294, GetString2(337384))
            frI.FindTextObject(GetString2(337388), reportDocument1).Text = Localizer.Translate(2295, GetString2(337392))
            frI.FindTextObject(GetString2(337396), reportDocument1).Text = Localizer.Translate(2297, GetString2(337400))
            frI.FindTextObject(GetString2(337404), reportDocument1).Text = Localizer.Translate(60, GetString2(337408))
            frI.FindTextObject(GetString2(337412), reportDocument1).Text = Localizer.Translate(61, GetString2(337416))
            frI.FindTextObject(GetString2(337420), reportDocument1).Text = Localizer.Translate(2306, GetString2(337424)).Replace(GetString2(337428), AppState.MessageTokenOne)
            frI.FindTextObject(GetString2(337432), reportDocument1).Text = Localizer.Translate(899, GetString2(337436))
            frI.FindTextObject(GetString2(337440), reportDocument1).Text = Localizer.Translate(275, GetString2(337444))
            frI.FindTextObject(GetString2(337448), reportDocument1).Text = Localizer.Translate(33, GetString2(337452))
            frI.FindTextObject(GetString2(337456), reportDocument1).Text = Localizer.Translate(69, GetString2(337460))
            frI.FindTextObject(GetString2(337464), reportDocument1).Text = Localizer.Translate(31, GetString2(337468))
            frI.FindTextObject(GetString2(337472), reportDocument1).Text = Localizer.Translate(1759, GetString2(337476))
            frI.FindTextObject(GetString2(337480), reportDocument1).Text = Localizer.Translate(2318, GetString2(337484))
            frI.FindTextObject(GetString2(337488), reportDocument1).Text = Localizer.Translate(2319, GetString2(337492))
            frI.FindTextObject(GetString2(337496), reportDocument1).Text = Localizer.Translate(2320, GetString2(337500))
            frI.FindTextObject(GetString2(337504), reportDocument1).Text = Localizer.Translate(2321, GetString2(337508))
            frI.FindTextObject(GetString2(337512), reportDocument1).Text = Localizer.Translate(775, GetString2(337516)).Replace(GetString2(337520), AppState.MessageTokenOne)
            frI.FindTextObject(GetString2(337524), reportDocument1).Text = Localizer.Translate(2303, GetString2(337528))
            frI.FindTextObject(GetString2(337532), reportDocument1).Text = Localizer.Translate(2304, GetString2(337536))
            frI.FindTextObject(GetString2(337540), reportDocument1).Text = Localizer.Translate(5, GetString2(337544))
            If _customerId > 0 Then
                frI.FindTextObject(GetString2(337548), reportDocument1).Text = Localizer.Translate(62, GetString2(337552))
            ElseIf _projectId > 0 Then
                frI.FindTextObject(GetString2(337556), reportDocument1).Text = Localizer.Translate(2286, GetString2(337560))
            ElseIf _ticketID > 0 Then
                frI.FindTextObject(GetString2(337564), reportDocument1).Text = Localizer.Translate(2286, GetString2(337568))
            End If
        Catch ex As Exception
            AppState.HandleError(errorPrefix & GetString2(337572), ex.Message, "")
        End Try
    End Sub
End Class
