' Holds a single payment record's fields in private members and moves them between those members,
' the database on AppState.DbConnection, a payment gateway object and the Krypton grid and combo
' controls. Load reads one row by mPaymentId and fills card details from the gateway. Save may
' first open a batch, record a charge and queue it, then writes the record through a stored
' procedure. Remove and Archive act on the row keyed by mPaymentId, FillGrid lists many rows with
' gateway lookups per row, and the combo methods bind lookup lists. Each method reports failures
' through AppState.HandleError and a return value rather than rethrowing.
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIAPaymentGateway

Public Class PaymentRecord4

    ''' <summary>
    ''' Key of the record; Load, Remove and Archive send it as their query parameter, and Save
    ''' treats a value of 0 or less as a record that may need a batch and charge created first.
    ''' </summary>
    Private mPaymentId As Integer
    ''' <summary>
    ''' Used by Save as the key into AppState.NodeParentMap to decide whether the batch and charge
    ''' steps run.
    ''' </summary>
    Private mStatusCode As Integer
    Private mCustomerName As String
    Private mTransactionDate As Date
    Private mReferenceNumber As String
    Private mBatchNumber As Integer
    ''' <summary>
    ''' Amount, surcharge and discount are summed by Save to form the charge amount, and Load rounds
    ''' them through AppState.AmountFormat.
    ''' </summary>
    Private mAmount As Double
    Private mSurcharge As Double
    ''' <summary>
    ''' Card number, expiry and auth code come from the gateway response in Load, not from the
    ''' database row.
    ''' </summary>
    Private mCardNumber As String
    Private mExpiryDate As String
    Private mAuthCode As String
    Private mNotes As String
    ''' <summary>
    ''' Sent to the save procedure as they stand; the constructor does not set these two flags, so a
    ''' fresh instance passes False.
    ''' </summary>
    Private mVoidAllowed As Boolean
    Private mAlternateNumbering As Boolean
    ''' <summary>
    ''' Save only runs the batch path when this is positive, and otherwise sends DBNull for it.
    ''' </summary>
    Private mPaymentMethodId As Integer
    ''' <summary>
    ''' Archive sends DBNull for the card type and issuer when they are 0 or less.
    ''' </summary>
    Private mCardTypeId As Integer
    Private mDiscount As Double
    Private mIssuerId As Integer

    ''' <summary>
    ''' mTransactionDate, mCardTypeId and the two flags are not set here, so they keep the language
    ''' defaults: Date.MinValue, 0 and False.
    ''' </summary>
    Public Sub New()
        '''''''''''''''''''''''''''''''''''''
        'Purpose: Initialize vars
        '''''''''''''''''''''''''''''''''''''
        mPaymentId = 0
        mStatusCode = 0
        mCustomerName = ""
        mReferenceNumber = ""
        mBatchNumber = 0
        mAmount = 0
        mSurcharge = 0
        mCardNumber = ""
        mExpiryDate = ""
        mAuthCode = ""
        mNotes = ""
        mPaymentMethodId = 0
        mDiscount = 0
        mIssuerId = 0
    End Sub
    ''' <summary>
    ''' The properties below only read or write their backing fields with no checks, so any value,
    ''' including negatives and Nothing strings, is accepted as given.
    ''' </summary>
    Public Property PaymentId() As Integer
        Get
            Return Me.mPaymentId
        End Get
        Set(ByVal Value As Integer)
            mPaymentId = Value
        End Set
    End Property
    Public Property StatusCode() As Integer
        Get
            Return Me.mStatusCode
        End Get
        Set(ByVal Value As Integer)
            mStatusCode = Value
        End Set
    End Property
    Public Property BatchNumber() As Integer
        Get
            Return Me.mBatchNumber
        End Get
        Set(ByVal Value As Integer)
            mBatchNumber = Value
        End Set
    End Property
    Public Property CustomerName() As String
        Get
            Return Me.mCustomerName
        End Get
        Set(ByVal Value As String)
            mCustomerName = Value
        End Set
    End Property
    Public Property ReferenceNumber() As String
        Get
            Return Me.mReferenceNumber
        End Get
        Set(ByVal Value As String)
            mReferenceNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Save formats this date into the stored procedure's date parameter, adding the current time
    ''' of day when AppSettings.ShowParameters is True.
    ''' </summary>
    Public Property TransactionDate() As Date
        Get
            Return Me.mTransactionDate
        End Get
        Set(ByVal Value As Date)
            mTransactionDate = Value
        End Set
    End Property
    Public Property Amount() As Double
        Get
            Return Me.mAmount
        End Get
        Set(ByVal Value As Double)
            mAmount = Value
        End Set
    End Property
    Public Property Surcharge() As Double
        Get
            Return Me.mSurcharge
        End Get
        Set(ByVal Value As Double)
            mSurcharge = Value
        End Set
    End Property

    Public Property CardNumber() As String
        Get
            Return Me.mCardNumber
        End Get
        Set(ByVal Value As String)
            mCardNumber = Value
        End Set
    End Property
    Public Property ExpiryDate() As String
        Get
            Return Me.mExpiryDate
        End Get
        Set(ByVal Value As String)
            mExpiryDate = Value
        End Set
    End Property
    Public Property AuthCode() As String
        Get
            Return Me.mAuthCode
        End Get
        Set(ByVal Value As String)
            mAuthCode = Value
        End Set
    End Property

    Public Property Discount() As Double
        Get
            Return Me.mDiscount
        End Get
        Set(ByVal Value As Double)
            mDiscount = Value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return Me.mNotes
        End Get
        Set(ByVal Value As String)
            mNotes = Value
        End Set
    End Property

    Public Property PaymentMethodId() As Integer
        Get
            Return Me.mPaymentMethodId
        End Get
        Set(ByVal Value As Integer)
            mPaymentMethodId = Value
        End Set
    End Property

    Public Property CardTypeId() As Integer
        Get
            Return Me.mCardTypeId
        End Get
        Set(ByVal Value As Integer)
            mCardTypeId = Value
        End Set
    End Property

    Public Property IssuerId() As Integer
        Get
            Return Me.mIssuerId
        End Get
        Set(ByVal Value As Integer)
            mIssuerId = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills the fields from the row matching mPaymentId and returns True unless an exception is
    ''' raised. When the query returns no rows, the fields keep their previous values and the result
    ''' is still True.
    ''' </summary>
    Public Function Load() As Boolean
        Dim sqlText As String = ""
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim gateway As ASIPG
        Dim paymentInfo As ASIPG.PaymentIDResponse
        Dim bln_RetVal As Boolean

        Try
            ' The gateway is built before the query runs, even when the row later turns out to
            ' need no gateway lookup.
            gateway = New ASIPG(AppState.GatewaySiteUrl, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
            cmd = New SqlClient.SqlCommand
            'Purpose: Get payment information
            With cmd
                ' The SQL comes from the resource table, and the payment id goes in as a parameter
                ' instead of being concatenated into the text.
                sqlText = Resources2.StringTable.GetString2(1152)
                .CommandText = sqlText
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(1156), mPaymentId)
                ' The reader holds the shared AppState.DbConnection until it is closed, so other
                ' commands on that connection must wait for the Close below.
                reader = .ExecuteReader()
                ' Only the first row is read; any further rows matching the id are ignored.
                If reader.HasRows = True Then 'We've got records
                    reader.Read()
                    ' The reader values are assigned with implicit conversion, so a DBNull in any
                    ' of these columns raises an exception, which the Catch turns into a False
                    ' result.
                    mStatusCode = reader(Resources2.StringTable.GetString2(1160))
                    mCustomerName = reader(Resources2.StringTable.GetString2(1164))
                    mTransactionDate = reader(Resources2.StringTable.GetString2(1168))
                    mReferenceNumber = reader(Resources2.StringTable.GetString2(1172))
                    mBatchNumber = reader(Resources2.StringTable.GetString2(1176))
                    ' Format returns text in AppState.AmountFormat, which is then converted back
                    ' into the Double field, so the stored amount carries whatever rounding that
                    ' format applies.
                    mAmount = Format(reader(Resources2.StringTable.GetString2(1180)), AppState.AmountFormat)
                    mSurcharge = Format(reader(Resources2.StringTable.GetString2(1184)), AppState.AmountFormat)
                    mDiscount = Format(reader(Resources2.StringTable.GetString2(1188)), AppState.AmountFormat)
                    ' Val turns the column into a number, so a value that is empty or non-numeric
                    ' gives 0 and takes the Else branch with blank card details.
                    If Val(reader(Resources2.StringTable.GetString2(1192))) > 0 Then
                        ' The gateway is looked up by a second column's value, and Nothing is
                        ' passed as its second argument, unlike FillGrid, which may pass a column
                        ' value there.
                        paymentInfo = gateway.GetPaymentID(CInt(Val(reader(Resources2.StringTable.GetString2(1196)))), Nothing)
                        mCardNumber = paymentInfo.CardNumber
                        ' The expiry text is built as month, then a resource separator, then year,
                        ' from the gateway response fields.
                        mExpiryDate = paymentInfo.ExpMonth & Resources2.StringTable.GetString2(1200) & paymentInfo.ExpYear
                        mAuthCode = paymentInfo.AuthenticationCode
                        ' The method and card type ids are only refreshed when the gateway branch
                        ' runs; in the Else branch they keep whatever they held before.
                        mPaymentMethodId = Val(reader(Resources2.StringTable.GetString2(1204)))
                        mCardTypeId = Val(reader(Resources2.StringTable.GetString2(1208)))
                    Else
                        ' Clearing these makes a reused instance drop card details left over from
                        ' an earlier Load.
                        mCardNumber = ""
                        mExpiryDate = ""
                        mAuthCode = ""
                    End If
                    ' Notes are read for every row, whichever branch ran above.
                    mNotes = reader(Resources2.StringTable.GetString2(1212))
                End If
                ' The reader is closed inside the Try so the shared connection is free as soon as
                ' the row is read; the Finally repeats the close only when an exception skipped
                ' this line.
                reader.Close()
            End With
            ' Reached even when no row matched, so True means no error occurred, not that a record
            ' was found.
            bln_RetVal = True
        Catch cc As SqlClient.SqlException
            bln_RetVal = False
            AppState.HandleError(Resources2.StringTable.GetString2(1216), cc.Message, sqlText)
        Catch ex As Exception
            bln_RetVal = False
            AppState.HandleError(Resources2.StringTable.GetString2(1220), ex.Message, "")
        Finally
            If Not reader Is Nothing Then
                If reader.IsClosed = False Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            If IsNothing(cmd) = False Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
            gateway = Nothing
            paymentInfo = Nothing
        End Try
        Return bln_RetVal
    End Function
    ''' <summary>
    ''' Writes the record through a stored procedure and returns True on success. SaveCode is passed
    ''' straight through as a parameter. For a new record whose status maps to 3 in
    ''' AppState.NodeParentMap, a batch is opened, a charge recorded and the batch queued before the
    ''' write, and the ids from those calls are sent with the record.
    ''' </summary>
    Public Function Save(ByVal SaveCode As Integer) As Boolean
        Dim errorCode As Integer = 0
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim receiptId As Integer
        Dim chargeId As Integer
        Dim PaymentFee As Double = 0
        Dim bln_RetVal As Boolean

        Try
            ' AndAlso means the status lookup is only made for records with an id of 0 or less;
            ' existing records skip the whole batch block and go straight to the write.
            If mPaymentId <= 0 AndAlso AppState.NodeParentMap(mStatusCode) = 3 Then
                If mPaymentMethodId > 0 Then
                    ' Each step below needs a positive id from the step before. A failure at any
                    ' point leaves through Exit Function, which returns the function's default
                    ' False while the Finally block still runs, and nothing is written to the
                    ' database.
                    receiptId = PaymentOperations.OpenBatch()
                    If receiptId > 0 Then
                        ' The charge is the sum of all three fields, for example Amount 100,
                        ' Surcharge 2.50 and Discount 0 give a fee of 102.50.
                        PaymentFee = mAmount + mSurcharge + mDiscount
                        ' Only the receipt id, method id and fee carry values; every other
                        ' argument is passed as zero, empty or False.
                        chargeId = PaymentOperations.RecordRoomCharge(receiptId, mPaymentMethodId, PaymentFee, 0, "", "", 0, "", 0, 0, 0, 0, "", "", 0, False, 0, False)
                        If chargeId > 0 Then
                            ' The empty Then branch lets the code fall through to the write; only
                            ' a False from the queue call stops the save.
                            If PaymentOperations.QueueBatchProcess(receiptId, chargeId, False, Nothing) = True Then 'Continue
                            Else
                                bln_RetVal = False
                                Exit Function
                            End If
                        Else
                            bln_RetVal = False
                            Exit Function
                        End If
                    Else
                        bln_RetVal = False
                        Exit Function
                    End If
                Else
                    bln_RetVal = False
                    Exit Function
                End If
            End If
            ' When the batch block was skipped, receiptId and chargeId are still 0, so the
            ' parameters below send DBNull for them.
            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandText = Resources2.StringTable.GetString2(1224)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    ' The parameters are added by resource-table names, so their order and
                    ' spelling must match the stored procedure's parameter list.
                    .AddWithValue(Resources2.StringTable.GetString2(1228), AppSettings.ShowParameters)
                    .AddWithValue(Resources2.StringTable.GetString2(1232), mPaymentId)
                    .AddWithValue(Resources2.StringTable.GetString2(1236), AppState.ClientModuleId)
                    .AddWithValue(Resources2.StringTable.GetString2(1240), mBatchNumber)
                    .AddWithValue(Resources2.StringTable.GetString2(1244), mStatusCode)
                    ' With ShowParameters on, the date sent combines the record's date with the
                    ' current time and applies AppState's time offset; otherwise only the
                    ' formatted date is sent.
                    If AppSettings.ShowParameters = True Then
                        Dim dtmDateReceived As DateTime
                        ' The string is assigned to a DateTime by implicit conversion, so it must
                        ' parse under the current culture or the Catch below is reached.
                        dtmDateReceived = Format(mTransactionDate, AppState.dateFormat) & Resources2.StringTable.GetString2(1248) & Format(Now, AppState.ShortTimePattern)
                        ' ApplyTimeOffset runs before formatting, so the stored value is the
                        ' offset time, not the local clock.
                        dtmDateReceived = AppState.ApplyTimeOffset(dtmDateReceived)
                        .AddWithValue(Resources2.StringTable.GetString2(1252), DateFormatting.FormatDate(CType(dtmDateReceived, String), False, True, True) & Resources2.StringTable.GetString2(1256) & Format(dtmDateReceived, AppState.TimeDisplayFormat))
                    Else
                        ' Here the date is converted to text and formatted without a time part.
                        .AddWithValue(Resources2.StringTable.GetString2(1260), DateFormatting.FormatDate(CType(mTransactionDate, String), False, True, True))
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(1264), mAmount)
                    .AddWithValue(Resources2.StringTable.GetString2(1268), mCustomerName)
                    .AddWithValue(Resources2.StringTable.GetString2(1272), mReferenceNumber)
                    .AddWithValue(Resources2.StringTable.GetString2(1276), mAuthCode)
                    .AddWithValue(Resources2.StringTable.GetString2(1280), mNotes)
                    .AddWithValue(Resources2.StringTable.GetString2(1284), mSurcharge)
                    .AddWithValue(Resources2.StringTable.GetString2(1288), mDiscount)
                    .AddWithValue(Resources2.StringTable.GetString2(1292), mVoidAllowed)
                    .AddWithValue(Resources2.StringTable.GetString2(1296), mAlternateNumbering)
                    ' The errorCode variable only seeds this output parameter; the procedure's
                    ' result is read back from the parameters collection after execution, not from
                    ' the variable.
                    .AddWithValue(Resources2.StringTable.GetString2(1300), errorCode).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(1304), SaveCode)
                    .AddWithValue(Resources2.StringTable.GetString2(1308), AppState.ShiftId)
                    .AddWithValue(Resources2.StringTable.GetString2(1312), 0)
                    ' IIf evaluates both branches, which is harmless here; a method id of 0 or
                    ' less is stored as database NULL rather than 0.
                    .AddWithValue(Resources2.StringTable.GetString2(1316), IIf(mPaymentMethodId > 0, mPaymentMethodId, DBNull.Value))
                    ' These receive the ids produced by the batch block, or NULL when that block
                    ' did not run or was skipped.
                    .AddWithValue(Resources2.StringTable.GetString2(1320), IIf(receiptId > 0, receiptId, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(1324), IIf(chargeId > 0, chargeId, DBNull.Value))
                End With
                .ExecuteNonQuery()
                ' A non-zero value read back from the named parameter means the procedure reported
                ' an error, which is passed to HandleError along with the parameter value.
                If .Parameters(Resources2.StringTable.GetString2(1328)).Value <> 0 Then
                    AppState.HandleError(Resources2.StringTable.GetString2(1332) & Err.Source, Resources2.StringTable.GetString2(1336) & .Parameters(Resources2.StringTable.GetString2(1340)).Value, Resources2.StringTable.GetString2(1344))
                    bln_RetVal = False
                    ' This leaves with the default False result, and the Finally block still
                    ' clears the command.
                    Exit Function
                Else
                    'No error occured
                End If
            End With
            ' True is only reached when the procedure ran and reported zero.
            bln_RetVal = True
        Catch cc As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(1348), cc.Message, Resources2.StringTable.GetString2(1352))
            bln_RetVal = False
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(1356), ex.Message, "")
            bln_RetVal = False
        Finally
            ' Parameters are cleared before the command is dropped so no values stay attached to
            ' the command object.
            If IsNothing(cmd) = False Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
        Return bln_RetVal
    End Function
    ''' <summary>
    ''' Each argument is an id followed by one trailing character, which is removed before parsing,
    ''' and each non-empty string triggers its own Save(2) with that id. For example "125," becomes
    ''' "125" and sets mPaymentId to 125. A one-character string such as "7" becomes "", Val gives
    ''' 0, and Save then runs with id 0.
    ''' </summary>
    Public Sub SaveFromStrings(ByVal PaymentIDTotalInv As String, ByVal PaymentIDTotalInv2 As String)
        Try
            If PaymentIDTotalInv <> "" Then
                ' Mid with length Len - 1 drops exactly the last character; the non-empty test
                ' above keeps that length from going below 0.
                PaymentIDTotalInv = Mid(PaymentIDTotalInv, 1, Len(PaymentIDTotalInv) - 1)
                mPaymentId = CInt(Val(PaymentIDTotalInv))
                ' The Boolean result of Save is not checked, so a failed first save does not stop
                ' the second one.
                Save(2)
            End If
            ' The second id overwrites mPaymentId, so after this call the instance holds the last
            ' id processed.
            If PaymentIDTotalInv2 <> "" Then
                PaymentIDTotalInv2 = Mid(PaymentIDTotalInv2, 1, Len(PaymentIDTotalInv2) - 1)
                mPaymentId = CInt(Val(PaymentIDTotalInv2))
                Save(2)
            End If
        Catch cc As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(1360), cc.Message, "")
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(1364), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's columns from scratch so FillGrid can write cells by fixed index. Column
    ''' 0 is an editable checkbox, column 1 is hidden, and 21 text columns are added in all, giving
    ''' indices 0 to 21.
    ''' </summary>
    Private Sub prepareDataGridView(ByRef dgv As KryptonDataGridView)
        'Purpose: Leaves the DataGridView ready for population
        Dim col As DataGridViewColumn
        With dgv
            .Rows.Clear()
            .Columns.Clear()
            'Add Columns
            .Columns.Insert(0, New KryptonDataGridViewCheckBoxColumn)
            .Columns(0).Width = 20
            .Columns(0).Resizable = DataGridViewTriState.False
            ' Each Add takes a column name and a header text from the resource table, and the
            ' order of these calls fixes the indices used in FillGrid.
            .Columns.Add(Resources2.StringTable.GetString2(1368), Resources2.StringTable.GetString2(1372))
            ' Column 1 stays hidden but still holds a value for each row, so other code can read
            ' it without showing it.
            .Columns(1).Visible = False
            .Columns.Add(Resources2.StringTable.GetString2(1376), Resources2.StringTable.GetString2(1380))
            .Columns.Add(Resources2.StringTable.GetString2(1384), Resources2.StringTable.GetString2(1388))
            .Columns.Add(Resources2.StringTable.GetString2(1392), Resources2.StringTable.GetString2(1396))
            .Columns.Add(Resources2.StringTable.GetString2(1400), Resources2.StringTable.GetString2(1404))
            .Columns.Add(Resources2.StringTable.GetString2(1408), Resources2.StringTable.GetString2(1412))
            .Columns.Add(Resources2.StringTable.GetString2(1416), Resources2.StringTable.GetString2(1420))
            .Columns.Add(Resources2.StringTable.GetString2(1424), Resources2.StringTable.GetString2(1428))
            .Columns.Add(Resources2.StringTable.GetString2(1432), Resources2.StringTable.GetString2(1436))
            .Columns.Add(Resources2.StringTable.GetString2(1440), Resources2.StringTable.GetString2(1444))
            .Columns.Add(Resources2.StringTable.GetString2(1448), Resources2.StringTable.GetString2(1452))
            .Columns.Add(Resources2.StringTable.GetString2(1456), Resources2.StringTable.GetString2(1460))
            .Columns.Add(Resources2.StringTable.GetString2(1464), Resources2.StringTable.GetString2(1468))
            .Columns.Add(Resources2.StringTable.GetString2(1472), Resources2.StringTable.GetString2(1476))
            .Columns.Add(Resources2.StringTable.GetString2(1480), Resources2.StringTable.GetString2(1484))
            .Columns.Add(Resources2.StringTable.GetString2(1488), Resources2.StringTable.GetString2(1492))
            .Columns.Add(Resources2.StringTable.GetString2(1496), Resources2.StringTable.GetString2(1500))
            .Columns.Add(Resources2.StringTable.GetString2(1504), Resources2.StringTable.GetString2(1508))
            .Columns.Add(Resources2.StringTable.GetString2(1512), Resources2.StringTable.GetString2(1516))
            .Columns.Add(Resources2.StringTable.GetString2(1520), Resources2.StringTable.GetString2(1524))
            .Columns.Add(Resources2.StringTable.GetString2(1528), Resources2.StringTable.GetString2(1532))
            'End add columns
            .RowHeadersVisible = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .ColumnHeadersHeight = 24
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .AllowUserToResizeColumns = True
            .BackgroundColor = Color.White
            .MultiSelect = False
            .GridStyles.StyleColumn = GridStyle.List
            ' Every column except the checkbox is made read-only, so the checkbox is the only cell
            ' a user can change.
            For Each col In dgv.Columns
                If col.Index <> 0 Then
                    col.ReadOnly = True
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the grid and adds one row per query row, with a second, struck-out row when a flag
    ''' column is True. Card details come from the gateway per row, and a failed lookup shows a
    ''' warning box and leaves those cells blank. Errors go to HandleError, and rows already added
    ''' stay in the grid.
    ''' </summary>
    Public Sub FillGrid(ByVal dgv_Results As KryptonDataGridView, ByVal FilterScope As String)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Purpose: Lists Payments of current scope
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim sqlText As String = ""
        Dim rowIndex As Integer = 0
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim gateway As ASIPG
        Dim paymentInfo As ASIPG.PaymentIDResponse
        Dim errorText As String
        Dim errorText2 As String
        Try
            gateway = New ASIPG(AppState.GatewaySiteUrl, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
            prepareDataGridView(dgv_Results)
            ' The SQL is a fixed prefix, the caller's FilterScope text and a fixed suffix joined
            ' together, so FilterScope must be valid SQL in that position; an empty scope leaves
            ' just the prefix and suffix.
            sqlText = Resources2.StringTable.GetString2(1536)
            If FilterScope <> "" Then
                sqlText = sqlText & FilterScope
            End If
            sqlText = sqlText & Resources2.StringTable.GetString2(1540)
            cmd = New SqlClient.SqlCommand
            With cmd
                .Parameters.Clear()
                .CommandText = sqlText
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                ' No parameters are used; everything the query needs is in the concatenated text.
                reader = .ExecuteReader()
            End With
            rowIndex = 0
            ' rowIndex tracks the next grid row to fill and goes up by one or two for each reader
            ' row, depending on whether the paired row is added.
            While reader.Read
                With dgv_Results
                    .Rows.Add()
                    'NOTE: Column 0 is the checkbox column
                    .Item(1, rowIndex).Value = reader(Resources2.StringTable.GetString2(1544))
                    .Item(3, rowIndex).Value = reader(Resources2.StringTable.GetString2(1548))
                    .Item(18, rowIndex).Value = reader(Resources2.StringTable.GetString2(1552))
                    .Item(2, rowIndex).Value = reader(Resources2.StringTable.GetString2(1556))
                    ' A positive value here means the row has gateway details to fetch; otherwise
                    ' the three card cells are set to empty text.
                    If Val(reader(Resources2.StringTable.GetString2(1560))) > 0 Then
                        ' The second argument is one column's value when another column parses as
                        ' positive, and Nothing otherwise.
                        paymentInfo = gateway.GetPaymentID(CInt(Val(reader(Resources2.StringTable.GetString2(1564)))), IIf(Val(reader(Resources2.StringTable.GetString2(1568))) > 0, reader(Resources2.StringTable.GetString2(1572)), Nothing))
                        ' An ErrorCode of 0 means the lookup succeeded and the response fields can
                        ' be shown.
                        If paymentInfo.ErrorCode = 0 Then
                            .Item(4, rowIndex).Value = SalesHelpers.GetTrailingCode(paymentInfo.CardNumber)
                            .Item(4, rowIndex).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            .Item(5, rowIndex).Value = paymentInfo.ExpMonth & Resources2.StringTable.GetString2(1576) & paymentInfo.ExpYear
                            .Item(6, rowIndex).Value = paymentInfo.AuthenticationCode
                        Else
                            ' On a gateway error the card cells are not written and a warning box
                            ' appears; with many failing rows, one box appears for each.
                            errorText = ""
                            errorText = SalesHelpers.GetErrorMessage(paymentInfo.ErrorCode)
                            zaldetiaMsgBox.Show(errorText, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    Else
                        ' Blanking the cells gives rows without gateway data empty text rather
                        ' than leaving the cells unset.
                        .Item(4, rowIndex).Value = ""
                        .Item(5, rowIndex).Value = ""
                        .Item(6, rowIndex).Value = ""
                    End If
                    ' Amount columns 10 to 12 are shown as text formatted with
                    ' AppState.AmountFormat; the other cells take the reader values unchanged.
                    .Item(9, rowIndex).Value = reader(Resources2.StringTable.GetString2(1580))
                    .Item(10, rowIndex).Value = Format(reader(Resources2.StringTable.GetString2(1584)), AppState.AmountFormat)
                    .Item(11, rowIndex).Value = Format(reader(Resources2.StringTable.GetString2(1588)), AppState.AmountFormat)
                    .Item(12, rowIndex).Value = Format(reader(Resources2.StringTable.GetString2(1592)), AppState.AmountFormat)
                    .Item(13, rowIndex).Value = reader(Resources2.StringTable.GetString2(1596))
                    .Item(15, rowIndex).Value = reader(Resources2.StringTable.GetString2(1600))
                    .Item(14, rowIndex).Value = reader(Resources2.StringTable.GetString2(1604))
                    .Item(16, rowIndex).Value = reader(Resources2.StringTable.GetString2(1608))
                    .Item(17, rowIndex).Value = reader(Resources2.StringTable.GetString2(1612))
                    .Item(20, rowIndex).Value = reader(Resources2.StringTable.GetString2(1616))
                    .Item(21, rowIndex).Value = reader(Resources2.StringTable.GetString2(1620))
                    .Item(19, rowIndex).Value = reader(Resources2.StringTable.GetString2(1624))
                    .Item(7, rowIndex).Value = reader(Resources2.StringTable.GetString2(1628))
                    .Item(8, rowIndex).Value = reader(Resources2.StringTable.GetString2(1632))
                    ' The counter moves on before the flag check so that the paired row, if any,
                    ' is written at the next index.
                    rowIndex = rowIndex + 1
                    ' When this column is True, a second row is built from other columns of the
                    ' same reader row, and both rows are then styled as a pair.
                    If reader(Resources2.StringTable.GetString2(1636)) = True Then
                        .Rows.Add()
                        'NOTE: Column 0 is the checkbox column
                        .Item(1, rowIndex).Value = reader(Resources2.StringTable.GetString2(1640))
                        .Item(3, rowIndex).Value = reader(Resources2.StringTable.GetString2(1644))
                        .Item(2, rowIndex).Value = reader(Resources2.StringTable.GetString2(1648))
                        .Item(12, rowIndex).Value = Format(reader(Resources2.StringTable.GetString2(1652)), AppState.AmountFormat)
                        .Item(18, rowIndex).Value = reader(Resources2.StringTable.GetString2(1656))
                        ' Same gateway lookup as for the first row, driven by this row's own
                        ' columns.
                        If Val(reader(Resources2.StringTable.GetString2(1660))) > 0 Then
                            paymentInfo = gateway.GetPaymentID(CInt(Val(reader(Resources2.StringTable.GetString2(1664)))), IIf(Val(reader(Resources2.StringTable.GetString2(1668))) > 0, reader(Resources2.StringTable.GetString2(1672)), Nothing))
                            If paymentInfo.ErrorCode = 0 Then
                                .Item(4, rowIndex).Value = SalesHelpers.GetTrailingCode(paymentInfo.CardNumber)
                                .Item(4, rowIndex).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                                .Item(5, rowIndex).Value = paymentInfo.ExpMonth & Resources2.StringTable.GetString2(1676) & paymentInfo.ExpYear
                                .Item(6, rowIndex).Value = paymentInfo.AuthenticationCode
                            Else
                                ' Same handling as for the first row: a warning box is shown and
                                ' the card cells are left unset.
                                errorText2 = ""
                                errorText2 = SalesHelpers.GetErrorMessage(paymentInfo.ErrorCode)
                                zaldetiaMsgBox.Show(errorText2, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        Else
                            .Item(4, rowIndex).Value = ""
                            .Item(5, rowIndex).Value = ""
                            .Item(6, rowIndex).Value = ""
                        End If
                        ' Only columns 10 and 11 are formatted as amounts here, because column 12
                        ' was already set above.
                        .Item(9, rowIndex).Value = reader(Resources2.StringTable.GetString2(1680))
                        .Item(10, rowIndex).Value = Format(reader(Resources2.StringTable.GetString2(1684)), AppState.AmountFormat)
                        .Item(11, rowIndex).Value = Format(reader(Resources2.StringTable.GetString2(1688)), AppState.AmountFormat)
                        .Item(13, rowIndex).Value = reader(Resources2.StringTable.GetString2(1692))
                        .Item(15, rowIndex).Value = reader(Resources2.StringTable.GetString2(1696))
                        .Item(14, rowIndex).Value = reader(Resources2.StringTable.GetString2(1700))
                        .Item(20, rowIndex).Value = reader(Resources2.StringTable.GetString2(1704))
                        .Item(21, rowIndex).Value = reader(Resources2.StringTable.GetString2(1708))
                        .Item(19, rowIndex).Value = reader(Resources2.StringTable.GetString2(1712))
                        .Item(7, rowIndex).Value = reader(Resources2.StringTable.GetString2(1716))
                        .Item(8, rowIndex).Value = reader(Resources2.StringTable.GetString2(1720))
                        ' rowIndex - 1 is the first row of the pair and rowIndex is the paired
                        ' row. Both get a strikeout font, with the first in gray and the second in
                        ' red, including when selected.
                        .Rows(rowIndex - 1).DefaultCellStyle.Font = New Font(dgv_Results.Font, FontStyle.Strikeout)
                        .Rows(rowIndex).DefaultCellStyle.Font = New Font(dgv_Results.Font, FontStyle.Strikeout)
                        .Rows(rowIndex - 1).DefaultCellStyle.ForeColor = Color.Gray
                        .Rows(rowIndex).DefaultCellStyle.ForeColor = Color.Red
                        .Rows(rowIndex - 1).DefaultCellStyle.SelectionForeColor = Color.Gray
                        .Rows(rowIndex).DefaultCellStyle.SelectionForeColor = Color.Red
                        ' A second increment accounts for the paired row, so a reader row with the
                        ' flag set uses two grid rows.
                        rowIndex = rowIndex + 1
                    End If
                End With
            End While
        Catch cc As SqlClient.SqlException
            ' As in Load, SQL errors pass the query text, including the FilterScope, to
            ' HandleError.
            AppState.HandleError(Resources2.StringTable.GetString2(1724), cc.Message, sqlText)
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(1728), ex.Message, "")
        Finally
            ' Closing the reader here frees the shared connection even when the loop stopped
            ' partway.
            If IsNothing(reader) = False Then
                If reader.IsClosed = False Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            If IsNothing(cmd) = False Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Runs a text command that removes the row keyed by mPaymentId and returns a Boolean inside an
    ''' Object: True when the command ran, False after HandleError on an exception.
    ''' </summary>
    Public Function Remove() As Object
        Dim bln_RetVal As Object
        Dim sqlText As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing

        Try
            ' The statement comes from the resource table, and the id is bound as a parameter
            ' below.
            sqlText = Resources2.StringTable.GetString2(1732)
            cmd = New SqlClient.SqlCommand
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sqlText
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(1736), mPaymentId)
                ' A command that matches no row still completes without an exception, so the
                ' result is True in that case too.
                .ExecuteNonQuery()
            End With
            bln_RetVal = True
        Catch cc As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(1740), cc.Message, sqlText)
            bln_RetVal = False
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(1744), ex.Message, "")
            bln_RetVal = False
        Finally
            ' The command is disposed here, while Save, Load and FillGrid only clear its
            ' parameters.
            cmd.Dispose()
            cmd = Nothing
        End Try
        Return bln_RetVal
    End Function
    ''' <summary>
    ''' Calls a stored procedure for the record keyed by mPaymentId. The result is False when the
    ''' procedure returns 0 in its output parameter, and True when it reports a non-zero value or an
    ''' exception is caught, so callers must read True as the error case.
    ''' </summary>
    Public Function Archive() As Boolean
        Dim bln_RetVal As Boolean
        Dim cmd As SqlClient.SqlCommand = Nothing

        Try
            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = Resources2.StringTable.GetString2(1748)
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(1752), mPaymentId)
                    ' Issuer and card type ids of 0 or less are sent as database NULL.
                    .AddWithValue(Resources2.StringTable.GetString2(1756), IIf(mIssuerId > 0, mIssuerId, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(1760), IIf(mCardTypeId > 0, mCardTypeId, DBNull.Value))
                    ' With ShowParameters on, each date range ends at the current time after
                    ' AppState.ApplyTimeOffset; otherwise the ranges end at Now with no offset.
                    If AppSettings.ShowParameters = True Then
                        Dim dtmDateReceived As DateTime
                        ' The reference date is joined with the current time as text and converted
                        ' implicitly to DateTime, so the string must parse under the current
                        ' culture.
                        dtmDateReceived = CType(AppState.ReferenceDate, String) & Resources2.StringTable.GetString2(1764) & Format(Now, AppState.TimeDisplayFormat)
                        dtmDateReceived = AppState.ApplyTimeOffset(dtmDateReceived)
                        .AddWithValue(Resources2.StringTable.GetString2(1768), DateFormatting.FormatDateRange(AppState.ReferenceDate, dtmDateReceived))
                        ' The middle range both starts and ends at today's date with the offset
                        ' current time.
                        dtmDateReceived = Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(1772) & Format(Now, AppState.TimeDisplayFormat)
                        dtmDateReceived = AppState.ApplyTimeOffset(dtmDateReceived)
                        .AddWithValue(Resources2.StringTable.GetString2(1776), DateFormatting.FormatDateRange(dtmDateReceived, dtmDateReceived))
                        ' The third range is built the same way as the first, from the reference
                        ' date to the offset current time.
                        dtmDateReceived = CType(AppState.ReferenceDate, String) & Resources2.StringTable.GetString2(1780) & Format(Now, AppState.TimeDisplayFormat)
                        dtmDateReceived = AppState.ApplyTimeOffset(dtmDateReceived)
                        .AddWithValue(Resources2.StringTable.GetString2(1784), DateFormatting.FormatDateRange(AppState.ReferenceDate, dtmDateReceived))
                    Else
                        ' Without ShowParameters, the first and third ranges run from
                        ' AppState.ReferenceDate to Now, and the second runs from midnight today
                        ' to Now.
                        .AddWithValue(Resources2.StringTable.GetString2(1788), DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))
                        .AddWithValue(Resources2.StringTable.GetString2(1792), DateFormatting.FormatDateRange(Now.Date, Now))
                        .AddWithValue(Resources2.StringTable.GetString2(1796), DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(1800), AppState.ClientModuleId)
                    .AddWithValue(Resources2.StringTable.GetString2(1804), AppState.ShiftId)
                    ' The output parameter starts at 0, and the procedure's value is read back
                    ' after execution by the name used below.
                    .AddWithValue(Resources2.StringTable.GetString2(1808), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' A non-zero value is passed to HandleError, and the method returns True at once.
                If .Parameters(Resources2.StringTable.GetString2(1812)).Value <> 0 Then
                    AppState.HandleError(Resources2.StringTable.GetString2(1816) & Err.Source, Resources2.StringTable.GetString2(1820) & .Parameters(Resources2.StringTable.GetString2(1824)).Value, Resources2.StringTable.GetString2(1828))
                    ' Return inside Try still runs the Finally block before leaving.
                    bln_RetVal = True
                    Return bln_RetVal
                Else
                    'No error occured
                End If
            End With
            ' False is the success result for this method.
            bln_RetVal = False
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(1832), ex.Message, "")
            ' Only Exception is caught here, so SQL errors take this path too and also give True.
            bln_RetVal = True
        Finally
            If IsNothing(cmd) = False Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
        Return bln_RetVal
    End Function

    ''' <summary>
    ''' Binds the combo to the lookup query held in the resource table; BindLookupControl runs the
    ''' query and fills the control, and any failure is passed to HandleError instead of being
    ''' thrown.
    ''' </summary>
    Public Sub PopulateLookupCombo(ByVal LookupDDL As KryptonComboBox)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Purpose: Loads lookup values into a combo/dropdown
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim sqlText As String = ""

        Try
            sqlText = Resources2.StringTable.GetString2(1836)
            ' Both False arguments are passed unchanged in the two lookup methods.
            DatabaseModule.BindLookupControl(sqlText, LookupDDL, False, False)
        Catch cc As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(1840), cc.Message, "")
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(1844), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Works the same way as PopulateLookupCombo but uses a different query from the resource
    ''' table.
    ''' </summary>
    Public Sub PopulateSecondLookupCombo(ByVal LookupDDL As KryptonComboBox)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Purpose: Loads lookup values into a combo/dropdown
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim sqlText As String = ""

        Try
            sqlText = Resources2.StringTable.GetString2(1848)
            DatabaseModule.BindLookupControl(sqlText, LookupDDL, False, False)
        Catch cc As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(1852), cc.Message, "")
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(1856), ex.Message, "")
        End Try
    End Sub
End Class
