' Holds one transaction's values in fields and moves them between the database and a grid.
' LoadTransactions fills a caller's DataTable from a fixed query, and FillPaymentGrid binds rows
' for the current TransactionId and enriches each one through a ZALDETIAPaymentGateway.ASIPG
' object. SaveTransaction and UpdateTransaction send the fields to stored procedures and read
' success from an output parameter. All database work runs on the shared AppState.DbConnection,
' which is never opened or closed here, so it must already be open. Failures go to
' AppState.HandleError instead of being thrown, and callers get False, 0.0, "" or an unchanged
' table.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Public Class TransactionRecord

#Region "Declarations"
    ''' <summary>
    ''' Used as the prefix of every error location this class passes to AppState.HandleError, with a
    ''' per-method suffix from the string table appended.
    ''' </summary>
    Private ReadOnly mErrorLocation As String = Resources2.StringTable.GetString2(13916) 'Error Location
    ''' <summary>
    ''' Has no initializer, so it stays Nothing until the property is set, unlike the string fields
    ''' below that start as "".
    ''' </summary>
    Private mCustomerName As String
    Private mTransactionId As Int32
    Private mInvoiceNumber As Int32
    Private mTransactionDate As DateTime
    Private mReferenceNote As String = ""
    Private mAmount As Double = 0.0
    Private mQuantity As Int32
    Private mTaxAmount As Double = 0.0
    Private mTotalAmount As Double = 0.0
    Private mStatusCode As Int32 = 0
    Private mNotes As String = ""
    Private mCardType As String = ""
    Private mAuthorization As String = ""
    Private mCardHolderName As String = ""
    ''' <summary>
    ''' Surcharge, cashback and fee are whole numbers, unlike the Double amounts. The save and
    ''' update methods send zero or negative values as DBNull, so 0 is stored as no value.
    ''' </summary>
    Private mSurchargeAmount As Int32
    Private mCashbackAmount As Int32
    Private mFeeAmount As Int32
#End Region

#Region "Properties"
    ''' <summary>
    ''' Every property is a plain pass-through with no validation. The save and update methods read
    ''' the backing fields, so values must be set through these properties before those calls.
    ''' </summary>
    Public Property CustomerName() As String
        Get
            Return mCustomerName
        End Get
        Set(ByVal value As String)
            mCustomerName = value
        End Set
    End Property

    Public Property TransactionId() As Int32
        Get
            Return mTransactionId
        End Get
        Set(ByVal value As Int32)
            mTransactionId = value
        End Set
    End Property

    Public Property InvoiceNumber() As Int32
        Get
            Return mInvoiceNumber
        End Get
        Set(ByVal value As Int32)
            mInvoiceNumber = value
        End Set
    End Property

    Public Property TransactionDate() As DateTime
        Get
            Return mTransactionDate
        End Get
        Set(ByVal value As DateTime)
            mTransactionDate = value
        End Set
    End Property

    Public Property ReferenceNote() As String
        Get
            Return mReferenceNote
        End Get
        Set(ByVal value As String)
            mReferenceNote = value
        End Set
    End Property

    Public Property Amount() As Double
        Get
            Return mAmount
        End Get
        Set(ByVal value As Double)
            mAmount = value
        End Set
    End Property

    Public Property Quantity() As Int32
        Get
            Return mQuantity
        End Get
        Set(ByVal value As Int32)
            mQuantity = value
        End Set
    End Property

    Public Property TaxAmount() As Double
        Get
            Return mTaxAmount
        End Get
        Set(ByVal value As Double)
            mTaxAmount = value
        End Set
    End Property

    Public Property TotalAmount() As Double
        Get
            Return mTotalAmount
        End Get
        Set(ByVal value As Double)
            mTotalAmount = value
        End Set
    End Property

    Public Property StatusCode() As Int32
        Get
            Return mStatusCode
        End Get
        Set(ByVal value As Int32)
            mStatusCode = value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return mNotes
        End Get
        Set(ByVal value As String)
            mNotes = value
        End Set
    End Property

    Public Property CardType() As String
        Get
            Return mCardType
        End Get
        Set(ByVal value As String)
            mCardType = value
        End Set
    End Property

    Public Property Authorization() As String
        Get
            Return mAuthorization
        End Get
        Set(ByVal value As String)
            mAuthorization = value
        End Set
    End Property

    Public Property CardHolderName() As String
        Get
            Return mCardHolderName
        End Get
        Set(ByVal value As String)
            mCardHolderName = value
        End Set
    End Property

    Public Property SurchargeAmount() As Int32
        Get
            Return mSurchargeAmount
        End Get
        Set(ByVal value As Int32)
            mSurchargeAmount = value
        End Set
    End Property

    Public Property CashbackAmount() As Int32
        Get
            Return mCashbackAmount
        End Get
        Set(ByVal value As Int32)
            mCashbackAmount = value
        End Set
    End Property

    Public Property FeeAmount() As Int32
        Get
            Return mFeeAmount
        End Get
        Set(ByVal value As Int32)
            mFeeAmount = value
        End Set
    End Property
