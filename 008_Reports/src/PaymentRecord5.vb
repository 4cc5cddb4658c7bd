' Holds one payment receipt in private fields with Get/Set method pairs, and moves that receipt
' between the database, the payment gateway and the screen. LoadPayment fills the fields from a
' query keyed on miReceiptId and, when the row calls for it, asks the gateway for card details.
' PostPayment can charge through the gateway batch operations and then writes the receipt through
' a stored procedure. SaveSettlement and DeleteRecord run their own commands keyed on the same
' receipt id, and FillGrid lets SetupGrid lay out columns before writing one or two rows per
' record. SQL text, parameter names and column names all come from Resources2.StringTable by
' numeric id, and the commands built here run on the shared AppState.DbConnection, which the code
' never opens itself.
Imports ComponentFactory.Krypton.Toolkit

''' <summary>
''' Instances are plain mutable holders with no validation. Set the receipt id before calling
''' LoadPayment, SaveSettlement or DeleteRecord, because each of them uses it as the key.
''' </summary>
Public Class PaymentRecord5
    ''' <summary>
    ''' Key for every command in the class. PostPayment treats a value of zero or less as a receipt
    ''' that has not been stored yet, and only such receipts can enter its gateway phase.
    ''' </summary>
    Private miReceiptId As Integer = 0
    Private miBatchNumber As Integer = 0
    Private msCustomerName As String = ""
    ''' <summary>
    ''' Has no initializer, so it holds Date's default value until it is set or loaded. PostPayment
    ''' formats it for the stored procedure and the gateway charge dates.
    ''' </summary>
    Private mdtTransactionDate As Date
    Private msReference As String = ""
    Private miTransactionType As Integer = 0
    ''' <summary>
    ''' Amount, surcharge and tax are kept apart here. PostPayment adds them together only for the
    ''' gateway charge, and passes them to the stored procedure as separate values.
    ''' </summary>
    Private mdAmount As Double = 0
    Private mdSurcharge As Double = 0
    Private msCardNumber As String = ""
    Private msExpiryDate As String = ""
    Private msAuthenticationCode As String = ""
    Private msNotes As String = ""
    Private mbIsCaptured As Boolean
    Private mbIsPending As Boolean
    ''' <summary>
    ''' Must be positive for a new receipt to be charged through the gateway. When it is not
    ''' positive, the stored procedure receives DBNull for it.
    ''' </summary>
    Private miGatewayPaymentId As Integer = 0
    ''' <summary>
    ''' Has no initializer, so it starts at 0. PostPayment passes it to the gateway charge only for
    ''' refunds, and SaveSettlement sends DBNull for it unless it is positive.
    ''' </summary>
    Private miSettlementId As Integer
    Private mdTax As Double = 0
    ''' <summary>
    ''' Any positive value marks a refund. PostPayment then negates the amount, chooses charge type
    ''' 2 and passes the flag itself; otherwise the flag is sent as DBNull.
    ''' </summary>
    Private miRefundFlag As Integer = 0
    ''' <summary>
    ''' Read only by SaveSettlement, which sends DBNull when the value is zero or less.
    ''' </summary>
    Private miBillingId As Integer = 0

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Properties"
    ''' <summary>
    ''' The accessors store and return the fields unchanged, with no range checks. The only places
    ''' that change values on the way in are the loader and PostPayment.
    ''' </summary>
    Public Function GetReceiptId() As Integer
        Return miReceiptId
    End Function

    Public Sub SetReceiptId(ByVal value As Integer)
        miReceiptId = value
    End Sub

    Public Function GetBatchNumber() As Integer
        Return miBatchNumber
    End Function

    Public Sub SetBatchNumber(ByVal value As Integer)
        miBatchNumber = value
    End Sub

    Public Function GetTransactionType() As Integer
        Return miTransactionType
    End Function

    Public Sub SetTransactionType(ByVal value As Integer)
        miTransactionType = value
    End Sub

    Public Function GetCustomerName() As String
        Return msCustomerName
    End Function

    Public Sub SetCustomerName(ByVal value As String)
        msCustomerName = value
    End Sub

    Public Function GetReference() As String
        Return msReference
    End Function

    Public Sub SetReference(ByVal value As String)
        msReference = value
    End Sub

    Public Function GetTransactionDate() As Date
        Return mdtTransactionDate
    End Function

    Public Sub SetTransactionDate(ByVal value As Date)
        mdtTransactionDate = value
    End Sub

    Public Function GetAmount() As Double
        Return mdAmount
    End Function

    Public Sub SetAmount(ByVal value As Double)
        mdAmount = value
    End Sub

    Public Function GetSurcharge() As Double
        Return mdSurcharge
    End Function

    Public Sub SetSurcharge(ByVal value As Double)
        mdSurcharge = value
    End Sub

    Public Function GetTax() As Double
        Return mdTax
    End Function

    Public Sub SetTax(ByVal value As Double)
        mdTax = value
    End Sub

    Public Function GetCardNumber() As String
        Return msCardNumber
    End Function

    Public Sub SetCardNumber(ByVal value As String)
        msCardNumber = value
    End Sub

    Public Function GetExpiryDate() As String
        Return msExpiryDate
    End Function

    Public Sub SetExpiryDate(ByVal value As String)
        msExpiryDate = value
    End Sub

    Public Function GetAuthenticationCode() As String
        Return msAuthenticationCode
    End Function

    Public Sub SetAuthenticationCode(ByVal value As String)
        msAuthenticationCode = value
    End Sub

    Public Function GetNotes() As String
        Return msNotes
    End Function

    Public Sub SetNotes(ByVal value As String)
        msNotes = value
    End Sub

    Public Function GetGatewayPaymentId() As Integer
        Return miGatewayPaymentId
    End Function

    Public Sub SetGatewayPaymentId(ByVal value As Integer)
        miGatewayPaymentId = value
    End Sub

    Public Function GetSettlementId() As Integer
        Return miSettlementId
    End Function

    Public Sub SetSettlementId(ByVal value As Integer)
        miSettlementId = value
    End Sub

    Public Function GetRefundFlag() As Integer
        Return miRefundFlag
    End Function

    Public Sub SetRefundFlag(ByVal value As Integer)
        miRefundFlag = value
    End Sub

    Public Function GetIsCaptured() As Boolean
        Return mbIsCaptured
    End Function

    Public Sub SetIsCaptured(ByVal value As Boolean)
        mbIsCaptured = value
    End Sub

    Public Function GetBillingId() As Integer
        Return miBillingId
    End Function

    Public Sub SetBillingId(ByVal value As Integer)
        miBillingId = value
    End Sub
#End Region

#Region "Load"
    ''' <summary>
    ''' Returns True whenever the query runs without an exception, even when no row matches. In that
    ''' case every field keeps its previous value, so callers cannot use the result to tell whether
    ''' a receipt exists.
    ''' </summary>
    Public Function LoadPayment() As Boolean
        Dim liPaymentId As Nullable(Of Int32)
        Dim lcmdCommand As SqlClient.SqlCommand
        Dim lbResult As Boolean
        Dim loGateway As ZALDETIAPaymentGateway.ASIPG
        Dim loPaymentResponse As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim ldrPayment As SqlClient.SqlDataReader
        Dim lsSQL As String = ""
        ldrPayment = Nothing
        lcmdCommand = Nothing
        Try
            lcmdCommand = New SqlClient.SqlCommand()
            With lcmdCommand
                ' The query is a fixed text from the string table with one parameter, the receipt
                ' id. Nothing from the field values is concatenated into it.
                lsSQL = Resources2.StringTable.GetString2(1860)
                .CommandText = lsSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(1864), miReceiptId)
                ldrPayment = .ExecuteReader
                ' Only the first row is read. Any further rows returned for the same id are
                ' ignored.
                If ldrPayment.HasRows Then
                    ldrPayment.Read()
                    ' CInt, CStr and CDate throw on DBNull columns. That exception lands in the
                    ' general Catch, so the method returns False with some fields already
                    ' overwritten.
                    miBatchNumber = CInt(ldrPayment.Item(Resources2.StringTable.GetString2(1868)))
                    msCustomerName = CStr(ldrPayment.Item(Resources2.StringTable.GetString2(1872)))
                    mdtTransactionDate = CDate(ldrPayment.Item(Resources2.StringTable.GetString2(1876)))
                    msReference = CStr(ldrPayment.Item(Resources2.StringTable.GetString2(1880)))
                    miTransactionType = CInt(ldrPayment.Item(Resources2.StringTable.GetString2(1884)))
                    ' The amount is passed through AppState.AmountFormat and converted back, so it
                    ' holds the displayed precision. With a two-decimal format, a stored 10.456
                    ' becomes "10.46" and then 10.46. The same happens to surcharge and tax below.
                    mdAmount = CDbl(Format(ldrPayment.Item(Resources2.StringTable.GetString2(1888)), AppState.AmountFormat))
                    mdSurcharge = CDbl(Format(ldrPayment.Item(Resources2.StringTable.GetString2(1892)), AppState.AmountFormat))
                    mdTax = CDbl(Format(ldrPayment.Item(Resources2.StringTable.GetString2(1896)), AppState.AmountFormat))
                    ' A positive value in this column is what triggers the gateway lookup. Without
                    ' it, the card fields are blanked instead.
                    If Val(ldrPayment.Item(Resources2.StringTable.GetString2(1900))) > 0 Then
                        ' A new gateway object is built on each load from AppState connection
                        ' settings, and it is released again in the Finally block.
                        loGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewaySource, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, Resources2.StringTable.GetString2(1904), AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                        ' liPaymentId is declared without a value and passed as the second
                        ' argument. The gateway is looked up by the integer parsed with Val from
                        ' another column.
                        loPaymentResponse = loGateway.GetPaymentID(CInt(Val(ldrPayment.Item(Resources2.StringTable.GetString2(1908)))), liPaymentId)
                        msCardNumber = loPaymentResponse.CardNumber
                        ' The expiry is stored as text: the month, a separator from the string
                        ' table, then the year. It is not parsed into a date.
                        msExpiryDate = loPaymentResponse.ExpMonth & Resources2.StringTable.GetString2(1912) & loPaymentResponse.ExpYear
                        msAuthenticationCode = loPaymentResponse.AuthenticationCode
                        ' The gateway payment id and settlement id are read only on this branch.
                        ' On the Else branch they keep whatever values they had before the load.
                        miGatewayPaymentId = CInt(Val(ldrPayment.Item(Resources2.StringTable.GetString2(1916))))
                        miSettlementId = CInt(Val(ldrPayment.Item(Resources2.StringTable.GetString2(1920))))
                    Else
                        msCardNumber = ""
                        msExpiryDate = ""
                        msAuthenticationCode = ""
                    End If
                    msNotes = CStr(ldrPayment.Item(Resources2.StringTable.GetString2(1924)))
                End If
            End With
            ' Reached after a matched row and after no row alike.
            lbResult = True
        Catch loEx As SqlClient.SqlException
            lbResult = False
            ' SQL errors pass the query text to the handler for context, while other errors pass
            ' an empty string. Both paths return False.
            AppState.HandleError(Resources2.StringTable.GetString2(1928), loEx.Message, lsSQL)
        Catch loEx2 As Exception
            lbResult = False
            AppState.HandleError(Resources2.StringTable.GetString2(1932), loEx2.Message, "")
        Finally
            ' The reader is closed before the method returns. SqlConnection allows one open reader
            ' at a time unless multiple active result sets are enabled, so a reader left open here
            ' would block the next command on the shared connection.
            If ldrPayment IsNot Nothing AndAlso Not ldrPayment.IsClosed Then
                ldrPayment.Close()
            End If
            ldrPayment = Nothing
            If IsNothing(lcmdCommand) = False Then
                lcmdCommand.Parameters.Clear()
                lcmdCommand = Nothing
            End If
            loGateway = Nothing
            loPaymentResponse = Nothing
        End Try
        Return lbResult
    End Function
