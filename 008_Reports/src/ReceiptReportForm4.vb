' Shows a modal receipt report for one patient or payee id and fills a Crystal Reports document
' from the vw_PatientCashier view. ShowReceipt stores the id, receipt type and auto-print flag,
' then opens the dialog. Load fills the receipt-number combo, reads the visit and cashier details,
' loads the report template and writes its header text, then runs the same path as the Show
' button. That path fills the receipt table in ShowData, sets which sections are suppressed,
' builds payment rows and the grand total in UpdateGrand, adds address lines, and binds the
' dataset to the viewer. When auto-print is on, it then prints and closes. The dataset, report
' document, controller and total are created in Load and released on close, and receipt type 7
' switches each query from PatientID to PayeeCode.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports ZALDETIAPaymentGateway

Public Class ReceiptReportForm4

    ''' <summary>
    ''' Prefix passed to AppState.HandleError by every handler in this form, so logged errors name
    ''' the form and the method.
    ''' </summary>
    Private _mdlName As String = "FormReceiptSmall"
    Private _dsRpt As GuestAmountPaidDataSet
    Private _objCR As ReportDocument
    ''' <summary>
    ''' Created with the form. Load docks it and adds it to Controls, and btnShow_Click makes _objCR
    ''' its source.
    ''' </summary>
    Private _cr As CrystalReportViewer = New CrystalReportViewer
    ''' <summary>
    ''' Holds the id given to ShowReceipt. Every query matches it against PayeeCode when
    ''' _receiptType is 7 and against PatientID otherwise.
    ''' </summary>
    Private _receiptId As Integer
    Private _patientVisitName As String
    ''' <summary>
    ''' Defaults to an empty string, so the cashier fields get "" when LoadRptDetails finds no row.
    ''' _patientVisitName stays Nothing in that case.
    ''' </summary>
    Private _shortName As String = ""
    Private _position As String = ""
    Private _receiptType As Integer
    ''' <summary>
    ''' Text of cboReceiptNo, read each time Show runs. "All" or an empty string means no
    ''' receipt-number filter in ShowData and UpdateGrand.
    ''' </summary>
    Private _receiptNo As String
    ''' <summary>
    ''' When true, btnShow_Click prints one copy right after binding and closes the form.
    ''' </summary>
    Private _autoPrint As Boolean
    Private _rptController As ReportController
    ''' <summary>
    ''' Running sum that btnShow_Click resets to 0 and UpdateGrand adds to. It is written into
    ''' Field_GRANDTOTALVAL.
    ''' </summary>
    Private _grandTotal As Double = 0

    ''' <summary>
    ''' Only the report document is closed and disposed here; the other references are only set to
    ''' Nothing.
    ''' </summary>
    Private Sub ReceiptReportForm4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        _rptController = Nothing
        _dsRpt = Nothing
        _cr = Nothing
        ' _objCR is still Nothing if Load failed before creating it.
        If _objCR IsNot Nothing Then
            _objCR.Close()
            _objCR.Dispose()
        End If
        _objCR = Nothing
    End Sub

    ''' <summary>
    ''' Order matters here: LoadRptDetails must run before the header fields are written, because
    ''' they read _patientVisitName, _shortName and _position. _dsRpt must exist before
    ''' btnShow_Click runs.
    ''' </summary>
    Private Sub ReceiptReportForm4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strSQL As String = ""
        Dim strFilename As String

        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            _rptController = New ReportController

            With _cr
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
                ' The export button is hidden whenever AppSettings.ShowParameters is true.
                .ShowExportButton = Not AppSettings.ShowParameters
            End With
            Me.Controls.Add(_cr)

            ' Only receipt type 7 filters by PayeeCode; the other two branches build the same
            ' PatientID query.
            If _receiptType = 7 Then
                strSQL = "SELECT DISTINCT ReceiptNo FROM vw_PatientCashier WHERE PayeeCode = " & _receiptId & ""
            ElseIf _receiptType = 2 Or _receiptType = 3 Then
                strSQL = "SELECT DISTINCT ReceiptNo FROM vw_PatientCashier WHERE PatientID = " & _receiptId & ""
            Else
                strSQL = "SELECT DISTINCT ReceiptNo FROM vw_PatientCashier WHERE PatientID = " & _receiptId & ""
            End If
            strSQL = strSQL & " AND ReceiptNo IS NOT NULL"
            strSQL = strSQL & " ORDER BY ReceiptNo DESC"
            ' Fills cboReceiptNo with the distinct receipt numbers, newest first. The combo's text
            ' later drives btnShow_Click.
            DatabaseModule.BindLookupControl(strSQL, cboReceiptNo, False, True)

            LoadRptDetails()

            strFilename = AppState.LicenseKey & "ReportReceiptSmall.rpt"

            _objCR = New ReportDocument
            ' If loading the template throws, the catch below reports it and the rest of Load,
            ' including the first display, is skipped.
            _objCR.Load(strFilename)

            _dsRpt = New GuestAmountPaidDataSet

            ' Assign report Header Field
            _rptController.FindTextObject("Field_HEADER1", _objCR).Text = AppState.headerText1
            _rptController.FindTextObject("Field_HEADER2", _objCR).Text = AppState.CurrentUser
            _rptController.FindTextObject("Field_HEADER3", _objCR).Text = AppState.ContactInfo
            _rptController.FindTextObject("Field_HEADER4", _objCR).Text = AppState.CurrentModule
            _rptController.FindTextObject("Field_PATIENTVISITNAME", _objCR).Text = _patientVisitName
            _rptController.FindTextObject("Field_HEADER5", _objCR).Text = AppState.DisabledMessage
            _rptController.FindTextObject("Field_HEADER6", _objCR).Text = AppState.MessageTokenOne & " "
            _rptController.SetFieldFont("Field_RECEIPTNO", _objCR)
            ' Reads the footer text from the loaded template and writes it back with [APPNAME]
            ' replaced by AppState.AppName.
            _rptController.FindTextObject("Field_FOOTER", _objCR).Text = _rptController.FindTextObject("Field_FOOTER", _objCR).Text.Replace("[APPNAME]", AppState.AppName)

            ' These two fields are suppressed again in btnShow_Click whenever the first receipt
            ' row has a receipt number.
            _rptController.FindTextObject("Field_CASHIER", _objCR).Text = _shortName
            _rptController.FindTextObject("Field_CASHIERDEPARTMENT", _objCR).Text = _position

            _rptController.SetReportDates(_objCR, "Field_RECEIPTDATE", "Field_PRINTDATE")

            ' Write report data
            btnShow_Click(New ComponentFactory.Krypton.Toolkit.KryptonButton, New EventArgs)

        Catch exA As Exception
            ' An error anywhere in Load leaves the form open, showing whatever was set up before
            ' the failure.
            AppState.HandleError(_mdlName & ".Load", exA.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Reads only the first matching row, to get the visit name, cashier short name and position
    ''' used in the header. The reader is closed in Finally because the connection is shared with
    ''' the later commands in ShowData and UpdateGrand.
    ''' </summary>
    Private Sub LoadRptDetails()
        Dim strSQL As String = ""
        Dim cmd As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing

        Try
            ' Types 2 and 3 and the default case all read vw_ReceiptDetails by PatientID. Type 7
            ' reads vw_ReceiptDetails_Payee by PayeeCode and reuses the @PatientID parameter name.
            If _receiptType = 2 Or _receiptType = 3 Then
                strSQL = " SELECT * " & _
                         " FROM vw_ReceiptDetails " & _
                         " WHERE PatientID = @PatientID"
            ElseIf _receiptType = 7 Then
                strSQL = " SELECT * " & _
                         " FROM vw_ReceiptDetails_Payee " & _
                         " WHERE PayeeCode = @PatientID"
            Else
                strSQL = " SELECT * " & _
                         " FROM vw_ReceiptDetails " & _
                         " WHERE PatientID = @PatientID"

            End If

            ' Every branch above sets strSQL, so this check always passes.
            If strSQL.Trim <> "" Then
                cmd = New SqlCommand
                With cmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@PatientID", _receiptId)
                    reader = .ExecuteReader

                    ' With no rows the fields keep their defaults. A DBNull column cannot be
                    ' converted to String, so it throws and the general handler below reports it.
                    If reader.HasRows Then
                        reader.Read()
                        _patientVisitName = reader("PatientVisitName")
                        _shortName = reader("ShortName")
                        _position = reader("Position")
                    End If
                End With
            End If

        Catch SQLExc As SqlException
            ' The logged detail includes the query text and the id to help trace SQL failures.
            AppState.HandleError(_mdlName & ".LoadRptDetails", SQLExc.Message, strSQL & " with PatientID " & _receiptId)

        Catch ExA As Exception
            AppState.HandleError(_mdlName & ".LoadRptDetails", ExA.Message, "")

        Finally
            If Not reader Is Nothing Then
                If Not reader.IsClosed() Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            If Not cmd Is Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Also called directly from Load with a new button and EventArgs, so the first display needs
    ''' no click. Each run rebuilds both tables and rebinds the report.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            _receiptNo = cboReceiptNo.Text
            ' The reset keeps repeated clicks from adding to the previous total.
            _grandTotal = 0
            ShowData()

            ' Tests only the first row filled by ShowData. If ShowData returned no rows, Rows(0)
            ' throws, the general handler reports it, and nothing is bound.
            If Not IsDBNull(_dsRpt.TableCollection("dtbPRReceipt1").Rows(0).Item("ReceiptNo")) Then
                ' With a receipt number present, the headers are set, the cashier, officer and
                ' signature objects are hidden, and the logo is shown at a fixed position and
                ' size.
                _rptController.SetReportHeaders(_objCR, "Section_RECEIPTS", "Field_RECEIPTNO", "Field_RECEIPTDATE", "Field_PATIENTVISITNAMEONLY")

                _rptController.FindTextObject("Field_CASHIER", _objCR).ObjectFormat.EnableSuppress = True
                _rptController.FindTextObject("Field_CASHIERDEPARTMENT", _objCR).ObjectFormat.EnableSuppress = True
                _rptController.FindTextObject("Field_OFFICERNAME", _objCR).ObjectFormat.EnableSuppress = True
                _rptController.FindTextObject("Field_OFFICERPOSITION", _objCR).ObjectFormat.EnableSuppress = True
                _rptController.FindBlobFieldObject("Blob_SIGNATURE", _objCR).ObjectFormat.EnableSuppress = True
                _rptController.FindLineObject("Line_SIGNATURE", _objCR).ObjectFormat.EnableSuppress = True

                With _rptController.FindBlobFieldObject("Blob_LOGO", _objCR)
                    .ObjectFormat.EnableSuppress = False
                    .Height = 1270
                    .Width = 11520
                    .Left = 0
                End With
            Else
                ' Without a receipt number, the whole receipts section and Field_LOGOEXCEL are
                ' suppressed instead.
                _objCR.ReportDefinition.Sections.Item("Section_RECEIPTS").SectionFormat.EnableSuppress = True
                _rptController.FindBlobFieldObject("Field_LOGOEXCEL", _objCR).ObjectFormat.EnableSuppress = True

            End If

            ' Must run after the total reset above and before the total field below is written.
            UpdateGrand()

            _rptController.FindTextObject("Field_GRANDTOTALVAL", _objCR).Text = Format(_grandTotal, AppState.AmountFormat)

            AddAddressee()

            ' Binds only after every table in _dsRpt has been filled, so the viewer and printer
            ' see the finished data.
            _objCR.SetDataSource(_dsRpt)

            _cr.ReportSource = _objCR

            If _autoPrint Then
                ' Prints one collated copy. A start and end page of 0 prints every page.
                _objCR.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            End If

        Catch exWin32 As System.ComponentModel.Win32Exception
            ' Only this native error code closes the form; any other Win32 error is reported and
            ' the form stays open.
            If exWin32.NativeErrorCode = 1223 Then
                ' Cancel button was clicked
                Me.Close()
            Else
                AppState.HandleError(_mdlName & ".btnShow_Click", exWin32.Message, "")
            End If

        Catch Exc As Exception
            AppState.HandleError(_mdlName & ".btnShow_Click", Exc.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' The fields must be set before ShowDialog, because Load reads them when the dialog opens. The
    ''' call blocks until the form closes.
    ''' </summary>
    Public Sub ShowReceipt(ByVal patientID As Integer, ByVal receiptType As Integer, ByVal autoPrint As Boolean)
        Try
            _receiptId = patientID
            _receiptType = receiptType
            _autoPrint = autoPrint

            Me.ShowDialog()

        Catch ex As Exception
            AppState.HandleError(_mdlName & ".ShowReceipt", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills dtbPRReceipt1 with every cashier row for the id, narrowed to one receipt unless "All"
    ''' or empty is selected. It then sets the discount-approval layout from the first row.
    ''' </summary>
    Private Sub ShowData()
        Dim strSQL As String = ""

        Try
            strSQL = "SELECT * FROM vw_PatientCashier"
            If _receiptType = 7 Then
                strSQL = strSQL & " WHERE PayeeCode = " & _receiptId & ""
            Else
                strSQL = strSQL & " WHERE PatientID = " & _receiptId & ""
            End If
            ' Example: type 7, id 15 and receipt R100 give "SELECT * FROM vw_PatientCashier WHERE
            ' PayeeCode = 15 AND ReceiptNo = @ReceiptNo". With "All" the parameter is still added
            ' but not used.
            If Not (_receiptNo = "All") And _receiptNo.Length > 0 Then
                strSQL = strSQL & " AND ReceiptNo = @ReceiptNo"
            End If

            ' Clearing first makes the fill replace the previous selection instead of appending to
            ' it.
            _dsRpt.TableCollection("dtbPRReceipt1").Rows.Clear()

            ' Uses the shared AppState.SqlAdapter slot. It is disposed right after the fill, but
            ' the slot keeps the reference.
            AppState.SqlAdapter = New SqlDataAdapter(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue("@ReceiptNo", _receiptNo)
            AppState.SqlAdapter.Fill(_dsRpt, "dtbPRReceipt1")
            AppState.SqlAdapter.Dispose()

            ' The approval block starts hidden and is shown only when the first row names an
            ' approver.
            _rptController.FindBlobFieldObject("Field_TEXT_DISCAPPROVEDBY", _objCR).ObjectFormat.EnableSuppress = True

            'Add discount & total in pesos
            _rptController.FindTextObject("Field_FOR_totaldiscount", _objCR).Left = 60
            ' Moves the discount and total-pesos fields to a fixed left position on every run,
            ' whether or not an approver is shown.
            _rptController.FindTextObject("Field_TEXT_totaldiscount", _objCR).Left = 60
            _rptController.FindTextObject("Field_TEXT_TOTALPESOS", _objCR).Left = 60
            _rptController.FindTextObject("Field_LABEL_TOTALPESOS", _objCR).Left = 60

            ' A DBNull value converts to an empty string here, so a null approver counts the same
            ' as none.
            If Len(_dsRpt.TableCollection("dtbPRReceipt1").Rows(0).Item("DiscountApprovedName").ToString) > 0 Then
                _rptController.FindBlobFieldObject("Field_TEXT_DISCAPPROVEDBY", _objCR).ObjectFormat.EnableSuppress = False
                _rptController.FindTextObject("Field_TEXT_APPROVEDBYNAME", _objCR).Left = 1560
                _rptController.FindTextObject("Field_TEXT_APPROVEDBYNAME", _objCR).Left = 1560
                _rptController.FindTextObject("Field_TEXT_APPROVEDBYPOSITION", _objCR).Left = 1560
                _rptController.FindTextObject("Field_LABEL_APPROVEDBYPOSITION", _objCR).Left = 1560
            End If


        Catch objSQLExc As SqlException
            AppState.HandleError(_mdlName & ".ShowData", objSQLExc.Message, "")
        Catch ExA As Exception
            AppState.HandleError(_mdlName & ".ShowData", ExA.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds PaymentsTable from receipt lines with ReceiptType 4 and adds their amounts to
    ''' _grandTotal. For lines with a positive Totalpatientid it looks up card details through the
    ''' payment gateway.
    ''' </summary>
    Private Sub UpdateGrand()
        Dim rptDataRow As DataRow
        Dim paymentID As ASIPG.PaymentIDResponse
        Dim sql As String = ""
        Dim whereSql As String = ""
        ' A new gateway object is built on each call from the connection settings in AppState.
        Dim objPG As ASIPG = New ASIPG(AppState.PaymentConnectionType, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
        Dim dataReader As SqlDataReader = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim displayInReceipt As Boolean = True

        Try
            ' Clears the first table in the collection by index before new rows are added.
            _dsRpt.TableCollection(0).Clear()

            ' Every branch filters ReceiptType 4. The default branch also requires Guarantor = 1,
            ' and type 7 matches PayeeCode.
            If _receiptType = 2 Or _receiptType = 3 Then
                whereSql = "ReceiptType = " & 4 & ""
                sql = "SELECT * FROM vw_PatientCashier WHERE " & whereSql & " AND PatientId = " & _receiptId & ""
            ElseIf _receiptType = 7 Then
                whereSql = "ReceiptType = " & 4 & ""
                sql = "SELECT * FROM vw_PatientCashier WHERE " & whereSql & " AND PayeeCode = " & _receiptId & ""
            Else
                whereSql = "ReceiptType = " & 4 & " AND Guarantor = 1"
                sql = "SELECT * FROM vw_PatientCashier WHERE " & whereSql & " AND PatientId = " & _receiptId & ""
            End If

            If Not (_receiptNo = "All") And _receiptNo.Length > 0 Then
                If _receiptType = 2 Or _receiptType = 3 Then
                    sql = sql & " AND ReceiptNo = @ReceiptNo"
                ElseIf _receiptType = 7 Then
                    sql = sql & " AND ReceiptNo = @ReceiptNo"
                Else
                    sql = sql & " AND ReceiptNo = @ReceiptNo"
                End If
            End If

            ' Example: type 2, id 15 and receipt All give "... WHERE ReceiptType = 4 AND PatientId
            ' = 15 AND ReceiptType = '4'  ORDER BY ItemGroup".
            sql = sql & " AND ReceiptType = '" & 4 & "' "
            sql = sql & " ORDER BY ItemGroup"

            cmd = New SqlCommand(sql, AppState.DbConnection)
            cmd.Parameters.AddWithValue("@ReceiptNo", _receiptNo)
            ' Read in the SELECT results.
            dataReader = cmd.ExecuteReader

            While dataReader.Read
                displayInReceipt = True

                ' A row marked Hide is kept only when AppState.HideCancelledItems is true; other
                ' rows are always kept.
                If CBool(dataReader.Item("Hide")) Then
                    displayInReceipt = AppState.HideCancelledItems
                End If

                If displayInReceipt Then
                    rptDataRow = _dsRpt.PaymentsTable.NewRow

                    rptDataRow.Item("Quantity") = dataReader.Item("Quantity")

                    ' A non-credit line shows ItemName plus the discount in parentheses, for
                    ' example "X-Ray (Senior)". A line with CreditCharge 1 shows "CREDIT GIVEN "
                    ' followed by the visit name.
                    If Val(dataReader.Item("CreditCharge")) <> 1 Then
                        If Not IsDBNull(dataReader.Item("DiscountName")) Then
                            rptDataRow.Item("ItemDescription") = dataReader.Item("ItemName") & IIf(dataReader.Item("DiscountName") <> "", " (" & dataReader.Item("DiscountName") & ")", "")
                        Else
                            rptDataRow.Item("ItemDescription") = dataReader.Item("ItemName")
                        End If
                    Else
                        If Not IsDBNull(dataReader.Item("DiscountName")) Then
                            rptDataRow.Item("ItemDescription") = "CREDIT GIVEN " & dataReader.Item("PatientVisitName") & IIf(dataReader.Item("DiscountName") <> "", " (" & dataReader.Item("DiscountName") & ")", "")
                        Else
                            rptDataRow.Item("ItemDescription") = "CREDIT GIVEN " & dataReader.Item("PatientVisitName")

                        End If
                    End If

                    ' The card number from the gateway is passed through
                    ' SalesHelpers.FormatInGroupsOfFour before it is stored.
                    If Val(dataReader.Item("Totalpatientid")) > 0 Then
                        paymentID = objPG.GetPaymentID(Val(dataReader.Item("Totalpatientid")), Val(dataReader.Item("HCPPayeeID")))
                        rptDataRow.Item("CardNumber") = SalesHelpers.FormatInGroupsOfFour(paymentID.CardNumber)
                        rptDataRow.Item("AuthenticationCode") = paymentID.AuthenticationCode
                    End If


                    rptDataRow.Item("ItemGroup") = dataReader.Item("ItemGroup")

                    ' Credit lines and AddToQuantity lines are listed but not summed. For example,
                    ' OrigTotal 500 and 250, where the second line has AddToQuantity True, give a
                    ' total of 500.
                    If Not Val(dataReader.Item("CreditCharge")) = 1 And dataReader.Item("AddToQuantity") = False Then
                        _grandTotal = _grandTotal + Val(dataReader.Item("OrigTotal"))
                    End If

                    rptDataRow.Item("ItemName") = dataReader.Item("ItemName").ToString
                    ' Rows skipped by the Hide check are neither listed nor counted in the total.
                    _dsRpt.PaymentsTable.Rows.Add(rptDataRow)
                End If

            End While

        Catch exS As SqlException
            ' Rows added before a failure remain in the table, and the total keeps what was summed
            ' up to that point.
            AppState.HandleError(_mdlName & ".UpdateGrand", exS.Message, sql & " with PatientID " & _receiptId)
        Catch Exc As Exception
            AppState.HandleError(_mdlName & ".UpdateGrand", Exc.Message, "")
        Finally
            ' Closing the reader frees the shared connection for the next display.
            If Not dataReader Is Nothing Then
                If Not dataReader.IsClosed() Then
                    dataReader.Close()
                End If
                dataReader = Nothing
            End If
            If Not cmd Is Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
            paymentID = Nothing
            rptDataRow = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Loads address lines into the report only for a positive id, passing 12 to the controller.
    ''' </summary>
    Private Sub AddAddressee()
        Try

            If _receiptId > 0 Then
                _rptController.LoadAddressLines(_objCR, 12)
            End If

        Catch Exc As Exception
            AppState.HandleError(_mdlName & ".AddAddressee", Exc.Message, "")
        End Try
    End Sub
End Class
