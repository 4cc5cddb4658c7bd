' Builds and shows a Crystal Reports daily payment report for the date chosen in dtpDaily.
' btnShow_Click drives each refresh: it zeroes the shared total fields, loads a new
' ReportDocument, fills the header text, then calls LoadPaymentStates, LoadPayments and FillTotals
' in that order, and finally binds reportData to the viewer. LoadPaymentStates must run before
' LoadPayments because it rebuilds paymentStates, which AddToPaymentStateTotal reads while payment
' rows are added. LoadPayments calls LoadTransactions for the day's gateway transactions. It then
' feeds each row's amount into totalAmount and into either AddToStateTotal or
' AddToPaymentStateTotal, and FillTotals writes those accumulators into the report.
Imports ELTETIX.Libraries.Enumerations
Imports ZALDETIAPaymentGateway
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports System.Data.SqlClient

Public Class DailyPaymentReportForm

    ''' <summary>
    ''' Every HandleError call appends ".vb" to this value, so the reported source is this string
    ''' followed by ".vb".
    ''' </summary>
    Private moduleName As String = "awd.vb"
    ''' <summary>
    ''' Its DailyPayments table is the report's data source. It is created once in the Load handler
    ''' and cleared at the start of every LoadPayments, so each Show starts from an empty table.
    ''' </summary>
    Private reportData As ReportDataSet46
    ''' <summary>
    ''' Replaced on every Show. The previous document is closed only after the viewer has been
    ''' pointed at the new one.
    ''' </summary>
    Private report As ReportDocument
    ''' <summary>
    ''' Created once with the form and reused for every refresh of the report.
    ''' </summary>
    Private reportViewer As CrystalReportViewer = New CrystalReportViewer
    Private controller As ReportController
    ''' <summary>
    ''' Net amount for the day: payment amounts are added and refund amounts subtracted. It is reset
    ''' to 0 in btnShow_Click before LoadPayments runs.
    ''' </summary>
    Private totalAmount As Double
    ''' <summary>
    ''' Filled by LoadTransactions with gateway transactions from the selected date up to the
    ''' following day. If that call fails, it keeps whatever it held before.
    ''' </summary>
    Private transactions As List(Of ASIPG.TransactionInfoResponse)
    ''' <summary>
    ''' Keyed by AuthId. Each value joins eight fields with ";" in this order: create time, room,
    ''' first, middle and last name, PayId, card number and amount. The unmatched-authorization pass
    ''' reads back indexes 1, 2, 5, 6 and 7.
    ''' </summary>
    Private authorizations As Dictionary(Of Integer, String)

    ''' <summary>
    ''' Settled and pending totals for psAuthID values 6 to 9. AddToStateTotal fills them and
    ''' FillTotals prints them; they only return to zero in btnShow_Click.
    ''' </summary>
    Private type6Total As Double = 0
    Private type7Total As Double = 0
    Private type9Total As Double = 0
    Private type8Total As Double = 0
    Private type6PendingTotal As Double = 0
    Private type7PendingTotal As Double = 0
    Private type9PendingTotal As Double = 0
    Private type8PendingTotal As Double = 0
    ''' <summary>
    ''' stateTotalN belongs to slot N of paymentStates, in the order LoadPaymentStates read the
    ''' state names.
    ''' </summary>
    Private stateTotal1 As Double = 0
    Private stateTotal2 As Double = 0
    Private stateTotal3 As Double = 0
    Private stateTotal4 As Double = 0
    Private stateTotal5 As Double = 0
    Private stateTotal6 As Double = 0
    Private stateTotal7 As Double = 0
    Private stateTotal8 As Double = 0
    Private stateTotal9 As Double = 0
    ''' <summary>
    ''' Filled by LoadPaymentStates with slot numbers 1 to 9 as keys and state names as values.
    ''' AddToPaymentStateTotal looks entries up by the same numbers.
    ''' </summary>
    Private paymentStates As Dictionary(Of String, String) = Nothing

    ''' <summary>
    ''' Fills DailyPayments from one UNION query of three branches and adds rows for unmatched
    ''' gateway authorizations when "Include Declined" is selected. Along the way it updates
    ''' totalAmount and the type and state totals.
    ''' </summary>
    Private Sub LoadPayments()
        Dim sql As String = ""
        Dim row As DataRow = Nothing
        Dim command As SqlCommand = Nothing, reader As SqlDataReader = Nothing, paymentIds As String = ""
        Dim gateway As ASIPG, paymentInfo As ASIPG.PaymentIDResponse
        Dim index As Integer
        Try
            command = New SqlCommand
            reportData.DailyPayments.Clear()

            ' Used inside the row loop to look up the card number for each payment that has a
            ' gateway payment id.
            gateway = New ASIPG(AppState.GatewayAddress, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

            ' Branch one: payments created on the selected date that are not refunded and are not
            ' in the excluded category.
            sql = "SELECT Payment.*, acctoPayment.createdDateTimeOffset AS Created FROM Payment INNER JOIN acctoPayment ON Payment.id = acctoPayment.paymentID WHERE Payment.paymentCategoryType <> @PaymentCategory AND (CONVERT(date, Payment.createdDateTimeOffset) = @StartDate)"
            ' Index 0 ("Include Declined") excludes only authorization state 1. Index 1 ("Only
            ' Approved") keeps states 2 and 0. The same filter is appended to every branch because
            ' each UNION branch has its own WHERE clause.
            If cboAuth.SelectedIndex = 0 Then
                sql += " AND (Payment.paymentAuthorizationStateType <> " & 1 & ")"
            Else
                sql += " AND (Payment.paymentAuthorizationStateType = " & 2 & " OR Payment.paymentAuthorizationStateType = " & 0 & ")"
            End If
            sql += " AND (Payment.refundedBool = 0)"
            ' Branch two: payments whose acctoPayment record was created on the selected date,
            ' with no condition on the refund flag.
            sql += " UNION SELECT Payment.*, acctoPayment.createdDateTimeOffset AS Created FROM Payment INNER JOIN acctoPayment ON Payment.id = acctoPayment.paymentID WHERE Payment.paymentCategoryType <> @PaymentCategory AND (CONVERT(date, acctoPayment.createdDateTimeOffset) = @StartDate)"
            If cboAuth.SelectedIndex = 0 Then
                sql += " AND (Payment.paymentAuthorizationStateType <> " & 1 & ")"
            Else
                sql += " AND (Payment.paymentAuthorizationStateType = " & 2 & " OR Payment.paymentAuthorizationStateType = " & 0 & ")"
            End If
            ' Branch three: payments refunded on the selected date. The refundedBool = 1 condition
            ' is appended below for both modes.
            sql += " UNION SELECT Payment.*, acctoPayment.createdDateTimeOffset AS Created FROM Payment INNER JOIN acctoPayment ON Payment.id = acctoPayment.paymentID"
            sql += " WHERE Payment.paymentCategoryType <> @PaymentCategory AND (CONVERT(date, Payment.refundedDateTimeOffset) = @StartDate)"
            If cboAuth.SelectedIndex = 0 Then
                sql += " AND (Payment.paymentAuthorizationStateType <> " & 1 & ")"
            Else
                sql += " AND (Payment.paymentAuthorizationStateType = " & 2 & " OR Payment.paymentAuthorizationStateType = " & 0 & ")"
            End If
            ' The ORDER BY comes after the last branch, so it sorts the combined UNION result.
            ' "Only Approved" also limits branch three to non-pending payments and adds Created
            ' and amount as later sort keys.
            If cboAuth.SelectedIndex = 0 Then
                sql += " AND (Payment.refundedBool = 1)"
                sql += " AND (Payment.pendingBool = 0 OR Payment.paymentAuthorizationStateType <> " & 1 & ") ORDER BY roomNumber ASC, psAuthID ASC, refundedBool ASC"
            End If
            If cboAuth.SelectedIndex <> 0 Then
                sql += " AND (Payment.refundedBool = 1)"
                sql += " AND (Payment.pendingBool = 0)"
                sql += " ORDER BY"
                sql += " roomNumber ASC,"
                sql += " psAuthID ASC,"
                sql += " refundedBool ASC,"
                sql += " Created ASC,"
                sql += " amount ASC"
            End If

            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' The Utility category is excluded in all three branches through this single
                ' parameter.
                .Parameters.AddWithValue("@PaymentCategory", gEnumPaymentCategorys.Utility)
                ' The picker date goes through DateFormatting.FormatDate before it is compared
                ' with the CONVERT(date, …) values in the query.
                .Parameters.AddWithValue("@StartDate", DateFormatting.FormatDate(Me.dtpDaily.Value, False, True, True))

                reader = .ExecuteReader

                ' Transactions have to be loaded before rows are read, so the authorization map
                ' exists when matching payments start removing entries from it.
                LoadTransactions()
                ' Only in "Include Declined" mode: the day's authorization transactions are
                ' collected here. Each payment read below removes its matching entry, so only
                ' authorizations with no payment row remain.
                If (cboAuth.SelectedIndex = 0) Then
                    Me.authorizations = New Dictionary(Of Integer, String)()
                    For index = 0 To transactions.Count - 1
                        If transactions(index).TransactionType = "authorization" And (Format(transactions(index).AuthCreateDateTime, AppState.dateFormat) = Me.dtpDaily.Value.Date) Then
                            ' A repeated AuthId makes Add throw. The outer Catch then ends the
                            ' load, keeping the rows added up to that point.
                            Me.authorizations.Add(transactions(index).AuthId, transactions(index).AuthCreateDateTime & ";" & transactions(index).RoomNumber & ";" & transactions(index).FirstName & ";" & transactions(index).MiddleName & ";" & transactions(index).LastName & ";" & transactions(index).PayId & ";" & transactions(index).CardNumber & ";" & transactions(index).Amount)
                        End If
                    Next
                End If

                If reader.HasRows Then
                    While reader.Read
                        row = reportData.DailyPayments.NewRow

                        row.Item("Room Number") = reader("roomNumber")
                        row.Item("First Name") = reader("firstName")
                        ' A gatewayPaymentID of 0 or below leaves Card Number empty. Otherwise the
                        ' gateway is asked for the card, which is formatted in groups of four
                        ' digits.
                        If Val(reader("gatewayPaymentID")) > 0 Then
                            paymentInfo = gateway.GetPaymentID(CInt(Val(reader("gatewayPaymentID"))), Nothing)
                            row.Item("Card Number") = SalesHelpers.FormatInGroupsOfFour(paymentInfo.CardNumber)
                        End If
                        row.Item("Amount") = reader("amount")

                        If (cboAuth.SelectedIndex = 0) Then
                            If Me.authorizations.ContainsKey(reader("paymentID")) Then
                                Me.authorizations.Remove(reader("paymentID"))
                            End If
                        End If

                        ' Covers a refunded payment whose acctoPayment creation date matches the
                        ' payment's creation date. It produces two rows: the original amount and a
                        ' negated refund row. For example, amount 50 with refundAmount 20 adds
                        ' rows of +50 and -20, changing totalAmount by +30.
                        If reader("refundedBool") = True And (Format(reader("Created"), AppState.dateFormat) = Format(reader("createdDateTimeOffset"), AppState.dateFormat)) Then
                            row.Item("Initiated") = reader("Created")
                            Me.totalAmount += Val(reader("amount"))
                            reportData.DailyPayments.Rows.Add(row)

                            ' The original row's amount is counted here. State types 9 and below
                            ' go to AddToStateTotal by psAuthID; others go to
                            ' AddToPaymentStateTotal by state name.
                            If Val(reader("paymentAuthorizationStateType")) <= 9 Then
                                AddToStateTotal(CInt(Val(reader("psAuthID"))), Val(row.Item("Amount")), reader("pendingBool"))
                            Else
                                AddToPaymentStateTotal(reader("States"), Val(row.Item("Amount")))
                            End If

                            ' The refund row is a new DataRow built from the same reader record
                            ' and labelled with the "**REFUND** " prefix in First Name.
                            row = reportData.DailyPayments.NewRow
                            row.Item("First Name") = "**REFUND** " & reader("firstName")
                            row.Item("Room Number") = reader("roomNumber")
                            If Val(reader("gatewayPaymentID")) > 0 Then
                                paymentInfo = gateway.GetPaymentID(CInt(Val(reader("gatewayPaymentID"))), Nothing)
                                row.Item("Card Number") = SalesHelpers.FormatInGroupsOfFour(paymentInfo.CardNumber)
                            End If
                            If (cboAuth.SelectedIndex = 0) Then
                                ' A refund can also appear among the authorizations under its
                                ' refundID. Removing it keeps it out of the unmatched rows added
                                ' later.
                                If Me.authorizations.ContainsKey(reader("refundID")) Then
                                    Me.authorizations.Remove(reader("refundID"))
                                End If
                            End If

                            row.Item("Initiated") = reader("refundedDateTimeOffset")
                            row.Item("Amount") = -1 * reader("refundAmount")
                            Me.totalAmount -= Val(reader("refundAmount"))
                            reportData.DailyPayments.Rows.Add(row)
                        Else
                            ' A refunded payment dated differently shows only its negative refund
                            ' amount when the refund falls on the selected date, and Initiated
                            ' stays empty. Any other record is shown as a positive payment at its
                            ' Created time.
                            If reader("refundedBool") = True And (Format(reader("refundedDateTimeOffset"), AppState.dateFormat) = Me.dtpDaily.Value.Date) Then
                                row.Item("Amount") = -1 * reader("refundAmount")
                                Me.totalAmount -= Val(reader("refundAmount"))
                                reportData.DailyPayments.Rows.Add(row)
                            Else
                                row.Item("Initiated") = reader("Created")
                                Me.totalAmount += Val(reader("amount"))
                                reportData.DailyPayments.Rows.Add(row)
                            End If
                        End If

                        ' At this point row is the last row added, so its amount may be negative.
                        ' Non-refunded records with state 9 or below go to the type totals;
                        ' everything else goes to the named-state totals. In the +50/-20 example,
                        ' -20 goes to AddToPaymentStateTotal.
                        If Val(reader("paymentAuthorizationStateType")) <= 9 And reader("refundedBool") = False Then
                            AddToStateTotal(CInt(Val(reader("psAuthID"))), Val(row.Item("Amount")), reader("pendingBool"))
                        Else
                            AddToPaymentStateTotal(reader("States"), Val(row.Item("Amount")))
                        End If

                        ' Builds ",id1,id2,…" with a leading comma, so Split returns an empty
                        ' first element. That does not affect the IndexOf test below.
                        paymentIds = paymentIds & "," & reader("paymentID")
                    End While
                End If

                reader.Close()

                ' Only in "Include Declined" mode: each authorization left in the map becomes its
                ' own row.
                If (cboAuth.SelectedIndex = 0) Then
                    Dim idList As Array
                    Dim lookupSql As String = ""
                    Dim fields As String()
                    Dim authId, idIndex As Integer
                    idList = Split(paymentIds, ",")
                    ' One row is added for each authorization that no listed payment matched.
                    For Each authId In Me.authorizations.Keys
                        For idIndex = 0 To idList.Length - 1
                            ' Because of the idIndex = 0 test, the body runs at most once per
                            ' authorization. Array.IndexOf compares the id's string form against
                            ' the payment ids that were read.
                            If idIndex = 0 AndAlso Array.IndexOf(idList, authId.ToString) < 0 Then
                                row = reportData.DailyPayments.NewRow()
                                ' Field indexes follow the order used when the value was built: 1
                                ' room, 2 first name, 5 PayId, 6 card number, 7 amount.
                                fields = Split(Me.authorizations(authId), ";")
                                row.Item("Room Number") = fields(1)
                                row.Item("First Name") = fields(2)
                                row.Item("Initiated") = authId
                                If Val(fields(5)) > 0 Then
                                    row.Item("Card Number") = fields(6)
                                End If

                                ' Looks up the acctoPayment record for this authorization to get
                                ' its creation time, state type, pending flag and state name.
                                lookupSql = "SELECT createdDateTimeOffset, acctoID, paymentAuthorizationStateType, pendingBool, States FROM acctoPayment WHERE acctoID = @AuthID"
                                lookupSql += " AND ((acctoPayment.createdDateTimeOffset <= GETDATE())"
                                lookupSql += " OR (ID IN(SELECT paymentID FROM acctoPayment WHERE paymentID = @AuthID)))"
                                lookupSql += " AND createdDateTimeOffset <= GETDATE()"
                                lookupSql += " AND acctoID = @AuthID"
                                With command
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue("@AuthID", authId)
                                    .CommandText = lookupSql
                                    .CommandType = CommandType.Text
                                    .Connection = AppState.DbConnection
                                    reader = .ExecuteReader
                                End With
                                reader.Read()
                                ' Overwrites the authId that was placed in Initiated above with
                                ' the record's creation time.
                                row.Item("Initiated") = reader("createdDateTimeOffset")
                                row.Item("Amount") = fields(7)
                                If Val(reader("paymentAuthorizationStateType")) <= 9 Then
                                    AddToStateTotal(CInt(Val(reader("acctoID"))), Val(row.Item("Amount")), reader("pendingBool"))
                                Else
                                    AddToPaymentStateTotal(reader("States"), Val(row.Item("Amount")))
                                End If
                                reader.Close()
                                ' The amount comes from the authorization string, so Val turns it
                                ' back into a number before it is added to the total.
                                Me.totalAmount += Val(fields(7))
                                reportData.DailyPayments.Rows.Add(row)
                            End If
                        Next
                    Next
                End If
            End With
        Catch sqlEx As SqlException
            ' Any failure ends the load. Rows and totals added before the failure stay in place
            ' and are still shown.
            AppState.HandleError(Me.moduleName & ".vb", sqlEx.Message, "")
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & ".vb", ex.Message, "")
        Finally
            ' The reader here may be the main query reader or the lookup reader, depending on
            ' where the failure happened. Either way it is closed.
            If Not IsNothing(reader) Then
                If Not reader.IsClosed Then reader.Close()
            End If
            If Not IsNothing(command) Then
                command.Parameters.Clear()
                command = Nothing
            End If
            row = Nothing
            gateway = Nothing
            paymentInfo = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Closes and disposes the displayed report document and drops the form's references.
    ''' </summary>
    Private Sub DailyPaymentReportForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.controller = Nothing
        Me.reportData = Nothing
        If Me.report IsNot Nothing Then
            Me.report.Close()
            Me.report.Dispose()
        End If
        Me.report = Nothing
        Me.reportViewer = Nothing
    End Sub
    ''' <summary>
    ''' Limits the picker to the range from LastClosedDate to ReferenceDate and selects
    ''' ReferenceDate and "Only Approved" as defaults. SelectedIndex must be set before the report
    ''' is built because LoadPayments reads it. The last step builds and shows the first report.
    ''' </summary>
    Private Sub DailyPaymentReportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.controller = New ReportController
            Me.reportData = New ReportDataSet46

            With Me.dtpDaily
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
            End With

            With Me.cboAuth
                .Items.Clear()
                .Items.Add("Include Declined")
                .Items.Add("Only Approved")
                .SelectedIndex = 1
            End With
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & ".vb", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the whole report for the current picker date and authorization mode.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim reportPath As String = ""
        Try
            ' The Add methods only ever add to these fields. Without this reset, a second Show
            ' would stack new sums on top of the previous ones.
            Me.type6Total = 0
            Me.type7Total = 0
            Me.type9Total = 0
            Me.type8Total = 0
            Me.type6PendingTotal = 0
            Me.type7PendingTotal = 0
            Me.type9PendingTotal = 0
            Me.type8PendingTotal = 0
            Me.stateTotal1 = 0
            Me.stateTotal2 = 0
            Me.stateTotal3 = 0
            Me.stateTotal4 = 0
            Me.stateTotal5 = 0
            Me.stateTotal6 = 0
            Me.stateTotal7 = 0
            Me.stateTotal8 = 0
            Me.stateTotal9 = 0

            ' The report file path is AppState.LicenseKey followed by the file name.
            reportPath = AppState.LicenseKey & "cbv.rpt"

            ' The old document is kept so it can be closed after the viewer switches. That way the
            ' viewer is never left pointing at a closed document.
            Dim previousReport As ReportDocument = Me.report
            Me.report = New ReportDocument
            Me.report.Load(reportPath)
            ' The text object names come from the report layout. The values put into them are the
            ' AppState fields shown, whatever the names suggest.
            Me.controller.FindTextObject("txtHotelName", Me.report).Text = AppState.headerText1
            Me.controller.FindTextObject("txtAddress", Me.report).Text = AppState.CurrentUser
            Me.controller.FindTextObject("txtCityStateZip", Me.report).Text = AppState.ContactInfo
            Me.controller.FindTextObject("txtPhone", Me.report).Text = AppState.CurrentModule
            Me.controller.FindTextObject("txtHeader", Me.report).Text = "Daily Orders for Dates: " & Format(dtpDaily.Value, AppState.dateFormat)
            Me.controller.FindTextObject("txtHotelCode", Me.report).Text = AppState.AppName
            Me.controller.FindTextObject("txtHotelInitials", Me.report).Text = AppState.MessageTokenOne
            Me.controller.FindTextObject("txtUserName", Me.report).Text = AppState.DisabledMessage
            Me.controller.SetReportDates(Me.report, "shapeNote43", "txtNote43")

            Me.totalAmount = 0
            ' The order is required: state slots first, then rows and totals, then the totals are
            ' printed.
            Me.LoadPaymentStates()
            Me.LoadPayments()
            Me.FillTotals()

            ' Written only after LoadPayments, because that is when totalAmount holds the day's
            ' net figure.
            Me.controller.FindTextObject("txtTotal", Me.report).Text = Format(totalAmount, AppState.AmountFormat)

            Me.controller.SetReportFooter(Me.report, "txtNote44")
            ' The data source is bound after all rows are in DailyPayments.
            Me.report.SetDataSource(Me.reportData)
            With Me.reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' When parameters are shown, the controller receives the report's name, date and
            ' document before it replaces the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                With Me.controller
                    .ReportName = "PreviewRow"
                    .ReportDate = DateFormatting.FormatDate(Me.dtpDaily.Value, False, True, True)
                    .ReportKind = 1
                    .ReportDocument = Me.report
                    .ReplaceToolbarButtons(Me.reportViewer)
                End With
            End If

            Me.Controls.Add(Me.reportViewer)
            Me.reportViewer.ReportSource = Me.report
            If previousReport IsNot Nothing Then
                previousReport.Close()
                previousReport.Dispose()
            End If
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & ".vb", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fetches gateway transactions for the selected date, from midnight up to midnight of the next
    ''' day. On failure, transactions keeps its earlier value.
    ''' </summary>
    Private Sub LoadTransactions()
        Dim gateway As ASIPG
        Try
            gateway = New ASIPG(AppState.GatewayAddress, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
            Me.transactions = gateway.GetTransactionInformation(Me.dtpDaily.Value.Date, Me.dtpDaily.Value.Date.AddDays(1))
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & ".vb", ex.Message, "")
        Finally
            gateway = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes the accumulated totals into the report. Types 6, 7, 8 and 9 go to the txt622x,
    ''' txt632x, txt652x and txt642x objects, where suffix 1 is settled and 2 is pending. The
    ''' txt620S objects receive the nine state totals, replacing the state names LoadPaymentStates
    ''' wrote there.
    ''' </summary>
    Private Sub FillTotals()
        Try
            Me.controller.FindTextObject("txt6221", Me.report).Text = Format(Me.type6Total, AppState.AmountFormat)
            Me.controller.FindTextObject("txt6222", Me.report).Text = Format(Me.type6PendingTotal, AppState.AmountFormat)

            Me.controller.FindTextObject("txt6321", Me.report).Text = Format(Me.type7Total, AppState.AmountFormat)
            Me.controller.FindTextObject("txt6322", Me.report).Text = Format(Me.type7PendingTotal, AppState.AmountFormat)

            Me.controller.FindTextObject("txt6521", Me.report).Text = Format(Me.type8Total, AppState.AmountFormat)
            Me.controller.FindTextObject("txt6522", Me.report).Text = Format(Me.type8PendingTotal, AppState.AmountFormat)

            Me.controller.FindTextObject("txt6421", Me.report).Text = Format(Me.type9Total, AppState.AmountFormat)
            Me.controller.FindTextObject("txt6422", Me.report).Text = Format(Me.type9PendingTotal, AppState.AmountFormat)

            Me.controller.FindTextObject("txt620S1", Me.report).Text = Format(Me.stateTotal1, AppState.AmountFormat)
            Me.controller.FindTextObject("txt620S2", Me.report).Text = Format(Me.stateTotal2, AppState.AmountFormat)
            Me.controller.FindTextObject("txt620S3", Me.report).Text = Format(Me.stateTotal3, AppState.AmountFormat)
            Me.controller.FindTextObject("txt620S4", Me.report).Text = Format(Me.stateTotal4, AppState.AmountFormat)
            Me.controller.FindTextObject("txt620S5", Me.report).Text = Format(Me.stateTotal5, AppState.AmountFormat)
            Me.controller.FindTextObject("txt620S6", Me.report).Text = Format(Me.stateTotal6, AppState.AmountFormat)
            Me.controller.FindTextObject("txt620S7", Me.report).Text = Format(Me.stateTotal7, AppState.AmountFormat)
            Me.controller.FindTextObject("txt620S8", Me.report).Text = Format(Me.stateTotal8, AppState.AmountFormat)
            Me.controller.FindTextObject("txt620S9", Me.report).Text = Format(Me.stateTotal9, AppState.AmountFormat)

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & ".vb", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only state types 6 to 9 are counted; any other value changes nothing. For example, stateType
    ''' 7 with pending True and amount 25 adds 25 to type7PendingTotal.
    ''' </summary>
    Private Sub AddToStateTotal(ByVal stateType As Integer, ByVal amount As Double, Optional ByVal pending As Boolean = False)
        Try
            Select Case stateType
                Case 6
                    If pending = False Then
                        Me.type6Total += amount
                    Else
                        Me.type6PendingTotal += amount
                    End If
                Case 7
                    If pending = False Then
                        Me.type7Total += amount
                    Else
                        Me.type7PendingTotal += amount
                    End If
                Case 8
                    If pending = False Then
                        Me.type8Total += amount
                    Else
                        Me.type8PendingTotal += amount
                    End If
                Case 9
                    If pending = False Then
                        Me.type9Total += amount
                    Else
                        Me.type9PendingTotal += amount
                    End If
            End Select
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & ".vb", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Scans slots 1 to Count for the state name and adds the amount to the total of each matching
    ''' slot. A name in no slot is dropped. Because at most nine slots are loaded, only stateTotal1
    ''' to stateTotal9 can change.
    ''' </summary>
    Private Sub AddToPaymentStateTotal(ByVal stateName As String, ByVal amount As Double)
        Dim stateCount As Int32 = 0
        Dim index As Integer
        Try
            stateCount = Me.paymentStates.Count
            For index = 1 To stateCount
                If stateName = Me.paymentStates(index) Then
                    Select Case index
                        Case 1
                            Me.stateTotal1 += amount
                        Case 2
                            Me.stateTotal2 += amount
                        Case 3
                            Me.stateTotal3 += amount
                        Case 4
                            Me.stateTotal4 += amount
                        Case 5
                            Me.stateTotal5 += amount
                        Case 6
                            Me.stateTotal6 += amount
                        Case 7
                            Me.stateTotal7 += amount
                        Case 8
                            Me.stateTotal8 += amount
                        Case 9
                            Me.stateTotal9 += amount
                    End Select

                End If
            Next
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & ".vb", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Loads up to nine category-3 payment state names created between the selected date and
    ''' ReferenceDate. It writes them into the txt620S labels and hides or shrinks the layout for
    ''' unused slots.
    ''' </summary>
    Private Sub LoadPaymentStates()
        Dim sql As String = ""
        Dim stateIndex As Integer = 1, sqlError As SqlException, generalError As Exception
        Dim command As SqlCommand = Nothing, reader As SqlDataReader = Nothing, slot As Integer
        Try
            sql = "SELECT paymentState FROM PaymentState WHERE paymentCategoryType = @CategoryID AND (createdDateTimeOffset BETWEEN @StartDate AND @EndDate)"
            Me.paymentStates = New Dictionary(Of String, String)
            command = New SqlCommand
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue("@CategoryID", 3)
                .Parameters.AddWithValue("@PsTypeID", 9)
                .Parameters.AddWithValue("@StartDate", DateFormatting.FormatDate(Me.dtpDaily.Value, False, True, True))
                .Parameters.AddWithValue("@EndDate", DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                reader = .ExecuteReader
            End With

            If reader.HasRows Then
                While reader.Read()
                    ' Stops at nine names because there are only nine state labels and nine state
                    ' totals.
                    If stateIndex > 9 Then
                        Exit While
                    End If

                    ' The slot number used as the key here is the same number
                    ' AddToPaymentStateTotal uses when it looks names up.
                    Me.paymentStates.Add(stateIndex, reader("paymentState"))
                    Me.controller.FindTextObject("txt620S" & stateIndex, Me.report).Text = reader("paymentState").ToString.Trim
                    stateIndex += 1
                End While
            End If

            ' With no states at all, the first state shapes and the second label are suppressed
            ' entirely.
            If stateIndex = 1 Then
                DirectCast(Me.controller.FindLineObject("shape620S1", Me.report), ReportObject).ObjectFormat.EnableSuppress = True
                DirectCast(Me.controller.FindLineObject("shape620S2", Me.report), ReportObject).ObjectFormat.EnableSuppress = True
                DirectCast(Me.controller.FindTextObject("txt620S2", Me.report), ReportObject).ObjectFormat.EnableSuppress = True
                DirectCast(Me.controller.FindLineObject("shape620S3", Me.report), ReportObject).ObjectFormat.EnableSuppress = True
                DirectCast(Me.controller.FindLineObject("shape620S4", Me.report), ReportObject).ObjectFormat.EnableSuppress = True
            End If

            ' Runs once for each unused slot from stateIndex to 9. Each pass shrinks the three
            ' shapes by 320. For example, seven states leave stateIndex at 8, so slots 8 and 9
            ' shorten each shape by 640 in total.
            For slot = stateIndex To 9
                Me.controller.FindTextObject("txt620S" & slot, Me.report).Width = 0
                Me.controller.FindTextObject("txt620S" & slot, Me.report).Width = 0
                ' Whitens the line that follows the unused slot, so slot 9 refers to shape620S10.
                DirectCast(Me.controller.FindLineObject("shape620S" & slot + 1, Me.report), DrawingObject).LineColor = Color.White
                DirectCast(Me.controller.FindLineObject("shape6201", Me.report), DrawingObject).Bottom -= 320
                DirectCast(Me.controller.FindLineObject("shape6202", Me.report), DrawingObject).Bottom -= 320
                DirectCast(Me.controller.FindLineObject("shape6203", Me.report), DrawingObject).Bottom -= 320
            Next
        Catch sqlError

            ' For SQL errors, the query text is passed to HandleError along with the message.
            AppState.HandleError(Me.moduleName & ".vb", sqlError.Message, sql)
        Catch generalError
            AppState.HandleError(Me.moduleName & ".vb", generalError.Message, "")
        Finally
            If reader IsNot Nothing Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Sub


End Class
