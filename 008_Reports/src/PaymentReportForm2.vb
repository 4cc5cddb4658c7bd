' Builds a Crystal Reports payment report for one RFP group, then shows it in a viewer, prints it,
' or exports it to PDF. ShowReport stores the group ID and the output choice and opens the form
' modally. The Load handler loads the .rpt file and fills its text objects from AppState, the
' database and the payment gateway. It also fills the Summary and Items tables of a
' GroupFolioDataSet2, binds that data set and takes one of three output paths. The dc* fields are
' totals shared across the loaders, so the loaders must run in the order Load calls them. The
' report document is closed and disposed when the form closes.
Imports System.Data.SqlClient
Imports ZALDETIAPaymentGateway
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms

Public Class PaymentReportForm2

#Region "Declarations"
    ''' <summary>
    ''' Prefix for the source string passed to AppState.HandleError, so logged errors name this
    ''' class followed by the method label.
    ''' </summary>
    Private clsName As String = "frmBidAwardReport.vb"
    ''' <summary>
    ''' Group key used by the queries. Most loaders skip their query when it is zero or negative,
    ''' which leaves their text objects as the .rpt file defines them.
    ''' </summary>
    Private iRFPGroupID As Integer
    ''' <summary>
    ''' Output choice read in Load. The export flag is tested first, so when both flags are True the
    ''' report is exported and not printed.
    ''' </summary>
    Private bPrint As Boolean
    Private clsPrintAddOn As ReportController
    Private loReport As ReportDocument
    Private loCRV As CrystalReportViewer
    Private dsPrintReport As GroupFolioDataSet2
    Private bExportReport As Boolean = False
    ''' <summary>
    ''' The six totals are shared between methods. LoadSummary seeds them from three totals views
    ''' and copies them into the Summary row. GetItems, GetServices and GetCardTotal then reset and
    ''' recompute the item, service and card totals for the text objects. dcAdjustments keeps the
    ''' value it got from the views.
    ''' </summary>
    Private dcServiceTotal As Double = 0.0
    Private dcServiceTax As Double = 0.0
    Private dcAdjustments As Double = 0.0
    Private dcCardTotal As Double = 0.0
    Private dcItemTotal As Double = 0.0
    Private dcItemTax As Double = 0.0


#End Region

