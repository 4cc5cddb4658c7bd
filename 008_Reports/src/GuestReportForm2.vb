' Shows a Crystal Reports payment report for one guest over a date range chosen with two pickers.
' On load the form creates the dataset, viewer and formatter, limits both pickers to the span from
' AppState.LastClosedDate to AppState.ReferenceDate, and fills the guest combo. It then runs the
' same path as the Show button. That path loads a fresh report document, checks the dates and that
' the selected guest has rows in the period, builds tblRptPayment from a rate query and a
' transaction query, binds it, sets header and footer text, and puts the viewer on the form. The
' report document is closed and disposed both before each rebuild and when the form closes.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Enumerations

Public Class GuestReportForm2

#Region "Class Fields"

    ''' <summary>
    ''' Filled by _reportDataInitialize and bound to each new report document in btnShow_Click.
    ''' </summary>
    Dim _daoFillDs As ReportDataSet10
    ''' <summary>
    ''' Replaced on every Show. The old document is closed and disposed before it is replaced, and
    ''' again when the form closes.
    ''' </summary>
    Dim _daoReportDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Dim _daoCrvReport As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Dim _daoReportFormatter As ReportController

    Private _guestID As Integer = 0
    ''' <summary>
    ''' Prefix of the source name that every handler here passes to AppState.HandleError.
    ''' </summary>
    Private _formName As String = "FCust_RepPayments"
    Private _formLauchComplete As Boolean

#End Region