#End Region

#Region "Post"
    ''' <summary>
    ''' Works in two phases: an optional gateway charge for new receipts, then a stored procedure
    ''' write that always runs unless an early return stops it. aiAction is passed straight through
    ''' to the procedure. Returns True only when the procedure's output value is 0.
    ''' </summary>
    Public Function PostPayment(ByVal aiAction As Integer) As Boolean
        Dim liBatchId As Integer = 0, liOutput As Integer = 0, liChargeId As Integer = 0
        Dim lbAccepted As Boolean
        Dim lcmdCommand As SqlClient.SqlCommand = Nothing
        Dim ldTotal As Double
        Dim liProcessResult As Integer
        Dim lsResponse As String
        Dim lsApprovalCode As String = ""
        Dim lsErrorDetail As String
        Dim lsTransactionId As String = ""
        lbAccepted = False
        lsResponse = ""
        lsErrorDetail = ""
        ldTotal = 0
        Try
            Dim ldtPostedDate As Date
            ' The gateway phase runs only when the receipt id is zero or less and NodeParentMap
            ' gives 3 for the batch number. Every other receipt goes straight to the stored
            ' procedure, with the batch and charge ids sent as DBNull.
            If miReceiptId <= 0 AndAlso AppState.NodeParentMap(miBatchNumber) = 3 Then
                ' Without a gateway payment id nothing is charged or written, and the method
                ' returns False.
                If miGatewayPaymentId <= 0 Then
                    Return False
                End If
                ' A batch id of zero or less from OpenBatch stops the post before any charge is
                ' recorded.
                liBatchId = PaymentOperations.OpenBatch()
                If liBatchId <= 0 Then
                    Return False
                End If
                ' The gateway is charged the sum of the three parts. For example, amount 100 +
                ' surcharge 2.5 + tax 10 gives a charge of 112.5.
                ldTotal = mdAmount + mdSurcharge + mdTax
                ' Refunds record charge type 2 and carry the settlement id. Ordinary payments use
                ' type 0 and a settlement id of 0. Both date arguments are the same formatted
                ' transaction date.
                If miRefundFlag > 0 Then
                    liChargeId = PaymentOperations.RecordRoomCharge(liBatchId, miGatewayPaymentId, ldTotal, 2, DateFormatting.FormatDate(CStr(mdtTransactionDate), False, True, True), DateFormatting.FormatDate(CStr(mdtTransactionDate), False, True, True), 1, Resources2.StringTable.GetString2(1936), 0, 0, 0, 0, "", "", 0, False, miSettlementId, False)
                Else
                    liChargeId = PaymentOperations.RecordRoomCharge(liBatchId, miGatewayPaymentId, ldTotal, 0, DateFormatting.FormatDate(CStr(mdtTransactionDate), False, True, True), DateFormatting.FormatDate(CStr(mdtTransactionDate), False, True, True), 1, Resources2.StringTable.GetString2(1940), 0, 0, 0, 0, "", "", 0, False, 0, False)
                End If
                ' A charge id of zero or less ends the post with False, so the stored procedure
                ' never runs.
                If liChargeId <= 0 Then
                    Return False
                End If
                ' The captured flag decides whether the batch is processed further below. A False
                ' return from the queue call aborts the post.
                If PaymentOperations.QueueBatchProcess(liBatchId, liChargeId, mbIsCaptured, Nothing) Then
                    ' Results are checked only for captured payments when the gateway mode is
                    ' positive. Mode 1 takes no action here; only mode 2 reads the batch results.
                    If AppState.GatewayMode > 0 And mbIsCaptured Then
                        Select Case AppState.GatewayMode
                            Case 1
                            Case 2
                                If liBatchId > 0 Then
                                    ' The code reads lsApprovalCode, lsTransactionId, lsResponse,
                                    ' lsErrorDetail and lbAccepted after this call, so the call is
                                    ' what fills them.
                                    liProcessResult = PaymentOperations.ProcessBatchResults(liBatchId, lsApprovalCode, lsTransactionId, True, lsResponse, lsErrorDetail, lbAccepted)
                                    ' A result of -1 that was not accepted asks the user whether
                                    ' to continue. Answering No returns False without writing the
                                    ' receipt, and Yes goes on to write it anyway.
                                    If liProcessResult = -1 Then
                                        If Not lbAccepted Then
                                            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(1944), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Error, Resources2.StringTable.GetString2(1948), lsErrorDetail) = DialogResult.No Then
                                                Return False
                                            End If
                                        End If
                                    ElseIf liProcessResult = 0 Then
                                        ' A result of 0 only shows an information message with the
                                        ' error detail. The receipt is still written afterwards.
                                        zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(1952), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information, Resources2.StringTable.GetString2(1956), lsErrorDetail)
                                    ElseIf liProcessResult = 1 Then
                                        ' A result of 1 shows the approval code and transaction id
                                        ' when a code came back, and a plain message when it did
                                        ' not.
                                        If lsApprovalCode <> "" Then
                                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(1960) & lsApprovalCode & Resources2.StringTable.GetString2(1964) & lsTransactionId, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Else
                                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(1968), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        End If
                                    End If
                                End If
                        End Select
                    End If
                Else
                    Return False
                End If
            End If

            ' This second phase always runs for receipts outside the gateway path. For gateway
            ' receipts it runs only after the queue step succeeded and the user did not decline.
            lcmdCommand = New SqlClient.SqlCommand
            With lcmdCommand
                .CommandType = CommandType.StoredProcedure
                .CommandText = Resources2.StringTable.GetString2(1972)
                .Connection = AppState.DbConnection

                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(1976), AppSettings.ShowParameters)
                    .AddWithValue(Resources2.StringTable.GetString2(1980), miReceiptId)
                    .AddWithValue(Resources2.StringTable.GetString2(1984), AppState.ClientModuleId)
                    .AddWithValue(Resources2.StringTable.GetString2(1988), miTransactionType)
                    .AddWithValue(Resources2.StringTable.GetString2(1992), miBatchNumber)
                    ' When ShowParameters is set, the transaction date is combined with the
                    ' current time of day, shifted by ApplyTimeOffset, and sent as a date range
                    ' under one parameter name. Otherwise only the formatted date is sent, under a
                    ' different name.
                    If AppSettings.ShowParameters Then
                        ldtPostedDate = CDate(Format(mdtTransactionDate, AppState.dateFormat) & Resources2.StringTable.GetString2(1996) & Format(Now, AppState.ShortTimePattern))
                        ldtPostedDate = AppState.ApplyTimeOffset(ldtPostedDate)
                        .AddWithValue(Resources2.StringTable.GetString2(2000), DateFormatting.FormatDateRange(mdtTransactionDate, ldtPostedDate))
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(2004), DateFormatting.FormatDate(CStr(mdtTransactionDate), False, True, True))
                    End If
                    ' Refunds send the amount negated, so 50 is sent as -50. Surcharge and tax are
                    ' sent with their sign unchanged in both cases.
                    If miRefundFlag <= 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(2008), mdAmount)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(2012), mdAmount * -1)
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(2016), msCustomerName)
                    .AddWithValue(Resources2.StringTable.GetString2(2020), msReference)
                    .AddWithValue(Resources2.StringTable.GetString2(2024), msAuthenticationCode)
                    .AddWithValue(Resources2.StringTable.GetString2(2028), msNotes)
                    .AddWithValue(Resources2.StringTable.GetString2(2032), mdSurcharge)
                    .AddWithValue(Resources2.StringTable.GetString2(2036), mdTax)
                    .AddWithValue(Resources2.StringTable.GetString2(2040), mbIsCaptured)
                    .AddWithValue(Resources2.StringTable.GetString2(2044), mbIsPending)
                    ' Output parameter. Its starting value comes from liOutput, which is 0, and
                    ' the procedure's value is read back after execution.
                    .AddWithValue(Resources2.StringTable.GetString2(2048), liOutput).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(2052), aiAction)
                    .AddWithValue(Resources2.StringTable.GetString2(2056), AppState.ShiftId)
                    .AddWithValue(Resources2.StringTable.GetString2(2060), 0)
                    ' IIf evaluates both branches and returns an Object. Ids of zero or less
                    ' become DBNull, so the procedure receives NULL for them rather than 0.
                    .AddWithValue(Resources2.StringTable.GetString2(2064), IIf(miGatewayPaymentId > 0, miGatewayPaymentId, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(2068), IIf(liBatchId > 0, liBatchId, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(2072), IIf(liChargeId > 0, liChargeId, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(2076), IIf(miRefundFlag > 0, miRefundFlag, DBNull.Value))
                End With
                .ExecuteNonQuery()
                ' Any non-zero output value counts as a failure reported by the procedure. It is
                ' passed to HandleError together with Err.Source, and the method returns False.
                If .Parameters(Resources2.StringTable.GetString2(2080)).Value <> 0 Then
                    AppState.HandleError(Resources2.StringTable.GetString2(2084) & Err.Source, CStr(Resources2.StringTable.GetString2(2088) & .Parameters(Resources2.StringTable.GetString2(2092)).Value), Resources2.StringTable.GetString2(2096))
                    Return False
                End If
            End With
            Return True
        Catch loEx As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(2100), loEx.Message, Resources2.StringTable.GetString2(2104))
            Return False
        Catch loEx As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(2108), loEx.Message, "")
            Return False
        Finally
            ' The parameters are cleared and the reference released on every exit path, including
            ' the early Return statements in the Try block.
            If IsNothing(lcmdCommand) = False Then
                lcmdCommand.Parameters.Clear()
                lcmdCommand = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Each non-empty argument loses its last character, is parsed with Val and then posted with
    ''' action 2. For example, "42," becomes "42" and then 42. Val stops at the first character that
    ''' is not numeric, so "12,13," becomes "12,13" and then only 12.
    ''' </summary>
    Public Sub ApplyReceiptCodes(ByVal asFirstCodes As String, ByVal asSecondCodes As String)
        Try
            If asFirstCodes <> "" Then
                asFirstCodes = Mid(asFirstCodes, 1, Len(asFirstCodes) - 1)
                miReceiptId = CInt(Val(asFirstCodes))
                ' PostPayment's result is not checked. A positive parsed id keeps it out of the
                ' gateway phase, so only the stored procedure runs.
                PostPayment(2)
            End If
            If asSecondCodes <> "" Then
                asSecondCodes = Mid(asSecondCodes, 1, Len(asSecondCodes) - 1)
                ' The second post overwrites miReceiptId. After this method returns, the object
                ' holds whichever id was posted last.
                miReceiptId = CInt(Val(asSecondCodes))
                PostPayment(2)
            End If
        Catch loEx As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(2112), loEx.Message, "")
        Catch loEx2 As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(2116), loEx2.Message, "")
        End Try
    End Sub