#Region "Form"

    Public Sub New()
        MyBase.New()

        ''This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The arguments are stored in fields before ShowDialog because the Load handler reads them. In
    ''' export and print modes Load closes the form itself, so ShowDialog returns without any user
    ''' input.
    ''' </summary>
    Public Sub ShowReport(ByVal iRFPGroupID As Integer, ByVal bPrint As Boolean, Optional ByVal bExportReport As Boolean = False)

        Try
            Me.iRFPGroupID = iRFPGroupID
            Me.bPrint = bPrint
            Me.bExportReport = bExportReport
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(clsName & " : ShowForm", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Load the Form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PaymentReportForm2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim sSQL As String = ""
        Dim strAmountOnly As String = ""
        Dim strAmount As String = ""
        ''
        ''Icon
        ''
        Me.Icon = My.Forms.TapeChartForm.Icon

        ' The viewer is created outside the Try so the field is set even if loading fails. It is
        ' added to the form only on the interactive path.
        Me.loCRV = New CrystalReportViewer
        Try
            Me.clsPrintAddOn = New ReportController()
            Me.dsPrintReport = New GroupFolioDataSet2
            ' The report file path is the folder held in AppState.LicenseKey joined with the fixed
            ' file name BidAwardReport.rpt.
            sSQL = AppState.LicenseKey & "\BidAwardReport.rpt"
            Me.loReport = New ReportDocument
            Me.loReport.Load(sSQL)
            ' Both calls write into loReport through clsPrintAddOn, so they must follow the
            ' creation of the controller and the Load of the report document.
            Call LoadCompanyInfo()
            Call BidInfo()

            ' ReportController supplies the amount strings, which are written into the two payment
            ' amount text objects of the report.
            clsPrintAddOn.LoadPaymentAmount(Me.iRFPGroupID, -1, strAmount, True)
            clsPrintAddOn.FindTextObject("txtPaymentAmount", Me.loReport).Text = strAmount
            clsPrintAddOn.LoadPaymentAmountOnly(Me.iRFPGroupID, -1, strAmountOnly, True)
            clsPrintAddOn.FindTextObject("txtPaymentAmountOnly", Me.loReport).Text = strAmountOnly

            ' Order matters. LoadSummary captures the view-based totals before GetItems,
            ' GetServices and GetCardTotal reset them. GetItems sets txtItemTotal before
            ' GetServices compares it, GetServices sets txtGrandTotal before GetCardTotal compares
            ' it, and GetNotices fills the notice texts that SetTerms edits later.
            GetPaymentInfo()
            ' The Summary row keeps the totals as they stood after the three view queries. The
            ' text objects set afterwards by the item, service and card loaders show the
            ' recomputed values, so the two can differ.
            LoadSummary()
            GetItems()
            GetServices()
            GetCardTotal()
            GetNotices()

            ' Rows(0) assumes LoadSummary produced a row. If it did not, the access throws, the
            ' general catch reports it, and the report is neither bound nor shown.
            If IsDBNull(Me.dsPrintReport.DataTables("Summary").Rows(0)("DueDate")) Then
                ' A null due date hides both the date field and its label, so no empty caption
                ' appears on the report.
                clsPrintAddOn.FindFieldObject("fldDueDate", Me.loReport).ObjectFormat.EnableSuppress = True
                clsPrintAddOn.FindTextObject("txtDueDateLabel", Me.loReport).ObjectFormat.EnableSuppress = True
            Else
                ' The raw due date is normalised through DateFormatting.FormatDate, parsed with
                ' CDate, and formatted with AppState.dateFormat. It is written back into the
                ' Summary row before the data set is bound.
                Me.dsPrintReport.DataTables("Summary").Rows(0)("DueDate") = Format(CDate(DateFormatting.FormatDate(CStr(Me.dsPrintReport.DataTables("Summary").Rows(0)("DueDate")), True, True, True)), AppState.dateFormat)
            End If

            ' The footer is set before SetTerms and before binding. The data source is attached
            ' only after every text object and table has been filled.
            clsPrintAddOn.SetReportFooter(Me.loReport, "Payment Report")
            SetTerms()

            ' All text objects and both tables are filled at this point. Binding here means the
            ' viewer, printer or exporter sees the finished content.
            Me.loReport.SetDataSource(Me.dsPrintReport)
            Me.loCRV.ReportSource = Me.loReport

            'Export the report to disk and close the form
            If Me.bExportReport Then
                ' AppState.ServerHost serves as the export folder and is created when missing, so
                ' ExportToDisk does not fail on a missing directory.
                If Not (System.IO.Directory.Exists(AppState.ServerHost)) Then
                    System.IO.Directory.CreateDirectory(AppState.ServerHost)
                End If

                If Me.iRFPGroupID > 0 Then
                    ' The file name is built from the group key; for example, group 42 is written
                    ' as Bid_42.pdf in the ServerHost folder. With a key of zero or less nothing
                    ' is written, but the form still closes.
                    Me.loReport.ExportToDisk(ExportFormatType.PortableDocFormat, AppState.ServerHost & "\Bid_" & Me.iRFPGroupID & ".pdf")
                End If
                Me.Close()
                'if printing, print the report and close the form
                'otherwise, add the crystal viewer to this container
            ElseIf Me.bPrint Then
                ' The arguments ask for one collated copy, and start and end pages of 0 request
                ' the whole report. The printer-driven path then closes the form without showing
                ' it.
                Me.loReport.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            Else
                ' On the interactive path the viewer fills the form and the group tree pane is
                ' hidden.
                With Me.loCRV
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With
                Me.Controls.Add(Me.loCRV)
                ' The toolbar buttons are replaced only when AppSettings.ShowParameters is on. The
                ' controller gets the report name, the reference date, the kind value and the
                ' document it acts on before the buttons are swapped.
                If AppSettings.ShowParameters Then
                    With clsPrintAddOn
                        .ReportName = "Approval Page"
                        .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                        .ReportKind = 16
                        .ReportDocument = Me.loReport
                        .ReplaceToolbarButtons(Me.loCRV)
                    End With
                End If
            End If
        Catch lwe As System.ComponentModel.Win32Exception
            ' Native code 1223 is the Windows cancelled-operation code. It closes the form
            ' quietly, while any other Win32 error is reported through HandleError.
            If lwe.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(clsName & " : Load", lwe.Message, "")
            End If

        Catch ex As Exception
            AppState.HandleError(clsName & " : ", ex.Message, "")
        End Try
    End Sub

    Private Sub PaymentReportForm2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The ReportDocument is released whenever the form closes, on the export and print paths
        ' as well as when the viewer is dismissed. The null check covers a Load that failed before
        ' the document was created.
        If Me.loReport IsNot Nothing Then
            Me.loReport.Close()
            Me.loReport.Dispose()
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Fills four header and four footer text objects from AppState values, then applies the font
    ''' setting to txtCompanyName. If any lookup throws, the remaining assignments are skipped and
    ''' one error is reported under the PrintHeader label.
    ''' </summary>
    Private Sub LoadCompanyInfo()

        Try
            clsPrintAddOn.FindTextObject("txtPrintHeader1", Me.loReport).Text = AppState.headerText1
            clsPrintAddOn.FindTextObject("txtPrintHeader2", Me.loReport).Text = AppState.AddressLine1
            clsPrintAddOn.FindTextObject("txtPrintHeader3", Me.loReport).Text = AppState.AddressLine2
            clsPrintAddOn.FindTextObject("txtPrintHeader4", Me.loReport).Text = AppState.City
            clsPrintAddOn.FindTextObject("txtPrintFooter1", Me.loReport).Text = AppState.ArchiveFolder
            clsPrintAddOn.FindTextObject("txtPrintFooter2", Me.loReport).Text = AppState.Country
            clsPrintAddOn.FindTextObject("txtPrintFooter3", Me.loReport).Text = AppState.PhoneNumber
            clsPrintAddOn.FindTextObject("txtPrintFooter4", Me.loReport).Text = AppState.Email

            clsPrintAddOn.SetFieldFont("txtCompanyName", Me.loReport)
        Catch ex As Exception
            AppState.HandleError(clsName & " : PrintHeader", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Get Print Request information
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BidInfo()
        ' Reads the group's RFPGroup row into six text objects through the shared
        ' AppState.CurrentCommand and AppState.ActiveReader rather than local objects.
        Dim sSQL As String = ""
        Dim sDummy As String = ""

        Try
            ' With a key of zero or less, sSQL stays empty, no query runs, and the Finally block
            ' leaves the shared reader alone.
            If Me.iRFPGroupID > 0 Then
                sSQL = "SELECT ItemIDNumber, Description, ShortDescription, Type, Supplier, Priority, Category FROM RFPGroup WHERE (RFPGroupID = @RFPGroupID)"
            End If

            If Trim(sSQL) <> "" Then
                ' The shared command is reconfigured from scratch: text, connection, type and
                ' parameters are all reset before execution, because other code may have left its
                ' own settings on it.
                With AppState.CurrentCommand
                    .CommandText = sSQL
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@RFPGroupID", Me.iRFPGroupID)
                    AppState.ActiveReader = .ExecuteReader

                    ' Only the first returned row is read. When no row matches, the text objects
                    ' keep the defaults from the .rpt file.
                    If AppState.ActiveReader.HasRows Then
                        AppState.ActiveReader.Read()
                        ' CStr on a DBNull column throws InvalidCastException. The catch then
                        ' reports it, and the text objects after that column keep their .rpt
                        ' defaults.
                        clsPrintAddOn.FindTextObject("txtPlanner1", Me.loReport).Text = Trim(CStr(AppState.ActiveReader("ItemIDNumber")))
                        clsPrintAddOn.FindTextObject("txtPlannerInitials1", Me.loReport).Text = Trim(CStr(AppState.ActiveReader("Description")))
                        clsPrintAddOn.FindTextObject("txtSupervisor", Me.loReport).Text = Trim(CStr(AppState.ActiveReader("ShortDescription")))
                        clsPrintAddOn.FindTextObject("txtDivDirector1", Me.loReport).Text = Trim(CStr(AppState.ActiveReader("Type")))
                        clsPrintAddOn.FindTextObject("txtPurchasingOfficer1", Me.loReport).Text = Trim(CStr(AppState.ActiveReader("Supplier")))
                        clsPrintAddOn.FindTextObject("txtPriority", Me.loReport).Text = Trim(CStr(AppState.ActiveReader("Priority")))
                    End If
                End With
                ' The shared reader is closed and the parameters cleared here on the normal path,
                ' so the next user of AppState.CurrentCommand starts with no open reader.
                AppState.ActiveReader.Close()
                AppState.CurrentCommand.Parameters.Clear()
            End If

        Catch ex As Exception
            AppState.HandleError(clsName & " : PrintInfo", ex.Message, "")
        Finally
            ' On the error path the reader may still be open. It is closed only when this method
            ' actually ran a query, so a reader left open by other code is not touched when sSQL
            ' is empty.
            If Trim(sSQL) <> "" AndAlso AppState.ActiveReader IsNot Nothing AndAlso Not AppState.ActiveReader.IsClosed Then
                AppState.ActiveReader.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Count the items, services and payments of the group
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetItemCount() As Integer
        ' Sums the row counts of the group in the item, service and payment review tables.
        ' LoadSummary passes the result into the Summary row as ItemCount.
        Dim iCount As Integer
        Dim iItems As Integer = 0
        Dim iPayments As Integer
        Dim iServices As Integer = 0
        iPayments = 0

        Try
            Dim sSQL As String = "SELECT COUNT(*) FROM RequestReviewItem WHERE (RFPGroupID = " & CStr(Me.iRFPGroupID) & ")"
            ' Each count comes back from DatabaseModule.QueryString as a string. Val turns an
            ' empty or non-numeric result into 0 before CInt.
            iItems = CInt(Val(DatabaseModule.QueryString(sSQL)))
            sSQL = "SELECT COUNT(*) FROM RequestReviewService WHERE (RFPGroupID = " & CStr(Me.iRFPGroupID) & ")"
            iServices = CInt(Val(DatabaseModule.QueryString(sSQL)))
            sSQL = "SELECT COUNT(*) FROM RequestReviewPayment WHERE (RFPGroupID = " & CStr(Me.iRFPGroupID) & ")"
            iPayments = CInt(Val(DatabaseModule.QueryString(sSQL)))
            iCount = iItems + iServices + iPayments
        Catch ex As Exception
            AppState.HandleError(clsName & " : GetItemCount", ex.Message, "")
        End Try
        ' iCount is assigned only after all three counts succeed, so if any count query throws,
        ' the function returns 0 rather than a partial sum.
        Return iCount
    End Function

    Private Sub GetPaymentInfo()
        Dim cmdData As SqlCommand
        Dim dataReader As SqlDataReader
        Dim paymentGateway As ASIPG
        Dim paymentInfo As ASIPG.PaymentIDResponse
        Dim sSQL As String = ""
        ' The gateway is built from AppState connection settings before the Try block. A failure
        ' in its constructor therefore reaches the catch blocks in the Load handler, not the ones
        ' here.
        paymentGateway = New ASIPG(AppState.GatewayServer, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
        cmdData = Nothing
        dataReader = Nothing
        Dim iResponseCode As Integer? = Nothing

        Try
            If Me.iRFPGroupID > 0 Then
                ' Reads the payment rows of the group. No ORDER BY is given, so the order in which
                ' rows are met, and thus which values end up shown, follows the database's return
                ' order.
                sSQL = "SELECT PaymentTypeID, PaymentID, Reference, PaymentDate, CheckNumber FROM RequestReviewPayment WHERE (RFPGroupID = @RFPGroupID)"
                cmdData = New SqlCommand
                With cmdData
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@RFPGroupID", Me.iRFPGroupID)
                    dataReader = .ExecuteReader

                    If dataReader.HasRows Then
                        While dataReader.Read
                            ' A row with PaymentTypeID 3 fills the card method text, with
                            ' Reference appended, and the payment date. The loop then stops, so
                            ' later rows are never read.
                            If Val(dataReader("PaymentTypeID")) = 3 Then
                                clsPrintAddOn.FindTextObject("txtPaymentMethod", Me.loReport).Text = "Credit Card " & dataReader("Reference").ToString().Trim()
                                clsPrintAddOn.FindTextObject("txtPaymentDate", Me.loReport).Text = dataReader("PaymentDate").ToString().Trim()
                                ' Card details are fetched from the gateway only when the row
                                ' carries a positive PaymentID. Otherwise the card text objects
                                ' keep their .rpt defaults.
                                If Val(dataReader("PaymentID")) > 0 Then
                                    paymentInfo = paymentGateway.GetPaymentID(CInt(Val(dataReader("PaymentID"))), iResponseCode)
                                    clsPrintAddOn.FindTextObject("txtCardNumber", Me.loReport).Text = SalesHelpers.FormatInGroupsOfFour(paymentInfo.CardNumber)
                                    clsPrintAddOn.FindTextObject("txtCardExpiration", Me.loReport).Text = paymentInfo.ExpMonth & "/" & paymentInfo.ExpYear
                                    ' The holder name joins three parts with single spaces, so a
                                    ' blank middle name leaves two spaces between the first and
                                    ' last names.
                                    clsPrintAddOn.FindTextObject("txtCardHolder", Me.loReport).Text = paymentInfo.FirstName & " " & paymentInfo.MiddleName & " " & paymentInfo.LastName
                                    clsPrintAddOn.FindTextObject("txtCardAddress1", Me.loReport).Text = paymentInfo.Address1
                                    clsPrintAddOn.FindTextObject("txtCardAddress2", Me.loReport).Text = paymentInfo.Address2
                                    clsPrintAddOn.FindTextObject("txtCardPhone", Me.loReport).Text = paymentInfo.Phone
                                End If
                                Exit While
                            End If
                            ' Rows of other types overwrite the check number and the payment date
                            ' on each pass. The last such row read before a type 3 row, or before
                            ' the end, decides what is shown.
                            clsPrintAddOn.FindTextObject("txtCheckNumber", Me.loReport).Text = dataReader("CheckNumber").ToString()
                            clsPrintAddOn.FindTextObject("txtPaymentDate", Me.loReport).Text = CStr(dataReader("PaymentDate"))
                        End While
                    End If
                End With
            End If

        Catch ex As System.Data.SqlClient.SqlException
            AppState.HandleError(clsName & " : GetPaymentInfo", ex.Message, sSQL)
        Catch ex As Exception
            AppState.HandleError(clsName & " : GetPaymentInfo", ex.Message, "")
        Finally
            ' The reader is closed only if it was opened and is still open, so an exception raised
            ' before ExecuteReader does not cause a second failure here.
            If dataReader IsNot Nothing Then
                If Not dataReader.IsClosed Then
                    dataReader.Close()
                End If
                dataReader = Nothing
            End If
            If cmdData IsNot Nothing Then
                cmdData.Parameters.Clear()
                cmdData = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the single Summary row. It seeds the shared totals from the three totals views, then
    ''' has SQL Server return them as constant columns next to the group's RFPGroupID and DueDate.
    ''' </summary>
    Private Sub LoadSummary()
        Dim dataAdapter As SqlDataAdapter
        Dim iCount As Integer
        Dim sSQL As String = ""
        iCount = 0
        dataAdapter = Nothing

        Try
            ' GetItemAmounts assigns the totals while the next two calls add to them, so it must
            ' run first. For example, ItemTotal values of 100, 0 and 20 from the three views give
            ' dcItemTotal = 120.
            iCount = GetItemCount()
            GetItemAmounts()
            GetServiceAmounts()
            GetPaymentAmounts()

            If Me.iRFPGroupID > 0 Then
                ' The computed values travel as parameters and come back as columns. The Summary
                ' table therefore receives one row per matching RFPGroup row, and none when the
                ' group does not exist.
                sSQL = "SELECT @ItemCount AS ItemCount, @ServiceTotal AS ServiceTotal, @ServiceTax AS ServiceTax, @Adjustments AS Adjustments, @CardTotal AS CardTotal, @ItemTotal AS ItemTotal, @ItemTax AS ItemTax, RFPGroupID, DueDate FROM RFPGroup WHERE (RFPGroupID = @RFPGroupID)"
                ' Existing Summary rows are cleared first, so Rows(0) in the Load handler refers
                ' to this query's row and not to a leftover one.
                Me.dsPrintReport.DataTables("Summary").Rows.Clear()
                dataAdapter = New SqlDataAdapter
                dataAdapter.SelectCommand = New SqlCommand(sSQL, AppState.DbConnection)
                With dataAdapter.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue("@ItemCount", iCount)
                    .AddWithValue("@ServiceTotal", dcServiceTotal)
                    .AddWithValue("@ServiceTax", dcServiceTax)
                    .AddWithValue("@Adjustments", dcAdjustments)
                    .AddWithValue("@CardTotal", dcCardTotal)
                    .AddWithValue("@ItemTotal", dcItemTotal)
                    .AddWithValue("@ItemTax", dcItemTax)
                    .AddWithValue("@RFPGroupID", Me.iRFPGroupID)
                End With
                dataAdapter.Fill(Me.dsPrintReport, "Summary")
                dataAdapter.Dispose()
            End If

        Catch ex As System.Data.SqlClient.SqlException
            AppState.HandleError(clsName & " : LoadSummary", ex.Message, sSQL)
        Catch ex As Exception
            AppState.HandleError(clsName & " : LoadSummary", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the six totals for the group from vwRequestItemTotals and assigns them to the shared
    ''' fields. If the view returns no row, the fields keep their previous values, which are zero on
    ''' the first load.
    ''' </summary>
    Private Sub GetItemAmounts()
        Dim cmdData As SqlCommand
        Dim dataReader As SqlDataReader
        Dim sSQL As String = ""
        cmdData = Nothing
        dataReader = Nothing

        Try
            sSQL = "SELECT ServiceTotal, ServiceTax, Adjustments, CardTotal, ItemTotal, ItemTax FROM vwRequestItemTotals WHERE (RFPGroupID = @RFPGroupID)"
            cmdData = New SqlCommand
            With cmdData
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("@RFPGroupID", Me.iRFPGroupID)
                dataReader = .ExecuteReader
            End With

            ' Only the first row of the view is used; any further rows for the same group are
            ' ignored.
            If dataReader.HasRows Then
                dataReader.Read()
                dcServiceTotal = Val(dataReader("ServiceTotal"))
                dcServiceTax = Val(dataReader("ServiceTax"))
                dcAdjustments = Val(dataReader("Adjustments"))
                dcCardTotal = Val(dataReader("CardTotal"))
                dcItemTotal = Val(dataReader("ItemTotal"))
                dcItemTax = Val(dataReader("ItemTax"))
            End If

        Catch ex As System.Data.SqlClient.SqlException
            AppState.HandleError(clsName & " : GetItemAmounts", ex.Message, sSQL & " : " & CStr(Me.iRFPGroupID))
        Catch ex As Exception
            AppState.HandleError(clsName & " : GetItemAmounts", ex.Message, "")
        Finally
            If dataReader IsNot Nothing Then
                If Not dataReader.IsClosed Then
                    dataReader.Close()
                End If
                dataReader = Nothing
            End If
            If cmdData IsNot Nothing Then
                cmdData.Parameters.Clear()
                cmdData = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the same six columns from vwRequestServiceTotals and adds them to the totals left by
    ''' GetItemAmounts, so it must run after that method.
    ''' </summary>
    Private Sub GetServiceAmounts()
        Dim cmdData As SqlCommand
        Dim dataReader As SqlDataReader
        Dim sSQL As String = ""
        cmdData = Nothing
        dataReader = Nothing

        Try
            sSQL = "SELECT ServiceTotal, ServiceTax, Adjustments, CardTotal, ItemTotal, ItemTax FROM vwRequestServiceTotals WHERE (RFPGroupID = @RFPGroupID)"
            cmdData = New SqlCommand
            With cmdData
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("@RFPGroupID", Me.iRFPGroupID)
                dataReader = .ExecuteReader
            End With

            If dataReader.HasRows Then
                dataReader.Read()
                dcServiceTotal += Val(dataReader("ServiceTotal"))
                dcServiceTax += Val(dataReader("ServiceTax"))
                dcAdjustments += Val(dataReader("Adjustments"))
                dcCardTotal += Val(dataReader("CardTotal"))
                dcItemTotal += Val(dataReader("ItemTotal"))
                dcItemTax += Val(dataReader("ItemTax"))
            End If

        Catch ex As System.Data.SqlClient.SqlException
            AppState.HandleError(clsName & " : GetServiceAmounts", ex.Message, sSQL & " : " & CStr(Me.iRFPGroupID))
        Catch ex As Exception
            AppState.HandleError(clsName & " : GetServiceAmounts", ex.Message, "")
        Finally
            If dataReader IsNot Nothing Then
                If Not dataReader.IsClosed Then
                    dataReader.Close()
                End If
                dataReader = Nothing
            End If
            If cmdData IsNot Nothing Then
                cmdData.Parameters.Clear()
                cmdData = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the same six columns from vwRequestPaymentTotals and adds them to the running totals.
    ''' It is the last of the three seeding steps before LoadSummary builds its row.
    ''' </summary>
    Private Sub GetPaymentAmounts()
        Dim cmdData As SqlCommand
        Dim dataReader As SqlDataReader
        Dim sSQL As String = ""
        cmdData = Nothing
        dataReader = Nothing

        Try
            sSQL = "SELECT ServiceTotal, ServiceTax, Adjustments, CardTotal, ItemTotal, ItemTax FROM vwRequestPaymentTotals WHERE (RFPGroupID = @RFPGroupID)"
            cmdData = New SqlCommand
            With cmdData
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("@RFPGroupID", Me.iRFPGroupID)
                dataReader = .ExecuteReader
            End With

            If dataReader.HasRows Then
                dataReader.Read()
                dcServiceTotal += Val(dataReader("ServiceTotal"))
                dcServiceTax += Val(dataReader("ServiceTax"))
                dcAdjustments += Val(dataReader("Adjustments"))
                dcCardTotal += Val(dataReader("CardTotal"))
                dcItemTotal += Val(dataReader("ItemTotal"))
                dcItemTax += Val(dataReader("ItemTax"))
            End If

        Catch ex As System.Data.SqlClient.SqlException
            AppState.HandleError(clsName & " : GetPaymentAmounts", ex.Message, sSQL & " : " & CStr(Me.iRFPGroupID))
        Catch ex As Exception
            AppState.HandleError(clsName & " : GetPaymentAmounts", ex.Message, "")
        Finally
            If dataReader IsNot Nothing Then
                If Not dataReader.IsClosed Then
                    dataReader.Close()
                End If
                dataReader = Nothing
            End If
            If cmdData IsNot Nothing Then
                cmdData.Parameters.Clear()
                cmdData = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes the report header text and loads the payment-report notices into text objects named
    ''' by notice number. SetTerms later substitutes tokens in notices 1 to 5, so this must run
    ''' before it.
    ''' </summary>
    Private Sub GetNotices()
        Dim cmdData As SqlCommand
        Dim dataReader As SqlDataReader
        Dim iNoticeNumber As Integer
        Dim sSQL As String = ""
        cmdData = Nothing
        dataReader = Nothing

        Try
            If Me.iRFPGroupID > 0 Then
                ' The header is set inside the key check, so a group key of zero or less leaves
                ' txtReportHeader at its .rpt default.
                clsPrintAddOn.FindTextObject("txtReportHeader", Me.loReport).Text = AppState.ReportHeaderText
                sSQL = "SELECT NoticeNumber, NoticeText FROM Notice WHERE (NoticeTypeID = @NoticeTypeID) ORDER BY NoticeNumber"
                cmdData = New SqlCommand
                With cmdData
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    .Parameters.Clear()
                    ' Notices are selected by type, not by group. The same notice texts appear on
                    ' every payment report regardless of the group key.
                    .Parameters.AddWithValue("@NoticeTypeID", ELTETIX.Libraries.Enumerations.gEnumNotice.ePaymentReport)
                    dataReader = .ExecuteReader

                    If dataReader.HasRows Then
                        While dataReader.Read
                            iNoticeNumber = CInt(dataReader("NoticeNumber"))
                            ' The object name is built from the notice number; for example,
                            ' NoticeNumber 3 writes into txtNotice3. Rows come in NoticeNumber
                            ' order, so with duplicate numbers the later text overwrites the
                            ' earlier one.
                            clsPrintAddOn.FindTextObject("txtNotice" & iNoticeNumber, Me.loReport).Text = dataReader("NoticeText").ToString().Trim()
                        End While
                    End If
                End With
            End If

        Catch ex As System.Data.SqlClient.SqlException
            AppState.HandleError(clsName & " : GetNotices", ex.Message, sSQL)
        Catch ex As Exception
            AppState.HandleError(clsName & " : GetNotices", ex.Message, "")
        Finally
            If dataReader IsNot Nothing Then
                If Not dataReader.IsClosed Then
                    dataReader.Close()
                End If
                dataReader = Nothing
            End If
            If cmdData IsNot Nothing Then
                cmdData.Parameters.Clear()
                cmdData = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies the group's review items into the Items table as formatted strings. It recomputes
    ''' dcItemTotal and dcItemTax from the same rows and writes their sum to txtItemTotal.
    ''' </summary>
    Private Sub GetItems()
        Dim bNoData As Boolean
        Dim dataAdapter As SqlDataAdapter
        Dim drRow As DataRow
        Dim dtItems As DataTable
        Dim sSQL As String = ""
        dataAdapter = Nothing
        dtItems = Nothing
        drRow = Nothing
        bNoData = True

        Try
            Dim iRow As Integer
            If Me.iRFPGroupID > 0 Then
                sSQL = "SELECT ItemNumber, Description, Quantity, UnitPrice, Amount, Tax, Discount "
                sSQL &= "FROM RequestReviewItem "
                sSQL &= "WHERE (RFPGroupID = @RFPGroupID) "
                ' When AppState.StoreFlag is on, only rows that are posted and carry a posted
                ' amount are listed and totalled.
                If AppState.StoreFlag Then
                    sSQL &= "AND (AmountPosted IS NOT NULL) "
                    sSQL &= "AND (Posted = 1) "
                End If
                dtItems = New DataTable
                dataAdapter = New SqlDataAdapter(sSQL, AppState.DbConnection)
                dataAdapter.SelectCommand.Parameters.Clear()
                dataAdapter.SelectCommand.Parameters.AddWithValue("@RFPGroupID", Me.iRFPGroupID)
                dataAdapter.Fill(dtItems)
                dataAdapter.Dispose()

                ' The Items table and both item totals are cleared before the loop. This discards
                ' the view-based values LoadSummary used and makes the totals match the listed
                ' rows.
                Me.dsPrintReport.DataTables("Items").Rows.Clear()
                dcItemTotal = 0
                dcItemTax = 0
                For iRow = 0 To dtItems.Rows.Count - 1
                    drRow = Me.dsPrintReport.DataTables("Items").NewRow()
                    drRow("ItemNumber") = dtItems.Rows(iRow)("ItemNumber")
                    drRow("Description") = dtItems.Rows(iRow)("Description")
                    drRow("Quantity") = dtItems.Rows(iRow)("Quantity")
                    drRow("UnitPrice") = dtItems.Rows(iRow)("UnitPrice")
                    ' A null value shows the AppState.PlaceholderText placeholder and adds nothing
                    ' to the totals.
                    If IsDBNull(dtItems.Rows(iRow)("Amount")) Then
                        drRow("Amount") = AppState.PlaceholderText
                    Else
                        drRow("Amount") = Format(dtItems.Rows(iRow)("Amount"), AppState.AmountFormat)
                        ' Each amount is formatted with the AppState.AmountFormat pattern and parsed
                        ' back before it is added, so any rounding the pattern applies is carried
                        ' into the total.
                        dcItemTotal += CDbl(Format(dtItems.Rows(iRow)("Amount"), AppState.AmountFormat))
                        bNoData = False
                    End If
                    If IsDBNull(dtItems.Rows(iRow)("Tax")) Then
                        drRow("Tax") = AppState.PlaceholderText
                    Else
                        drRow("Tax") = Format(dtItems.Rows(iRow)("Tax"), AppState.AmountFormat)
                        dcItemTax += CDbl(Format(dtItems.Rows(iRow)("Tax"), AppState.AmountFormat))
                        bNoData = False
                    End If
                    If IsDBNull(dtItems.Rows(iRow)("Discount")) Then
                        drRow("Discount") = AppState.PlaceholderText
                    Else
                        ' The discount is shown and counts as data for the bNoData test, but it is
                        ' not added to any total.
                        drRow("Discount") = Format(dtItems.Rows(iRow)("Discount"), AppState.AmountFormat)
                        bNoData = False
                    End If
                    Me.dsPrintReport.DataTables("Items").Rows.Add(drRow)
                Next

                ' bNoData stays True when there are no rows, or when every row has Amount, Tax and
                ' Discount all null; the total then shows the AppState.PlaceholderText placeholder.
                If bNoData Then
                    clsPrintAddOn.FindTextObject("txtItemTotal", Me.loReport).Text = AppState.PlaceholderText
                Else
                    ' txtItemTotal shows amount plus tax; for example, amounts 40 and 60 with
                    ' taxes 3 and 5 give 100 + 8 = 108 in the AppState.AmountFormat pattern.
                    clsPrintAddOn.FindTextObject("txtItemTotal", Me.loReport).Text = Format(dcItemTotal + dcItemTax, AppState.AmountFormat)
                End If
            End If

        Catch ex As System.Data.SqlClient.SqlException
            AppState.HandleError(clsName & " : GetItems", ex.Message, sSQL)
        Catch ex As Exception
            AppState.HandleError(clsName & " : GetItems", ex.Message, "")
        Finally
            If dataAdapter IsNot Nothing Then
                dataAdapter = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the service amount and tax from approved service rows of the group. It fills the
    ''' three service text objects and then sets txtGrandTotal from the item and service totals less
    ''' dcAdjustments.
    ''' </summary>
    Private Sub GetServices()
        Dim bNoData As Boolean
        Dim cmdData As SqlCommand
        Dim dataReader As SqlDataReader
        Dim sSQL As String = ""
        cmdData = Nothing
        dataReader = Nothing
        bNoData = True

        Try
            If Me.iRFPGroupID > 0 Then
                sSQL = "SELECT Approved, "
                sSQL &= "Amount, Tax "
                sSQL &= "FROM RequestReviewService "
                sSQL &= "WHERE (RFPGroupID = @RFPGroupID) "
                sSQL &= "ORDER BY ServiceID"
                cmdData = New SqlCommand
                With cmdData
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@RFPGroupID", Me.iRFPGroupID)
                    dataReader = .ExecuteReader
                End With

                ' Both service totals are reset here, replacing the view-based sums seeded by
                ' LoadSummary.
                dcServiceTotal = 0
                dcServiceTax = 0
                If dataReader.HasRows Then
                    While dataReader.Read
                        ' Only rows whose Approved flag is non-null and True count. Null Amount or
                        ' Tax values on an approved row add nothing, but the row still clears
                        ' bNoData.
                        If Not IsDBNull(dataReader("Approved")) AndAlso dataReader("Approved") = True Then
                            If Not IsDBNull(dataReader("Amount")) Then dcServiceTotal += dataReader("Amount")
                            If Not IsDBNull(dataReader("Tax")) Then dcServiceTax += dataReader("Tax")
                            bNoData = False
                        End If
                    End While
                Else
                    ' A group with no service rows is not treated as missing data: bNoData becomes
                    ' False and the three text objects show 0 formatted with the amount pattern.
                    ' Placeholders appear only when rows exist and none is approved.
                    bNoData = False
                End If

                If bNoData Then
                    clsPrintAddOn.FindTextObject("txtServiceAmount", Me.loReport).Text = AppState.PlaceholderText
                    clsPrintAddOn.FindTextObject("txtServiceTax", Me.loReport).Text = AppState.PlaceholderText
                    clsPrintAddOn.FindTextObject("txtServiceTotal", Me.loReport).Text = AppState.PlaceholderText
                Else
                    clsPrintAddOn.FindTextObject("txtServiceAmount", Me.loReport).Text = Format(dcServiceTotal, AppState.AmountFormat)
                    clsPrintAddOn.FindTextObject("txtServiceTax", Me.loReport).Text = Format(dcServiceTax, AppState.AmountFormat)
                    clsPrintAddOn.FindTextObject("txtServiceTotal", Me.loReport).Text = Format(dcServiceTotal + dcServiceTax, AppState.AmountFormat)
                End If

                ' The grand total shows the placeholder only when both the item and service totals
                ' show it and dcAdjustments is zero. Otherwise, for example, items 100 + tax 8,
                ' services 50 + tax 4 and adjustments 10 give 152.
                If clsPrintAddOn.FindTextObject("txtItemTotal", Me.loReport).Text = AppState.PlaceholderText And clsPrintAddOn.FindTextObject("txtServiceTotal", Me.loReport).Text = AppState.PlaceholderText And dcAdjustments = 0 Then
                    clsPrintAddOn.FindTextObject("txtGrandTotal", Me.loReport).Text = AppState.PlaceholderText
                Else
                    clsPrintAddOn.FindTextObject("txtGrandTotal", Me.loReport).Text = Format(dcItemTotal + dcItemTax + dcServiceTotal + dcServiceTax - dcAdjustments, AppState.AmountFormat)
                End If
            End If

        Catch ex As System.Data.SqlClient.SqlException
            AppState.HandleError(clsName & " : GetServices", ex.Message, sSQL)
        Catch ex As Exception
            AppState.HandleError(clsName & " : GetServices", ex.Message, "")
        Finally
            If dataReader IsNot Nothing Then
                If Not dataReader.IsClosed Then
                    dataReader.Close()
                End If
                dataReader = Nothing
            End If
            If cmdData IsNot Nothing Then
                cmdData.Parameters.Clear()
                cmdData = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sums the approved purchase-card payments of the group into dcCardTotal. It writes that sum
    ''' to txtCardTotal and then derives txtAmountDue from all the shared totals.
    ''' </summary>
    Private Sub GetCardTotal()
        Dim bNoData As Boolean
        Dim cmdData As SqlCommand
        Dim dataReader As SqlDataReader
        Dim sSQL As String = ""
        cmdData = Nothing
        dataReader = Nothing
        bNoData = True

        Try
            If Me.iRFPGroupID > 0 Then
                sSQL = "SELECT Approved, "
                sSQL &= "Amount "
                sSQL &= "FROM RequestReviewPayment "
                sSQL &= "WHERE (RFPGroupID = @RFPGroupID) "
                sSQL &= "AND (PaymentTypeID = @PaymentTypeID)"
                cmdData = New SqlCommand
                With cmdData
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@RFPGroupID", Me.iRFPGroupID)
                    ' The payment type is passed from the ePurchaseCard enumeration value, so only
                    ' payments of that type contribute to the card total.
                    .Parameters.AddWithValue("@PaymentTypeID", ELTETIX.Libraries.Enumerations.gEnumPaymentType.ePurchaseCard)
                    dataReader = .ExecuteReader
                End With

                dcCardTotal = 0
                If dataReader.HasRows Then
                    While dataReader.Read
                        ' Only approved rows add their Amount; unapproved rows are skipped and
                        ' leave bNoData unchanged.
                        If dataReader("Approved") = True Then
                            dcCardTotal += dataReader("Amount")
                            bNoData = False
                        End If
                    End While
                Else
                    ' With no card payments at all, bNoData becomes False and txtCardTotal shows 0
                    ' in the amount pattern. The placeholder appears only when card rows exist and
                    ' none is approved.
                    bNoData = False
                End If

                If bNoData Then
                    clsPrintAddOn.FindTextObject("txtCardTotal", Me.loReport).Text = AppState.PlaceholderText
                Else
                    clsPrintAddOn.FindTextObject("txtCardTotal", Me.loReport).Text = Format(dcCardTotal, AppState.AmountFormat)
                End If

                ' The amount due shows the placeholder only when both the card total and the grand
                ' total do. Otherwise it is the grand total less the card total; for example, 108
                ' + 54 − 10 for adjustments − 60 for the card gives 92.
                If clsPrintAddOn.FindTextObject("txtCardTotal", Me.loReport).Text = AppState.PlaceholderText And clsPrintAddOn.FindTextObject("txtGrandTotal", Me.loReport).Text = AppState.PlaceholderText Then
                    clsPrintAddOn.FindTextObject("txtAmountDue", Me.loReport).Text = AppState.PlaceholderText
                Else
                    clsPrintAddOn.FindTextObject("txtAmountDue", Me.loReport).Text = Format(dcItemTotal + dcItemTax + dcServiceTotal + dcServiceTax - dcCardTotal - dcAdjustments, AppState.AmountFormat)
                End If
            End If

        Catch ex As System.Data.SqlClient.SqlException
            AppState.HandleError(clsName & " :GetCards", ex.Message, sSQL)
        Catch ex As Exception
            AppState.HandleError(clsName & " :GetCards", ex.Message, "")
        Finally
            If dataReader IsNot Nothing Then
                If Not dataReader.IsClosed Then
                    dataReader.Close()
                End If
                dataReader = Nothing
            End If
            If cmdData IsNot Nothing Then
                cmdData.Parameters.Clear()
                cmdData = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the terms text objects with the company name and substitutes tokens in the notice
    ''' texts written by GetNotices, so it must run after that method.
    ''' </summary>
    Private Sub SetTerms()

        Try
            ' Each terms object gets the same text: the company name wrapped in double
            ' parentheses.
            clsPrintAddOn.FindTextObject("txtTerms1", Me.loReport).Text = "(( " & AppState.CompanyName & "))"
            clsPrintAddOn.FindTextObject("txtTerms2", Me.loReport).Text = "(( " & AppState.CompanyName & "))"
            clsPrintAddOn.FindTextObject("txtTerms3", Me.loReport).Text = "(( " & AppState.CompanyName & "))"
            clsPrintAddOn.FindTextObject("txtTerms4", Me.loReport).Text = "(( " & AppState.CompanyName & "))"
            clsPrintAddOn.FindTextObject("txtTerms5", Me.loReport).Text = "(( " & AppState.CompanyName & "))"
            clsPrintAddOn.FindTextObject("txtTerms6", Me.loReport).Text = "(( " & AppState.CompanyName & "))"
            clsPrintAddOn.FindTextObject("txtTerms7", Me.loReport).Text = "(( " & AppState.CompanyName & "))"
            ' String.Replace is case-sensitive, so only the exact token [Company] is replaced with
            ' AppState.MessageTokenOne. A notice without the token is left unchanged.
            clsPrintAddOn.FindTextObject("txtNotice1", Me.loReport).Text = clsPrintAddOn.FindTextObject("txtNotice1", Me.loReport).Text.Replace("[Company]", AppState.MessageTokenOne)
            clsPrintAddOn.FindTextObject("txtNotice2", Me.loReport).Text = clsPrintAddOn.FindTextObject("txtNotice2", Me.loReport).Text.Replace("[Company]", AppState.MessageTokenOne)
            ' Notices 3 and 4 carry the [Application] token, which is replaced with
            ' AppState.AppName; notices 1, 2 and 5 use the [Company] token instead.
            clsPrintAddOn.FindTextObject("txtNotice3", Me.loReport).Text = clsPrintAddOn.FindTextObject("txtNotice3", Me.loReport).Text.Replace("[Application]", AppState.AppName)
            clsPrintAddOn.FindTextObject("txtNotice4", Me.loReport).Text = clsPrintAddOn.FindTextObject("txtNotice4", Me.loReport).Text.Replace("[Application]", AppState.AppName)
            clsPrintAddOn.FindTextObject("txtTerms8", Me.loReport).Text = "(( " & AppState.CompanyName & "))"
            clsPrintAddOn.FindTextObject("txtTerms9", Me.loReport).Text = "(( " & AppState.CompanyName & "))"
            clsPrintAddOn.FindTextObject("txtTerms10", Me.loReport).Text = "(( " & AppState.CompanyName & "))"
            clsPrintAddOn.FindTextObject("txtTerms11", Me.loReport).Text = "(( " & AppState.CompanyName & "))"
            clsPrintAddOn.FindTextObject("txtNotice5", Me.loReport).Text = clsPrintAddOn.FindTextObject("txtNotice5", Me.loReport).Text.Replace("[Company]", AppState.MessageTokenOne)
        Catch ex As Exception
            AppState.HandleError(clsName & " : SetTerms", ex.Message, "")
        End Try
    End Sub
End Class
