' Shows a modal Crystal Reports view of payment records for one of five statement types, chosen by
' the integer passed to ShowReport before the dialog opens. On load the form builds the dataset,
' report controller, viewer and payment gateway client, bounds both date pickers, fills the
' account combo box for the type, and then runs btnShow_Click once so a report appears at once.
' Each show loads a fresh report file and refills the dgdReport table through one Fill method
' using parameterized SQL. It looks up card data through the gateway for rows with a positive card
' code, sets header text objects and binds the dataset to the viewer. Closing the form disposes
' the viewer and report and clears every reference, which Load rebuilds on the next open.
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Workspace
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Ribbon
Imports System.Text.RegularExpressions
Imports System.Management
Imports System.Net.Mail
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class AccountReportForm
    ''' <summary>
    ''' Prefixed to the method name passed to AppState.HandleError, so logged errors point to this
    ''' form.
    ''' </summary>
    Private strModuleName As String = "frmAccountStatement"
    ''' <summary>
    ''' Holds the dgdReport table that each Fill method clears and refills and that btnShow_Click
    ''' binds to the report. It is created in Load and set to Nothing on close.
    ''' </summary>
    Private ds As ReportDataSet
    ''' <summary>
    ''' Replaced on every btnShow_Click, which closes and disposes the previous document before
    ''' loading a new one.
    ''' </summary>
    Private crReportDoc As ReportDocument
    ''' <summary>
    ''' Created here for the first open. FormClosed disposes it and sets it to Nothing, so Load
    ''' creates a new one on later opens.
    ''' </summary>
    Private crvReportViewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private svoReportViewer As ReportController
    ''' <summary>
    ''' Selects the account list, query, report file and headers. Types 0 and 1 use the daily
    ''' payment report file and types 2 to 4 the pay master distributor file. Type 2 reports a
    ''' single day with no account filter.
    ''' </summary>
    Private intStatementType As Integer
    ''' <summary>
    ''' Created in Load and used by the Fill methods to turn a card identification code into a card
    ''' number and, for types 2 to 4, an authentication code.
    ''' </summary>
    Private paymentGateway As ZALDETIAPaymentGateway.ASIPG
    ''' <summary>
    ''' Holds only the latest gateway response. Each row overwrites it before its values are copied
    ''' into the row.
    ''' </summary>
    Private paymentIDResponse As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse

    ''' <summary>
    ''' Sets intStatementType before ShowDialog raises Load, because the Load handler reads it to
    ''' pick the account list and report. ShowDialog blocks until the form closes.
    ''' </summary>
    Public Sub ShowReport(ByVal intOption As Integer)
        intStatementType = intOption
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Binds cboAccounts for types 0 and 3, which Load routes here. Type 0 filters on literal
    ''' Status and AccountType values. Type 3 uses the enumeration values for active gift card
    ''' accounts. Any other type would pass an empty SQL string to BindLookupControl.
    ''' </summary>
    Private Sub LoadAccountsDailyPayment()
        Dim strSQL As String = ""
        Try
            If intStatementType = 0 Then
                strSQL = "SELECT AccountID, Company, FinanceCode FROM Account WHERE Status = " & 1 & " AND (AccountType = " & 3 & ") ORDER BY Company"
            ElseIf intStatementType = 3 Then
                strSQL = "SELECT AccountID, Company, FinanceCode FROM Account " & _
                    "WHERE Status = " & CInt(ZALDETIA.Libraries.Enumerations.AccountStatus.Active) & _
                    " AND (AccountType = " & ZALDETIA.Libraries.Enumerations.AccountType.GiftCard & ")" & _
                    " ORDER BY Company"
            End If

            DatabaseModule.BindLookupControl(strSQL, cboAccounts, False, True)
            ' Selecting the first entry gives btnShow_Click, which Load calls right after, a
            ' SelectedValue to filter by. An empty list leaves no selection.
            If cboAccounts.Items.Count > 0 Then cboAccounts.SelectedIndex = 0
        Catch ex As Exception
            AppState.HandleError(strModuleName & ".LoadAccountsDailyPayment", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lists active hospital and pharmacy center accounts for type 1, ordered by company name.
    ''' </summary>
    Private Sub LoadAccountsMonthlyPayment()
        Dim strSQL As String = ""
        Try
            strSQL = "SELECT AccountID, Company, FinanceCode FROM Account " & _
                "WHERE Status = " & CInt(ZALDETIA.Libraries.Enumerations.AccountStatus.Active) & _
                " AND (AccountType = " & ZALDETIA.Libraries.Enumerations.AccountType.Hospital & _
                " OR AccountType = " & ZALDETIA.Libraries.Enumerations.AccountType.PharmacyCenter & ")" & _
                " ORDER BY Company"
            DatabaseModule.BindLookupControl(strSQL, cboAccounts, False, True)
            If cboAccounts.Items.Count > 0 Then cboAccounts.SelectedIndex = 0
        Catch ex As Exception
            AppState.HandleError(strModuleName & ".LoadAccountsDailyPayment", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lists active hospital, pharmacy center and net pharmacy accounts for type 4. Type 3 uses
    ''' LoadAccountsDailyPayment instead.
    ''' </summary>
    Private Sub LoadAccountsPayMasterDistrib()
        Dim strSQL As String = ""
        Try
            strSQL = "SELECT AccountID, Company, FinanceCode FROM Account " & _
                "WHERE Status = " & CInt(ZALDETIA.Libraries.Enumerations.AccountStatus.Active) & _
                " AND (AccountType = " & ZALDETIA.Libraries.Enumerations.AccountType.Hospital & _
                " OR AccountType = " & ZALDETIA.Libraries.Enumerations.AccountType.PharmacyCenter & _
                " OR AccountType = " & ZALDETIA.Libraries.Enumerations.AccountType.NetPharmacy & ")" & _
                " ORDER BY Company"
            DatabaseModule.BindLookupControl(strSQL, cboAccounts, False, True)
            If cboAccounts.Items.Count > 0 Then cboAccounts.SelectedIndex = 0
        Catch ex As Exception
            AppState.HandleError(strModuleName & ".LoadAccountsPayMasterDistrib", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills dgdReport with cash payments for type 0, filtered on transaction date with both ends
    ''' inclusive. An accountID of 0 or less drops the account filter, and CInt of a missing
    ''' SelectedValue is 0, so no selection reports every account. The date strings are bound as
    ''' string parameters and SQL Server converts them when comparing them with TransactionDate.
    ''' </summary>
    Private Sub FillDailyPaymentDataSet(ByVal accountID As Integer, ByVal fromDate As String, ByVal toDate As String)
        Dim strSQL As String = ""
        Dim command As New SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            ' The grouping includes p.Amount, TransactionID and AddedDate, so SUM merges only
            ' payments that match in every grouped column. For example, two payments of 50 on one
            ' transaction with the same AddedDate and no card code give one row with TotalPayments
            ' 100. Payments of 50 and 30 stay as two rows of 50 and 30.
            strSQL += "SELECT a.Company, a.FinanceCode, SUM(p.Amount) AS TotalPayments, t.TransactionDate, p.AddedDate, " & _
                "t.DoctorName, t.TransactionID, p.Amount, pic.CardIdentificationCode " & _
                "FROM Account a " & _
                "INNER JOIN [Transaction] t ON a.AccountID = t.AccountID " & _
                "INNER JOIN Payment p ON t.TransactionID = p.TransactionID " & _
                "LEFT JOIN PatientICardCode pic ON p.PaymentID = pic.PaymentID " & _
                "WHERE p.PaymentMethod = " & CInt(ZALDETIA.Libraries.Enumerations.PaymentMethod.Cash) & " "
            ' The account clause and the @AccountID parameter use the same condition, so the SQL
            ' text and the parameter list always agree.
            If accountID > 0 Then strSQL += "AND a.AccountID = @AccountID "
            strSQL += "AND (t.TransactionDate >= @FromDate AND t.TransactionDate <= @ToDate) " & _
                "GROUP BY a.Company, a.FinanceCode, t.TransactionDate, p.AddedDate, " & _
                "t.DoctorName, t.TransactionID, p.Amount, pic.CardIdentificationCode " & _
                "ORDER BY a.Company, a.FinanceCode, t.TransactionDate"

            ' Cleared first so repeated Show clicks replace rows instead of appending them. If the
            ' query then fails, the table stays empty or holds only the rows read before the
            ' failure.
            ds.Tables("dgdReport").Rows.Clear()
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("@FromDate", fromDate)
                .Parameters.AddWithValue("@ToDate", toDate)
                If accountID > 0 Then .Parameters.AddWithValue("@AccountID", accountID)

                ' Runs on the shared AppState.DbConnection, which must already be open. The reader
                ' is closed in Finally so the connection is free for the next command, even after
                ' an error.
                reader = .ExecuteReader()

                If reader.HasRows Then
                    While reader.Read()
                        Dim newRow As DataRow = ds.Tables("dgdReport").NewRow()
                        newRow("CONAME") = reader.Item("Company")
                        newRow("FCODE") = reader.Item("FinanceCode")
                        newRow("TPAMNT") = reader.Item("TotalPayments")
                        newRow("DCTORNAME") = reader.Item("DoctorName")
                        newRow("TRID") = reader.Item("TransactionID")
                        ' Val reads leading digits, so a non-numeric code gives 0 and skips the
                        ' gateway. Otherwise each such row makes one gateway call. ICARDNumber
                        ' stays unassigned for rows without a code, and a failing call ends the
                        ' loop in the Catch.
                        If Not IsDBNull(reader.Item("CardIdentificationCode")) AndAlso Val(reader.Item("CardIdentificationCode")) > 0 Then
                            paymentIDResponse = paymentGateway.GetPaymentID(CInt(Val(reader.Item("CardIdentificationCode"))), Nothing)
                            newRow("ICARDNumber") = paymentIDResponse.CardNumber
                        End If
                        ' AppState.AmountFormat is passed as the format pattern for both dates.
                        newRow("PDATE") = Format(reader.Item("AddedDate"), AppState.AmountFormat)
                        newRow("TRSTDATE") = Format(reader.Item("TransactionDate"), AppState.AmountFormat)
                        ds.Tables("dgdReport").Rows.Add(newRow)
                    End While
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(strModuleName & ".FillDailyPaymentDataSet", ex.Message, "")
        Finally
            If reader IsNot Nothing Then reader.Close()
            command.Parameters.Clear()
            command = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same row mapping as the daily fill, for type 1. It keeps every non-cash payment
    ''' method and filters on the payment's AddedDate with BETWEEN, which includes both ends,
    ''' instead of filtering on transaction date.
    ''' </summary>
    Private Sub FillMonthlyPaymentDataSet(ByVal accountID As Integer, ByVal fromDate As String, ByVal toDate As String)
        Dim strSQL As String = ""
        Dim command As New SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            strSQL += "SELECT a.Company, a.FinanceCode, SUM(p.Amount) AS TotalPayments, p.AddedDate, t.TransactionDate, " & _
                "t.DoctorName, t.TransactionID, p.Amount, pic.CardIdentificationCode " & _
                "FROM Account a " & _
                "INNER JOIN [Transaction] t ON a.AccountID = t.AccountID " & _
                "INNER JOIN Payment p ON t.TransactionID = p.TransactionID " & _
                "LEFT JOIN PatientICardCode pic ON p.PaymentID = pic.PaymentID " & _
                "WHERE p.PaymentMethod <> " & CInt(ZALDETIA.Libraries.Enumerations.PaymentMethod.Cash) & " "
            If accountID > 0 Then strSQL += "AND a.AccountID = @AccountID "
            ' Ordering by AddedDate sorts each account's rows by posting date, whereas the daily
            ' fill sorts them by transaction date.
            strSQL += "AND (p.AddedDate BETWEEN @FromDate AND @ToDate) " & _
                "GROUP BY a.Company, a.FinanceCode, p.AddedDate, t.TransactionDate, " & _
                "t.DoctorName, t.TransactionID, p.Amount, pic.CardIdentificationCode " & _
                "ORDER BY a.Company, a.FinanceCode, p.AddedDate"

            ds.Tables("dgdReport").Rows.Clear()
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("@FromDate", fromDate)
                .Parameters.AddWithValue("@ToDate", toDate)
                If accountID > 0 Then .Parameters.AddWithValue("@AccountID", accountID)

                reader = .ExecuteReader()

                If reader.HasRows Then
                    While reader.Read()
                        Dim newRow As DataRow = ds.Tables("dgdReport").NewRow()
                        newRow("CONAME") = reader.Item("Company")
                        newRow("FCODE") = reader.Item("FinanceCode")
                        newRow("TPAMNT") = reader.Item("TotalPayments")
                        newRow("DCTORNAME") = reader.Item("DoctorName")
                        newRow("TRID") = reader.Item("TransactionID")
                        If Not IsDBNull(reader.Item("CardIdentificationCode")) AndAlso Val(reader.Item("CardIdentificationCode")) > 0 Then
                            paymentIDResponse = paymentGateway.GetPaymentID(CInt(Val(reader.Item("CardIdentificationCode"))), Nothing)
                            newRow("ICARDNumber") = paymentIDResponse.CardNumber
                        End If
                        newRow("PDATE") = Format(reader.Item("AddedDate"), AppState.AmountFormat)
                        newRow("TRSTDATE") = Format(reader.Item("TransactionDate"), AppState.AmountFormat)
                        ds.Tables("dgdReport").Rows.Add(newRow)
                    End While
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(strModuleName & ".FillMonthlyPaymentDataSet", ex.Message, "")
        Finally
            If reader IsNot Nothing Then reader.Close()
            command.Parameters.Clear()
            command = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Type 3 fill of non-cash payments by AddedDate for the chosen account, without a doctor name.
    ''' SECODE takes the authentication code from the gateway response, not from the selected
    ''' pic.AuthenticationCode column.
    ''' </summary>
    Private Sub FillPayMasterDistribDataSet(ByVal accountID As Integer, ByVal fromDate As String, ByVal toDate As String)
        Dim strSQL As String = ""
        Dim command As New SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            strSQL += "SELECT a.Company, a.FinanceCode, SUM(p.Amount) AS TotalPayments, p.AddedDate," & _
                "t.TransactionID, p.Amount, pic.CardIdentificationCode, pic.AuthenticationCode " & _
                "FROM Account a " & _
                "INNER JOIN [Transaction] t ON a.AccountID = t.AccountID " & _
                "INNER JOIN Payment p ON t.TransactionID = p.TransactionID " & _
                "LEFT JOIN PatientICardCode pic ON p.PaymentID = pic.PaymentID " & _
                "WHERE p.PaymentMethod <> " & CInt(ZALDETIA.Libraries.Enumerations.PaymentMethod.Cash) & " "
            If accountID > 0 Then strSQL += "AND a.AccountID = @AccountID "
            strSQL += "AND (p.AddedDate BETWEEN @FromDate AND @ToDate) " & _
                "GROUP BY a.Company, a.FinanceCode, p.AddedDate," & _
                "t.TransactionID, p.Amount, pic.CardIdentificationCode, pic.AuthenticationCode " & _
                "ORDER BY a.Company, a.FinanceCode, p.AddedDate"

            ds.Tables("dgdReport").Rows.Clear()
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("@FromDate", fromDate)
                .Parameters.AddWithValue("@ToDate", toDate)
                If accountID > 0 Then .Parameters.AddWithValue("@AccountID", accountID)

                reader = .ExecuteReader()

                If reader.HasRows Then
                    While reader.Read()
                        Dim newRow As DataRow = ds.Tables("dgdReport").NewRow()
                        newRow("CONAME") = reader.Item("Company")
                        newRow("FCODE") = reader.Item("FinanceCode")
                        newRow("TPAMNT") = reader.Item("TotalPayments")
                        newRow("TRID") = reader.Item("TransactionID")
                        If Not IsDBNull(reader.Item("CardIdentificationCode")) AndAlso Val(reader.Item("CardIdentificationCode")) > 0 Then
                            paymentIDResponse = paymentGateway.GetPaymentID(CInt(Val(reader.Item("CardIdentificationCode"))), Nothing)
                            newRow("ICARDNumber") = paymentIDResponse.CardNumber
                            newRow("SECODE") = paymentIDResponse.AuthenticationCode
                        End If
                        newRow("PDATE") = Format(reader.Item("AddedDate"), AppState.AmountFormat)
                        ' TRSTDATE repeats AddedDate because this query selects no transaction
                        ' date, so both report date columns show the posting date.
                        newRow("TRSTDATE") = Format(reader.Item("AddedDate"), AppState.AmountFormat)
                        ds.Tables("dgdReport").Rows.Add(newRow)
                    End While
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(strModuleName & ".FillPayMasterDistribDataSet", ex.Message, "")
        Finally
            If reader IsNot Nothing Then reader.Close()
            command.Parameters.Clear()
            command = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Type 4 fill. Its query and row mapping match the type 3 fill. The two differ only in the
    ''' accounts Load offers in cboAccounts, which are gift card accounts for type 3 and hospital,
    ''' pharmacy center and net pharmacy accounts here.
    ''' </summary>
    Private Sub FillNetPharmacyDistribDataSet(ByVal accountID As Integer, ByVal fromDate As String, ByVal toDate As String)
        Dim strSQL As String = ""
        Dim command As New SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            strSQL = "SELECT a.Company, a.FinanceCode, SUM(p.Amount) AS TotalPayments, p.AddedDate," & _
                "t.TransactionID, p.Amount, pic.CardIdentificationCode, pic.AuthenticationCode " & _
                "FROM Account a " & _
                "INNER JOIN [Transaction] t ON a.AccountID = t.AccountID " & _
                "INNER JOIN Payment p ON t.TransactionID = p.TransactionID " & _
                "LEFT JOIN PatientICardCode pic ON p.PaymentID = pic.PaymentID " & _
                "WHERE p.PaymentMethod <> " & CInt(ZALDETIA.Libraries.Enumerations.PaymentMethod.Cash) & " "
            If accountID > 0 Then strSQL += "AND a.AccountID = @AccountID "
            strSQL += "AND (p.AddedDate BETWEEN @FromDate AND @ToDate) " & _
                "GROUP BY a.Company, a.FinanceCode, p.AddedDate," & _
                "t.TransactionID, p.Amount, pic.CardIdentificationCode, pic.AuthenticationCode " & _
                "ORDER BY a.Company, a.FinanceCode, p.AddedDate"

            ds.Tables("dgdReport").Rows.Clear()
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("@FromDate", fromDate)
                .Parameters.AddWithValue("@ToDate", toDate)
                If accountID > 0 Then .Parameters.AddWithValue("@AccountID", accountID)

                reader = .ExecuteReader()

                If reader.HasRows Then
                    While reader.Read()
                        Dim newRow As DataRow = ds.Tables("dgdReport").NewRow()
                        newRow("CONAME") = reader.Item("Company")
                        newRow("FCODE") = reader.Item("FinanceCode")
                        newRow("TPAMNT") = reader.Item("TotalPayments")
                        newRow("TRID") = reader.Item("TransactionID")
                        If Not IsDBNull(reader.Item("CardIdentificationCode")) AndAlso Val(reader.Item("CardIdentificationCode")) > 0 Then
                            paymentIDResponse = paymentGateway.GetPaymentID(CInt(Val(reader.Item("CardIdentificationCode"))), Nothing)
                            newRow("ICARDNumber") = paymentIDResponse.CardNumber
                            newRow("SECODE") = paymentIDResponse.AuthenticationCode
                        End If
                        newRow("PDATE") = Format(reader.Item("AddedDate"), AppState.AmountFormat)
                        newRow("TRSTDATE") = Format(reader.Item("AddedDate"), AppState.AmountFormat)
                        ds.Tables("dgdReport").Rows.Add(newRow)
                    End While
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(strModuleName & ".FillNetPharmacyDistribDataSet", ex.Message, "")
        Finally
            If reader IsNot Nothing Then reader.Close()
            command.Parameters.Clear()
            command = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Type 2 fill of every non-cash payment, across all accounts, posted on the single day in
    ''' fromDate. The CAST to date drops the time part, so a payment at 16:45 on that day still
    ''' equals a parameter for that day. No end date or account is used.
    ''' </summary>
    Private Sub FillDiscountsDataSet(ByVal fromDate As String)
        Dim strSQL As String = ""
        Dim command As New SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            strSQL = "SELECT a.Company, a.FinanceCode, SUM(p.Amount) AS TotalPayments, p.AddedDate, " & _
                "t.TransactionID, p.Amount, pic.CardIdentificationCode " & _
                "FROM Account a " & _
                "INNER JOIN [Transaction] t ON a.AccountID = t.AccountID " & _
                "INNER JOIN Payment p ON t.TransactionID = p.TransactionID " & _
                "LEFT JOIN PatientICardCode pic ON p.PaymentID = pic.PaymentID " & _
                "WHERE p.PaymentMethod <> " & CInt(ZALDETIA.Libraries.Enumerations.PaymentMethod.Cash) & " " & _
                "AND CAST(p.AddedDate AS date) = @FromDate " & _
                "GROUP BY a.Company, a.FinanceCode, p.AddedDate, " & _
                "t.TransactionID, p.Amount, pic.CardIdentificationCode " & _
                "ORDER BY a.Company, a.FinanceCode, p.AddedDate"

            ds.Tables("dgdReport").Rows.Clear()
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("@FromDate", fromDate)

                reader = .ExecuteReader()

                If reader.HasRows Then
                    While reader.Read()
                        Dim newRow As DataRow = ds.Tables("dgdReport").NewRow()
                        newRow("CONAME") = reader.Item("Company")
                        newRow("FCODE") = reader.Item("FinanceCode")
                        newRow("TPAMNT") = reader.Item("TotalPayments")
                        newRow("TRID") = reader.Item("TransactionID")
                        If Not IsDBNull(reader.Item("CardIdentificationCode")) AndAlso Val(reader.Item("CardIdentificationCode")) > 0 Then
                            paymentIDResponse = paymentGateway.GetPaymentID(CInt(Val(reader.Item("CardIdentificationCode"))), Nothing)
                            newRow("ICARDNumber") = paymentIDResponse.CardNumber
                            newRow("SECODE") = paymentIDResponse.AuthenticationCode
                        End If
                        newRow("PDATE") = Format(reader.Item("AddedDate"), AppState.AmountFormat)
                        newRow("TRSTDATE") = Format(reader.Item("AddedDate"), AppState.AmountFormat)
                        ds.Tables("dgdReport").Rows.Add(newRow)
                    End While
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(strModuleName & ".FillMonthlyPaymentDataSet", ex.Message, "")
        Finally
            If reader IsNot Nothing Then reader.Close()
            command.Parameters.Clear()
            command = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Drops references when the dialog closes. The next Load creates a new dataset, controller and viewer.
    ''' </summary>
    Private Sub frmAccountStatement_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Removed from Controls before Dispose so the form no longer holds the disposed viewer.
        If crvReportViewer IsNot Nothing Then
            Me.Controls.Remove(crvReportViewer)
            crvReportViewer.Dispose()
        End If
        ' Close unloads the report before the document is disposed.
        If crReportDoc IsNot Nothing Then
            crReportDoc.Close()
            crReportDoc.Dispose()
        End If

        ' Clearing the fields makes the next Load build new objects instead of reusing disposed
        ' ones. crvReportViewer in particular is recreated only when it is Nothing.
        ds = Nothing
        crReportDoc = Nothing
        crvReportViewer = Nothing
        svoReportViewer = Nothing
    End Sub

    ''' <summary>
    ''' Builds the per-open state and then renders one report right away. It relies on ShowReport
    ''' having set intStatementType, and any failure goes to HandleError and leaves the form open
    ''' without a report.
    ''' </summary>
    Private Sub frmAccountStatement_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.UseFormChrome

            ds = New ReportDataSet
            svoReportViewer = New ReportController
            ' Needed because FormClosed sets the viewer to Nothing. On the first open the field
            ' initializer has already created it.
            If crvReportViewer Is Nothing Then crvReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer

            ' A new gateway client is created on every open and shared by all the Fill calls
            ' during that open.
            paymentGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayUri, AppState.ServerName, _
             AppState.InstanceName, AppState.DatabaseNameQuataza, _
             AppState.DatabaseUser, AppState.DatabasePassword, _
             AppSettings.ExportToExcel, AppState.InitStep)

            ' Both pickers accept only dates from LastClosedDate to ReferenceDate and start at
            ' ReferenceDate. If LastClosedDate is later than ReferenceDate, setting MinDate throws
            ' and the Catch ends the load before any report is shown.
            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
            End With

            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
            End With

            ' No account list is loaded for type 2, because its fill ignores the account.
            If intStatementType = 0 Or intStatementType = 3 Then
                lblAccounts.Text = "Select Service Provider"
                LoadAccountsDailyPayment()
            ElseIf intStatementType = 1 Then
                lblAccounts.Text = "Select Pharmacy"
                LoadAccountsMonthlyPayment()
            ElseIf intStatementType = 4 Then
                lblAccounts.Text = "Select Net Pharmacy"
                LoadAccountsPayMasterDistrib()
            End If

            ' Calling the click handler directly renders the first report with the default dates
            ' and the first account. It must run before SetReportFooter because it creates
            ' crReportDoc.
            btnShow_Click(sender, e)
            svoReportViewer.SetReportFooter(crReportDoc, "")

        Catch ex As Exception
            AppState.HandleError(strModuleName & ".frmAccountStatement_Load", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole report on each click. It picks the .rpt file by type, replaces the report
    ''' document, fills dgdReport, writes the header text objects, binds the data and shows it in
    ''' the viewer. When export is enabled it also replaces the viewer toolbar buttons.
    ''' </summary>
    Private Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
        Dim reportPath As String = ""
        Dim fromDate As String = ""
        Dim toDate As String = ""

        Try
            If intStatementType = 0 Or intStatementType = 1 Then
                ' The path is AppState.LicenseKey followed by the file name. A type outside 0 to 4
                ' leaves the path empty, so Load fails and the Catch handles it.
                reportPath = AppState.LicenseKey & "rptDailyPayment.rpt"
            ElseIf intStatementType = 3 Or intStatementType = 4 Or intStatementType = 2 Then
                reportPath = AppState.LicenseKey & "rptPayMasterDistributor.rpt"
            End If

            ' Disposing the previous document before loading the next keeps only one open report
            ' per form.
            If crReportDoc IsNot Nothing Then
                crReportDoc.Close()
                crReportDoc.Dispose()
            End If
            crReportDoc = New ReportDocument
            crReportDoc.Load(reportPath)
            ' These strings go to the query parameters. The visible report headers format the
            ' picker values separately with dateFormat.
            fromDate = DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True)
            toDate = DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True)

            ' Types 0, 1, 3 and 4 pass CInt(cboAccounts.SelectedValue). With no selection that is
            ' 0, which the Fill methods treat as all accounts.
            If intStatementType = 0 Then
                FillDailyPaymentDataSet(CInt(cboAccounts.SelectedValue), fromDate, toDate)
            ElseIf intStatementType = 1 Then
                FillMonthlyPaymentDataSet(CInt(cboAccounts.SelectedValue), fromDate, toDate)
            ElseIf intStatementType = 2 Then
                FillDiscountsDataSet(fromDate)
            ElseIf intStatementType = 3 Then
                FillPayMasterDistribDataSet(CInt(cboAccounts.SelectedValue), fromDate, toDate)
            ElseIf intStatementType = 4 Then
                FillNetPharmacyDistribDataSet(CInt(cboAccounts.SelectedValue), fromDate, toDate)
            End If

            With svoReportViewer
                ' The results of FindTextObject and FindFieldObject are used with no Nothing
                ' check, so the loaded .rpt must contain each named object. If one is missing, the
                ' Catch skips the rest of the setup, including SetDataSource and showing the
                ' viewer.
                .FindTextObject("txlccrpfrmt", crReportDoc).Text = AppState.headerText1
                .FindTextObject("cpro", crReportDoc).Text = AppState.CurrentUser
                .FindTextObject("legl", crReportDoc).Text = AppState.ContactInfo
                .FindTextObject("alegl", crReportDoc).Text = AppState.CurrentModule
                If intStatementType = 0 Then
                    .FindTextObject("acous", crReportDoc).Text = "FROM: " & Format(dtpFromDate.Value, AppState.dateFormat) & " TO: " & Format(dtpToDate.Value, AppState.dateFormat)
                    Me.Text = "REPORT PAY&PENALTY SERVICEPROVIDER"
                    ' Types 0 and 1 swap the two title columns, trading the Left positions 75 and
                    ' 2550 and their captions. Finance code leads for service providers and
                    ' posting date leads for pharmacies.
                    .FindFieldObject("txttile", crReportDoc).Left = 75
                    .FindFieldObject("txttile2", crReportDoc).Left = 2550
                    .FindTextObject("txttile", crReportDoc).Text = "FINANCE CODE"
                    .FindTextObject("txttile2", crReportDoc).Text = "PAY POSTING DATE"
                ElseIf intStatementType = 1 Then
                    .FindTextObject("acous", crReportDoc).Text = "REPORT PAY&PENALTY FROM: " & Format(dtpFromDate.Value, AppState.dateFormat) & " TO: " & Format(dtpToDate.Value, AppState.dateFormat)
                    Me.Text = "REPORT PAY&PENALTY PHARMACY"
                    .FindFieldObject("txttile", crReportDoc).Left = 2550
                    .FindFieldObject("txttile2", crReportDoc).Left = 75
                    .FindTextObject("txttile", crReportDoc).Text = "PAY POSTING DATE"
                    .FindTextObject("txttile2", crReportDoc).Text = "FINANCE CODE"
                ElseIf intStatementType = 2 Then
                    .FindTextObject("acous", crReportDoc).Text = "REPORT EXPEDIENTS DISCOUNTS " & Format(dtpFromDate.Value, AppState.dateFormat)
                    Me.Text = "REPORT EXPEDIENTS DISCOUNTS"
                    .FindFieldObject("txttile", crReportDoc).Left = 75
                    .FindFieldObject("txttile2", crReportDoc).Left = 2580
                    .FindTextObject("txttile", crReportDoc).Text = "PACK CODE"
                    .FindTextObject("txttile2", crReportDoc).Text = "DOCTOR NAME"
                    ' Type 2 covers one day only, so the to-date picker, the account selector and
                    ' their labels are hidden. The from-date picker is moved to (664, 3).
                    dtpToDate.Visible = False
                    ToLabel.Visible = False
                    lblAccounts.Visible = False
                    cboAccounts.Visible = False
                    lblFrom.Visible = False
                    dtpFromDate.Location = New Point(664, 3)

                ElseIf intStatementType = 3 Then
                    .FindTextObject("acous", crReportDoc).Text = "FROM: " & Format(dtpFromDate.Value, AppState.dateFormat) & " TO: " & Format(dtpToDate.Value, AppState.dateFormat)
                    Me.Text = "PAY & PENALITY PHARMACY SERVICEPROVIDER ANDI-D"
                    .FindFieldObject("txttile", crReportDoc).Left = 75
                    .FindFieldObject("txttile2", crReportDoc).Left = 2580
                    .FindTextObject("txttile", crReportDoc).Text = "FINANCE CODE"
                    .FindTextObject("txttile2", crReportDoc).Text = "VALIDATION DATE"

                ElseIf intStatementType = 4 Then
                    .FindTextObject("acous", crReportDoc).Text = "FROM: " & Format(dtpFromDate.Value, AppState.dateFormat) & " TO: " & Format(dtpToDate.Value, AppState.dateFormat)
                    Me.Text = "PAY & PENALITY NETWORK SERVICEPROVIDER"
                    ' Type 4 mirrors type 3 with the columns swapped, putting the validation date
                    ' first and the finance code at Left 75.
                    .FindFieldObject("txttile", crReportDoc).Left = 2580
                    .FindFieldObject("txttile2", crReportDoc).Left = 75
                    .FindTextObject("txttile", crReportDoc).Text = "VALIDATION DATE"
                    .FindTextObject("txttile2", crReportDoc).Text = "FINANCE CODE"
                End If

                .FindTextObject("aspc", crReportDoc).Text = AppState.DisabledMessage
                .SetReportDates(crReportDoc, "", "")
            End With

            ' Binding after the fill and the header setup makes the report show the rows just
            ' read. The same dataset instance is bound on every click.
            crReportDoc.SetDataSource(ds)

            With crvReportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' The same viewer instance is added on every click, docked to fill the form, and then
            ' pointed at the new document.
            Me.Controls.Add(crvReportViewer)
            crvReportViewer.ReportSource = crReportDoc

            ' Only when ExportToExcel is enabled does the controller get the report name, date and
            ' document and then swap the viewer toolbar buttons. Types 3 and 4 share one report
            ' name.
            If AppSettings.ExportToExcel = True Then
                With svoReportViewer
                    If intStatementType = 2 Then
                        .ReportName = "STATEMENT OF EXPEDIENTS DISCOUNT"
                    ElseIf intStatementType = 3 Then
                        .ReportName = "DISCOUNTS FROM ANDI-D"
                    ElseIf intStatementType = 4 Then
                        .ReportName = "DISCOUNTS FROM ANDI-D"
                    ElseIf intStatementType = 0 Then
                        .ReportName = "SERVICEPROVIDER"
                    ElseIf intStatementType = 1 Then
                        .ReportName = "STATEMENT OF ACCOUNTS"
                    End If
                    ' Uses the same FormatDate conversion as the query parameter, so the export
                    ' date equals the first day queried.
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True)
                    .ReportKind = 15
                    .ReportDocument = crReportDoc
                    .ReplaceToolbarButtons(crvReportViewer)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(strModuleName & ".btnShow_Click", ex.Message, "")
        End Try
    End Sub
End Class