#End Region

#Region "Grid"
    ''' <summary>
    ''' Rebuilds the grid's columns through SetupGrid and then adds rows from a query. Each record
    ''' yields one row, or two rows when its flag column is True. Exceptions stop the fill, and rows
    ''' already added stay in the grid.
    ''' </summary>
    Public Sub FillGrid(ByVal aoGrid As KryptonDataGridView, ByVal asFilter As String)
        Dim lcmdCommand As SqlClient.SqlCommand
        Dim ldrPayments As SqlClient.SqlDataReader
        Dim liRow As Integer
        Dim loGateway As ZALDETIAPaymentGateway.ASIPG
        Dim loPaymentResponse As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim lsSQL As String = ""
        liRow = 0
        lcmdCommand = New SqlClient.SqlCommand
        ldrPayments = Nothing
        ' A single gateway object is created up front and reused for every row's card lookup.
        loGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewaySource, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
        Dim lsMessage As String, lsMessage2 As String
        Try
            SetupGrid(aoGrid)
            lsSQL = Resources2.StringTable.GetString2(2120)
            ' asFilter is concatenated into the SQL text between two fixed fragments. Callers must
            ' pass a complete, well-formed fragment, or pass an empty string for no filter.
            If asFilter <> "" Then
                lsSQL &= asFilter
            End If
            lsSQL &= Resources2.StringTable.GetString2(2124)
            With lcmdCommand
                .Parameters.Clear()
                .CommandText = lsSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                ldrPayments = .ExecuteReader
            End With
            ' liRow tracks the index of the row just added. SetupGrid clears the rows and turns
            ' off the new-row placeholder, so each Rows.Add lands at index liRow.
            liRow = 0
            While ldrPayments.Read()
                With aoGrid
                    .Rows.Add()
                    ' The cell indexes here match the column order built in SetupGrid: 0 is the
                    ' checkbox, and the text columns start at 1.
                    .Item(1, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2128))
                    .Item(3, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2132))
                    .Item(18, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2136))
                    ' When this column's value is positive, a suffix from the string table is
                    ' appended to the text in column 2.
                    If Val(ldrPayments.Item(Resources2.StringTable.GetString2(2140))) > 0 Then
                        .Item(2, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2144)) & Resources2.StringTable.GetString2(2148)
                    Else
                        .Item(2, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2152))
                    End If
                    If Val(ldrPayments.Item(Resources2.StringTable.GetString2(2156))) > 0 Then
                        ' The second argument is another column's value when that value is
                        ' positive, and Nothing otherwise. The gateway lookup is made once per row
                        ' that needs one.
                        loPaymentResponse = loGateway.GetPaymentID(CInt(Val(ldrPayments.Item(Resources2.StringTable.GetString2(2160)))), IIf(Val(ldrPayments.Item(Resources2.StringTable.GetString2(2164))) > 0, ldrPayments.Item(Resources2.StringTable.GetString2(2168)), Nothing))
                        ' An ErrorCode of 0 fills card, expiry and authentication code. Any other
                        ' code shows a message box for that row and leaves cells 4 to 6 empty, so
                        ' a bad batch can raise one box per record.
                        If loPaymentResponse.ErrorCode = 0 Then
                            ' Only the part returned by GetTrailingCode is shown for the card
                            ' number, right-aligned in its cell.
                            .Item(4, liRow).Value = SalesHelpers.GetTrailingCode(loPaymentResponse.CardNumber)
                            .Item(4, liRow).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            .Item(5, liRow).Value = loPaymentResponse.ExpMonth & Resources2.StringTable.GetString2(2172) & loPaymentResponse.ExpYear
                            .Item(6, liRow).Value = loPaymentResponse.AuthenticationCode
                        Else
                            lsMessage = ""
                            lsMessage = SalesHelpers.GetErrorMessage(loPaymentResponse.ErrorCode)
                            zaldetiaMsgBox.Show(lsMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Else
                        .Item(4, liRow).Value = ""
                        .Item(5, liRow).Value = ""
                        .Item(6, liRow).Value = ""
                    End If
                    .Item(9, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2176))
                    ' Amounts are written as formatted text, not as numbers, so sorting this
                    ' column sorts by string.
                    .Item(10, liRow).Value = Format(ldrPayments.Item(Resources2.StringTable.GetString2(2180)), AppState.AmountFormat)
                    .Item(11, liRow).Value = Format(ldrPayments.Item(Resources2.StringTable.GetString2(2184)), AppState.AmountFormat)
                    .Item(12, liRow).Value = Format(ldrPayments.Item(Resources2.StringTable.GetString2(2188)), AppState.AmountFormat)
                    .Item(13, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2192))
                    .Item(15, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2196))
                    .Item(14, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2200))
                    .Item(16, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2204))
                    .Item(17, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2208))
                    .Item(19, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2212))
                    .Item(21, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2216))
                    .Item(22, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2220))
                    .Item(20, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2224))
                    .Item(7, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2228))
                    .Item(8, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2232))
                    liRow = liRow + 1
                    ' A True flag adds a second row from another set of columns in the same
                    ' record. This row leaves columns 16, 17 and 19 empty. For example, three
                    ' records with one flagged produce four grid rows.
                    If ldrPayments.Item(Resources2.StringTable.GetString2(2236)) = True Then
                        .Rows.Add()
                        .Item(1, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2240))
                        .Item(3, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2244))
                        .Item(18, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2248))
                        If Val(ldrPayments.Item(Resources2.StringTable.GetString2(2252))) > 0 Then
                            .Item(2, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2256)) & Resources2.StringTable.GetString2(2260)
                        Else
                            .Item(2, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2264))
                        End If
                        If Val(ldrPayments.Item(Resources2.StringTable.GetString2(2268))) > 0 Then
                            loPaymentResponse = loGateway.GetPaymentID(CInt(Val(ldrPayments.Item(Resources2.StringTable.GetString2(2272)))), IIf(Val(ldrPayments.Item(Resources2.StringTable.GetString2(2276))) > 0, ldrPayments.Item(Resources2.StringTable.GetString2(2280)), Nothing))
                            If loPaymentResponse.ErrorCode = 0 Then
                                .Item(4, liRow).Value = SalesHelpers.GetTrailingCode(loPaymentResponse.CardNumber)
                                .Item(4, liRow).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                                .Item(5, liRow).Value = loPaymentResponse.ExpMonth & Resources2.StringTable.GetString2(2284) & loPaymentResponse.ExpYear
                                .Item(6, liRow).Value = loPaymentResponse.AuthenticationCode
                            Else
                                lsMessage2 = ""
                                lsMessage2 = SalesHelpers.GetErrorMessage(loPaymentResponse.ErrorCode)
                                zaldetiaMsgBox.Show(lsMessage2, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        Else
                            .Item(4, liRow).Value = ""
                            .Item(5, liRow).Value = ""
                            .Item(6, liRow).Value = ""
                        End If
                        .Item(9, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2288))
                        .Item(10, liRow).Value = Format(ldrPayments.Item(Resources2.StringTable.GetString2(2292)), AppState.AmountFormat)
                        .Item(11, liRow).Value = Format(ldrPayments.Item(Resources2.StringTable.GetString2(2296)), AppState.AmountFormat)
                        .Item(12, liRow).Value = Format(ldrPayments.Item(Resources2.StringTable.GetString2(2300)), AppState.AmountFormat)
                        .Item(13, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2304))
                        .Item(15, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2308))
                        .Item(14, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2312))
                        .Item(21, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2316))
                        .Item(22, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2320))
                        .Item(20, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2324))
                        .Item(7, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2328))
                        .Item(8, liRow).Value = ldrPayments.Item(Resources2.StringTable.GetString2(2332))
                        ' liRow - 1 is the first row of the pair and liRow the second. Both rows
                        ' are struck through; the first is drawn gray and the second red,
                        ' including when selected.
                        .Rows(liRow - 1).DefaultCellStyle.Font = New Font(aoGrid.Font, FontStyle.Strikeout)
                        .Rows(liRow).DefaultCellStyle.Font = New Font(aoGrid.Font, FontStyle.Strikeout)
                        .Rows(liRow - 1).DefaultCellStyle.ForeColor = Color.Gray
                        .Rows(liRow).DefaultCellStyle.ForeColor = Color.Red
                        .Rows(liRow - 1).DefaultCellStyle.SelectionForeColor = Color.Gray
                        .Rows(liRow).DefaultCellStyle.SelectionForeColor = Color.Red
                        ' Moves past the second row of the pair so the next record starts at a
                        ' fresh index.
                        liRow = liRow + 1
                    End If
                End With
            End While
        Catch loEx As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(2336), loEx.Message, lsSQL)
        Finally
            ' The reader is closed here so the shared connection is free for later commands. The
            ' gateway object is not touched in this block.
            If ldrPayments IsNot Nothing AndAlso Not ldrPayments.IsClosed Then
                ldrPayments.Close()
            End If
            ldrPayments = Nothing
        End Try
    End Sub
#End Region

#Region "Settlement"
    ''' <summary>
    ''' Returns True when something failed and False on success. This is the reverse of LoadPayment
    ''' and PostPayment, so callers must test for False to know it worked.
    ''' </summary>
    Public Function SaveSettlement() As Boolean
        Dim lbHasError As Boolean
        Dim lcmdCommand As SqlClient.SqlCommand = Nothing
        Try
            Dim ldtStamp As Date
            lcmdCommand = New SqlClient.SqlCommand
            With lcmdCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = Resources2.StringTable.GetString2(2340)
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(2344), miReceiptId)
                    ' Billing and settlement ids of zero or less are sent as DBNull.
                    .AddWithValue(Resources2.StringTable.GetString2(2348), IIf(miBillingId > 0, miBillingId, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(2352), IIf(miSettlementId > 0, miSettlementId, DBNull.Value))
                    ' With ShowParameters set, three ranges are sent. The first and third run from
                    ' ReferenceDate to ReferenceDate combined with the current time, and the
                    ' second runs from today at the current time to that same moment; each end
                    ' time is shifted by ApplyTimeOffset.
                    If AppSettings.ShowParameters Then
                        ldtStamp = CDate(CStr(AppState.ReferenceDate) & Resources2.StringTable.GetString2(2356) & Format(Now, AppState.TimeDisplayFormat))
                        ldtStamp = AppState.ApplyTimeOffset(ldtStamp)
                        .AddWithValue(Resources2.StringTable.GetString2(2360), DateFormatting.FormatDateRange(AppState.ReferenceDate, ldtStamp))
                        ldtStamp = CDate(Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(2364) & Format(Now, AppState.TimeDisplayFormat))
                        ldtStamp = AppState.ApplyTimeOffset(ldtStamp)
                        .AddWithValue(Resources2.StringTable.GetString2(2368), DateFormatting.FormatDateRange(ldtStamp, ldtStamp))
                        ldtStamp = CDate(CStr(AppState.ReferenceDate) & Resources2.StringTable.GetString2(2372) & Format(Now, AppState.TimeDisplayFormat))
                        ldtStamp = AppState.ApplyTimeOffset(ldtStamp)
                        .AddWithValue(Resources2.StringTable.GetString2(2376), DateFormatting.FormatDateRange(AppState.ReferenceDate, ldtStamp))
                    Else
                        ' Without ShowParameters the ranges use the clock directly, with no
                        ' offset: ReferenceDate to Now, today's date to Now, and ReferenceDate to
                        ' Now again.
                        .AddWithValue(Resources2.StringTable.GetString2(2380), DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))
                        .AddWithValue(Resources2.StringTable.GetString2(2384), DateFormatting.FormatDateRange(Now.Date, Now))
                        .AddWithValue(Resources2.StringTable.GetString2(2388), DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(2392), AppState.ClientModuleId)
                    .AddWithValue(Resources2.StringTable.GetString2(2396), AppState.ShiftId)
                    ' Output parameter. The stored procedure signals failure by setting it to a
                    ' non-zero value.
                    .AddWithValue(Resources2.StringTable.GetString2(2400), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' A non-zero output is reported together with Err.Source and makes the method
                ' return True, meaning an error.
                If .Parameters(Resources2.StringTable.GetString2(2404)).Value <> 0 Then
                    AppState.HandleError(Resources2.StringTable.GetString2(2408) & Err.Source, CStr(Resources2.StringTable.GetString2(2412) & .Parameters(Resources2.StringTable.GetString2(2416)).Value), Resources2.StringTable.GetString2(2420))
                    lbHasError = True
                    Return lbHasError
                End If
            End With
            lbHasError = False
            Return lbHasError
        Catch loEx As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(2424), loEx.Message, "")
            lbHasError = True
            Return lbHasError
        Finally
            If IsNothing(lcmdCommand) = False Then
                lcmdCommand.Parameters.Clear()
                lcmdCommand = Nothing
            End If
        End Try
    End Function
#End Region

#Region "Lookups"
    ''' <summary>
    ''' Binds the query text with index 2428 from the string table to the combo through
    ''' DatabaseModule.BindLookupControl, passing False for both flags. Errors are reported rather
    ''' than thrown.
    ''' </summary>
    Public Sub FillComboBoxFirst(ByVal aoCombo As KryptonComboBox)
        Dim lsSQL As String = ""
        Try
            lsSQL = Resources2.StringTable.GetString2(2428)
            DatabaseModule.BindLookupControl(lsSQL, aoCombo, False, False)
        Catch loEx As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(2432), loEx.Message, "")
        Catch loEx2 As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(2436), loEx2.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as FillComboBoxFirst, with the query text at index 2440 in the string table.
    ''' </summary>
    Public Sub FillComboBoxSecond(ByVal aoCombo As KryptonComboBox)
        Dim lsSQL As String = ""
        Try
            lsSQL = Resources2.StringTable.GetString2(2440)
            DatabaseModule.BindLookupControl(lsSQL, aoCombo, False, False)
        Catch loEx As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(2444), loEx.Message, "")
        Catch loEx2 As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(2448), loEx2.Message, "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Clears both rows and columns, so any earlier layout and data are thrown away. Column 0 is
    ''' the checkbox, and the text columns take indexes 1 upward in the order added. FillGrid writes
    ''' cells by these indexes, so reordering the Add calls changes which values land where.
    ''' </summary>
    Private Sub SetupGrid(ByRef aoGrid As KryptonDataGridView)
        Dim loColumn As DataGridViewColumn
        With aoGrid
            aoGrid.Rows.Clear()
            aoGrid.Columns.Clear()
            ' Inserted at index 0 so the checkbox stays first. Its width is fixed at 20 and it
            ' cannot be resized.
            .Columns.Insert(0, New KryptonDataGridViewCheckBoxColumn)
            .Columns(0).Width = 20
            .Columns(0).Resizable = DataGridViewTriState.False
            .Columns.Add(Resources2.StringTable.GetString2(2452), Resources2.StringTable.GetString2(2456))
            ' Column 1 receives a value from FillGrid but is not shown to the user.
            .Columns(1).Visible = False
            .Columns.Add(Resources2.StringTable.GetString2(2460), Resources2.StringTable.GetString2(2464))
            .Columns.Add(Resources2.StringTable.GetString2(2468), Resources2.StringTable.GetString2(2472))
            .Columns.Add(Resources2.StringTable.GetString2(2476), Resources2.StringTable.GetString2(2480))
            .Columns.Add(Resources2.StringTable.GetString2(2484), Resources2.StringTable.GetString2(2488))
            .Columns.Add(Resources2.StringTable.GetString2(2492), Resources2.StringTable.GetString2(2496))
            .Columns.Add(Resources2.StringTable.GetString2(2500), Resources2.StringTable.GetString2(2504))
            .Columns.Add(Resources2.StringTable.GetString2(2508), Resources2.StringTable.GetString2(2512))
            .Columns.Add(Resources2.StringTable.GetString2(2516), Resources2.StringTable.GetString2(2520))
            .Columns.Add(Resources2.StringTable.GetString2(2524), Resources2.StringTable.GetString2(2528))
            .Columns.Add(Resources2.StringTable.GetString2(2532), Resources2.StringTable.GetString2(2536))
            .Columns.Add(Resources2.StringTable.GetString2(2540), Resources2.StringTable.GetString2(2544))
            .Columns.Add(Resources2.StringTable.GetString2(2548), Resources2.StringTable.GetString2(2552))
            .Columns.Add(Resources2.StringTable.GetString2(2556), Resources2.StringTable.GetString2(2560))
            .Columns.Add(Resources2.StringTable.GetString2(2564), Resources2.StringTable.GetString2(2568))
            .Columns.Add(Resources2.StringTable.GetString2(2572), Resources2.StringTable.GetString2(2576))
            .Columns.Add(Resources2.StringTable.GetString2(2580), Resources2.StringTable.GetString2(2584))
            .Columns.Add(Resources2.StringTable.GetString2(2588), Resources2.StringTable.GetString2(2592))
            .Columns.Add(Resources2.StringTable.GetString2(2596), Resources2.StringTable.GetString2(2600))
            .Columns.Add(Resources2.StringTable.GetString2(2604), Resources2.StringTable.GetString2(2608))
            .Columns.Add(Resources2.StringTable.GetString2(2612), Resources2.StringTable.GetString2(2616))
            .Columns.Add(Resources2.StringTable.GetString2(2620), Resources2.StringTable.GetString2(2624))
            .RowHeadersVisible = False
            ' The user cannot add, delete or resize rows. This keeps row indexes aligned with
            ' liRow in FillGrid.
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .ColumnHeadersHeight = 24
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .AllowUserToResizeColumns = True
            .BackgroundColor = Color.White
            .MultiSelect = False
            .GridStyles.StyleColumn = GridStyle.List
            ' Every column except the checkbox is read-only, so ticking the checkbox is the only
            ' edit the user can make in the grid.
            For Each loColumn In aoGrid.Columns
                If loColumn.Index <> 0 Then
                    loColumn.ReadOnly = True
                End If
            Next
        End With
    End Sub

#Region "Delete"
    ''' <summary>
    ''' Runs a fixed delete command keyed on miReceiptId. It returns True once the command executes,
    ''' whether or not any row was affected, and False after reporting an exception. The result is a
    ''' boxed Boolean typed as Object.
    ''' </summary>
    Public Function DeleteRecord() As Object
        Dim lcmdCommand As SqlClient.SqlCommand
        Dim lsSQL As String = ""
        lcmdCommand = Nothing
        Try
            lsSQL = Resources2.StringTable.GetString2(2628)
            lcmdCommand = New SqlClient.SqlCommand
            With lcmdCommand
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQL
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(2632), miReceiptId)
                .ExecuteNonQuery()
            End With
            Return True
        Catch loEx As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(2636), loEx.Message, lsSQL)
            Return False
        Catch loEx2 As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(2640), loEx2.Message, "")
            Return False
        Finally
            ' The command is disposed on every exit path after the parameters have been bound and
            ' executed.
            lcmdCommand.Dispose()
            lcmdCommand = Nothing
        End Try
    End Function
#End Region

End Class
