' Builds and shows, or directly prints, a Crystal payment receipt for one sales order estimate.
' The caller sets the estimate ID and print mode through ShowReceipt, and the form's Load handler
' then does the work. Load opens the report file and calls buildReport, which fills header text
' and then has getInvoiceDetails load the typed ReceiptDataSet from three tables. The filled
' dataset is bound to the report, which is either sent to the printer or shown in a docked viewer.
' FormClosed closes and disposes the report document.
Imports CrystalDecisions.CrystalReports.Engine
Imports ComponentFactory.Krypton.Toolkit
Imports CrystalDecisions.Windows.Forms
Imports ELTETIX.Libraries.Enumerations
Imports System.Data.SqlClient

Partial Public Class PaymentReceiptForm
    Inherits KryptonForm

#Region " Properties and Variables "

    ' Objects and Variables
    Private strClassName As String = "ascSOInvoicePrintPreview"
    ''' <summary>
    ''' Typed dataset holding the invoice header, payment and line item tables; it is created fresh
    ''' on each Load and is the report's data source.
    ''' </summary>
    Private mdsReport As ReceiptDataSet
    ''' <summary>
    ''' Report document loaded from the .rpt file; buildReport and its helpers look up text objects
    ''' in it, so it must be loaded before they run.
    ''' </summary>
    Private rpt As ReportDocument
    ''' <summary>
    ''' Created with the form but added to Controls only in viewer mode.
    ''' </summary>
    Private CrystalReportViewer1 As New CrystalReportViewer
    ''' <summary>
    ''' Set by ShowReceipt; used as the SalesOrderEstimateID parameter in every query.
    ''' </summary>
    Private mlInvoiceID As Int32
    ''' <summary>
    ''' When True, Load prints the report and closes the form instead of showing the viewer.
    ''' </summary>
    Private mbDirectPrint As Boolean
    ''' <summary>
    ''' Helper used to find report objects, set footer and date fields and, when parameters are
    ''' shown, replace the viewer's toolbar buttons.
    ''' </summary>
    Private mRPT As ReportController

#End Region

#Region " Form Events "

    Public Sub New()
        ' This line is required for every new .NET Form
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The order matters: mRPT and rpt must exist before buildReport, and SetDataSource runs after
    ''' it so the report binds to the filled tables. buildReport logs its own errors, so Load still
    ''' binds and shows whatever data was loaded.
    ''' </summary>
    Private Sub PaymentReceiptForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strReportPath As String = AppState.LicenseKey & "PaymentReceipt.rpt"

        Try
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            AllowFormChrome = AppState.AllowBackgroundChange

            ' Set the Viewer
            mdsReport = New ReceiptDataSet
            mRPT = New ReportController
            rpt = New ReportDocument
            rpt.Load(strReportPath)

            buildReport()

            rpt.SetDataSource(mdsReport)
            If mbDirectPrint = True Then
                ' One copy, collated, with start and end page 0, which Crystal treats as all
                ' pages; the form then closes without ever being shown.
                rpt.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            Else
                With CrystalReportViewer1
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With
                Me.Controls.Add(CrystalReportViewer1)
                CrystalReportViewer1.ReportSource = rpt

                ' The toolbar replacement and report labels are applied only when
                ' AppSettings.ShowParameters is set; otherwise the viewer keeps its default
                ' toolbar.
                If AppSettings.ShowParameters Then
                    With mRPT
                        .ReportName = AppState.MessageTokenOne & " Receipt"
                        .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                        .ReportKind = 7
                        .ReportDocument = rpt
                        .ReplaceToolbarButtons(CrystalReportViewer1)
                    End With
                End If
            End If

        Catch win32ex As System.ComponentModel.Win32Exception
            ' Native error 1223 closes the form without logging; any other Win32 failure is passed
            ' to HandleError.
            If win32ex.NativeErrorCode = 1223 Then
                ' Simply close the form
                Me.Close()
            Else
                AppState.HandleError(strClassName & ".GetSOInvoice", win32ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(strClassName & ".GetSOInvoice", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Closes and disposes the report document so the loaded report is released when the dialog
    ''' ends.
    ''' </summary>
    Private Sub PaymentReceiptForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        mdsReport = Nothing
        If rpt IsNot Nothing Then
            rpt.Close()
            rpt.Dispose()
        End If
        rpt = Nothing
        mRPT = Nothing
    End Sub

    ''' <summary>
    ''' Both fields must be set before ShowDialog, because the Load handler raised by ShowDialog
    ''' reads them. The call blocks until the form closes.
    ''' </summary>
    Public Sub ShowReceipt(ByVal InvoiceID As Integer, ByVal DirectPrint As Boolean)
        Try
            mlInvoiceID = InvoiceID
            mbDirectPrint = DirectPrint
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(strClassName & ".ShowReport", ex.Message, "")
        End Try
    End Sub
#End Region

#Region " Report Formats "

    ''' <summary>
    ''' Fills the four header text objects from AppState. An exception on any lookup skips the
    ''' remaining assignments; it is logged here, and buildReport carries on.
    ''' </summary>
    Private Sub setupReportFormats()
        Try

            mRPT.FindTextObject("txtHeader1", rpt).Text = AppState.CompanyName
            mRPT.FindTextObject("txtHeader2", rpt).Text = AppState.CurrentUser
            mRPT.FindTextObject("txtHeader3", rpt).Text = AppState.ContactInfo
            mRPT.FindTextObject("txtHeader4", rpt).Text = AppState.CurrentModule

        Catch ex As Exception
            AppState.HandleError(strClassName & ".setupReportFormats", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Headers are set first, then the data is loaded, then the disabled message, footer and date
    ''' fields. Each helper catches its own errors, so a failure in one does not stop the others.
    ''' </summary>
    Private Sub buildReport()
        Try

            setupReportFormats()
            getInvoiceDetails()

            mRPT.FindTextObject("txtDisabledMessage", rpt).Text = AppState.DisabledMessage
            mRPT.SetReportFooter(rpt, "txtFooter")
            mRPT.SetReportDates(rpt, "txtReportDate", "txtPrintDate")

        Catch ex As Exception
            AppState.HandleError(strClassName & ".buildReport", ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Get Report Data "

    ''' <summary>
    ''' Runs three reader queries on one shared command, each keyed by mlInvoiceID: the estimate
    ''' header, the line item descriptions and the payment properties. It then fills the line item
    ''' table through an adapter. Header and payment are each taken from the first returned row
    ''' only.
    ''' </summary>
    Private Sub getInvoiceDetails()
        Dim dAdapt As SqlDataAdapter = Nothing
        Dim strSQLComm As String = ""

        Dim drBilling As SqlDataReader = Nothing
        Dim cmdBilling As SqlCommand = Nothing

        Dim drPayment As DataRow = Nothing
        Dim drReport As DataRow = Nothing

        Dim sCardNo As String = ""

        Dim sPrintDecs As String = ""

        Dim objParam(0) As Object

        Dim sAddrLine1 As String = ""
        Dim sAddrLine2 As String = ""
        Dim sAddrLine3 As String = ""
        Dim sAddrLine4 As String = ""
        Dim sAddrLine5 As String = ""

        Dim sSalesPerson As String = ""

        Dim objPayment As ZALDETIAPaymentGateway.ASIPG

        Dim objPGResponse As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim objPGParam As Nullable(Of Integer) = Nothing

        Try
            cmdBilling = New SqlCommand

            ' Clearing keeps only this estimate's header in the table, so Rows(0) further down
            ' refers to it.
            mdsReport.dsInvoiceInvoice.Clear()

            'Build the SQL Command
            strSQLComm = "SELECT * FROM SO_SalesOrderEstimate " & _
                "WHERE SalesOrderEstimateID=@AddWithValueParam1"

            '  Open Reader & Read 
            With cmdBilling
                .CommandText = strSQLComm
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue("@AddWithValueParam1", mlInvoiceID)
                ' Only the first row is read. The CStr calls below raise an exception on a NULL
                ' column, and the generic Catch then ends the method before payment and line items
                ' load.
                drBilling = .ExecuteReader
            End With

            'Make sure the reader has rows
            If drBilling.HasRows Then
                drBilling.Read()

                drReport = mdsReport.dsInvoiceInvoice.NewRow

                drReport("ContactName") = drBilling("BillToName")
                drReport("CompanyName") = drBilling("BillToCompany")
                drReport("CustomerNo") = drBilling("BillToCompany")
                drReport("SalesRep") = drBilling("SalesPerson")

                ' Dates
                drReport("SalesOrderDate") = drBilling("UserDate1")

                ' Address
                If drBilling("AddressType") = gEnumAddressType.Physical Then
                    sAddrLine1 = CStr(drBilling("BillAddress1"))
                    sAddrLine2 = CStr(drBilling("BillAddress2"))
                    sAddrLine3 = CStr(drBilling("BillAddress3"))
                    sAddrLine4 = CStr(drBilling("BillAddress4"))
                    sAddrLine5 = CStr(drBilling("BillAddress5"))
                ElseIf drBilling("AddressType") = gEnumAddressType.Mailing Then
                    sAddrLine1 = CStr(drBilling("BillAddress1"))
                    sAddrLine2 = CStr(drBilling("BillAddress2"))
                    sAddrLine3 = CStr(drBilling("BillAddress3"))
                    sAddrLine4 = CStr(drBilling("BillAddress4"))
                    sAddrLine5 = CStr(drBilling("BillAddress5"))
                ElseIf drBilling("AddressType") = gEnumAddressType.Shipping Then
                    sAddrLine1 = CStr(drBilling("BillAddress1"))
                    sAddrLine2 = CStr(drBilling("BillAddress2"))
                    sAddrLine3 = CStr(drBilling("BillAddress3"))
                    sAddrLine4 = CStr(drBilling("BillAddress4"))
                    sAddrLine5 = CStr(drBilling("BillAddress5"))
                Else
                    sAddrLine1 = CStr(drBilling("BillAddress1"))
                    sAddrLine2 = CStr(drBilling("BillAddress2"))
                    sAddrLine3 = CStr(drBilling("BillAddress3"))
                    sAddrLine4 = CStr(drBilling("BillAddress4"))
                    sAddrLine5 = CStr(drBilling("BillAddress5"))
                End If

                'fall back to the shipping data if the
                'addresses are empty
                If sAddrLine1 = "" And sAddrLine2 = "" And sAddrLine3 = "" And sAddrLine4 = "" And sAddrLine5 = "" Then
                    If drBilling("AddressType") = gEnumAddressType.Physical Then
                        sAddrLine1 = CStr(drBilling("ShipAddress1"))
                        sAddrLine2 = CStr(drBilling("ShipAddress2"))
                        sAddrLine3 = CStr(drBilling("ShipAddress3"))
                        sAddrLine4 = CStr(drBilling("ShipAddress4"))
                        sAddrLine5 = CStr(drBilling("ShipAddress5"))
                        If sAddrLine1 = "" And sAddrLine2 = "" And sAddrLine3 = "" And sAddrLine4 = "" And sAddrLine5 = "" Then
                            sAddrLine1 = CStr(drBilling("ShipToFName"))
                            sAddrLine2 = CStr(drBilling("ShipToLName"))
                            sAddrLine3 = CStr(drBilling("ShipToName"))
                            sAddrLine4 = CStr(drBilling("ShipToCompany"))
                            sAddrLine5 = CStr(drBilling("ShipToAddress"))
                        End If
                    ElseIf drBilling("AddressType") = gEnumAddressType.Mailing Then
                        sAddrLine1 = CStr(drBilling("ShipAddress1"))
                        sAddrLine2 = CStr(drBilling("ShipAddress2"))
                        sAddrLine3 = CStr(drBilling("ShipAddress3"))
                        sAddrLine4 = CStr(drBilling("ShipAddress4"))
                        sAddrLine5 = CStr(drBilling("ShipAddress5"))
                        If sAddrLine1 = "" And sAddrLine2 = "" And sAddrLine3 = "" And sAddrLine4 = "" And sAddrLine5 = "" Then
                            sAddrLine1 = CStr(drBilling("ShipToFName"))
                            sAddrLine2 = CStr(drBilling("ShipToLName"))
                            sAddrLine3 = CStr(drBilling("ShipToName"))
                            sAddrLine4 = CStr(drBilling("ShipToCompany"))
                            sAddrLine5 = CStr(drBilling("ShipToAddress"))
                        End If
                    ElseIf drBilling("AddressType") = gEnumAddressType.Shipping Then
                        sAddrLine1 = CStr(drBilling("ShipAddress1"))
                        sAddrLine2 = CStr(drBilling("ShipAddress2"))
                        sAddrLine3 = CStr(drBilling("ShipAddress3"))
                        sAddrLine4 = CStr(drBilling("ShipAddress4"))
                        sAddrLine5 = CStr(drBilling("ShipAddress5"))
                        If sAddrLine1 = "" And sAddrLine2 = "" And sAddrLine3 = "" And sAddrLine4 = "" And sAddrLine5 = "" Then
                            sAddrLine1 = CStr(drBilling("ShipToFName"))
                            sAddrLine2 = CStr(drBilling("ShipToLName"))
                            sAddrLine3 = CStr(drBilling("ShipToName"))
                            sAddrLine4 = CStr(drBilling("ShipToCompany"))
                            sAddrLine5 = CStr(drBilling("ShipToAddress"))
                        End If
                    End If
                End If


                ' The chosen lines land in the ShipStreet columns whichever source they came from.
                drReport("ShipStreet1") = sAddrLine1
                drReport("ShipStreet2") = sAddrLine2
                drReport("ShipStreet3") = sAddrLine3
                drReport("ShipStreet4") = sAddrLine4
                drReport("ShipStreet5") = sAddrLine5

                mdsReport.dsInvoiceInvoice.Rows.Add(drReport)

            End If

            'SO_SalesOrderEstLineItem
            drBilling.Close()

            ' Line items are sorted by ShortDescription, so the joined list below is alphabetical.
            strSQLComm = "SELECT * FROM SO_SalesOrderEstLineItem " & _
                        "WHERE SalesOrderEstimateID=@AddWithValueParam1" & _
                        " ORDER BY ShortDescription"

            '  Open Reader & Read 
            With cmdBilling
                .CommandText = strSQLComm
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue("@AddWithValueParam1", mlInvoiceID)
                drBilling = .ExecuteReader
            End With

            'Make sure the reader has rows
            If drBilling.HasRows Then

                Do While drBilling.Read()
                    ' Joins the descriptions with ", ", so rows "Bag" and "Tag" give "Bag, Tag";
                    ' the separator is added only once the string is non-empty.
                    If sPrintDecs <> "" Then
                        sPrintDecs &= ", "
                    End If
                    sPrintDecs = sPrintDecs & drBilling("ShortDescription")
                Loop

                objParam(0) = mlInvoiceID
                ' Assumes the header query added a row. If it did not, Rows(0) throws, and the
                ' generic Catch skips the payment and line item loading.
                drReport = mdsReport.dsInvoiceInvoice.Rows(0)
                drReport("OurComments") = sPrintDecs
                mdsReport.dsInvoiceInvoice.AcceptChanges()

            Else

                ' With no line items, both objects named "Subreport" are suppressed, so the report
                ' shows no empty subreport area.
                CType(mRPT.FindTextObject("Subreport", rpt), CrystalDecisions.CrystalReports.Engine.ReportObject).ObjectFormat.EnableSuppress = True
                CType(mRPT.FindFieldObject("Subreport", rpt), CrystalDecisions.CrystalReports.Engine.ReportObject).ObjectFormat.EnableSuppress = True

            End If

            ' Each reader is closed before the shared command runs its next query, since a
            ' connection without multiple active result sets allows only one open reader.
            drBilling.Close()

            ' Create SQL string
            strSQLComm = "SELECT * FROM SO_SalesOrderEstimateProperty " & _
                        "WHERE SalesOrderEstimateID=@AddWithValueParam1"

            ' At most one payment row is added, and only when the property query returns a row.
            mdsReport.dsInvoicePayment.Clear()

            With cmdBilling
                .CommandText = strSQLComm
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue("@AddWithValueParam1", mlInvoiceID)
                drBilling = .ExecuteReader
            End With

            'Make sure the reader has rows
            If drBilling.HasRows Then
                drPayment = mdsReport.dsInvoicePayment.NewRow

                drBilling.Read()
                ' Val gives 0 for non-numeric text, so only a value of 1 takes the gateway branch.
                ' When renewal payments are allowed but PaymentGatewayID is not above 0, the card
                ' number stays empty and the PG fields are left unset.
                If Val(drBilling("AllowRenewalPayments")) = 1 Then
                    'SM 3.x Payment Processing****************************************
                    If Val(drBilling("PaymentGatewayID")) > 0 Then
                        objPayment = New ZALDETIAPaymentGateway.ASIPG(AppState.ServiceBaseUrl, _
                                                                 AppState.ServerName, _
                                                                 AppState.InstanceName, _
                                                                 AppState.DatabaseNameQuataza, _
                                                                 AppState.DatabaseUser, _
                                                                 AppState.DatabasePassword, _
                                                                 AppSettings.ShowParameters, _
                                                                 AppState.InitStep)

                        'Get the Payment Information 
                        objPGResponse = objPayment.GetPaymentID(CInt(Val(drBilling("PaymentGatewayID"))), objPGParam)
                        ' The card number and billing details come from the gateway response
                        ' rather than from the property row.
                        sCardNo = objPGResponse.CardNumber

                        'REF: TEXT Fields
                        drPayment("PGState") = objPGResponse.State
                        drPayment("PGCountry") = objPGResponse.Country
                        ' Built by concatenation, so ExpMonth 3 and ExpYear 27 give "3/27".
                        drPayment("PGExpDate") = objPGResponse.ExpMonth & "/" & objPGResponse.ExpYear
                    End If
                Else
                    ' Without renewal payments, the card number, state, country and expiry are
                    ' read straight from the property row.
                    sCardNo = drBilling("PaymentNumber")

                    'REF: TEXT Fields
                    drPayment("PGState") = drBilling("BillState")
                    drPayment("PGCountry") = drBilling("BillCountry")
                    drPayment("PGExpDate") = drBilling("PaymentExpDate")
                End If

                ' Payment Information
                drPayment("PayType") = drBilling("PaymentTypeDesc")
                ' PayType always comes from the property row, whichever branch supplied the card
                ' data.
                drPayment("PayCardNo") = sCardNo

                mdsReport.dsInvoicePayment.Rows.Add(drPayment)
            End If

            drBilling.Close()

            strSQLComm = "SELECT * FROM SO_SalesOrderEstLineItem " & _
                        "WHERE SalesOrderEstimateID=@AddWithValueParam1" & _
                        " ORDER BY ShortDescription"

            ' Cleared so the adapter's Fill holds only this estimate's line items.
            mdsReport.dsInvoiceLineItem.Clear()

            ' Build the adapter for all line item records
            dAdapt = New SqlDataAdapter
            ' A new command is used because the adapter owns it as its SelectCommand; the query
            ' matches the earlier description query.
            cmdBilling = New SqlCommand
            With cmdBilling
                .CommandText = strSQLComm
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue("@AddWithValueParam1", mlInvoiceID)
            End With
            dAdapt.SelectCommand = cmdBilling
            dAdapt.Fill(mdsReport.dsInvoiceLineItem)

        Catch sqlEx As SqlException
            ' Logs the SQL text last assigned, together with the estimate ID, so the failing query
            ' can be identified.
            AppState.HandleError(strClassName & ".getInvoiceDetails", sqlEx.Message, strSQLComm & ControlChars.NewLine & "InvoiceID = " & mlInvoiceID)

        Catch ex As Exception
            AppState.HandleError(strClassName & ".getInvoiceDetails", ex.Message, "")
        Finally
            ' Runs on success and on failure alike. It closes a reader left open by an exception
            ' mid-read, disposes the adapter and clears the command parameters.
            objPayment = Nothing
            objPGResponse = Nothing

            If IsNothing(dAdapt) = False Then
                dAdapt.Dispose()
                dAdapt = Nothing
            End If

            If IsNothing(drBilling) = False Then
                ' Checked because the reader may already be closed after the last query finished
                ' normally.
                If drBilling.IsClosed = False Then
                    drBilling.Close()
                End If
                drBilling = Nothing
            End If

            If IsNothing(cmdBilling) = False Then
                cmdBilling.Parameters.Clear()
                cmdBilling = Nothing
            End If

            drPayment = Nothing
            drReport = Nothing

        End Try

    End Sub

#End Region

End Class