#End Region

#Region "Public Functions/Sub"
    ''' <summary>
    ''' Leaves every field at its declared default. Nothing is read from the database until a load
    ''' or fill method is called.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads the rows of a fixed text query into the caller's table and makes one named column its
    ''' single-column primary key, so rows can then be looked up by that key.
    ''' </summary>
    Public Sub LoadTransactions(ByRef dtTransactions As DataTable)
        Dim lsSQL As String = ""
        ' A one-slot array because DataTable.PrimaryKey takes an array of columns; one element
        ' gives a single-column key.
        Dim lcolKey(0) As DataColumn
        Dim lcmdExec As SqlCommand = Nothing
        Dim lrdSQL As SqlDataReader = Nothing
        Try
            lcmdExec = New SqlCommand
            With lcmdExec
                lsSQL = Resources2.StringTable.GetString2(13920)
                .CommandType = CommandType.Text
                .CommandText = lsSQL
                .Connection = AppState.DbConnection
                ' ExecuteReader needs the shared connection to be open already. When the query
                ' returns no rows, the table is not touched and no key is set.
                lrdSQL = .ExecuteReader
                If lrdSQL.HasRows Then
                    dtTransactions.Load(lrdSQL)
                    lcolKey(0) = dtTransactions.Columns(Resources2.StringTable.GetString2(13924))
                    dtTransactions.PrimaryKey = lcolKey
                End If
            End With
        Catch sqlEx As SqlException
            ' For SQL errors the query text goes along as the third argument. Other exceptions
            ' pass an empty string there.
            AppState.HandleError(mErrorLocation & Resources2.StringTable.GetString2(13928), sqlEx.Message, lsSQL)
        Catch ex As Exception
            AppState.HandleError(mErrorLocation & Resources2.StringTable.GetString2(13932), ex.Message, "")
        Finally
            ' The reader is closed on every path because an open reader keeps the shared
            ' connection busy, and later commands on it would fail until it closes.
            If Not IsNothing(lrdSQL) Then
                If Not lrdSQL.IsClosed Then lrdSQL.Close()
                lrdSQL = Nothing
            End If
            If Not IsNothing(lcmdExec) Then
                ' Only the command's parameters and reference are released here; the shared
                ' connection stays as it was.
                lcmdExec.Parameters.Clear()
                lcmdExec = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Binds the grid from a query for mTransactionId, so TransactionId must be set first. Each row
    ''' is then enriched from the gateway and cells are formatted by header text. Only after that
    ''' are columns hidden, renamed and sized.
    ''' </summary>
    Public Sub FillPaymentGrid(ByRef grid As KryptonDataGridView)
        Dim iCarRow As Integer
        Dim lobjPG As ZALDETIAPaymentGateway.ASIPG
        Dim lobjGetID As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim lsSQL As String = ""
        Dim lsPID As String = ""
        Try

            ' One gateway object is built per call from AppState and AppSettings values and reused
            ' for every row below.
            lobjPG = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayServiceUrl, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

            'fill the grid from the result of the query.
            lsSQL = Resources2.StringTable.GetString2(13936) & mTransactionId & Resources2.StringTable.GetString2(13940)
            ' The query is two string-table fragments with mTransactionId spliced between them, so
            ' an id of 42 appears as the text 42 in the SQL.
            DatabaseModule.BindGridFromQuery(lsSQL, grid, False)

            With grid
                ' With zero rows the range is 0 To -1, so the loop body never runs.
                For iCarRow = 0 To CInt(.RowCount - 1)
                    lsPID = ""
                    ' Cell 18 holds the id passed to GetPaymentID. Val reads leading digits, so
                    ' "17abc" gives 17 and a blank gives 0. The call is made for every row, and
                    ' its result feeds the card-number and ExpMonth/ExpYear branches below.
                    lobjGetID = lobjPG.GetPaymentID(CInt(Val(.Rows(iCarRow).Cells(18).Value)), Nothing)
                    'format the currency fields
                    For carCol As Integer = 0 To CInt(.Columns.Count - 1)
                        ' Matches each column against string-table header texts. These are the
                        ' headers produced by the bound query, because the renaming below runs
                        ' only after this loop. Moving the renaming earlier would stop these
                        ' matches.
                        If .Columns(carCol).HeaderText = Resources2.StringTable.GetString2(13944) Then
                            .Rows(iCarRow).Cells(carCol).Value = .Rows(iCarRow).Cells(carCol).Value
                        ElseIf .Columns(carCol).HeaderText = Resources2.StringTable.GetString2(13948) Or .Columns(carCol).HeaderText = Resources2.StringTable.GetString2(13952) Then
                            ' Format turns the value into a string using AppState.AmountFormat, so
                            ' these cells hold text afterwards.
                            .Rows(iCarRow).Cells(carCol).Value = Format(.Rows(iCarRow).Cells(carCol).Value, AppState.AmountFormat)
                        ElseIf .Columns(carCol).HeaderText = Resources2.StringTable.GetString2(13956) Then
                            .Rows(iCarRow).Cells(carCol).Value = Format(.Rows(iCarRow).Cells(carCol).Value, Resources2.StringTable.GetString2(13960))
                        ElseIf .Columns(carCol).HeaderText = Resources2.StringTable.GetString2(13964) Then
                            'Skip this field
                        ElseIf .Columns(carCol).HeaderText = Resources2.StringTable.GetString2(13968) Then
                            ' This header is filled only when the id in cell 18 is positive. The
                            ' branch at the next header writes the same value for every row.
                            If .Rows(iCarRow).Cells(18).Value > 0 Then
                                .Rows(iCarRow).Cells(carCol).Value = SalesHelpers.GetTrailingCode(lobjGetID.CardNumber)
                            End If
                        ElseIf .Columns(carCol).HeaderText = Resources2.StringTable.GetString2(13972) Then
                            .Rows(iCarRow).Cells(carCol).Value = SalesHelpers.GetTrailingCode(lobjGetID.CardNumber)
                        ElseIf .Columns(carCol).HeaderText = Resources2.StringTable.GetString2(13976) Then
                            ' ExpMonth and ExpYear are joined with a separator taken from the
                            ' string table.
                            .Rows(iCarRow).Cells(carCol).Value = lobjGetID.ExpMonth & Resources2.StringTable.GetString2(13980) & lobjGetID.ExpYear
                        End If
                    Next
                Next

                ' iCarRow is reused here as a column index. Hiding columns 11 through 22 needs at
                ' least 23 columns, or indexing throws and the general handler below takes over.
                For iCarRow = 11 To 22
                    .Columns(iCarRow).Visible = False
                Next
                ' Column 0 is forced visible even though every other visible column keeps the
                ' state the binding gave it.
                .Columns(0).Visible = True
                .Columns(0).HeaderText = Resources2.StringTable.GetString2(13984)
                .Columns(1).HeaderText = Resources2.StringTable.GetString2(13988)
                .Columns(2).HeaderText = Resources2.StringTable.GetString2(13992)
                .Columns(3).HeaderText = Resources2.StringTable.GetString2(13996)
                .Columns(4).HeaderText = Resources2.StringTable.GetString2(14000)
                .Columns(5).HeaderText = Resources2.StringTable.GetString2(14004)
                .Columns(6).HeaderText = Resources2.StringTable.GetString2(14008)
                .Columns(7).HeaderText = Resources2.StringTable.GetString2(14012)
                .Columns(8).HeaderText = Resources2.StringTable.GetString2(14016)
                .Columns(9).HeaderText = Resources2.StringTable.GetString2(14020)
                .Columns(10).HeaderText = Resources2.StringTable.GetString2(14024)
                .Columns(11).HeaderText = Resources2.StringTable.GetString2(14028)
                ' Fixed pixel widths are used for columns 0 to 9. Column 10 takes the width that
                ' SalesHelpers.CalculateGridRemainingWidth returns for this grid.
                .Columns(0).Width = 70
                .Columns(1).Width = 90
                .Columns(2).Width = 70
                .Columns(3).Width = 70
                .Columns(4).Width = 50
                .Columns(5).Width = 70
                .Columns(6).Width = 40
                .Columns(7).Width = 60
                .Columns(8).Width = 71
                .Columns(9).Width = 71
                .Columns(10).Width = SalesHelpers.CalculateGridRemainingWidth(grid, 10, 9)
                ' Amount columns 5, 8 and 9 are right-aligned and given AppState.AmountFormat as
                ' their default display format.
                With .Columns(5)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                End With
                With .Columns(8)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                End With
                With .Columns(9)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                End With
                With .Columns(5)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                End With
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' When AppState.IsCodeHidden is False, columns 6 to 8 are hidden and column 10's
                ' width is recomputed with 30 in place of 9 as the last argument.
                If AppState.IsCodeHidden = False Then
                    .Columns(6).Visible = False
                    .Columns(7).Visible = False
                    .Columns(8).Visible = False
                    .Columns(10).Width = SalesHelpers.CalculateGridRemainingWidth(grid, 10, 30)
                End If
            End With

        Catch sqlEx As SqlException
            ' This location is built from the object's type name and the current method name via
            ' reflection, not from mErrorLocation, and the failing query text is passed along.
            AppState.HandleError(Me.ToString() & Resources2.StringTable.GetString2(14032) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), sqlEx.Message, lsSQL)
        Catch ex As Exception
            AppState.HandleError(mErrorLocation & Resources2.StringTable.GetString2(14036), ex.Message, "")
        Finally
            ' Drops the gateway and response references on every path, including after an
            ' exception.
            lobjPG = Nothing
            lobjGetID = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs a stored procedure with the customer name, invoice number, cashback, fee, two date
    ''' values, module and shift ids, and an output status. It returns True only when execution
    ''' finishes and the status read back is 0.
    ''' </summary>
    Public Function SaveTransaction() As Boolean
        Dim lcmdExec As SqlCommand = Nothing
        Try
            lcmdExec = New SqlCommand
            With lcmdExec
                .CommandType = CommandType.StoredProcedure
                .CommandText = Resources2.StringTable.GetString2(14040)
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(14044), mCustomerName)
                    .AddWithValue(Resources2.StringTable.GetString2(14048), mInvoiceNumber)
                    ' Both IIf branches are plain values, so evaluating both is harmless. A
                    ' cashback of 5 is sent as 5, and 0 is sent as DBNull.
                    .AddWithValue(Resources2.StringTable.GetString2(14052), IIf(mCashbackAmount > 0, mCashbackAmount, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(14056), IIf(mFeeAmount > 0, mFeeAmount, DBNull.Value))
                    ' AppSettings.ShowParameters chooses how the two date values are built, and
                    ' each branch adds two parameters. When it is set, the times are shifted by
                    ' AppState.ApplyTimeOffset. Otherwise the raw ReferenceDate and Now() are
                    ' used.
                    If AppSettings.ShowParameters Then
                        Dim dtm As Date
                        ' Joins the date part of ReferenceDate with the current time as text, then
                        ' converts it to Date on assignment. The two formats must therefore
                        ' produce text the current culture can parse back, or the conversion
                        ' throws into the general handler.
                        dtm = Format(AppState.ReferenceDate, AppState.DateFormat) & Resources2.StringTable.GetString2(14060) & Format(Now(), AppState.ShortTimePattern)
                        dtm = AppState.ApplyTimeOffset(dtm)
                        .AddWithValue(Resources2.StringTable.GetString2(14064), DateFormatting.FormatDateRange(dtm, dtm))
                        dtm = AppState.ApplyTimeOffset(Now())
                        ' The second value is a range from one shifted instant to itself, built
                        ' from the current time.
                        .AddWithValue(Resources2.StringTable.GetString2(14068), DateFormatting.FormatDateRange(dtm, dtm))
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(14072), DateFormatting.FormatDateRange(AppState.ReferenceDate, Now()))
                        .AddWithValue(Resources2.StringTable.GetString2(14076), DateFormatting.FormatDateRange(Now(), Now()))
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(14080), AppState.ClientModuleId)
                    .AddWithValue(Resources2.StringTable.GetString2(14084), AppState.ShiftId)
                    ' The output parameter starts at 0. After execution, a nonzero value is
                    ' treated as a failure reported by the procedure.
                    .AddWithValue(Resources2.StringTable.GetString2(14088), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' On a nonzero status, the message includes an output parameter's value and
                ' Err.Source, and False is returned without an exception.
                If .Parameters(Resources2.StringTable.GetString2(14092)).Value <> 0 Then
                    AppState.HandleError(mErrorLocation & Resources2.StringTable.GetString2(14096) & Err.Source, Resources2.StringTable.GetString2(14100) _
                           & .Parameters(Resources2.StringTable.GetString2(14104)).Value _
                           & Resources2.StringTable.GetString2(14108) _
                           & Resources2.StringTable.GetString2(14112), _
                           Resources2.StringTable.GetString2(14116))
                    Return False
                End If
            End With
            Return True
        Catch sqlEx As SqlException
            ' The SQL handler passes a fixed string-table text as the third argument. The general
            ' handler passes an empty string.
            AppState.HandleError(mErrorLocation & Resources2.StringTable.GetString2(14120), sqlEx.Message, Resources2.StringTable.GetString2(14124))
            Return False
        Catch ex As Exception
            AppState.HandleError(mErrorLocation & Resources2.StringTable.GetString2(14128), ex.Message, "")
            Return False
        Finally
            ' Runs on every path, including the early Return False, so the parameters are always
            ' cleared.
            If Not IsNothing(lcmdExec) Then
                lcmdExec.Parameters.Clear()
                lcmdExec = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as SaveTransaction but sends every field, including TransactionId
    ''' and the card holder name. It also passes the ShowParameters flag itself as the first
    ''' parameter.
    ''' </summary>
    Public Function UpdateTransaction() As Boolean
        Dim lcmdExec As SqlCommand = Nothing
        Dim ladCreated As Date
        Try
            lcmdExec = New SqlCommand
            With lcmdExec
                .CommandType = CommandType.StoredProcedure
                .CommandText = Resources2.StringTable.GetString2(14132)
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(14136), AppSettings.ShowParameters)
                    .AddWithValue(Resources2.StringTable.GetString2(14140), mCustomerName)
                    .AddWithValue(Resources2.StringTable.GetString2(14144), mTransactionId)
                    .AddWithValue(Resources2.StringTable.GetString2(14148), mInvoiceNumber)
                    .AddWithValue(Resources2.StringTable.GetString2(14152), AppState.ClientModuleId)
                    If AppSettings.ShowParameters Then
                        ' With ShowParameters set, the date part of mTransactionDate is joined
                        ' with the current time, parsed back to Date and shifted. It is then sent
                        ' as a formatted date plus a time in AppState.TimeDisplayFormat.
                        ladCreated = Format(mTransactionDate, AppState.DateFormat) & Resources2.StringTable.GetString2(14156) & Format(Now(), AppState.ShortTimePattern)
                        ladCreated = AppState.ApplyTimeOffset(ladCreated)
                        .AddWithValue(Resources2.StringTable.GetString2(14160), DateFormatting.FormatDate(ladCreated, False, True, True) & Resources2.StringTable.GetString2(14164) & Format(ladCreated, AppState.TimeDisplayFormat))
                    Else
                        ' Without ShowParameters, only mTransactionDate formatted by
                        ' DateFormatting.FormatDate is sent, with no time part and no offset.
                        .AddWithValue(Resources2.StringTable.GetString2(14168), DateFormatting.FormatDate(mTransactionDate, False, True, True))
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(14172), mReferenceNote)
                    .AddWithValue(Resources2.StringTable.GetString2(14176), mAmount)
                    .AddWithValue(Resources2.StringTable.GetString2(14180), mQuantity)
                    .AddWithValue(Resources2.StringTable.GetString2(14184), mTaxAmount)
                    .AddWithValue(Resources2.StringTable.GetString2(14188), mTotalAmount)
                    .AddWithValue(Resources2.StringTable.GetString2(14192), mStatusCode)
                    .AddWithValue(Resources2.StringTable.GetString2(14196), mCardHolderName)
                    ' The same rule as in SaveTransaction applies: surcharge, cashback and fee
                    ' values of 0 or less become DBNull.
                    .AddWithValue(Resources2.StringTable.GetString2(14200), IIf(mSurchargeAmount > 0, mSurchargeAmount, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(14204), IIf(mCashbackAmount > 0, mCashbackAmount, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(14208), IIf(mFeeAmount > 0, mFeeAmount, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(14212), AppState.ShiftId)
                    .AddWithValue(Resources2.StringTable.GetString2(14216), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' A nonzero output status makes the method report the procedure's value and return
                ' False.
                If .Parameters(Resources2.StringTable.GetString2(14220)).Value <> 0 Then
                    AppState.HandleError(mErrorLocation & Resources2.StringTable.GetString2(14224) & Err.Source, Resources2.StringTable.GetString2(14228) & .Parameters(Resources2.StringTable.GetString2(14232)).Value, Resources2.StringTable.GetString2(14236))
                    Return False
                End If
            End With
            Return True
        Catch sqlEx As SqlException
            ' Unlike SaveTransaction, these handlers pass the exception's ToString, which includes
            ' the stack trace, instead of only its message.
            AppState.HandleError(mErrorLocation & Resources2.StringTable.GetString2(14240), sqlEx.ToString, Resources2.StringTable.GetString2(14244))
            Return False
        Catch ex As Exception
            AppState.HandleError(mErrorLocation & Resources2.StringTable.GetString2(14248), ex.ToString, "")
            Return False
        Finally
            If Not IsNothing(lcmdExec) Then
                lcmdExec.Parameters.Clear()
                lcmdExec = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Appends recordId to a string-table query prefix, so 7 becomes "...7". The text result is
    ''' converted to Double on return, inside the Try block.
    ''' </summary>
    Public Function GetAmount(ByVal recordId As Int32) As Double
        Dim lsSQL As String = ""
        Try
            lsSQL = Resources2.StringTable.GetString2(14252) & recordId
            ' A result that cannot convert to Double throws here and is caught below, so 0.0 is
            ' returned both for a real zero and for any failure.
            Return DatabaseModule.QueryString(lsSQL)
        Catch ex As Exception
            AppState.HandleError(mErrorLocation & Resources2.StringTable.GetString2(14256), ex.Message, lsSQL)
            Return 0.0
        Finally

        End Try
    End Function

#End Region

#Region "Private Functions/Sub"
    ''' <summary>
    ''' Picks a split of text based on which of two string-table tests matches first, then returns
    ''' the element at partIndex. For example, index 1 returns the piece after the first separator.
    ''' </summary>
    Private Function GetSplitPart(ByRef text As String, ByRef partIndex As Int32) As String
        Try
            Dim varArray As Object = Nothing
            ' If neither test matches, varArray stays Nothing and the indexing below throws. That
            ' case, like an index past the last piece, is handled and returns "".
            If InStr(text, Resources2.StringTable.GetString2(14260)) > 0 Then
                varArray = Split(text, Resources2.StringTable.GetString2(14264))
            ElseIf InStr(text, Resources2.StringTable.GetString2(14268)) > 0 Then
                varArray = Split(text, Resources2.StringTable.GetString2(14272))
            End If
            Return varArray(partIndex)
        Catch ex As Exception
            AppState.HandleError(mErrorLocation & Resources2.StringTable.GetString2(14276), ex.Message, "")
            Return ""
        End Try
    End Function

#End Region

End Class