#Region "Private operations"

    'Initialize from and to date
    Private Sub _setDateFormat()

        Try
            ' Both pickers get the same range and start on ReferenceDate, so the first report
            ' covers a single day, which validation accepts.
            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            ' The guest list is filled here so the combo already has a selection when Load calls
            ' btnShow_Click.
            _fillGuestLst()
        Catch ex As Exception
            AppState.HandleError(_formName & "::_setDateFormat", ex.Message, "")
        End Try

    End Sub

    'Initialize text formatting of report section fields
    Private Sub _reportSectionFormatting()

        Try
            ' Any exception from these lookups jumps to the Catch, so the headers after it and the
            ' footer are left unset.
            With _daoReportFormatter
                .FindTextObject("FROMTODATEHEADER", _daoReportDoc).Text = AppState.headerText1
                .FindTextObject("PRODUCTHEADER", _daoReportDoc).Text = AppState.CurrentUser
                .FindTextObject("CURRENCYHEADER", _daoReportDoc).Text = AppState.ContactInfo
                .FindTextObject("RATEHEADER", _daoReportDoc).Text = AppState.CurrentModule
            End With
            _daoReportFormatter.SetReportFooter(_daoReportDoc, "Footer")
        Catch ex As Exception
            AppState.HandleError(_formName & "::_reportSectionFormatting", ex.Message, "")
        End Try

    End Sub

    'Initialize amount column headers
    Private Sub _reportSectionAmountInitialing()

        Try
            ' These four column captions are set only on the current document, so they must be
            ' written again after every report load.
            With _daoReportFormatter
                .FindTextObject("AMOUNTHEADER", _daoReportDoc).Text = AppState.AppName
                .FindTextObject("CAGEHEADER", _daoReportDoc).Text = AppState.MessageTokenOne
                .FindTextObject("DEBITHEADER", _daoReportDoc).Text = AppState.ExportFileName
                .FindTextObject("CREDITHEADER", _daoReportDoc).Text = AppState.ImportFileName
            End With
        Catch ex As Exception
            AppState.HandleError(_formName & "::_reportSectionAmountInitialing", ex.Message, "")
        End Try

    End Sub

    'Fill the guest list
    Private Sub _fillGuestLst()

        Dim _strQuery As String = ""

        Try
            _strQuery = "[GuestListQuery]"
            DatabaseModule.BindLookupControl(_strQuery, cboGuestName, False, False)
            ' The first guest is selected when the list is not empty, so btnShow_Click has a value
            ' to read. With no guests, nothing is selected.
            If cboGuestName.Items.Count > 0 Then
                cboGuestName.SelectedIndex = 0
            End If
        Catch sqx As SqlException
            AppState.HandleError(_formName & "::_fillGuestLst", sqx.Message, "")
        Catch ex As Exception
            AppState.HandleError(_formName & "::_fillGuestLst", ex.Message, "")
        End Try

    End Sub

    'Validation before report generation
    Private Function _checkReportValidateAll() As Boolean

        Dim _Message As String = ""

        Try
            ' Equal dates pass, so a one-day range is valid. Only a from date after the to date is
            ' rejected.
            If dtpFromDate.Value > dtpToDate.Value Then
                zaldetiaMsgBox.Show("From date cannot be later than to date.", AppState.AppTitle, MessageBoxIcon.Warning)
                Return False
            End If
            Dim strFromDate As String = DateFormatting.FormatDate(dtpFromDate.Value, False, True, True)
            Dim strToDate As String = DateFormatting.FormatDate(dtpToDate.Value, False, True, True)
            ' Val turns the combo's SelectedValue into a number, so a missing selection becomes 0.
            ' The result is used only to test whether rows exist, and a false result shows a
            ' warning and stops the report.
            _Message = "[CheckReportValidateAll]" & Val(cboGuestName.SelectedValue) & "[CheckReportValidateAllFrom]" & strFromDate & "[CheckReportValidateAllTo]" & strToDate & "[CheckReportValidateAllWhere]"
            If Not DatabaseModule.QueryHasRows(_Message) Then
                zaldetiaMsgBox.Show("No record found for " & (LCase(AppState.MessageTokenOne)) & " in the selected period.", AppState.AppTitle, MessageBoxIcon.Warning)
                Return False
            End If

            Return True
        Catch sqx As SqlException
            AppState.HandleError(_formName & "::_checkReportValidateAll", sqx.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(_formName & "::_checkReportValidateAll", ex.Message, "")
            Return False
        End Try

    End Function

    'Filling of report data
    Private Sub _reportDataInitialize()

        ' Builds tblRptPayment with one row per row of the rate query. Debit, Creditbr and
        ' ClBalance are filled from the transaction rows that share that rate row's RateDt and
        ' Curr.
        Dim _sqlDa As SqlDataAdapter = Nothing
        Dim _dtRate As DataTable = Nothing
        Dim _dtIncomeTranLst As DataTable = Nothing
        Dim _drIncome As DataRow = Nothing
        Dim _drIncomeLst As DataRow = Nothing
        Dim _daveLbl As DataView = Nothing
        Dim _strQuery As String = ""
        Dim _strFromDate As String = ""
        Dim _strToDate As String = ""
        Dim i As Integer
        Dim x As Integer

        Try
            'initialize here
            _strFromDate = DateFormatting.FormatDate(dtpFromDate.Value, False, True, True)
            _strToDate = DateFormatting.FormatDate(dtpToDate.Value, False, True, True)

            _strQuery = "[PaymentRateQuery]"

            'Adapter initializing and filling, Query is put into adapter with from and to dates
            _sqlDa = New SqlDataAdapter
            ' Both queries take the dates as strings from DateFormatting.FormatDate, the same form
            ' the validation query uses. The guest comes from _guestID, which btnShow_Click sets
            ' just before this runs.
            With _sqlDa
                .SelectCommand = New SqlCommand
                With .SelectCommand
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = _strQuery
                    .Connection = AppState.DbConnection

                    .Parameters.AddWithValue("@GuestID", _guestID)
                    .Parameters.AddWithValue("@FromDate", _strFromDate)
                    .Parameters.AddWithValue("@ToDate", _strToDate)
                End With
            End With

            'Table for rate
            _dtRate = New DataTable
            _dtRate.Rows.Clear()
            _sqlDa.Fill(_dtRate)

            'Transaction Query is changed here for mode of receipt 
            _strQuery = "[PaymentTransactionQuery]"

            'Adapter initializing and filling, Query is changed for transaction Logic
            _sqlDa = New SqlDataAdapter
            With _sqlDa
                .SelectCommand = New SqlCommand
                With .SelectCommand
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = _strQuery
                    .Connection = AppState.DbConnection

                    .Parameters.AddWithValue("@GuestID", _guestID)
                    ' These are the same enum members that the Select Case below compares with
                    ' each transaction's TranType.
                    .Parameters.AddWithValue("@Cash", gEnumPaymentCategorys.Cash)
                    .Parameters.AddWithValue("@Cheque", gEnumPaymentCategorys.Cheque)
                    .Parameters.AddWithValue("@CreditCard", gEnumPaymentCategorys.CreditCard)
                    .Parameters.AddWithValue("@Bank", gEnumPaymentCategorys.RTGS)
                    .Parameters.AddWithValue("@FromDate", _strFromDate)
                    .Parameters.AddWithValue("@ToDate", _strToDate)
                End With
            End With

            'transaction table 
            _dtIncomeTranLst = New DataTable
            _dtIncomeTranLst.Rows.Clear()
            _sqlDa.Fill(_dtIncomeTranLst)
            ' The default view is reused as a filter over the transaction table, once for each
            ' rate row.
            _daveLbl = _dtIncomeTranLst.DefaultView

            'filling of report transactions data
            With _daoFillDs
                'Datasetvalues are cleared for reporting
                .Tables("tblRptPayment").Rows.Clear()
                ' With no rate rows the table stays empty, and transaction rows alone add nothing
                ' to the report.
                If _dtRate.Rows.Count > 0 Then
                    For i = 0 To _dtRate.Rows.Count - 1
                        _drIncome = _dtRate.Rows(i)
                        _drIncomeLst = .Tables("tblRptPayment").NewRow
                        _drIncomeLst("TraDt") = _drIncome("TraDt")
                        _drIncomeLst("PayMode") = _drIncome("PayMode")
                        _drIncomeLst("BankName") = _drIncome("BankName")
                        _drIncomeLst("CrnNo") = _drIncome("CrnNo")
                        ' Amounts are stored as text formatted with AppState.AmountFormat. The later
                        ' sums read them back through Val.
                        _drIncomeLst("Cash") = Format(Val(_drIncome("Cash")), AppState.AmountFormat)
                        _drIncomeLst("Cheque") = Format(Val(_drIncome("Cheque")), AppState.AmountFormat)
                        _drIncomeLst("CreditCard") = Format(Val(_drIncome("CreditCard")), AppState.AmountFormat)
                        _drIncomeLst("RTGS") = Format(Val(_drIncome("RTGS")), AppState.AmountFormat)
                        _drIncomeLst("TranType") = _drIncome("TranType")
                        ' The three totals start at 0 and are then summed from the matching
                        ' transactions.
                        _drIncomeLst("Debit") = 0
                        _drIncomeLst("Creditbr") = 0
                        _drIncomeLst("ClBalance") = 0
                        ' Example: matching transactions Cash 100, Cheque 20 and CreditCard 50
                        ' give Debit 120, Creditbr 50 and ClBalance 0, each formatted with
                        ' AmountFormat. A TranType outside the four categories adds nothing.
                        _daveLbl.RowFilter = "RateDt = '" & _drIncome("RateDt") & "' AND Curr = '" & _drIncome("Curr") & "'"
                        If _daveLbl.Count > 0 Then
                            For x = 0 To _daveLbl.Count - 1
                                Select Case _daveLbl(x)("TranType")
                                    Case gEnumPaymentCategorys.Cash, gEnumPaymentCategorys.Cheque
                                        _drIncomeLst("Debit") = Format(Val(_drIncomeLst("Debit")) + Val(_daveLbl(x)("PayTacit")), AppState.AmountFormat)
                                    Case gEnumPaymentCategorys.CreditCard
                                        _drIncomeLst("Creditbr") = Format(Val(_drIncomeLst("Creditbr")) + Val(_daveLbl(x)("PayTacit")), AppState.AmountFormat)
                                    Case gEnumPaymentCategorys.RTGS
                                        _drIncomeLst("ClBalance") = Format(Val(_drIncomeLst("ClBalance")) + Val(_daveLbl(x)("PayTacit")), AppState.AmountFormat)
                                End Select
                            Next
                        End If
                        ' The filter is cleared before the row is added, so the view shows the
                        ' whole table again between rate rows.
                        _daveLbl.RowFilter = ""
                        .Tables("tblRptPayment").Rows.Add(_drIncomeLst)
                    Next
                End If
            End With
        Catch ex As Exception
            ' _strQuery is passed along so the error shows whichever of the two queries was set
            ' last.
            AppState.HandleError(_formName & "::_reportDataInitialize", ex.Message, _strQuery)
        Finally
            _drIncome = Nothing
            _sqlDa = Nothing
            _daveLbl = Nothing
            _dtIncomeTranLst = Nothing
            _dtRate = Nothing
        End Try

    End Sub

#End Region

#Region "Form events"

    Private Sub GuestReportForm2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        'nullifying objects
        _daoReportFormatter = Nothing
        _daoFillDs = Nothing
        ' Guarded because the document is still Nothing if no Show ever got as far as creating
        ' one.
        If _daoReportDoc IsNot Nothing Then
            _daoReportDoc.Close()
            _daoReportDoc.Dispose()
        End If
        _daoReportDoc = Nothing
        _daoCrvReport = Nothing
    End Sub

    Private Sub GuestReportForm2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Initialization of Form events
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.Text = AppState.MessageTokenOne & " Report"
            _formLauchComplete = False

            'After initialization
            _daoFillDs = New ReportDataSet10
            ' These objects are created before _setDateFormat and btnShow_Click, which both use
            ' them.
            _daoCrvReport = New CrystalDecisions.Windows.Forms.CrystalReportViewer
            _daoReportFormatter = New ReportController

            _setDateFormat()

            ' The automatic first report uses the first guest and the ReferenceDate range.
            ' _formLauchComplete turns True only after this call returns.
            btnShow_Click(sender, e)
            _formLauchComplete = True
        Catch ex As Exception
            AppState.HandleError(_formName & "::GuestReportForm2_Load", ex.Message, "")
        End Try

    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click

        Try
            'Guest picked in the customer search form
            _guestID = My.Forms.GuestListForm.SelectGuest()
            ' Setting the default instance to Nothing makes My.Forms create a new search form on
            ' the next Find.
            My.Forms.GuestListForm = Nothing
            ' A result of 0 or less means no guest was picked, and the current report stays as it
            ' is.
            If _guestID > 0 Then
                ' The combo is moved to the picked guest because btnShow_Click reads the guest
                ' from the combo, not from _guestID.
                cboGuestName.SelectedValue = _guestID
                btnShow_Click(sender, e)
            End If
        Catch ex As Exception
            AppState.HandleError(_formName & "::btnFind_Click", ex.Message, "")
        End Try

    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click

        Dim _dbLbl As String = ""

        Try

            'selected guest
            _guestID = cboGuestName.SelectedValue

            'report file
            _dbLbl = AppState.LicenseKey & "FdRptPaymntRpt.rpt"
            ' The viewer is detached before the old document is closed, so it never holds a closed
            ' document. A new document is loaded from the file on each Show.
            If _daoReportDoc IsNot Nothing Then
                _daoCrvReport.ReportSource = Nothing
                _daoReportDoc.Close()
                _daoReportDoc.Dispose()
            End If
            _daoReportDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument

            'load report
            _daoReportDoc.Load(_dbLbl)

            'validation of selection is needed for each report
            If Not _checkReportValidateAll() Then
                ' Returning here leaves the viewer empty, because the earlier report was detached
                ' and closed above.
                Return
            End If

            _reportDataInitialize()

            ' SetDataSource comes after the fill so the new document reads the current
            ' tblRptPayment rows.
            _daoReportDoc.SetDataSource(_daoFillDs)

            'Report section formatting
            _daoReportFormatter.FindTextObject("HeaderLabelF", _daoReportDoc).Text = AppState.MessageTokenOne & " Report " & dtpFromDate.Value & " And " & dtpToDate.Value
            _daoReportFormatter.FindTextObject("TotalAmountHeaderlbl", _daoReportDoc).Text = AppState.DisabledMessage
            _daoReportFormatter.SetReportDates(_daoReportDoc, "PGE", "SectionF")

            'report data formate text initialize
            _reportSectionFormatting()
            _reportSectionAmountInitialing()

            ' The viewer is set up and placed on the form only after a report passes validation
            ' and is filled.
            With _daoCrvReport
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
                .ReportSource = _daoReportDoc
            End With
            Me.Controls.Add(_daoCrvReport)
            ' Toolbar buttons are replaced only when AppSettings.ShowParameters is set. Before
            ' that, the formatter is given the report name, the from date and the document.
            If AppSettings.ShowParameters Then
                With _daoReportFormatter
                    .ReportName = AppState.MessageTokenOne & " Report"
                    .ReportDate = DateFormatting.FormatDate(dtpFromDate.Value, False, True, True)
                    .ReportKind = 7
                    .ReportDocument = _daoReportDoc
                    .ReplaceToolbarButtons(_daoCrvReport)
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(_formName & "::btnShow_Click", ex.Message, "")
        End Try

    End Sub

#End Region

End Class
