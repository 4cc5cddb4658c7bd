' Shows a modal dialog that lists the transactions found for the stored user id and lets the
' operator refund or charge the selected row. ShowFor stores the ids and activity name, and the
' Load handler uses them to update check-in records and then fill the grid. The Refund button runs
' Refund, which for status-3 types opens a batch, records a room charge, queues it, and then
' writes a log entry and a record through PaymentRecord7. The Charge button saves a SalesEntry
' built from the PH_Active counts; for approved status-3 rows it also runs AddLog and Refund_1,
' which insert a PH_Tran row directly. Every action reads the selected grid row by column
' position, so all of them depend on the SELECT column order in LoadList.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Constants
Imports ELTETIX.Libraries.Enumerations

Public Class RefundChargeForm
    ''' <summary>
    ''' Stays empty, so every error label passed to HandleError starts with a dot, for example
    ''' ".LoadList Error: " or ".Refund.5 Error: ".
    ''' </summary>
    Private msModuleName As String = ""
    ''' <summary>
    ''' Filled by ShowFor before the dialog opens. It filters the list query and is written as the
    ''' pharma or assessment id on each created record.
    ''' </summary>
    Private miUserID As Integer
    Private miClientID As Integer
    ''' <summary>
    ''' Serves as the check-in code for CheckInInfoLoader, as the created-by or staff login value,
    ''' and as the comment on sales entries. Load, Close, Charge and the Refund functions all rely
    ''' on it being set first.
    ''' </summary>
    Private msActivityName As String = ""

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' The fields must be assigned before ShowDialog, because the Load handler raised by ShowDialog
    ''' reads msActivityName and miUserID at once. The call blocks until the form closes.
    ''' </summary>
    Public Sub ShowFor(ByVal iUserID As Integer, ByVal iClientID As Integer, ByVal sActivityName As String)
        miUserID = iUserID
        miClientID = iClientID
        msActivityName = sActivityName
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Rebinds dgList from scratch after every Refund or Charge, so the selection is lost and the
    ''' grid shows the current database state.
    ''' </summary>
    Private Sub LoadList()
        Dim sSQL As String = ""
        Try
            ' The rows are those whose invoice Client_ID, invoice Inv_Num and transaction
            ' Client_ID all equal miUserID and whose TranType_ID is not 1, newest Tran_ID first.
            ' The values are joined into the text as numbers. The select list yields columns 0 to
            ' 24, and the indexes below and in Refund, Refund_1 and Charge address them by
            ' position.
            sSQL = "SELECT PH_Invoices.INV_ID,PH_Tran.Tran_ID, Description,PH_Tran.TranType_ID, StartDate, ServiceUnits," & _
                    "UnitCharge,TotalCharges,PH_Tran.Client_Assessment_Test_Id,ST_Prod_Srv.PHMS_MEDICAPHARMICS_PATIENTUNIQUEID," & _
                    "ST_Prod_Srv.PHMS_MEDICAPHARMICS_PRESCRIPTIONID,IsPHMS_HomeBased,Route,Frequency," & _
                    "PH_Tran.TranDate,ST_Prod_Srv.Med_ID,ST_Prod_Srv.PH_ProductID,GST,PST,TranTotal,PH_Tran.Pharma_ID,ST_Prod_Srv.InvoiceID,ST_Prod_Srv.LineNum,LotNumber,ExpiryDate" & _
                    " FROM dbo.PH_Invoices INNER JOIN PH_Tran ON PH_Tran.Inv_ID=PH_Invoices.Inv_ID" & _
                    " left join ST_Prod_Srv on ST_Prod_Srv.INV_ID = PH_Tran.INV_ID" & _
                    " WHERE PH_Invoices.Client_ID=" & miUserID & " AND PH_Invoices.Inv_Num=" & miUserID & _
                    " AND PH_Tran.Client_ID=" & miUserID & " AND PH_Tran.TranType_ID<>1 ORDER BY PH_Tran.Tran_ID DESC"
            ' The final False is passed through unchanged to BindGridFromQuery. The column indexes
            ' below assume its result keeps the query's column order.
            Call DatabaseModule.BindGridFromQuery(sSQL, Me.dgList, False)

            'format datagridview
            With Me.dgList
                ' Of columns 0 to 24, these lines hide 0, 1, 3 and 7 to 23. That leaves 2, 4, 5, 6
                ' and 24 visible; column 24 gets no width, header or format here. Hidden columns
                ' still hold the values that the button handlers read.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(3).Visible = False
                .Columns(10).Visible = False
                .Columns(11).Visible = False
                .Columns(9).Visible = False
                .Columns(12).Visible = False
                .Columns(13).Visible = False
                .Columns(7).Visible = False
                .Columns(8).Visible = False
                .Columns(14).Visible = False
                .Columns(15).Visible = False
                .Columns(16).Visible = False
                .Columns(19).Visible = False
                .Columns(17).Visible = False
                .Columns(18).Visible = False
                .Columns(20).Visible = False
                .Columns(21).Visible = False
                .Columns(22).Visible = False
                .Columns(23).Visible = False


                .Columns(2).Width = 120
                .Columns(4).Width = 90
                .Columns(5).Width = 115
                ' Column 6 gets whatever width CalculateGridRemainingWidth computes for the grid
                ' from the arguments 6 and 5.
                .Columns(6).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 6, 5)

                ' Only the headers of the four sized columns are renamed. Column 24 keeps the name
                ' the binding gives it.
                .Columns(2).HeaderText = "Medication"
                .Columns(4).HeaderText = "Start Date"
                .Columns(5).HeaderText = "Frequency"
                .Columns(6).HeaderText = "Total"

                ' Right-aligns column 6 and formats it with AppState.AmountFormat, the same
                ' pattern that Charge applies to its tax value.
                .Columns(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).DefaultCellStyle.Format = AppState.AmountFormat

            End With
        Catch ex As Exception
            ' A failure leaves whatever columns were already bound and formatted. The caller goes
            ' on without knowing the load failed.
            AppState.HandleError(msModuleName & ".LoadList Error: ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True once the log entry is inserted, even if the later CreateRecord step fails. Exit
    ''' Function paths never assign the result, so they return the Boolean default, False.
    ''' Non-status-3 types skip the batch and write a log entry with zero ids.
    ''' </summary>
    Private Function Refund() As Boolean
        Dim iTranID As Integer, iTranTypeID As Integer, iActivityID As Integer, dUnitCharge As Double, dDateofService As Date
        Dim iServiceUnits As Integer, dTotal As Double, bApproved As Boolean, iRequestID As Integer
        Dim sClientAuthCode As String = "", dApprovedDate As Date, dExpiryDate As Date
        Dim iVisits As Integer, dGST As Double, dPST As Double, dAmount As Double, dAdditionalCharge As Double

        Dim c_bApproved As Boolean
        Dim iTranStatusID As Integer, sAuthNo As String = "", sPaymentCase As String = "", iPTranID As Integer
        Dim iAuthorizeID As Integer, iRequestTypeID As Integer
        Dim iLineNum As Integer = 0

        Dim iTranStockID As Integer, t_sAuthNo As String = "", t_sAuthorizeID As String = ""
        Dim iPayerID As Integer, dtCurrentTime As Date
        Try
            Dim oTran As New PaymentRecord7
            Dim oPayer As New KeyValueStore
            ' Each value comes from a fixed cell index of the first selected row, so a change in
            ' the query's column order changes what every variable holds. A DBNull cell makes the
            ' implicit conversion throw, and the outer Catch then reports it as Refund.0 and
            ' returns False.
            iTranID = dgList.SelectedRows(0).Cells(0).Value
            iTranTypeID = dgList.SelectedRows(0).Cells(3).Value

            iActivityID = dgList.SelectedRows(0).Cells(1).Value
            dUnitCharge = dgList.SelectedRows(0).Cells(6).Value
            dDateofService = dgList.SelectedRows(0).Cells(5).Value
            iServiceUnits = dgList.SelectedRows(0).Cells(7).Value
            dTotal = dgList.SelectedRows(0).Cells(8).Value
            bApproved = dgList.SelectedRows(0).Cells(14).Value
            iRequestID = dgList.SelectedRows(0).Cells(15).Value
            sClientAuthCode = dgList.SelectedRows(0).Cells(16).Value
            dApprovedDate = dgList.SelectedRows(0).Cells(17).Value
            dExpiryDate = dgList.SelectedRows(0).Cells(18).Value
            iVisits = dgList.SelectedRows(0).Cells(19).Value
            dGST = dgList.SelectedRows(0).Cells(20).Value
            dPST = dgList.SelectedRows(0).Cells(21).Value
            dAmount = dgList.SelectedRows(0).Cells(22).Value
            dAdditionalCharge = dgList.SelectedRows(0).Cells(23).Value
            ' TranTypeStatus maps the row's type id to a status. Only status 3 leads to the batch
            ' calls below.
            iTranStatusID = AppState.TranTypeStatus(iTranTypeID)
            ' For any other status, c_bApproved, iPTranID, iAuthorizeID and iRequestTypeID keep
            ' their defaults of False and 0. The approval status set further down then resolves to
            ' pending.
            If iTranStatusID = 3 Then 'Refund
                c_bApproved = dgList.SelectedRows(0).Cells(12).Value   'Approved
                iPTranID = dgList.SelectedRows(0).Cells(9).Value   'Parent Tran ID
                iAuthorizeID = dgList.SelectedRows(0).Cells(13).Value   'Authorize ID
                ' An authorize id of 2 takes the request type from cell 11. Any other value,
                ' including 1, takes it from cell 10.
                If iAuthorizeID = 2 Then
                    iRequestTypeID = dgList.SelectedRows(0).Cells(11).Value   'True Request Type ID
                Else
                    iRequestTypeID = dgList.SelectedRows(0).Cells(10).Value   'Request Type ID
                End If
            End If
            ' Captured once, so the log entry's date of service matches the batch calls made in
            ' this same run.
            dtCurrentTime = AppState.ReferenceDate
            ' An exception in the batch steps is reported here and the function returns False, so
            ' no log entry is inserted. A zero or negative id from a batch call also exits
            ' with False before any log entry exists.
            Try
                If iTranStatusID = 3 Then 'Refund
                    ' A batch id of zero or less counts as failure. The function then returns
                    ' False with nothing recorded.
                    iTranStockID = PaymentOperations.OpenBatch()
                    If iTranStockID <= 0 Then Exit Function
                    ' The two calls differ only in the literal fourth argument: 5 when
                    ' iAuthorizeID is 1, and 2 otherwise. Each date is passed twice, once through
                    ' FormatDate and once through Format with gsDateFormat.
                    If iAuthorizeID = 1 Then
                        iRequestTypeID = PaymentOperations.RecordRoomCharge(iTranStockID, iPTranID, dUnitCharge,
                                           5, DateFormatting.FormatDate(CStr(dApprovedDate), False, True, True), DateFormatting.FormatDate(CStr(dExpiryDate), False, True, True),
                                            iVisits, sClientAuthCode, dGST, dPST, dGST + dPST, dAmount + dAdditionalCharge,
                                                     Format(dApprovedDate, gsDateFormat), Format(dExpiryDate, gsDateFormat), 0, False, iRequestTypeID, False)
                    Else
                        iRequestTypeID = PaymentOperations.RecordRoomCharge(iTranStockID, iPTranID, dUnitCharge,
                                           2, DateFormatting.FormatDate(CStr(dApprovedDate), False, True, True), DateFormatting.FormatDate(CStr(dExpiryDate), False, True, True),
                                           iVisits, sClientAuthCode, dGST, dPST, dGST + dPST, dAmount + dAdditionalCharge,
                                            Format(dApprovedDate, gsDateFormat), Format(dExpiryDate, gsDateFormat), 0, False, iRequestTypeID, False)
                    End If
                    ' The id returned by RecordRoomCharge replaces the request type that was
                    ' passed in. From here on it is the id that is queued and stored as
                    ' AuthapprovedSvcNo.
                    If iRequestTypeID <= 0 Then Exit Function
                    ' Combined mode follows the row's cell-12 flag only when SelfPayOption is
                    ' positive and the type id is a key in CodeNames. In every other case it is
                    ' False. QueueBatchProcess below reads the mode back through
                    ' GetUseCombinedMode.
                    If AppState.SelfPayOption > 0 Then
                        If AppState.CodeNames.ContainsKey(iTranTypeID) Then
                            Call oTran.SetUseCombinedMode(c_bApproved)
                        Else
                            Call oTran.SetUseCombinedMode(False)
                        End If
                    Else
                        Call oTran.SetUseCombinedMode(False)
                    End If
                    ' A False result from queuing ends the function before any log entry exists.
                    ' The batch opened above stays as it is.
                    If Not PaymentOperations.QueueBatchProcess(iTranStockID, iRequestTypeID, oTran.GetUseCombinedMode(), Nothing) Then Exit Function
                End If
            Catch ex As Exception
                AppState.HandleError(msModuleName & ".Refund.5 Error: ", ex.ToString, "")
                Refund = False
                Exit Function
            End Try

            Try
                With oTran
                    ' SetCreatedDate, SetInvID and SetMatched all receive -1, the same marker that
                    ' Refund_1 writes for matched.
                    .SetCreatedBy(msActivityName)
                    .SetCreatedDate(-1)
                    .SetDateofService(dtCurrentTime)

                    ' Status 3 stores the batch id through SetTotalCharge and the returned request
                    ' type through SetAuthapprovedSvcNo. All other statuses store zeros and empty
                    ' codes.
                    If iTranStatusID = 3 Then
                        .SetClientAuthCode(t_sAuthNo)
                        .SetAuthorizeID(t_sAuthorizeID)
                        .SetApprovalNum(iPTranID)
                        .SetTotalCharge(iTranStockID)
                        .SetAuthapprovedSvcNo(iRequestTypeID)
                    Else
                        .SetClientAuthNo("")
                        .SetAuthorizeNo("")
                        .SetApprovalNum(0)
                        .SetTotalCharge(0)
                        .SetAuthapprovedSvcNo(0)
                    End If

                    ' Cell 0 of the row, bound from PH_Invoices.INV_ID, is stored as the client
                    ' auth code id.
                    .SetClientauthcodeid(iTranID)
                    ' With IsWrapped set, the payer id comes from the KeyValueStore under
                    ' pgsUnknownPharmaCode. The same lookup feeds the payer check after the
                    ' insert.
                    If AppState.IsWrapped Then
                        .SetPayerID(CStr(oPayer.GetValue(pgsUnknownPharmaCode)))
                    Else
                        .SetPayerID("")
                    End If
                    ' The unit charge and total cost are negated while the unit cost keeps the
                    ' row's positive value. For example, a cell-6 value of 12.5 is stored as -12.5
                    ' twice.
                    .SetUnitCharge(-1 * dUnitCharge)
                    .SetUnits(iServiceUnits)
                    .SetUnitCost(dTotal)
                    .SetTotalCost(-1 * dUnitCharge)
                    .SetDescription("")
                    ' IIf evaluates both branches and returns Object. The status is Approved only
                    ' when iAuthorizeID is 1.
                    .SetApprovalStatus(IIf(iAuthorizeID = 1, gEnumAuthorizeStatus.Approved, gEnumAuthorizeStatus.pending))

                    .SetActivityID(iActivityID)
                    .SetTranTypeID(iTranTypeID)

                    .SetInvID(-1)
                    .SetMatched(-1)
                    .SetCreateAt("")
                    .SetClientID(miClientID)
                    .SetPharmaAssessID(miUserID)
                    .SetTaxable(bApproved)
                    ' Once this insert succeeds, a later Exit Function still returns False even
                    ' though the log entry already exists.
                    .InsertLogEntry()
                End With
            Catch ex As Exception
                AppState.HandleError(msModuleName & ".Refund.4 Error: ", ex.Message, "")
                Refund = False
                Exit Function
            End Try
            ' VB gives And and AndAlso the same precedence, so the batch is checked only when the
            ' id is positive and IsLocked is set. A failed check returns False after the log entry
            ' was written.
            If iTranStockID > 0 And AppState.IsLocked AndAlso Not PaymentOperations.CheckBatchStatus(msActivityName, iTranStockID) Then Exit Function

            'update LOG
            Try
                Dim oCheckIn As New CheckInInfoLoader
                ' iPayerID stays 0 when the store holds an empty value. In wrapped mode, any payer
                ' id stored on oTran that differs from it raises the check-in warning.
                If oPayer.GetValue(pgsUnknownPharmaCode) <> "" Then
                    iPayerID = oPayer.GetValue(pgsUnknownPharmaCode)
                End If
                If AppState.IsWrapped AndAlso oTran.GetPayerID() <> iPayerID Then
                    oCheckIn.ShowWarningAndQueue(msActivityName, iPayerID)
                    oCheckIn = Nothing
                End If
                ' Any failure here is reported as Refund.4_1, and the function still returns True.
                oTran.CreateRecord(msActivityName, miUserID, iRequestID, miClientID, dExpiryDate)
            Catch ex As Exception
                AppState.HandleError(msModuleName & ".Refund.4_1 Error: ", ex.ToString, "")
            End Try
            Return True
        Catch ex As Exception
            AppState.HandleError(msModuleName & ".Refund.0 Error: ", ex.Message, "")
            Refund = False
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Inserts a PH_Tran row with a parameterized command instead of going through PaymentRecord7.
    ''' Only Charge calls it, and Charge ignores the result. The batch is opened whatever the row's
    ''' status, and RecordRoomCharge runs only when there is a parent transaction.
    ''' </summary>
    Private Function Refund_1() As Boolean
        Dim iTranID As Integer, iTranTypeID As Integer, iActivityID As Integer, dUnitCharge As Double, dDateofService As Date
        Dim iServiceUnits As Integer, dTotal As Double, bApproved As Boolean, iRequestID As Integer
        Dim sClientAuthCode As String = "", dApprovedDate As Date, dExpiryDate As Date
        Dim iVisits As Integer, dGST As Double, dPST As Double, dAmount As Double, dAdditionalCharge As Double
        Dim iTranTypeReservedID As Integer, iTranStockID As Integer, iStockTransID As Integer
        Dim c_bApproved As Boolean, iPTranID As Integer, iAuthorizeID As Integer, iRequestTypeID As Integer
        Dim sAuthNo As String = "", iRemaining As Integer = 0, dtCurrentTime As Date
        Try
            Dim cmdCmd As New SqlCommand
            Dim oTran As New PaymentRecord7
            Dim oPayer As New KeyValueStore
            Dim sSQLStatement As String = "", dParamDate As Date


            ' These reads follow the same cell positions as Refund, so both functions depend on
            ' the same LoadList column order.
            iTranID = dgList.SelectedRows(0).Cells(0).Value
            iTranTypeID = dgList.SelectedRows(0).Cells(3).Value
            iActivityID = dgList.SelectedRows(0).Cells(1).Value
            dUnitCharge = dgList.SelectedRows(0).Cells(6).Value
            dDateofService = dgList.SelectedRows(0).Cells(5).Value
            iServiceUnits = dgList.SelectedRows(0).Cells(7).Value
            dTotal = dgList.SelectedRows(0).Cells(8).Value
            bApproved = dgList.SelectedRows(0).Cells(14).Value
            iRequestID = dgList.SelectedRows(0).Cells(15).Value
            sClientAuthCode = dgList.SelectedRows(0).Cells(16).Value
            dApprovedDate = dgList.SelectedRows(0).Cells(17).Value
            dExpiryDate = dgList.SelectedRows(0).Cells(18).Value
            iVisits = dgList.SelectedRows(0).Cells(19).Value
            dGST = dgList.SelectedRows(0).Cells(20).Value
            dPST = dgList.SelectedRows(0).Cells(21).Value
            dAmount = dgList.SelectedRows(0).Cells(22).Value
            dAdditionalCharge = dgList.SelectedRows(0).Cells(23).Value

            ' The status is stored in the AdditionType column through the @tran_orig_def_id
            ' parameter.
            iTranTypeReservedID = AppState.TranTypeStatus(iTranTypeID)
            Try
                c_bApproved = dgList.SelectedRows(0).Cells(12).Value   'Approved
                iPTranID = dgList.SelectedRows(0).Cells(9).Value   'Parent Tran ID
                iAuthorizeID = dgList.SelectedRows(0).Cells(13).Value   'Authorize ID
                ' Unlike Refund, this always reads cell 10, whatever the authorize id.
                iRequestTypeID = dgList.SelectedRows(0).Cells(10).Value   'Request Type ID
                dtCurrentTime = AppState.ReferenceDate

                ' The batch is opened for every row. A batch id of zero or less returns False
                ' before any insert.
                iTranStockID = PaymentOperations.OpenBatch()
                If iTranStockID <= 0 Then Exit Function
                ' Applies the same SelfPayOption and CodeNames rule as Refund, but keeps the
                ' result in c_bApproved and passes it straight to QueueBatchProcess.
                If AppState.SelfPayOption > 0 Then
                    If AppState.CodeNames.ContainsKey(dgList.SelectedRows(0).Cells(3).Value) Then
                        c_bApproved = dgList.SelectedRows(0).Cells(12).Value
                    Else
                        c_bApproved = False
                    End If
                Else
                    c_bApproved = False
                End If
                ' With no parent id, no room charge is recorded or queued. iStockTransID then
                ' stays 0 and is inserted as Authorize_Id.
                If iPTranID > 0 Then
                    ' The literal fourth argument here is 4. The returned id is kept separately in
                    ' iStockTransID, and iRequestTypeID stays as read from the grid.
                    iStockTransID = PaymentOperations.RecordRoomCharge(iTranStockID, iPTranID, dUnitCharge,
                                           4, DateFormatting.FormatDate(CStr(dApprovedDate), False, True, True), DateFormatting.FormatDate(CStr(dExpiryDate), False, True, True),
                                           iVisits, sClientAuthCode, dGST, dPST, dGST + dPST, dAmount + dAdditionalCharge,
                                           Format(dApprovedDate, gsDateFormat), Format(dExpiryDate, gsDateFormat), 0, False, iRequestTypeID, False)
                    If iStockTransID <= 0 Then Exit Function
                    If Not PaymentOperations.QueueBatchProcess(iTranStockID, iStockTransID, c_bApproved, Nothing) Then Exit Function
                End If

                ' Inv_Proc_ID is the literal -1 in the statement itself; every other column is
                ' bound by name. Parameter order in the collection does not matter for SqlCommand,
                ' only the names do.
                sSQLStatement = "INSERT INTO [dbo].[PH_Tran] ([Inv_ID],[Staff_Login],[InvoiceNum],[TranType_ID]," &
                         "[DateofService],[ClientAuthCode],[ClientAuthCode_ID],[Authorize_Id],[Approval_No],[Units],[TotalCost]," &
                         "[UnitCharge],[TotalCharge],[TranDate],[Description],[Approval_Status],[Activity_ID]," &
                         "claim_override_ID,AdditionType,copy,matched,withProc,Inv_Proc_ID,Med_ID,Amount,PH_ProductID,Allowance" &
                         ",Create_At,Client_ID,Pharma_ID,Parent_ID,Taxable)" &
                "  VALUES (@Inv_ID,@Staff_Login,@InvoiceNum,@TranTypeID,@DateofService,@ClientAuthCode," &
                "@ClientAuthCode_ID,@Authorize_Id,@Approval_No,@Units,@TotalCost,@UnitCharge," &
                "@TotalCharge,@TranDate,@Description,@Approval_Status,@ActivityID,@Claim_Override_ID," &
                "@tran_orig_def_id,@copy,@matched,@witheshared,-1,@Med_ID,@Amount,@PH_ProductID,@Allowance" &
                ",@Create_At,@Client_ID,@Pharma_ID,@Parent_ID,@Taxable)"
                With cmdCmd
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .CommandText = sSQLStatement
                    ' Clears the collection first because the statement binds each name exactly
                    ' once.
                    .Parameters.Clear()
                    With .Parameters
                        ' With ShowParameters set, the transaction date is the reference date
                        ' joined to the current clock time in the AppState.ShortTimePattern format, then
                        ' shifted by ApplyTimeOffset. Otherwise it spans the reference date to
                        ' now.
                        If AppSettings.ShowParameters Then
                            dParamDate = CDate(AppState.ReferenceDate & " " & Format(Now, AppState.ShortTimePattern))
                            dParamDate = AppState.ApplyTimeOffset(dParamDate)
                            .AddWithValue("@TranDate", DateFormatting.FormatDateRange(dParamDate, dParamDate))
                        Else
                            .AddWithValue("@TranDate", DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))
                        End If
                        ' The amounts are written as read from the grid, without the negation
                        ' Refund applies, and the approval status is always Declined.
                        .AddWithValue("@UnitCharge", dUnitCharge)
                        .AddWithValue("@Description", "")
                        .AddWithValue("@Approval_Status", gEnumAuthorizeStatus.Declined)
                        ' The batch id, the returned room-charge id and the row's cell-0 id land
                        ' in ClientAuthCode_ID, Authorize_Id and Claim_Override_ID, which ties the
                        ' new row to the batch and the source row.
                        .AddWithValue("@ClientAuthCode_ID", iTranStockID)
                        .AddWithValue("@Authorize_Id", iStockTransID)
                        .AddWithValue("@Claim_Override_ID", iTranID)
                        .AddWithValue("@Staff_Login", msActivityName)
                        .AddWithValue("@Inv_ID", -1)
                        .AddWithValue("@InvoiceNum", DBNull.Value)
                        .AddWithValue("@TranTypeID", iTranTypeID)
                        .AddWithValue("@DateofService", dtCurrentTime)
                        .AddWithValue("@ClientAuthCode", sAuthNo)
                        .AddWithValue("@Approval_No", iPTranID)
                        .AddWithValue("@Units", iServiceUnits)
                        .AddWithValue("@TotalCost", dUnitCharge)
                        .AddWithValue("@TotalCharge", dTotal)
                        .AddWithValue("@ActivityID", iActivityID)
                        .AddWithValue("@tran_orig_def_id", iTranTypeReservedID)
                        .AddWithValue("@copy", DBNull.Value)
                        .AddWithValue("@matched", -1)
                        .AddWithValue("@witheshared", DBNull.Value)
                        .AddWithValue("@Med_ID", DBNull.Value)
                        .AddWithValue("@Amount", dAmount)
                        .AddWithValue("@PH_ProductID", DBNull.Value)
                        .AddWithValue("@Allowance", dAdditionalCharge)
                        ' Create_At gets an empty string and ClientAuthCode gets sAuthNo, which
                        ' this function leaves empty.
                        .AddWithValue("@Create_At", "")
                        .AddWithValue("@Client_ID", miClientID)
                        .AddWithValue("@Pharma_ID", miUserID)
                        .AddWithValue("@Parent_ID", iPTranID)
                        .AddWithValue("@Taxable", bApproved)
                    End With
                    ' Runs on the shared AppState.DbConnection, which must already be open. Any
                    ' failure is reported as Refund.5 and returns False.
                    .ExecuteNonQuery()
                End With
                ' Same rule as in Refund: with IsLocked, a failed batch check returns False after
                ' the row is already inserted.
                If iTranStockID > 0 And AppState.IsLocked AndAlso Not PaymentOperations.CheckBatchStatus(msActivityName, iTranStockID) Then Exit Function

            Catch ex As Exception
                AppState.HandleError(msModuleName & ".Refund.5 Error: ", ex.Message, "")
                Refund_1 = False
                Exit Function
            End Try

            Try
                ' Refund_1 uses the same Refund.* error labels as Refund, so the label alone does
                ' not show which function failed. A failure here still returns True.
                oTran.CreateRecord(msActivityName, miUserID, iRequestID, miClientID, dExpiryDate)
            Catch ex As Exception
                AppState.HandleError(msModuleName & ".Refund.4_1 Error: ", ex.ToString, "")
            End Try

            Return True
        Catch ex As Exception
            AppState.HandleError(msModuleName & ".Refund.0 Error: ", ex.Message, "")
            Refund_1 = False
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Returns False without saving when the PH_Active row is missing or its count is 0. Once the
    ''' sales entry is saved, each later failure also returns False, but the entry stays.
    ''' </summary>
    Private Function Charge() As Boolean
        Dim iTranID As Integer, iActivityID As Integer, dUnitCharge As Double, dExpiryDate As Date
        Dim bApproved As Boolean, iRequestID As Integer, iAuthorizeID As Integer, iTranStatusID As Integer
        Dim iUnits As Integer = 0, sReference As String = "", sSQL As String = ""
        Dim cmdCmd As SqlCommand, drReader As SqlDataReader, oEntry As SalesEntry
        Try
            oEntry = New SalesEntry
            iActivityID = dgList.SelectedRows(0).Cells(1).Value
            dUnitCharge = dgList.SelectedRows(0).Cells(6).Value
            bApproved = dgList.SelectedRows(0).Cells(14).Value
            iTranStatusID = AppState.TranTypeStatus(dgList.SelectedRows(0).Cells(3).Value)
            iAuthorizeID = dgList.SelectedRows(0).Cells(13).Value
            ' The id is cell 1 of the row, bound from PH_Tran.Tran_ID, and is joined into the text
            ' as a number.
            sSQL = "SELECT PH_ActiveCount, PH_ActiveRef FROM PH_Active WHERE PH_ActiveID = " & iActivityID
            cmdCmd = New SqlCommand
            With cmdCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = AppState.DbConnection
                drReader = .ExecuteReader()
            End With
            ' Only the first row is read. With no rows, iUnits stays 0 and the check below returns
            ' False.
            If drReader.HasRows Then
                drReader.Read()
                iUnits = drReader("PH_ActiveCount")
                sReference = drReader("PH_ActiveRef")
            End If
            ' Closed before anything else runs on the shared connection, since an open reader
            ' blocks other commands on it.
            drReader.Close()
            ' The reader is already closed, so this early return leaves nothing open.
            If iUnits = 0 Then Exit Function
            With oEntry
                .Date = AppState.ReferenceDate
                .Reference = sReference
                .Remarks = ""
                .Sequence = 1
                ' Price, Discount and Balance all take the row's cell-6 value, while Total is
                ' fixed at 0.
                .Price = dUnitCharge
                .Discount = dUnitCharge
                ' Tax passes through the same AppState.AmountFormat format that the grid's Total
                ' column uses.
                .Tax = CDbl(Format(AppState.OutputAmount01, AppState.AmountFormat))
                .Total = 0
                .IsPaid = False
                .IsCredit = True
                .Balance = dUnitCharge
                .Reason = "Charge"
                .IsVoid = False
                .Units = iUnits
                ' StartNumber and EndNumber hold the user id and client id that ShowFor passed in.
                .StartNumber = miUserID
                .EndNumber = miClientID
                .IsCancelled = False
                ' The lock flag comes from cell 14, the same cell that Refund writes as Taxable.
                .IsLocked = bApproved
                .Comment = msActivityName
                .Save()
            End With
        Catch ex As Exception
            ' The reader can still be Nothing when the exception happens before ExecuteReader
            ' returns, hence the check.
            If drReader IsNot Nothing AndAlso Not drReader.IsClosed Then drReader.Close()
            AppState.HandleError(msModuleName & ".Charge.0 Error: ", ex.Message, "")
            Charge = False
            Exit Function
        End Try

        Try
            ' Only rows with an authorize id of 1 and status 3 run AddLog followed by Refund_1.
            ' Both report their own errors, and the Boolean from Refund_1 is dropped.
            If iAuthorizeID = 1 And iTranStatusID = 3 Then
                AddLog()
                Refund_1()
            End If
        Catch ex As Exception
            AppState.HandleError(msModuleName & ".Charge.4 Error: ", ex.Message, "")
            Charge = False
            Exit Function
        End Try

        'update LOG
        Try
            ' The row is read again after the sales entry is saved. This relies on the selection
            ' not changing while Charge runs.
            iTranID = dgList.SelectedRows(0).Cells(0).Value
            iRequestID = dgList.SelectedRows(0).Cells(15).Value
            dExpiryDate = dgList.SelectedRows(0).Cells(18).Value
            oEntry.TryCreateEntry(msActivityName, miUserID, iRequestID, miClientID, dExpiryDate, iTranID)
        Catch ex As Exception
            AppState.HandleError(msModuleName & ".Charge.4_1 Error: ", ex.Message, "")
            Charge = False
            Exit Function
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Deletes the check-in entries for the activity name and then sets the user's record status to
    ''' 1. Load runs it before the first LoadList, and the Charge button runs it again after Charge.
    ''' </summary>
    Private Sub UpdateRequestID()
        Dim oCheckIn As CheckInInfoLoader
        Try
            oCheckIn = New CheckInInfoLoader
            ' The delete comes before the status update, so the update runs against the cleared
            ' state.
            oCheckIn.DeleteByCode(msActivityName)
            oCheckIn.UpdateRecordStatus(msActivityName, miUserID, 1)
        Catch ex As Exception
            AppState.HandleError(msModuleName & ".UpdateRequestID Error: ", ex.Message, "")
            Exit Sub
        Finally
            oCheckIn = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Runs the statement for the activity name and logs an event with status 1 for the user.
    ''' Charge calls it just before Refund_1.
    ''' </summary>
    Private Sub AddLog()
        Dim oCheckIn As CheckInInfoLoader
        Try
            oCheckIn = New CheckInInfoLoader
            ' An exception in either call is reported and swallowed, so Charge continues to
            ' Refund_1 regardless.
            oCheckIn.RunStatement(msActivityName)
            oCheckIn.LogEvent(msActivityName, miUserID, 1)
        Catch ex As Exception
            AppState.HandleError(msModuleName & ".AddLog Error: ", ex.Message, "")
            Exit Sub
        Finally
            oCheckIn = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Every way of closing the dialog clears the check-in entries for the activity name, including
    ''' btnClose and the window's close box.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim oCheckIn As CheckInInfoLoader
        Try
            oCheckIn = New CheckInInfoLoader
            oCheckIn.DeleteByCode(msActivityName)
        Catch ex As Exception
            AppState.HandleError(msModuleName & ".Form1_FormClosing Error: ", ex.Message, "")
        Finally
            oCheckIn = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Takes its icon from the TapeChartForm default instance, so reading it creates that form when
    ''' it does not yet exist.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome
        ' Update runs before the list is loaded, so the grid reflects the status that
        ' UpdateRequestID just wrote.
        Call UpdateRequestID()
        LoadList()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The selection check guarantees SelectedRows(0) exists for Refund. Refund's result is
    ''' ignored, and the list is reloaded whether it succeeded or not.
    ''' </summary>
    Private Sub btnRefund_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefund.Click
        If dgList.SelectedRows.Count = 0 Then
            zaldetiaMsgBox.Show("Please select a transaction.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Refund()
        LoadList()
    End Sub

    ''' <summary>
    ''' Charge's result is ignored. UpdateRequestID and LoadList always follow it, success or
    ''' failure.
    ''' </summary>
    Private Sub btnCharge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCharge.Click
        If dgList.SelectedRows.Count = 0 Then
            zaldetiaMsgBox.Show("Please select a transaction.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Charge()
        Call UpdateRequestID()
        LoadList()
    End Sub

    ''' <summary>
    ''' The Charge button is enabled or disabled for each new selection, based on the row's
    ''' Description cell.
    ''' </summary>
    Private Sub dgList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.SelectionChanged
        If dgList.SelectedRows.Count = 0 Then Exit Sub
        ' UCase on both sides makes the match case-insensitive. For example, a description equal
        ' to gc_AlaCarte in any letter case disables the Charge button.
        If UCase(dgList.SelectedRows(0).Cells(2).Value.ToString) = UCase(gc_AlaCarte) Then
            btnCharge.Enabled = False
        Else
            btnCharge.Enabled = True
        End If
    End Sub
End Class
