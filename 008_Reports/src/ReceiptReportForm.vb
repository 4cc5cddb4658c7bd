' Shows, prints or exports an archived receipt as a Crystal report for one sale, weighbridge or
' purchase ticket. A caller sets the ticket ids and mode flags through ShowReceipt, and its
' ShowDialog call runs the Load handler. That handler loads the report file, sets the address
' lines, the credit-card layout and the receipt-number combo, then runs btnShow_Click. Each run of
' btnShow_Click refills the Payments table from the database and the payment gateway, fills the
' report's text objects, and then exports a PDF, prints, or hosts the viewer. The methods share
' the report document, the dataset and the total fields, and pick a ticket in the order sale,
' bridge, purchase.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.ComponentModel
Imports ZALDETIAPaymentGateway
Imports System.Data.SqlClient

Public Class ReceiptReportForm
    ''' <summary>
    ''' Prefix for the location strings passed to AppState.HandleError; each handler appends its own
    ''' suffix, such as ".btnShow_Click".
    ''' </summary>
    Private errorSource As String = "frmChooseReceiptType"
    ''' <summary>
    ''' The three ticket ids come from ShowReceipt. Every method tests them in the order sale,
    ''' bridge, purchase, so a positive sale id wins over the others, and a zero or negative id is
    ''' skipped.
    ''' </summary>
    Private purchaseTicketId As Integer
    Private bridgeTicketId As Integer
    Private saleTicketId As Integer
    ''' <summary>
    ''' Holds vwArchivedReceiptDetails (header data, card number, logo) and Payments (one row per
    ''' printed tender line). btnShow_Click hands it to the report as its data source.
    ''' </summary>
    Private receiptData As AmountPaidDataSet
    Private crReport As ReportDocument
    ''' <summary>
    ''' Printed in lblQRCode. ShowReceipt blanks it when it matches AppState.DeviceLocation.
    ''' </summary>
    Private receiptNo As String
    ''' <summary>
    ''' Running sum of the counted amounts. SetTransactionDetails only adds to it, so btnShow_Click
    ''' zeroes it before each run; otherwise a second click would double it.
    ''' </summary>
    Private totalAmount As Double = 0
    ''' <summary>
    ''' Finds the named objects in the report so their text, position or suppression can be set.
    ''' </summary>
    Private reportHelper As ReportController
    ''' <summary>
    ''' When True and the run is not a reprint, btnShow_Click prints one copy directly and closes
    ''' instead of showing the viewer.
    ''' </summary>
    Private showPreviewFlag As Boolean = False
    ''' <summary>
    ''' When True, btnShow_Click exports the report to a PDF and closes, skipping both printing and
    ''' the viewer.
    ''' </summary>
    Private reprintFlag As Boolean
    ''' <summary>
    ''' allIncluded is set to False in SetTransactionDetails, and btnShow_Click resets it to True
    ''' along with totalAmount before each run.
    ''' </summary>
    Private allIncluded As Boolean = True
    ''' <summary>
    ''' Created with the form and added to Controls only when the report is shown on screen. It is
    ''' disposed in the FormClosed handler.
    ''' </summary>
    Private rptViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer

    ''' <summary>
    ''' Runs when ShowReceipt calls ShowDialog, so the ticket ids are already set. The order
    ''' matters: the report file must be loaded before any object in it is looked up, the archived
    ''' details must be filled before ConfigureReportLayout reads row 0, and the combo must be bound
    ''' before SetTransactionDetails reads its text.
    ''' </summary>
    Private Sub frmChooseReceiptType_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.AllowFormChrome

            receiptData = New AmountPaidDataSet
            reportHelper = New ReportController
            crReport = New ReportDocument

            ' The report file is looked up in the folder named by AppState.LicenseKey.
            Dim rptPath As String = AppState.LicenseKey & "\RPT_ArchivedReceipt.rpt"
            crReport.Load(rptPath)

            SetReportScale()
            LoadArchivedReceiptDetails()
            LoadReceiptNo()

            ' Renders once without waiting for a click. The same handler runs again on each
            ' btnShow click, using whatever the combo then shows.
            btnShow_Click(sender, e)

        Catch ex As Win32Exception
            ' Native code 1223 closes the form without a message. Any other Win32 error is
            ' reported like other exceptions.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(errorSource & ".frmChooseReceiptType_Load 01", ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(errorSource & ".frmChooseReceiptType_Load 02", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' The viewer and report are disposed here, then references are dropped.
    ''' </summary>
    Private Sub frmChooseReceiptType_Unloading(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        reportHelper = Nothing
        If rptViewer IsNot Nothing Then rptViewer.Dispose()
        rptViewer = Nothing
        If crReport IsNot Nothing Then
            ' Closes the loaded report before disposing of it.
            crReport.Close()
            crReport.Dispose()
        End If
        crReport = Nothing
        receiptData = Nothing

    End Sub

    ''' <summary>
    ''' Fills the report's status text objects. It is called from ConfigureReportLayout after
    ''' SetTransactionDetails has run, so totalAmount and allIncluded already match the current
    ''' Payments rows.
    ''' </summary>
    Private Sub SetTransactionLabels()

        Try
            ' receiptNo may be empty after ShowReceipt cleared it; the label then prints empty.
            reportHelper.FindTextObject("lblQRCode", crReport).Text = receiptNo

            ' The replace swaps out the whole token, so the label text is simply
            ' AppState.MessageTokenOne.
            reportHelper.FindTextObject("lblCancelled", crReport).Text = "[Status]".Replace("[Status]", AppState.MessageTokenOne)

            ' When every counted line was in currency type 1, the counter shows
            ' AppState.PlaceholderText. Otherwise it shows the total formatted with
            ' AppState.AmountFormat as the format string; with "0.00", 150.5 prints as "150.50".
            If allIncluded = True Then
                reportHelper.FindTextObject("lblCounter", crReport).Text = AppState.PlaceholderText
            Else
                reportHelper.FindTextObject("lblCounter", crReport).Text = Format(totalAmount, AppState.AmountFormat)
            End If

            reportHelper.FindTextObject("lblprnDate", crReport).Text = AppState.DisabledMessage
            reportHelper.SetReportDates(crReport, "lblPrintDate", "lblPrintTime")
            ' Same pattern: the label gets AppState.AppName.
            reportHelper.FindTextObject("lblOperator", crReport).Text = "[ShiftNumber]".Replace("[ShiftNumber]", AppState.AppName)

            ' The customer labels are filled last, after the transaction labels.
            SetTicketCustomerDetails()

        Catch ex As Exception
            AppState.HandleError(errorSource & ".setTransactionLabels", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the customer name and group for the selected ticket with a parameterized query and
    ''' writes them to lblCustomer and lblCustomerGroup.
    ''' </summary>
    Private Sub SetTicketCustomerDetails()
        Dim mysql1 As SqlCommand
        Dim readerBridgeTicket As SqlDataReader

        Dim ticketId As Integer
        Dim customerName As String
        Dim strSQL1 As String = ""
        customerName = ""
        Dim customerGroupName As String = ""

        mysql1 = Nothing
        readerBridgeTicket = Nothing

        Try
            ' If no id is positive, strSQL1 stays empty, no query runs and both labels are set to
            ' empty strings.
            If saleTicketId > 0 Then
                strSQL1 = "Select CustomerName, CustomerGroupName from tblCustomers inner join  tblCustomerGroups on tblCustomers.CustomerGroupId = tblCustomerGroups.CustomerGroupId inner join tblSaleTickets on tblSaleTickets.CustomerID = tblCustomers.CustomerID where SaleTicketID = @id1;"
                ticketId = saleTicketId
            ElseIf bridgeTicketId > 0 Then
                strSQL1 = "Select CustomerName, CustomerGroupName from tblCustomers inner join  tblCustomerGroups on tblCustomers.CustomerGroupId = tblCustomerGroups.CustomerGroupId inner join tblWeighBridgeTickets on tblWeighBridgeTickets.CustomerID = tblCustomers.CustomerID where tblWeighBridgeTickets.TicketID = @id1;"
                ticketId = bridgeTicketId
            ElseIf purchaseTicketId > 0 Then
                strSQL1 = "Select CustomerName, CustomerGroupName from tblCustomers inner join  tblCustomerGroups on tblCustomers.CustomerGroupId = tblCustomerGroups.CustomerGroupId inner join tblPurchaseTickets on tblPurchaseTickets.CustomerID = tblCustomers.CustomerID where PurchaseTicketID = @id1;"
                ticketId = purchaseTicketId
            End If

            If strSQL1.Trim <> "" Then

                mysql1 = New SqlCommand
                With mysql1
                    ' Runs on the shared application connection, which must already be open
                    ' because the command does not open it.
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL1
                    .Parameters.Clear()

                    .Parameters.AddWithValue("@id1", ticketId)
                    readerBridgeTicket = .ExecuteReader

                    ' Retrieve records from the database.
                    If readerBridgeTicket.HasRows Then
                        readerBridgeTicket.Read()
                        customerName = readerBridgeTicket("CustomerName")
                        customerGroupName = readerBridgeTicket("CustomerGroupName")
                    End If
                End With
            End If

            reportHelper.FindTextObject("lblCustomer", crReport).Text = customerName
            reportHelper.FindTextObject("lblCustomerGroup", crReport).Text = customerGroupName

        Catch ex As SqlException
            ' SQL errors log the query text and the id with the message.
            AppState.HandleError(errorSource & ".setTicketCustomerDetails 01", ex.Message, strSQL1 & vbCrLf & "@id: " & ticketId)
        Catch ex As Exception
            AppState.HandleError(errorSource & ".setTicketCustomerDetails 02", ex.Message, "")
        Finally
            ' The reader must be closed because it holds the shared AppState.DbConnection, which
            ' cannot run another command while a reader on it is open.
            If readerBridgeTicket IsNot Nothing Then
                If Not readerBridgeTicket.IsClosed Then readerBridgeTicket.Close()
                readerBridgeTicket = Nothing
            End If

            If mysql1 IsNot Nothing Then
                mysql1.Parameters.Clear()
                mysql1 = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Fills vwArchivedReceiptDetails and sets the credit-card area of the layout from its first
    ''' row.
    ''' </summary>
    Private Sub LoadArchivedReceiptDetails()
        Dim strSQL1 As String = ""

        Try
            strSQL1 = "select *  from vwArchivedReceiptDetails where receiptId = @receiptId"

            ' Clearing first stops Fill from appending to rows left over from an earlier load.
            receiptData.TableCollection("vwArchivedReceiptDetails").Rows.Clear()
            AppState.SqlAdapter = New SqlDataAdapter(strSQL1, AppState.DbConnection)
            AppState.SqlAdapter.Fill(receiptData, "vwArchivedReceiptDetails")
            ' The adapter is kept in the shared AppState.SqlAdapter and disposed right after the
            ' fill.
            AppState.SqlAdapter.Dispose()

            ' Defaults: the card authorization image is hidden and the four card-number labels sit
            ' at Left 60. These stay in place when CCNumber is empty.
            reportHelper.FindBlobFieldObject("CCAuth", crReport).ObjectFormat.EnableSuppress = True

            reportHelper.FindTextObject("lblCCNumber", crReport).Left = 60
            reportHelper.FindTextObject("lblCCNumberCaption", crReport).Left = 60
            reportHelper.FindTextObject("lblCCNumberFromAuth", crReport).Left = 60
            reportHelper.FindTextObject("lblccnumberlabel", crReport).Left = 60

            ' Only row 0 decides. A non-empty CCNumber shows the authorization image and moves all
            ' four labels to Left 1560; for example, an empty CCNumber has length 0 and keeps the
            ' defaults.
            If Len(receiptData.TableCollection("vwArchivedReceiptDetails").Rows(0).Item("CCNumber").ToString) > 0 Then

                reportHelper.FindBlobFieldObject("CCAuth", crReport).ObjectFormat.EnableSuppress = False

                reportHelper.FindTextObject("lblCCNumber", crReport).Left = 1560
                reportHelper.FindTextObject("lblCCNumberCaption", crReport).Left = 1560
                reportHelper.FindTextObject("lblCCNumberFromAuth", crReport).Left = 1560
                reportHelper.FindTextObject("lblccnumberlabel", crReport).Left = 1560

            End If

        Catch sqlEx As SqlException
            AppState.HandleError(errorSource & ".SetCustomerDetails01", sqlEx.Message, "")
        Catch ex As Exception
            AppState.HandleError(errorSource & ".setTicketCustomerDetails", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the Payments table from the archived receipt lines of the selected ticket. It also
    ''' adds to totalAmount and clears allIncluded, which SetTransactionLabels uses for the counter
    ''' label.
    ''' </summary>
    Private Sub SetTransactionDetails()
        Dim linkedReceiptId As Integer?

        Dim myshow1 As Boolean

        Dim mysql1 As SqlCommand
        Dim readerBridgeTicket As SqlDataReader
        Dim dr1 As DataRow

        Dim pg As ZALDETIAPaymentGateway.ASIPG

        Dim pgResponse As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse

        Dim strSql1 As String = ""

        mysql1 = Nothing
        readerBridgeTicket = Nothing

        ' The gateway client is built before the Try, so an error in its constructor is caught by
        ' btnShow_Click's handler, not here.
        pg = New ZALDETIAPaymentGateway.ASIPG(AppState.WebServiceUrl, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

        myshow1 = True

        Try
            If saleTicketId > 0 Then
                ' The sale query takes lines whose header belongs to the sale, plus lines whose
                ' sale or purchase detail is linked to the same sale id through
                ' tblReceiptSaleLinks or tblReceiptPurchaseLinks. Each row carries the constant
                ' linktypeid 4.
                strSql1 = "select tblReceiptDetail.*,tblReceiptDetail.Show,tblReceiptDetail.Exclude, tblReceiptDetail.paymentId, tblTenders.tenderName,tblReceiptHeader.ReceiptNo, linktypeid = " & 4 & " from tblReceiptDetail    inner join vwArchivedTenders tblTenders on tblTenders.TenderID = tblReceiptDetail.TenderId    inner join vwArchivedReceiptHeader tblReceiptHeader on tblReceiptHeader.receiptID = tblReceiptDetail.receiptID    where ((tblReceiptHeader.SaleTicketID = " & saleTicketId & ")"
                ' The receipt filter is added only when the combo shows a real receipt number, not
                ' the "Choose Option" row from LoadReceiptNo and not empty text. Because AND binds
                ' tighter than OR in SQL, each appended filter applies to the branch just before
                ' it.
                If Not cboReceiptNo.Text = "Choose Option" And cboReceiptNo.Text.Length > 0 Then
                    strSql1 &= "    and tblReceiptHeader.ReceiptNo = @receiptNo"
                End If
                strSql1 &= ")"
                strSql1 &= "    OR (tblReceiptDetail.SaleDetailID  in (select tblReceiptSaleLinks.saleDetailId from tblReceiptSaleLinks where tblReceiptSaleLinks.SaleTicketId = " & saleTicketId & "))"
                If Not cboReceiptNo.Text = "Choose Option" And cboReceiptNo.Text.Length > 0 Then
                    strSql1 &= "    and tblReceiptHeader.ReceiptNo = @receiptNo"
                End If
                strSql1 &= ""
                strSql1 &= "    OR (tblReceiptDetail.PurchaseDetailID  in (select tblReceiptPurchaseLinks.PurchaseDetailId from tblReceiptPurchaseLinks where tblReceiptPurchaseLinks.SaleTicketId = " & saleTicketId & "))"
                If Not cboReceiptNo.Text = "Choose Option" And cboReceiptNo.Text.Length > 0 Then
                    strSql1 &= "    and tblReceiptHeader.ReceiptNo = @receiptNo"
                End If
                strSql1 &= ""

            ElseIf bridgeTicketId > 0 Then
                ' The bridge query has the header match and the sale-link branch, using the bridge
                ' id as the link's SaleTicketId. It has no purchase-link branch.
                strSql1 = "select tblReceiptDetail.*,tblReceiptDetail.Show,tblReceiptDetail.Exclude, tblReceiptDetail.paymentId, tblTenders.tenderName,tblReceiptHeader.ReceiptNo, linktypeid = " & 4 & " from tblReceiptDetail    inner join vwArchivedTenders tblTenders on tblTenders.TenderID = tblReceiptDetail.TenderId    inner join vwArchivedReceiptHeader tblReceiptHeader on tblReceiptHeader.receiptID = tblReceiptDetail.receiptID         where ((tblReceiptHeader.WeighBridgeTicketID = " & bridgeTicketId & ")"
                If Not cboReceiptNo.Text = "Choose Option" And cboReceiptNo.Text.Length > 0 Then
                    strSql1 &= "    and tblReceiptHeader.ReceiptNo = @receiptNo"
                End If
                strSql1 &= ")"
                strSql1 &= "    OR (tblReceiptDetail.SaleDetailID  in (select tblReceiptSaleLinks.saleDetailId from tblReceiptSaleLinks where tblReceiptSaleLinks.SaleTicketId = " & bridgeTicketId & "))"
                If Not cboReceiptNo.Text = "Choose Option" And cboReceiptNo.Text.Length > 0 Then
                    strSql1 &= "    and tblReceiptHeader.ReceiptNo = @receiptNo"
                End If
                strSql1 &= ""

            ElseIf purchaseTicketId > 0 Then
                ' The purchase query has the same two branches, using the purchase id as the
                ' link's SaleTicketId.
                strSql1 = "select tblReceiptDetail.*,tblReceiptDetail.Show,tblReceiptDetail.Exclude, tblReceiptDetail.paymentId, tblTenders.tenderName,tblReceiptHeader.ReceiptNo, linktypeid = " & 4 & " from tblReceiptDetail    inner join vwArchivedTenders tblTenders on tblTenders.TenderID = tblReceiptDetail.TenderId    inner join vwArchivedReceiptHeader tblReceiptHeader on tblReceiptHeader.receiptID = tblReceiptDetail.receiptID         where ((tblReceiptHeader.PurchaseTicketID = " & purchaseTicketId & ")"
                If Not cboReceiptNo.Text = "Choose Option" And cboReceiptNo.Text.Length > 0 Then
                    strSql1 &= "    and tblReceiptHeader.ReceiptNo = @receiptNo"
                End If
                strSql1 &= ")"
                strSql1 &= "    OR (tblReceiptDetail.SaleDetailID  in (select tblReceiptSaleLinks.saleDetailId from tblReceiptSaleLinks where tblReceiptSaleLinks.SaleTicketId = " & purchaseTicketId & "))"
                If Not cboReceiptNo.Text = "Choose Option" And cboReceiptNo.Text.Length > 0 Then
                    strSql1 &= "    and tblReceiptHeader.ReceiptNo = @receiptNo"
                End If
                strSql1 &= ""

            End If
            ' Cleared so that each run starts from an empty Payments table.
            receiptData.Payments.Rows.Clear()

            mysql1 = New SqlCommand(strSql1, AppState.DbConnection)
            ' Added on every run. When no filter text refers to @receiptNo, its value is not used.
            mysql1.Parameters.AddWithValue("@receiptNo", cboReceiptNo.Text)
            readerBridgeTicket = mysql1.ExecuteReader

            If readerBridgeTicket.HasRows Then
                Do While readerBridgeTicket.Read()
                    myshow1 = True
                    ' Excluded lines appear only when AppState.IncludeExcludedTenders is True.
                    ' Even then, the total test below never counts them.
                    If readerBridgeTicket("Exclude") Then myshow1 = AppState.IncludeExcludedTenders
                    If myshow1 Then
                        dr1 = receiptData.Payments.NewRow()

                        ' A positive paymentId fetches the card number and authorization code for
                        ' this payment and receipt from the payment gateway. The card number is
                        ' printed in groups of four.
                        If Val(readerBridgeTicket("paymentId")) > 0 Then
                            pgResponse = pg.GetPaymentID(CInt(Val(readerBridgeTicket("paymentId"))), CInt(Val(readerBridgeTicket("receiptId"))))
                            dr1.Item("CCNumber") = SalesHelpers.FormatInGroupsOfFour(pgResponse.CardNumber)
                            dr1.Item("CCAuthCode") = pgResponse.AuthenticationCode
                        End If

                        dr1.Item("tenderName") = readerBridgeTicket("tenderName")

                        ' A ShiftNumber other than 1 prints the operator, and ShiftNumber 1 prints
                        ' "Driver:" with the driver. For example, operator X with comment Y prints
                        ' "X (Y)", and an empty comment prints just "X".
                        If Val(readerBridgeTicket("ShiftNumber")) <> 1 Then
                            If Not IsDBNull(readerBridgeTicket("OperatorName")) Then
                                dr1.Item("OperatorName") = (readerBridgeTicket("OperatorName")) & IIf(readerBridgeTicket("OperatorComment") <> "", " (" & readerBridgeTicket("OperatorComment") & ")", "")
                            Else
                                ' A null operator name is copied as it is.
                                dr1.Item("OperatorName") = readerBridgeTicket("OperatorName")
                            End If
                        Else
                            If Not IsDBNull(readerBridgeTicket("driverName")) Then
                                dr1.Item("OperatorName") = "Driver:" & readerBridgeTicket("driverName") & IIf(readerBridgeTicket("driverComment") <> "", " (" & readerBridgeTicket("driverComment") & ")", "")
                            Else
                                ' Without a driver name, the line falls back to "Driver:" followed
                                ' by the operator name.
                                dr1.Item("OperatorName") = "Driver:" & readerBridgeTicket("OperatorName")
                            End If

                        End If
                        ' A line with Show False prints AppState.PlaceholderText in place of its
                        ' amount.
                        If readerBridgeTicket("Show") = True Then
                            dr1.Item("Amount") = Format((readerBridgeTicket("Amount")), AppState.AmountFormat)
                        Else
                            dr1.Item("Amount") = AppState.PlaceholderText
                        End If

                        dr1.Item("CurrencyType") = readerBridgeTicket("currencyType").ToString

                        ' Counts only lines that are not currency type 1, not excluded and shown.
                        ' For example, a shown currency 2 line of 100 and a currency 1 line of 50
                        ' leave totalAmount at 100 and allIncluded False, so the counter prints
                        ' "100.00" with the format "0.00".
                        If Not (Val(readerBridgeTicket("currencyType")) = 1) And readerBridgeTicket("exclude") = False And readerBridgeTicket("show") = True Then

                            totalAmount = totalAmount + Val(readerBridgeTicket("Amount"))
                            allIncluded = False
                        End If

                        receiptData.Payments.Rows.Add(dr1)

                        ' A line flagged IsSalesDetailLinked gets a second Payments row that
                        ' offsets the first: same tender and currency, the sales detail
                        ' description with a delivered-sales marker, and the amount negated. For
                        ' example, 40 prints as "-40.00" with the format "0.00".
                        If readerBridgeTicket("IsSalesDetailLinked") Then
                            dr1 = receiptData.Payments.NewRow()

                            If Val(readerBridgeTicket("paymentId")) > 0 Then
                                pgResponse = pg.GetPaymentID(CInt(Val(readerBridgeTicket("paymentId"))), linkedReceiptId)
                                dr1.Item("CCNumber") = SalesHelpers.FormatInGroupsOfFour(pgResponse.CardNumber)
                            End If

                            dr1.Item("tenderName") = readerBridgeTicket("tenderName")
                            dr1.Item("OperatorName") = readerBridgeTicket("salesDetailDescription") & "      (<< Deliverd Sales)"

                            If readerBridgeTicket("Show") = True Then
                                dr1.Item("Amount") = Format((-1 * readerBridgeTicket("Amount")), AppState.AmountFormat)
                            Else
                                dr1.Item("Amount") = AppState.PlaceholderText
                            End If

                            dr1.Item("CurrencyType") = readerBridgeTicket("currencyType").ToString

                            receiptData.Payments.Rows.Add(dr1)
                        End If
                    End If 'skip excluded items
                Loop

            Else
                ' A ticket with no lines also clears allIncluded, so the counter prints the zero
                ' total formatted, such as "0.00", instead of the placeholder.
                allIncluded = False
            End If

        Catch ex As SqlException
            AppState.HandleError(errorSource & ".SetTransactionDetails 01", ex.Message, strSql1)
        Catch ex As Exception
            AppState.HandleError(errorSource & ".SetTransactionDetails 02", ex.Message, "")
        Finally
            ' Releases the gateway references and closes the reader so the shared connection is
            ' free for the next command.
            pg = Nothing
            pgResponse = Nothing
            If readerBridgeTicket IsNot Nothing Then
                If Not readerBridgeTicket.IsClosed Then readerBridgeTicket.Close()
                readerBridgeTicket = Nothing
            End If

            If mysql1 IsNot Nothing Then
                mysql1.Parameters.Clear()
                mysql1 = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Public entry point. It stores the ticket ids (id1 sale, id2 weighbridge, id3 purchase), the
    ''' receipt number and the mode flags, then shows the form modally, which runs the Load handler.
    ''' </summary>
    Public Sub ShowReceipt(id1 As Integer, id2 As Integer, id3 As Integer, receiptNo1 As String, Optional ShowPreview As Boolean = False, Optional Reprint As Boolean = False)
        Try
            saleTicketId = id1
            receiptNo = receiptNo1
            bridgeTicketId = id2
            purchaseTicketId = id3

            showPreviewFlag = ShowPreview
            reprintFlag = Reprint

            ' The comparison ignores case: "abc" matches "ABC".
            If UCase(receiptNo) = UCase(AppState.DeviceLocation) Then receiptNo = ""

            ' Blocks until the form closes. The reprint and direct-print paths close it
            ' themselves.
            Me.ShowDialog()

        Catch ex As Exception
            AppState.HandleError(errorSource & ".LoadDataForReceiptPrintSelectionOverride", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the report's address lines with the value 12 for each ticket type. Nothing is loaded
    ''' when no id is positive.
    ''' </summary>
    Private Sub SetReportScale()

        Try
            If saleTicketId > 0 Then
                reportHelper.LoadAddressLines(crReport, 12)
            ElseIf bridgeTicketId > 0 Then
                reportHelper.LoadAddressLines(crReport, 12)
            ElseIf purchaseTicketId > 0 Then
                reportHelper.LoadAddressLines(crReport, 12)
            End If

        Catch ex As Exception
            AppState.HandleError(errorSource & ".setReportScaleForRegularPaper", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Binds cboReceiptNo to the ticket's receipt numbers plus one extra "Choose Option" row from
    ''' the UNION ALL. SetTransactionDetails treats that text as "no receipt filter".
    ''' </summary>
    Private Sub LoadReceiptNo()
        Dim mysql1 As String = ""

        Try
            If saleTicketId > 0 Then
                mysql1 = "select receiptNo from vwArchivedReceiptHeader where SaleTicketId = " & saleTicketId & " "

            ElseIf bridgeTicketId > 0 Then
                mysql1 = "select receiptNo from vwArchivedReceiptHeader where WeighBridgeTicketID = " & bridgeTicketId & " "
            ElseIf purchaseTicketId > 0 Then
                mysql1 = "select receiptNo from vwArchivedReceiptHeader where PurchaseTicketID = " & purchaseTicketId & " "
            End If

            mysql1 &= " Union ALL"
            mysql1 &= " select 'Choose Option' as ReceiptNo"
            DatabaseModule.BindLookupControl(mysql1, cboReceiptNo, False, True)

        Catch ex As Exception
            AppState.HandleError(errorSource & ".LoadReceiptNo", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Renders the report. It resets the totals, refills Payments, fills the layout and labels,
    ''' binds the data, and then picks an output: PDF export, direct print, or the on-screen viewer.
    ''' </summary>
    Private Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
        Try
            ' Both fields must be reset here because SetTransactionDetails only adds to
            ' totalAmount and only ever clears allIncluded.
            totalAmount = 0
            allIncluded = True

            SetTransactionDetails()
            ' Must follow SetTransactionDetails, because the SetTransactionLabels call inside it
            ' reads the totals.
            ConfigureReportLayout()

            ' The data source is bound after the text objects have been filled.
            crReport.SetDataSource(receiptData)
            rptViewer.ReportSource = crReport

            ' A reprint takes precedence over the print and preview flags: it exports and closes.
            If reprintFlag Then

                ' Creates the export folder AppState.ServerHost if it does not exist.
                If Not IO.Directory.Exists(AppState.ServerHost) Then
                    IO.Directory.CreateDirectory(AppState.ServerHost)
                End If

                ' With ShowParameters, the file name gets the branch prefix. For example, branch B
                ' and sale 25 give "B_Sale25.pdf"; without it the name is "Sale25.pdf".
                If AppSettings.ShowParameters Then
                    If saleTicketId > 0 Then
                        crReport.ExportToDisk(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat, AppState.ServerHost & "\" & AppState.BranchName & "_Sale" & saleTicketId & ".pdf")
                    ElseIf bridgeTicketId > 0 Then
                        crReport.ExportToDisk(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat, AppState.ServerHost & "\" & AppState.BranchName & "_BridgeTicket" & bridgeTicketId & ".pdf")
                    ElseIf purchaseTicketId > 0 Then
                        crReport.ExportToDisk(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat, AppState.ServerHost & "\" & AppState.BranchName & "_Purchase" & purchaseTicketId & ".pdf")
                    End If
                Else
                    If saleTicketId > 0 Then
                        crReport.ExportToDisk(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat, AppState.ServerHost & "\Sale" & saleTicketId & ".pdf")
                    ElseIf bridgeTicketId > 0 Then
                        crReport.ExportToDisk(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat, AppState.ServerHost & "\BridgeTicket" & bridgeTicketId & ".pdf")
                    ElseIf purchaseTicketId > 0 Then
                        crReport.ExportToDisk(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat, AppState.ServerHost & "\Purchase" & purchaseTicketId & ".pdf")
                    End If
                End If

                Me.Close()

            Else
                If showPreviewFlag Then

                    ' Prints one collated copy, then closes without ever showing the viewer.
                    crReport.PrintToPrinter(1, True, 0, 0)
                    Me.Close()
                    Exit Sub
                Else
                    ' The viewer fills the form with the group tree hidden.
                    With rptViewer
                        .Dock = DockStyle.Fill
                        .DisplayGroupTree = False
                    End With
                    If AppSettings.ShowParameters Then
                        With reportHelper
                            ' With ShowParameters, the helper's replacement toolbar gets a suffix
                            ' from lblTransNo1 and a report kind of 12, 11 or 10 for a sale,
                            ' bridge or purchase ticket.
                            .FileSuffix = reportHelper.FindTextObject("lblTransNo1", crReport).Text
                            .ReportName = "Committed to"
                            .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                            If saleTicketId > 0 Then
                                .ReportKind = 12
                            ElseIf bridgeTicketId > 0 Then
                                .ReportKind = 11
                            ElseIf purchaseTicketId > 0 Then
                                .ReportKind = 10
                            End If

                            .ReportDocument = crReport
                            .ReplaceToolbarButtons(rptViewer)
                        End With
                    End If
                    Me.Controls.Add(rptViewer)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(errorSource & ".btnShow_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the report header from AppState values and chooses between the text header and a logo
    ''' image based on the LogoImage column of row 0 in vwArchivedReceiptDetails. It then sets the
    ''' transaction labels and dates.
    ''' </summary>
    Public Sub ConfigureReportLayout()

        Try
            reportHelper.FindTextObject("lblLocName", crReport).Text = AppState.HeaderText1
            reportHelper.FindTextObject("lblLocAdd1", crReport).Text = AppState.CurrentUser
            reportHelper.FindTextObject("lblLocAdd2", crReport).Text = AppState.ContactInfo
            reportHelper.FindTextObject("lblLocCityStateZIP", crReport).Text = AppState.CurrentModule
            reportHelper.SetFieldFont("logo", crReport)

            ' With a logo, the header texts, the logo field and Box24 are hidden, and
            ' ImageContainer is shown at Left 0, 11520 wide and 1270 high.
            If Not IsDBNull(receiptData.TableCollection("vwArchivedReceiptDetails").Rows(0).Item("LogoImage")) Then
                reportHelper.SetReportHeaders(crReport, "lblLocName", "lblLocAdd1", "lblLocAdd2", "lblLocCityStateZIP")
                reportHelper.FindTextObject("lblLocName", crReport).ObjectFormat.EnableSuppress = True
                reportHelper.FindTextObject("lblLocAdd1", crReport).ObjectFormat.EnableSuppress = True
                reportHelper.FindTextObject("lblLocAdd2", crReport).ObjectFormat.EnableSuppress = True
                reportHelper.FindTextObject("lblLocCityStateZIP", crReport).ObjectFormat.EnableSuppress = True
                reportHelper.FindBlobFieldObject("logo", crReport).ObjectFormat.EnableSuppress = True
                reportHelper.FindLineObject("Box24", crReport).ObjectFormat.EnableSuppress = True
                Dim logoImage As BlobFieldObject = reportHelper.FindBlobFieldObject("ImageContainer", crReport)
                logoImage.ObjectFormat.EnableSuppress = False
                logoImage.Height = 1270
                logoImage.Width = 11520
                logoImage.Left = 0
                logoImage = Nothing
            Else
                ' Without a logo, the whole ImageContainerHeader section and LogoImageContainer
                ' are hidden, leaving the text header.
                crReport.ReportDefinition.Sections("ImageContainerHeader").SectionFormat.EnableSuppress = True
                reportHelper.FindBlobFieldObject("LogoImageContainer", crReport).ObjectFormat.EnableSuppress = True
            End If

            SetTransactionLabels()

            ' Sets the dates again after SetTransactionLabels, which sets the same two labels.
            reportHelper.SetReportDates(crReport, "lblPrintDate", "lblPrintTime")

        Catch ex As Exception
            AppState.HandleError(errorSource & ".SetCrystalReportObjects", ex.Message, "")
        End Try
    End Sub

End Class
