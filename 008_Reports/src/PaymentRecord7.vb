' Keeps one payment's values in private fields and writes them to the database through SqlClient
' commands. It also reads payments back into a grid or a DataTable. SubmitPayment, InsertLogEntry,
' SaveAuthorization and MarkAsSent read the fields that callers set through the properties, so
' those properties must be filled before the call. When ProcessDR is above zero, SubmitPayment and
' LogAuthorization first record a charge through PaymentOperations and queue it, and then pass the
' returned job id into their own insert. Commands built here run on the shared
' AppState.DbConnection. Caught exceptions go to AppState.HandleError, after which the method
' returns False or Nothing where it has a result.
Imports Resources2
Imports zaldetiaMessageBox

Partial Public Class PaymentRecord7

#Region "Database Columns"

    ''' <summary>
    ''' InsertLogEntry and SaveAuthorization send this as a database NULL whenever it is zero or
    ''' negative, so 0 and -5 are stored the same way.
    ''' </summary>
    Private mPaymentId As Integer
    Private mcusId As Integer
    Private mStatusId As Integer
    ''' <summary>
    ''' SaveAuthorization compares this and the next two ids with -1 to choose which status value it
    ''' sends; -1 is the only value those branches test.
    ''' </summary>
    Private mFirstStatusId As Integer
    Private mSecondStatusId As Integer
    Private mThirdStatusId As Integer
    ''' <summary>
    ''' SubmitPayment and SaveAuthorization return at once when this is 0, so nothing is written
    ''' until it is set. SaveAuthorization also splices its digits into the text of its lookup
    ''' query.
    ''' </summary>
    Private mProcessCashier As Integer
    Private mAddressID As Integer
    ''' <summary>
    ''' Sent as NULL when not above zero.
    ''' </summary>
    Private mPayRevID As Integer
    ''' <summary>
    ''' InsertLogEntry joins its CStr text to a time of day before parsing it back, and
    ''' SaveAuthorization formats it alone as a date.
    ''' </summary>
    Private mPayDate As Date
    Private mPayMethod As String
    Private mPreviousBalance As Double
    Private mPayApplicationType As Integer
    Private mPayBalance As Double
    Private mPayAmount As Double
    ''' <summary>
    ''' Sent as NULL by InsertLogEntry and SaveAuthorization when not above zero.
    ''' </summary>
    Private mCardIdentity As Integer
    Private mCheckNumber As String
    Private mBankName As String
    ''' <summary>
    ''' Sent as NULL when not above zero. LoadFirstMatch splices this value into its query text, so
    ''' it has to be set before that call.
    ''' </summary>
    Private mCheckAccountNumber As Integer
    Private mTypeId As Integer
    Private mRefNum As String
    ''' <summary>
    ''' SubmitPayment, InsertLogEntry, SaveAuthorization and MarkAsSent all send this value.
    ''' SaveAuthorization doubles its single quotes before splicing it into query text; the others
    ''' pass it as a parameter.
    ''' </summary>
    Private mBuyerID As String
    Private mBatchID As Integer
    Private mParkingReference As String
    Private mCompanyName As String
    Public PublicKey As String
    Private mTitle As String = ""
    Private mIsParking As Boolean
    ''' <summary>
    ''' Exposed through IsFromTaxReductionCredit but held as an Integer; InsertLogEntry sends NULL
    ''' unless it is above zero.
    ''' </summary>
    Private mFromTaxReductionCredit As Integer
    ''' <summary>
    ''' These two start as empty strings rather than Nothing.
    ''' </summary>
    Private mPostMarkDate As String = ""
    Private mPostMarkTime As String = ""
    ''' <summary>
    ''' A value above zero switches on the charge-and-queue step in SubmitPayment and
    ''' LogAuthorization; InsertLogEntry sends NULL while it is 0.
    ''' </summary>
    Private mProcessDR As Integer = 0
    ''' <summary>
    ''' Passed to RecordRoomCharge and QueueBatchProcess. SubmitPayment and InsertLogEntry send NULL
    ''' while it is 0, but LogAuthorization sends 0 as it stands.
    ''' </summary>
    Private mProcessCustomer As Integer = 0
    Private mProcessSeries As Integer = 0
    ''' <summary>
    ''' Passed to QueueBatchProcess, and InsertLogEntry writes it as a Boolean parameter.
    ''' </summary>
    Private mProcessInBatch As Boolean = False
    ''' <summary>
    ''' Must hold every key that SubmitPayment and LogAuthorization read before either runs with
    ''' ProcessDR above zero. A missing key makes the Dictionary indexer throw KeyNotFoundException,
    ''' and an unassigned dictionary throws NullReferenceException. Both are caught and reported,
    ''' and the method returns without writing.
    ''' </summary>
    Private mPayDistrictList As Dictionary(Of Integer, String)
    Private mPaymentBatchFILOrder As Integer
    ''' <summary>
    ''' A public field rather than a property. SubmitPayment turns it into text, and
    ''' ProcessingDateText converts it to and from text.
    ''' </summary>
    Public ProcessingDate As Date
    ''' <summary>
    ''' InsertLogEntry sends this as it stands, so 0 is written as 0 rather than NULL.
    ''' </summary>
    Private mTransactionKey As Integer = 0
#End Region


#Region "Properties"

    Public Property Title() As String
        Get
            Return mTitle
        End Get
        Set(ByVal value As String)
            mTitle = value
        End Set
    End Property

    Public Property PaymentId() As Integer
        Get
            Return mPaymentId
        End Get
        Set(ByVal value As Integer)
            mPaymentId = value
        End Set
    End Property

    Public Property cusID() As Integer
        Get
            Return mcusId
        End Get
        Set(ByVal value As Integer)
            mcusId = value
        End Set
    End Property

    Public Property StatusId() As Integer
        Get
            Return mStatusId
        End Get
        Set(ByVal value As Integer)
            mStatusId = value
        End Set
    End Property

    Public Property FirstStatusId() As Integer
        Get
            Return mFirstStatusId
        End Get
        Set(ByVal value As Integer)
            mFirstStatusId = value
        End Set
    End Property

    Public Property SecondStatusId() As Integer
        Get
            Return mSecondStatusId
        End Get
        Set(ByVal value As Integer)
            mSecondStatusId = value
        End Set
    End Property

    Public Property ThirdStatusId() As Integer
        Get
            Return mThirdStatusId
        End Get
        Set(ByVal value As Integer)
            mThirdStatusId = value
        End Set
    End Property

    Public Property ProcessCashier() As Integer
        Get
            Return mProcessCashier
        End Get
        Set(ByVal value As Integer)
            mProcessCashier = value
        End Set
    End Property

    Public Property AddressID() As Integer
        Get
            Return mAddressID
        End Get
        Set(ByVal value As Integer)
            mAddressID = value
        End Set
    End Property

    Public Property PayRevID() As Integer
        Get
            Return mPayRevID
        End Get
        Set(ByVal value As Integer)
            mPayRevID = value
        End Set
    End Property

    Public Property PayDate() As Date
        Get
            Return mPayDate
        End Get
        Set(ByVal value As Date)
            mPayDate = value
        End Set
    End Property

    Public Property PayMethod() As String
        Get
            Return mPayMethod
        End Get
        Set(ByVal value As String)
            mPayMethod = value
        End Set
    End Property

    Public Property PreviousBalance() As Double
        Get
            Return mPreviousBalance
        End Get
        Set(ByVal value As Double)
            mPreviousBalance = value
        End Set
    End Property

    Public Property PayApplicationType() As Integer
        Get
            Return mPayApplicationType
        End Get
        Set(ByVal value As Integer)
            mPayApplicationType = value
        End Set
    End Property

    Public Property PayBalance() As Double
        Get
            Return mPayBalance
        End Get
        Set(ByVal value As Double)
            mPayBalance = value
        End Set
    End Property

    Public Property PayAmount() As Double
        Get
            Return mPayAmount
        End Get
        Set(ByVal value As Double)
            mPayAmount = value
        End Set
    End Property

    Public Property CardIdentity() As Integer
        Get
            Return mCardIdentity
        End Get
        Set(ByVal value As Integer)
            mCardIdentity = value
        End Set
    End Property

    Public Property CheckNumber() As String
        Get
            Return mCheckNumber
        End Get
        Set(ByVal value As String)
            mCheckNumber = value
        End Set
    End Property

    Public Property BankName() As String
        Get
            Return mBankName
        End Get
        Set(ByVal value As String)
            mBankName = value
        End Set
    End Property

    Public Property CheckAccountNumber() As Integer
        Get
            Return mCheckAccountNumber
        End Get
        Set(ByVal value As Integer)
            mCheckAccountNumber = value
        End Set
    End Property

    Public Property TypeId() As Integer
        Get
            Return mTypeId
        End Get
        Set(ByVal value As Integer)
            mTypeId = value
        End Set
    End Property

    Public Property RefNum() As String
        Get
            Return mRefNum
        End Get
        Set(ByVal value As String)
            mRefNum = value
        End Set
    End Property

    Public Property BuyerID() As String
        Get
            Return mBuyerID
        End Get
        Set(ByVal value As String)
            mBuyerID = value
        End Set
    End Property

    Public Property BatchID() As Integer
        Get
            Return mBatchID
        End Get
        Set(ByVal value As Integer)
            mBatchID = value
        End Set
    End Property

    Public Property ParkingReference() As String
        Get
            Return mParkingReference
        End Get
        Set(ByVal value As String)
            mParkingReference = value
        End Set
    End Property

    Public Property CompanyName() As String
        Get
            Return mCompanyName
        End Get
        Set(ByVal value As String)
            mCompanyName = value
        End Set
    End Property

    Public Property IsParking() As Boolean
        Get
            Return mIsParking
        End Get
        Set(ByVal value As Boolean)
            mIsParking = value
        End Set
    End Property

    ''' <summary>
    ''' Despite the Is prefix this is an Integer, and callers should not treat it as a Boolean.
    ''' </summary>
    Public Property IsFromTaxReductionCredit() As Integer
        Get
            Return mFromTaxReductionCredit
        End Get
        Set(ByVal value As Integer)
            mFromTaxReductionCredit = value
        End Set
    End Property

    Public Property PostMarkDate() As String
        Get
            Return mPostMarkDate
        End Get
        Set(ByVal value As String)
            mPostMarkDate = value
        End Set
    End Property

    Public Property PostMarkTime() As String
        Get
            Return mPostMarkTime
        End Get
        Set(ByVal value As String)
            mPostMarkTime = value
        End Set
    End Property

    Public Property ProcessCustomer() As Integer
        Get
            Return mProcessCustomer
        End Get
        Set(ByVal value As Integer)
            mProcessCustomer = value
        End Set
    End Property

    Public Property ProcessDR() As Integer
        Get
            Return mProcessDR
        End Get
        Set(ByVal value As Integer)
            mProcessDR = value
        End Set
    End Property

    Public Property ProcessSeries() As Integer
        Get
            Return mProcessSeries
        End Get
        Set(ByVal value As Integer)
            mProcessSeries = value
        End Set
    End Property

    Public Property ProcessInBatch() As Boolean
        Get
            Return mProcessInBatch
        End Get
        Set(ByVal value As Boolean)
            mProcessInBatch = value
        End Set
    End Property

    ''' <summary>
    ''' Hands out and takes the dictionary object itself, so entries a caller adds later are seen by
    ''' SubmitPayment and LogAuthorization.
    ''' </summary>
    Public Property PayDistrictList() As Dictionary(Of Integer, String)
        Get
            Return mPayDistrictList
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            mPayDistrictList = value
        End Set
    End Property

    Public Property PaymentBatchFILOrder() As Integer
        Get
            Return mPaymentBatchFILOrder
        End Get
        Set(ByVal value As Integer)
            mPaymentBatchFILOrder = value
        End Set
    End Property

    ''' <summary>
    ''' Text view of the public ProcessingDate field. CStr uses the current culture and leaves out
    ''' the time part when it is midnight, so a date-only value comes back as date-only text.
    ''' </summary>
    Public Property ProcessingDateText() As String
        Get
            Return CStr(ProcessingDate)
        End Get
        Set(ByVal value As String)
            ' CDate parses with the current culture and throws InvalidCastException for text it
            ' cannot read as a date; ProcessingDate keeps its old value in that case.
            ProcessingDate = CDate(value)
        End Set
    End Property

    Public Property TransactionKey() As Integer
        Get
            Return mTransactionKey
        End Get
        Set(ByVal value As Integer)
            mTransactionKey = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Records one payment. When ProcessDR is above zero it first books a charge and queues it,
    ''' then runs one insert that carries the buyer, cashier, customer, job id and three date
    ''' ranges. It returns without writing when ProcessCashier is 0, when the charge gives a job id
    ''' of 0 or less, or when queueing fails.
    ''' </summary>
    Public Sub SubmitPayment()
        Dim _com As SqlClient.SqlCommand
        Dim _LastJobID As Integer
        Dim _Query As String = ""
        ' Stays 0 when the charge step is skipped, which later makes the job-id parameter NULL.
        _LastJobID = 0
        If mProcessCashier = 0 Then Exit Sub
        _com = Nothing
        Try
            Dim _BatchDate As Date
            ' TypeId decides between the two calls: with TypeId 2 the fourth argument is 2, and
            ' any other TypeId gives 1. Each branch also uses its own pair of format strings for
            ' the two Format(CDate(...)) arguments.
            If mProcessDR > 0 Then
                If mTypeId = 2 Then
                    ' Keys 96 and 98 are read twice: once through DateFormatting.FormatDate and
                    ' once through CDate and Format, and CDate throws if either value is not date
                    ' text. Key 100 goes through CInt. Keys 107 to 109 go through Val, which gives
                    ' 0 for text that does not start with a number.
                    _LastJobID = PaymentOperations.RecordRoomCharge(mProcessCustomer, mProcessDR, mPayAmount, 2, _
                                                        DateFormatting.FormatDate(mPayDistrictList(96), False, True, True), DateFormatting.FormatDate(mPayDistrictList(98), False, True, True), _
                                                        CInt(mPayDistrictList(100)), mPayDistrictList(178), Val(mPayDistrictList(107)), Val(mPayDistrictList(108)), _
                                                        Val(mPayDistrictList(107)) + Val(mPayDistrictList(107)), Val(mPayDistrictList(109)), _
                                                        Format(CDate(mPayDistrictList(96)), StringTable.GetString2(2644)), Format(CDate(mPayDistrictList(98)), StringTable.GetString2(2648)), _
                                                        0, False, mProcessSeries, False)
                Else
                    _LastJobID = PaymentOperations.RecordRoomCharge(mProcessCustomer, mProcessDR, mPayAmount, 1, _
                                                        DateFormatting.FormatDate(mPayDistrictList(96), False, True, True), DateFormatting.FormatDate(mPayDistrictList(98), False, True, True), _
                                                        CInt(mPayDistrictList(100)), mPayDistrictList(178), Val(mPayDistrictList(107)), Val(mPayDistrictList(108)), _
                                                        Val(mPayDistrictList(107)) + Val(mPayDistrictList(107)), Val(mPayDistrictList(109)), _
                                                        Format(CDate(mPayDistrictList(96)), StringTable.GetString2(2652)), Format(CDate(mPayDistrictList(98)), StringTable.GetString2(2656)), _
                                                        0, False, mProcessSeries, False)
                End If
                ' A job id of 0 or less ends the method here, so this method's own insert is never
                ' run for a charge that did not return a positive id.
                If _LastJobID <= 0 Then Exit Sub
                ' The queue call gets the customer, the new job id and the batch flag, and a False
                ' result also stops the insert.
                If Not PaymentOperations.QueueBatchProcess(mProcessCustomer, _LastJobID, mProcessInBatch, Nothing) Then Exit Sub
            End If

            ' The command is created only after the charge step, so the early exits above leave
            ' _com as Nothing, and the Finally block checks for that.
            _com = New SqlClient.SqlCommand

            With _com
                ' Only ClientModuleId and ShiftId are spliced into the text. Every other value
                ' goes as a parameter.
                _Query = StringTable.GetString2(2660) & CStr(AppState.ClientModuleId) & StringTable.GetString2(2664) & CStr(AppState.ShiftId) & StringTable.GetString2(2668)
                .CommandType = CommandType.Text
                .CommandText = _Query
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(2672), mBuyerID)
                .Parameters.AddWithValue(StringTable.GetString2(2676), mProcessCashier)
                ' IIf evaluates both branches and returns Object, so with a customer of 0 the
                ' parameter carries DBNull.Value and AddWithValue infers its type from that.
                .Parameters.AddWithValue(StringTable.GetString2(2680), IIf(mProcessCustomer > 0, mProcessCustomer, DBNull.Value))
                .Parameters.AddWithValue(StringTable.GetString2(2684), IIf(_LastJobID > 0, _LastJobID, DBNull.Value))
                ' With ShowParameters on, each range end is a stored date joined to the current
                ' clock time and shifted by ApplyTimeOffset. With it off, Now is used as it
                ' stands.
                If AppSettings.ShowParameters Then
                    ' This needs CStr(ProcessingDate) to give date-only text, which it does when
                    ' the time part of ProcessingDate is midnight. The joined text is parsed back
                    ' by CDate before the offset is applied.
                    _BatchDate = CDate(CStr(ProcessingDate) & StringTable.GetString2(2688) & Format(Now, AppState.ShortTimePattern))
                    _BatchDate = AppState.ApplyTimeOffset(_BatchDate)
                    ' The end of each range is read back through the TimeDisplayFormat format, so it
                    ' keeps only the precision that format keeps.
                    .Parameters.AddWithValue(StringTable.GetString2(2692), DateFormatting.FormatDateRange(ProcessingDate, CDate(Format(_BatchDate, AppState.TimeDisplayFormat))))
                    ' Today's date in AppState.DateFormat is joined to the current time. This
                    ' range uses the same offset moment at both ends, with the end cut to the
                    ' precision of TimeDisplayFormat.
                    _BatchDate = CDate(Format(Now, AppState.DateFormat) & StringTable.GetString2(2696) & Format(Now, AppState.ShortTimePattern))
                    _BatchDate = AppState.ApplyTimeOffset(_BatchDate)
                    .Parameters.AddWithValue(StringTable.GetString2(2700), DateFormatting.FormatDateRange(_BatchDate, CDate(Format(_BatchDate, AppState.TimeDisplayFormat))))
                    ' Same build as above, based on AppState.ReferenceDate.
                    _BatchDate = CDate(CStr(AppState.ReferenceDate) & StringTable.GetString2(2704) & Format(Now, AppState.ShortTimePattern))
                    _BatchDate = AppState.ApplyTimeOffset(_BatchDate)
                    .Parameters.AddWithValue(StringTable.GetString2(2708), DateFormatting.FormatDateRange(AppState.ReferenceDate, CDate(Format(_BatchDate, AppState.TimeDisplayFormat))))
                Else
                    ' Without ShowParameters the three ranges run from ProcessingDate, from
                    ' today's midnight, and from ReferenceDate, each up to the unshifted Now.
                    .Parameters.AddWithValue(StringTable.GetString2(2712), DateFormatting.FormatDateRange(ProcessingDate, Now))
                    .Parameters.AddWithValue(StringTable.GetString2(2716), DateFormatting.FormatDateRange(Now.Date, Now))
                    .Parameters.AddWithValue(StringTable.GetString2(2720), DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))
                End If
                ' SqlCommand.ExecuteNonQuery throws InvalidOperationException if
                ' AppState.DbConnection is not open. The catch below reports that like any other
                ' error.
                .ExecuteNonQuery()
            End With
        Catch sqlEx As SqlClient.SqlException
            ' The SQL handler passes the query text along for the report; the general handler
            ' passes an empty string.
            AppState.HandleError(StringTable.GetString2(2724), sqlEx.Message, _Query)
            Exit Sub
        Catch Ex As Exception
            AppState.HandleError(StringTable.GetString2(2728), Ex.Message, "")
            Exit Sub
        Finally
            ' The parameters are cleared and the reference dropped; the command object is not
            ' disposed here.
            If Not IsNothing(_com) Then
                _com.Parameters.Clear()
                _com = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Writes one log row from the current field values in a single parameterised command. Id
    ''' fields that are 0 or negative go as NULL, while amounts, PayApplicationType, TypeId and
    ''' TransactionKey are sent as they stand.
    ''' </summary>
    Public Sub InsertLogEntry()
        Dim _com As SqlClient.SqlCommand
        Dim _Query As String = ""
        _com = Nothing
        Try
            Dim _LogDate As Date
            _com = New SqlClient.SqlCommand
            With _com
                _Query = StringTable.GetString2(2732)
                .CommandText = _Query
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    ' These IIf pairs turn non-positive ids into DBNull.Value. IIf evaluates both
                    ' branches, so both sides must be safe to compute.
                    .AddWithValue(StringTable.GetString2(2736), IIf(mPaymentId > 0, mPaymentId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(2740), IIf(mAddressID > 0, mAddressID, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(2744), AppState.ClientModuleId)
                    ' The timestamp parameter is built one of two ways, depending on
                    ' ShowParameters.
                    If AppSettings.ShowParameters Then
                        ' Joins the text of PayDate to the current clock time and parses the
                        ' result, which needs date-only CStr text, as in SubmitPayment. The offset
                        ' is then applied.
                        _LogDate = CDate(CStr(mPayDate) & StringTable.GetString2(2748) & Format(Now, AppState.ShortTimePattern))
                        _LogDate = AppState.ApplyTimeOffset(_LogDate)
                        ' Compares two FormatDate strings with >, which is a string comparison,
                        ' not a date comparison. If the offset moved the value onto a day after
                        ' ReferenceDate, the date is set back to PayDate and the shifted time is
                        ' kept. For example, if the offset pushes 23:30 to 00:30 of the next day
                        ' and that day is past ReferenceDate, the result is PayDate at 00:30.
                        If DateFormatting.FormatDate(CStr(_LogDate), False, True, True) > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                            _LogDate = CDate(CStr(mPayDate) & StringTable.GetString2(2752) & Format(_LogDate, AppState.ShortTimePattern))
                        End If
                        ' Sent as text: the formatted date, a separator, then the time in
                        ' TimeDisplayFormat.
                        .AddWithValue(StringTable.GetString2(2756), DateFormatting.FormatDate(CStr(_LogDate), False, True, True) & StringTable.GetString2(2760) & Format(_LogDate, AppState.TimeDisplayFormat))
                    Else
                        ' The time is assembled from Hour, Minute and Second as plain numbers, so
                        ' they are not zero-padded: 9:05:07 is sent as 9, 5 and 7 joined by
                        ' separators.
                        .AddWithValue(StringTable.GetString2(2764), DateFormatting.FormatDate(CStr(mPayDate), False, True, True) & StringTable.GetString2(2768) & CStr(Date.Now.Hour) & StringTable.GetString2(2772) & CStr(Date.Now.Minute) & StringTable.GetString2(2776) & CStr(Date.Now.Second))
                    End If
                    .AddWithValue(StringTable.GetString2(2780), mPayMethod)
                    .AddWithValue(StringTable.GetString2(2784), IIf(mPayRevID > 0, mPayRevID, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(2788), mPreviousBalance)
                    .AddWithValue(StringTable.GetString2(2792), mPayApplicationType)
                    .AddWithValue(StringTable.GetString2(2796), mPayBalance)
                    .AddWithValue(StringTable.GetString2(2800), mPayAmount)
                    .AddWithValue(StringTable.GetString2(2804), IIf(mCardIdentity > 0, mCardIdentity, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(2808), IIf(mCheckAccountNumber > 0, mCheckAccountNumber, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(2812), mTypeId)
                    .AddWithValue(StringTable.GetString2(2816), mRefNum)
                    .AddWithValue(StringTable.GetString2(2820), IIf(mBatchID > 0, mBatchID, DBNull.Value))
                    ' This column is sent as NULL on every call.
                    .AddWithValue(StringTable.GetString2(2824), DBNull.Value)
                    ' Sends 1 when ParkingReference equals one fixed table string and NULL for any
                    ' other value.
                    .AddWithValue(StringTable.GetString2(2828), IIf(mParkingReference = StringTable.GetString2(2832), 1, DBNull.Value))
                    ' The Boolean is stored as 1 or 0, unlike ProcessInBatch, which is passed as a
                    ' Boolean.
                    .AddWithValue(StringTable.GetString2(2836), IIf(mIsParking, 1, 0))
                    ' ShiftId is written to two columns.
                    .AddWithValue(StringTable.GetString2(2840), AppState.ShiftId)
                    .AddWithValue(StringTable.GetString2(2844), AppState.ShiftId)
                    .AddWithValue(StringTable.GetString2(2848), IIf(mFromTaxReductionCredit > 0, mFromTaxReductionCredit, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(2852), IIf(mProcessCustomer > 0, mProcessCustomer, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(2856), IIf(mProcessDR > 0, mProcessDR, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(2860), IIf(mProcessSeries > 0, mProcessSeries, DBNull.Value))
                    ' A constant taken from the string table, not from any field.
                    .AddWithValue(StringTable.GetString2(2864), StringTable.GetString2(2868))
                    .AddWithValue(StringTable.GetString2(2872), mBuyerID)
                    .AddWithValue(StringTable.GetString2(2876), mProcessInBatch)
                    ' Sent even when 0, with no NULL substitution.
                    .AddWithValue(StringTable.GetString2(2880), mTransactionKey)
                End With
                .ExecuteNonQuery()
            End With
        Catch sqlEx As SqlClient.SqlException
            AppState.HandleError(StringTable.GetString2(2884), sqlEx.Message, _Query)
            Exit Sub
        Catch Ex As Exception
            AppState.HandleError(StringTable.GetString2(2888), Ex.Message, "")
            Exit Sub
        Finally
            If Not IsNothing(_com) Then
                _com.Parameters.Clear()
                _com = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes an authorization row for the current payment. A lookup first returns a number, and
    ''' the value 3 selects the second, shorter command text. pChangeType and the three status ids
    ''' then pick which single status parameter is added. The method returns without writing when
    ''' ProcessCashier is 0.
    ''' </summary>
    Public Sub SaveAuthorization(ByVal pChangeType As Integer)
        Dim _com As SqlClient.SqlCommand
        Dim _MaxCheck As Integer
        Dim _Query As String = ""
        _com = Nothing
        Try
            ' Val of an Integer converts through text, so this is the same test as comparing
            ' ProcessCashier with 0.
            If Val(mProcessCashier) = 0 Then
                Exit Sub
            End If

            ' BuyerID has its single quotes doubled before it is spliced in. ProcessCashier is an
            ' Integer, so its text holds only digits and a sign.
            _Query = StringTable.GetString2(2892) & Replace(mBuyerID, "'", "''") & StringTable.GetString2(2896) & CStr(mProcessCashier) & StringTable.GetString2(2900)
            ' The scalar text goes through Val and then CInt. Text that is not numeric becomes 0
            ' and so takes the first branch below.
            _MaxCheck = CInt(Val(DatabaseModule.QueryString(_Query)))

            _com = New SqlClient.SqlCommand
            With _com
                ' The parameter sets further down follow this choice. The first command gets the
                ' full set, and the second gets only the status, RefNum, BuyerID, cashier, parking
                ' flag, shift and PayRevID. Each command text must stay in step with its parameter
                ' set.
                If _MaxCheck <> 3 Then
                    _Query = StringTable.GetString2(2904)
                Else
                    _Query = StringTable.GetString2(2908)
                End If
                .CommandText = _Query
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    ' Change types 0, 1 and 4 check First and then Second status; type 2 checks
                    ' Second and then Third; type 3 checks Third alone. Any other pChangeType adds
                    ' no status parameter at all. For example, type 2 with SecondStatusId -1 and
                    ' ThirdStatusId 5 takes the inner Else of the type-2 branch.
                    If pChangeType = 1 Or pChangeType = 4 Or pChangeType = 0 Then
                        ' Val on an Integer gives the same result as the direct comparisons used
                        ' in the type-2 and type-3 branches.
                        If Val(mFirstStatusId) = -1 Then
                            If Val(mSecondStatusId) = -1 Then
                                .AddWithValue(StringTable.GetString2(2912), StringTable.GetString2(2916))
                            Else
                                .AddWithValue(StringTable.GetString2(2920), StringTable.GetString2(2924))
                            End If
                        Else
                            .AddWithValue(StringTable.GetString2(2928), StringTable.GetString2(2932))
                        End If
                    ElseIf pChangeType = 2 Then
                        If mSecondStatusId = -1 Then
                            If mThirdStatusId = -1 Then
                                .AddWithValue(StringTable.GetString2(2936), StringTable.GetString2(2940))
                            Else
                                .AddWithValue(StringTable.GetString2(2944), StringTable.GetString2(2948))
                            End If
                        Else
                            .AddWithValue(StringTable.GetString2(2952), StringTable.GetString2(2956))
                        End If
                    ElseIf pChangeType = 3 Then
                        If mThirdStatusId = -1 Then
                            .AddWithValue(StringTable.GetString2(2960), StringTable.GetString2(2964))
                        Else
                            .AddWithValue(StringTable.GetString2(2968), StringTable.GetString2(2972))
                        End If
                    End If
                    ' These columns, and the reference date below, are supplied only for the first
                    ' command text.
                    If _MaxCheck <> 3 Then
                        .AddWithValue(StringTable.GetString2(2976), IIf(mPaymentId > 0, mPaymentId, DBNull.Value))
                        .AddWithValue(StringTable.GetString2(2980), IIf(mAddressID > 0, mAddressID, DBNull.Value))
                        .AddWithValue(StringTable.GetString2(2984), AppState.ClientModuleId)
                        ' Only the date part is sent here, unlike InsertLogEntry, which adds a
                        ' time of day.
                        .AddWithValue(StringTable.GetString2(2988), DateFormatting.FormatDate(CStr(mPayDate), False, True, True))
                        .AddWithValue(StringTable.GetString2(2992), mPayMethod)
                        .AddWithValue(StringTable.GetString2(2996), mPreviousBalance)
                        .AddWithValue(StringTable.GetString2(3000), mPayApplicationType)
                        .AddWithValue(StringTable.GetString2(3004), mPayBalance)
                        .AddWithValue(StringTable.GetString2(3008), mPayAmount)
                        .AddWithValue(StringTable.GetString2(3012), IIf(mCardIdentity > 0, mCardIdentity, DBNull.Value))
                        .AddWithValue(StringTable.GetString2(3016), IIf(mCheckAccountNumber > 0, mCheckAccountNumber, DBNull.Value))
                        .AddWithValue(StringTable.GetString2(3020), IIf(mBatchID > 0, mBatchID, DBNull.Value))
                    End If
                    .AddWithValue(StringTable.GetString2(3024), mRefNum)
                    .AddWithValue(StringTable.GetString2(3028), mBuyerID)
                    .AddWithValue(StringTable.GetString2(3032), mProcessCashier)
                    .AddWithValue(StringTable.GetString2(3036), IIf(mIsParking, 1, 0))
                    .AddWithValue(StringTable.GetString2(3040), AppState.ShiftId)
                    .AddWithValue(StringTable.GetString2(3044), IIf(mPayRevID > 0, mPayRevID, DBNull.Value))
                    If _MaxCheck <> 3 Then
                        .AddWithValue(StringTable.GetString2(3048), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    End If
                End With
                .ExecuteNonQuery()
            End With

        Catch Sqlex As SqlClient.SqlException
            ' The SQL error report adds the payment id to the query text.
            AppState.HandleError(StringTable.GetString2(3052), Sqlex.Message, _Query & StringTable.GetString2(3056) & CStr(mPaymentId))
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(3060), ex.Message, "")
            Exit Sub
        Finally
            If Not _com Is Nothing Then
                _com.Parameters.Clear()
                _com = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs one parameterised command keyed by BuyerID and ProcessCashier. The result is True, or
    ''' False after any exception is passed to HandleError. The return type is Object, so callers
    ''' receive a boxed Boolean.
    ''' </summary>
    Public Function MarkAsSent() As Object
        Dim _com As SqlClient.SqlCommand
        Dim _Query As String = ""
        _com = Nothing
        Try
            _Query = StringTable.GetString2(3064)
            _com = New SqlClient.SqlCommand
            With _com
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = _Query
                .Parameters.AddWithValue(StringTable.GetString2(3068), mBuyerID)
                .Parameters.AddWithValue(StringTable.GetString2(3072), mProcessCashier)
                .ExecuteNonQuery()
            End With
            Return True
        Catch ex As SqlClient.SqlException
            AppState.HandleError(StringTable.GetString2(3076), ex.Message, _Query)
            Return False
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(3080), ex.Message, "")
            Return False
        Finally
            ' Unlike the other writers, this one disposes its command in Finally.
            _com.Dispose()
            _com = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the grid's columns and adds one grid row for each reader row. When a flag column in
    ''' that reader row is True, a second grid row follows it. Card number, expiry and
    ''' authentication code come from the gateway object's GetPaymentID, not from the query.
    ''' </summary>
    Public Sub LoadPaymentGrid(ByVal pFilter As String, ByRef gdg As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Dim _com As SqlClient.SqlCommand
        Dim _rd As SqlClient.SqlDataReader
        Dim Row As Integer
        Dim _asipg As ZALDETIAPaymentGateway.ASIPG
        Dim _paymentId As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim _paymentTable As String
        Dim comStr As String = ""
        Row = 0
        _com = New SqlClient.SqlCommand
        _rd = Nothing
        _paymentTable = ""
        ' The gateway object is built from AppState connection settings before the Try block. One
        ' instance serves every card lookup in the loop and is released in Finally.
        _asipg = New ZALDETIAPaymentGateway.ASIPG(AppState.AccountGroup, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
        Dim _error As String

        Try
            ' SetupPaymentColumns clears rows and columns first, so calling this again replaces
            ' the grid's contents instead of appending.
            SetupPaymentColumns(gdg)
            _paymentTable = StringTable.GetString2(3084)
            ' pFilter has its single quotes doubled and is spliced between fixed fragments around
            ' a fixed table name.
            comStr = StringTable.GetString2(3088) & _paymentTable & StringTable.GetString2(3092) & Replace(pFilter, "'", "''") & StringTable.GetString2(3096)

            With _com
                .CommandText = comStr
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                _rd = .ExecuteReader
            End With
            ' Row is the index of the next grid row to fill, and one reader row can move it
            ' forward by two.
            Row = 0
            Do While _rd.Read = True
                With gdg
                    .Rows.Add()
                    .Item(0, Row).Value = _rd(StringTable.GetString2(3100))
                    .Item(1, Row).Value = _rd(StringTable.GetString2(3104))
                    ' When a numeric column is above zero, column 2 gets another column's text
                    ' plus a fixed suffix; otherwise that column is copied as it stands.
                    If Val(_rd(StringTable.GetString2(3108))) > 0 Then
                        .Item(2, Row).Value = _rd(StringTable.GetString2(3112)) & StringTable.GetString2(3116)
                    Else
                        .Item(2, Row).Value = _rd(StringTable.GetString2(3120))
                    End If
                    .Item(3, Row).Value = _rd(StringTable.GetString2(3124))

                    ' The card lookup runs only when a column is above zero. GetPaymentID gets
                    ' that id plus a second value, or Nothing when the second column is not above
                    ' zero.
                    If Val(_rd(StringTable.GetString2(3128))) > 0 Then
                        _paymentId = _asipg.GetPaymentID(CInt(Val(_rd(StringTable.GetString2(3132)))), IIf(Val(_rd(StringTable.GetString2(3136))) > 0, _rd(StringTable.GetString2(3140)), Nothing))
                        ' A non-zero ErrorCode shows one message box for that row and leaves
                        ' columns 4, 5 and 13 at the new row's defaults; the loop carries on with
                        ' the next reader row.
                        If _paymentId.ErrorCode = 0 Then
                            .Item(4, Row).Value = SalesHelpers.GetTrailingCode(_paymentId.CardNumber)
                            'Right align masked card number
                            .Item(4, Row).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            ' Expiry is the month and year joined by a fixed separator.
                            .Item(13, Row).Value = _paymentId.ExpMonth & StringTable.GetString2(3144) & _paymentId.ExpYear
                            .Item(5, Row).Value = _paymentId.AuthenticationCode
                        Else
                            _error = ""
                            _error = SalesHelpers.GetErrorMessage(_paymentId.ErrorCode)
                            zaldetiaMsgBox.Show(_error, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Else
                        .Item(4, Row).Value = ""
                        .Item(13, Row).Value = ""
                        .Item(5, Row).Value = ""
                    End If
                    .Item(6, Row).Value = _rd(StringTable.GetString2(3148))
                    ' Columns 7 and 10 use AppState.AmountFormat, and column 9 a fixed format
                    ' string from the table.
                    .Item(7, Row).Value = Format(_rd(StringTable.GetString2(3152)), AppState.AmountFormat)
                    .Item(8, Row).Value = _rd(StringTable.GetString2(3156))
                    .Item(9, Row).Value = Format(_rd(StringTable.GetString2(3160)), StringTable.GetString2(3164))
                    .Item(10, Row).Value = Format(_rd(StringTable.GetString2(3168)), AppState.AmountFormat)
                    .Item(11, Row).Value = _rd(StringTable.GetString2(3172))
                    .Item(12, Row).Value = _rd(StringTable.GetString2(3176))
                    .Item(14, Row).Value = _rd(StringTable.GetString2(3180))
                    .Item(15, Row).Value = _rd(StringTable.GetString2(3184))
                    .Item(16, Row).Value = _rd(StringTable.GetString2(3188))
                    .Item(17, Row).Value = _rd(StringTable.GetString2(3192))
                    .Item(18, Row).Value = _rd(StringTable.GetString2(3196))
                    .Item(19, Row).Value = _rd(StringTable.GetString2(3200))
                    .Item(20, Row).Value = _rd(StringTable.GetString2(3204))
                    .Item(21, Row).Value = _rd(StringTable.GetString2(3208))
                    .Item(22, Row).Value = _rd(StringTable.GetString2(3212))
                    .Item(23, Row).Value = _rd(StringTable.GetString2(3216))
                    .Item(24, Row).Value = _rd(StringTable.GetString2(3220))
                    .Item(25, Row).Value = _rd(StringTable.GetString2(3224))
                    .Item(26, Row).Value = _rd(StringTable.GetString2(3228))
                    .Item(27, Row).Value = _rd(StringTable.GetString2(3232))
                    .Item(28, Row).Value = _rd(StringTable.GetString2(3236))
                    .Item(29, Row).Value = _rd(StringTable.GetString2(3240))
                    .Item(30, Row).Value = _rd(StringTable.GetString2(3244))
                    .Item(31, Row).Value = _rd(StringTable.GetString2(3248))
                    .Item(32, Row).Value = _rd(StringTable.GetString2(3252))
                    .Item(33, Row).Value = _rd(StringTable.GetString2(3256))
                    .Item(34, Row).Value = _rd(StringTable.GetString2(3260))
                    .Item(35, Row).Value = _rd(StringTable.GetString2(3264))
                    .Item(36, Row).Value = _rd(StringTable.GetString2(3268))
                    .Item(37, Row).Value = _rd(StringTable.GetString2(3272))
                    .Item(38, Row).Value = _rd(StringTable.GetString2(3276))
                    .Item(39, Row).Value = _rd(StringTable.GetString2(3280))

                    ' Advances past the row just filled, before any paired row is added.
                    Row += 1

                    ' When this column is True, a second grid row is filled from other columns of
                    ' the same reader row, and the pair is styled below.
                    If _rd(StringTable.GetString2(3284)) = True Then
                        'Insert new row
                        .Rows.Add()
                        ' The paired row copies columns 0 to 3 with no suffix logic for column 2.
                        .Item(0, Row).Value = _rd(StringTable.GetString2(3288))
                        .Item(1, Row).Value = _rd(StringTable.GetString2(3292))
                        .Item(2, Row).Value = _rd(StringTable.GetString2(3296))
                        .Item(3, Row).Value = _rd(StringTable.GetString2(3300))

                        If Val(_rd(StringTable.GetString2(3304))) > 0 Then
                            _paymentId = _asipg.GetPaymentID(CInt(Val(_rd(StringTable.GetString2(3308)))), IIf(Val(_rd(StringTable.GetString2(3312))) > 0, _rd(StringTable.GetString2(3316)), Nothing))
                            If _paymentId.ErrorCode = 0 Then
                                .Item(4, Row).Value = SalesHelpers.GetTrailingCode(_paymentId.CardNumber)
                                .Item(13, Row).Value = _paymentId.ExpMonth & StringTable.GetString2(3320) & _paymentId.ExpYear
                                .Item(5, Row).Value = _paymentId.AuthenticationCode
                            Else
                                _error = ""
                                _error = SalesHelpers.GetErrorMessage(_paymentId.ErrorCode)
                                zaldetiaMsgBox.Show(_error, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        Else
                            .Item(4, Row).Value = ""
                            .Item(13, Row).Value = ""
                            .Item(5, Row).Value = ""
                        End If

                        .Item(6, Row).Value = _rd(StringTable.GetString2(3324))
                        ' Amounts in the paired row are wrapped between two fixed strings, and
                        ' column 10 is treated the same way.
                        .Item(7, Row).Value = StringTable.GetString2(3328) & Format(_rd(StringTable.GetString2(3332)), AppState.AmountFormat) & StringTable.GetString2(3336)
                        .Item(8, Row).Value = _rd(StringTable.GetString2(3340))
                        .Item(9, Row).Value = Format(_rd(StringTable.GetString2(3344)), StringTable.GetString2(3348))
                        .Item(10, Row).Value = StringTable.GetString2(3352) & Format(_rd(StringTable.GetString2(3356)), AppState.AmountFormat) & StringTable.GetString2(3360)
                        .Item(11, Row).Value = _rd(StringTable.GetString2(3364))
                        .Item(12, Row).Value = _rd(StringTable.GetString2(3368))
                        .Item(14, Row).Value = _rd(StringTable.GetString2(3372))
                        .Item(15, Row).Value = _rd(StringTable.GetString2(3376))
                        .Item(16, Row).Value = _rd(StringTable.GetString2(3380))
                        .Item(17, Row).Value = _rd(StringTable.GetString2(3384))
                        .Item(18, Row).Value = _rd(StringTable.GetString2(3388))
                        .Item(19, Row).Value = _rd(StringTable.GetString2(3392))
                        .Item(20, Row).Value = _rd(StringTable.GetString2(3396))
                        .Item(21, Row).Value = _rd(StringTable.GetString2(3400))
                        .Item(22, Row).Value = _rd(StringTable.GetString2(3404))
                        .Item(23, Row).Value = _rd(StringTable.GetString2(3408))
                        .Item(24, Row).Value = _rd(StringTable.GetString2(3412))
                        .Item(25, Row).Value = _rd(StringTable.GetString2(3416))
                        .Item(26, Row).Value = _rd(StringTable.GetString2(3420))
                        .Item(27, Row).Value = _rd(StringTable.GetString2(3424))
                        .Item(28, Row).Value = _rd(StringTable.GetString2(3428))
                        .Item(29, Row).Value = _rd(StringTable.GetString2(3432))
                        .Item(30, Row).Value = _rd(StringTable.GetString2(3436))
                        .Item(31, Row).Value = _rd(StringTable.GetString2(3440))
                        ' This row sets no value in column 32 or in columns 36 to 39, so those
                        ' cells keep their defaults.
                        .Item(33, Row).Value = _rd(StringTable.GetString2(3444))
                        .Item(34, Row).Value = _rd(StringTable.GetString2(3448))
                        .Item(35, Row).Value = _rd(StringTable.GetString2(3452))

                        ' Row - 1 is the original row and Row the added one. Both get strikeout,
                        ' and the original turns gray while the added row turns red. A new Font
                        ' object is made for each row.
                        gdg.Rows(Row - 1).DefaultCellStyle.Font = New Drawing.Font(gdg.Font, FontStyle.Strikeout)
                        gdg.Rows(Row).DefaultCellStyle.Font = New Drawing.Font(gdg.Font, FontStyle.Strikeout)
                        gdg.Rows(Row - 1).DefaultCellStyle.ForeColor = Drawing.Color.Gray
                        gdg.Rows(Row).DefaultCellStyle.ForeColor = Drawing.Color.Red

                        ' Moves past the pair so the next reader row starts on a fresh index.
                        Row += 1
                    End If
                End With
            Loop
            ' Leaving from inside Try still runs the Finally block, which closes the reader.
            Exit Sub
        Catch ex As SqlClient.SqlException
            AppState.HandleError(StringTable.GetString2(3456), ex.Message, comStr)
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(3460), ex.Message, "")
            Exit Sub
        Finally
            ' The reader is closed here whether the loop ended normally or by an exception; the
            ' command itself is only dereferenced.
            If Not (IsNothing(_rd)) Then
                If _rd.IsClosed = False Then
                    _rd.Close()
                End If
                _rd = Nothing
            End If
            _com = Nothing
            _asipg = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Setup Columns[0-39] of the gdg object
    ''' </summary>
    ''' <param name="gdg">The gdg object to add Columns</param>
    ''' <remarks></remarks>
    Private Sub SetupPaymentColumns(ByRef gdg As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        ' Column order here sets the indexes that LoadPaymentGrid writes with Item(index, Row), so
        ' adding or moving a column shifts every one of those writes. _gdg and gdg refer to the
        ' same grid object.
        Dim _gdg As ComponentFactory.Krypton.Toolkit.KryptonDataGridView = gdg
        gdg.Rows.Clear()
        gdg.Columns.Clear()
        _gdg.Columns.Add(StringTable.GetString2(3464), StringTable.GetString2(3468))
        _gdg.Columns.Add(StringTable.GetString2(3472), StringTable.GetString2(3476))
        _gdg.Columns.Add(StringTable.GetString2(3480), StringTable.GetString2(3484))
        _gdg.Columns.Add(StringTable.GetString2(3488), StringTable.GetString2(3492))
        _gdg.Columns.Add(StringTable.GetString2(3496), StringTable.GetString2(3500))
        _gdg.Columns.Add(StringTable.GetString2(3504), StringTable.GetString2(3508))
        _gdg.Columns.Add(StringTable.GetString2(3512), StringTable.GetString2(3516))
        _gdg.Columns.Add(StringTable.GetString2(3520), StringTable.GetString2(3524))
        _gdg.Columns.Add(StringTable.GetString2(3528), StringTable.GetString2(3532))
        _gdg.Columns.Add(StringTable.GetString2(3536), StringTable.GetString2(3540))
        _gdg.Columns.Add(StringTable.GetString2(3544), StringTable.GetString2(3548))
        _gdg.Columns.Add(StringTable.GetString2(3552), StringTable.GetString2(3556))
        _gdg.Columns.Add(StringTable.GetString2(3560), StringTable.GetString2(3564))
        _gdg.Columns.Add(StringTable.GetString2(3568), StringTable.GetString2(3572))
        _gdg.Columns.Add(StringTable.GetString2(3576), StringTable.GetString2(3580))
        _gdg.Columns.Add(StringTable.GetString2(3584), StringTable.GetString2(3588))
        _gdg.Columns.Add(StringTable.GetString2(3592), StringTable.GetString2(3596))
        _gdg.Columns.Add(StringTable.GetString2(3600), StringTable.GetString2(3604))
        _gdg.Columns.Add(StringTable.GetString2(3608), StringTable.GetString2(3612))
        _gdg.Columns.Add(StringTable.GetString2(3616), StringTable.GetString2(3620))
        _gdg.Columns.Add(StringTable.GetString2(3624), StringTable.GetString2(3628))
        _gdg.Columns.Add(StringTable.GetString2(3632), StringTable.GetString2(3636))
        _gdg.Columns.Add(StringTable.GetString2(3640), StringTable.GetString2(3644))
        _gdg.Columns.Add(StringTable.GetString2(3648), StringTable.GetString2(3652))
        _gdg.Columns.Add(StringTable.GetString2(3656), StringTable.GetString2(3660))
        _gdg.Columns.Add(StringTable.GetString2(3664), StringTable.GetString2(3668))
        _gdg.Columns.Add(StringTable.GetString2(3672), StringTable.GetString2(3676))
        _gdg.Columns.Add(StringTable.GetString2(3680), StringTable.GetString2(3684))
        _gdg.Columns.Add(StringTable.GetString2(3688), StringTable.GetString2(3692))
        _gdg.Columns.Add(StringTable.GetString2(3696), StringTable.GetString2(3700))
        _gdg.Columns.Add(StringTable.GetString2(3704), StringTable.GetString2(3708))
        _gdg.Columns.Add(StringTable.GetString2(3712), StringTable.GetString2(3716))
        _gdg.Columns.Add(StringTable.GetString2(3720), StringTable.GetString2(3724))
        _gdg.Columns.Add(StringTable.GetString2(3728), StringTable.GetString2(3732))
        _gdg.Columns.Add(StringTable.GetString2(3736), StringTable.GetString2(3740))
        _gdg.Columns.Add(StringTable.GetString2(3744), StringTable.GetString2(3748))
        _gdg.Columns.Add(StringTable.GetString2(3752), StringTable.GetString2(3756))
        _gdg.Columns.Add(StringTable.GetString2(3760), StringTable.GetString2(3764))
        _gdg.Columns.Add(StringTable.GetString2(3768), StringTable.GetString2(3772))
        _gdg.Columns.Add(StringTable.GetString2(3776), StringTable.GetString2(3780))
    End Sub

    ''' <summary>
    ''' Fills pTable through DatabaseModule.FillDataTable with a fixed query, then makes one named
    ''' column its primary key. The catch blocks report any exception, and the table may be left
    ''' filled but without a key.
    ''' </summary>
    Public Sub SetPrimaryKey(ByRef pTable As DataTable)
        Dim _keys(0) As DataColumn
        Dim _Query As String = ""
        Try
            _Query = StringTable.GetString2(3784)
            DatabaseModule.FillDataTable(pTable, _Query, Nothing, "")
            _keys(0) = pTable.Columns(StringTable.GetString2(3788))
            ' DataTable.PrimaryKey throws if the filled data already holds duplicate or null
            ' values in that column; the general handler reports it.
            pTable.PrimaryKey = _keys
        Catch sqlEx As SqlClient.SqlException
            AppState.HandleError(StringTable.GetString2(3792), sqlEx.Message, _Query)
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(3796), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Calls a stored procedure with a timestamp, the reference date, pRecordDate, pReference,
    ''' three ids, the module id and the shift id. An output parameter that starts at 0 carries a
    ''' status back, and any non-zero value is reported and gives False. SaveDetails and StoreRecord
    ''' follow the same pattern with other procedure and parameter names.
    ''' </summary>
    Public Function CreateRecord(ByVal pReference As String, ByVal pFirstId As Integer, ByVal pSecondId As Integer, ByVal pThirdId As Integer, ByVal pRecordDate As Date) As Boolean
        Dim _com As SqlClient.SqlCommand = Nothing
        Try
            Dim _CurrentDate As Date
            _com = New SqlClient.SqlCommand
            With _com
                .CommandText = StringTable.GetString2(3800)
                .Connection = AppState.DbConnection
                ' With CommandType.StoredProcedure, SqlClient binds parameters by name, so the
                ' order they are added in does not matter.
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    ' The ShowParameters setting itself is passed to the procedure.
                    .AddWithValue(StringTable.GetString2(3804), AppSettings.ShowParameters)
                    ' Today's date in DateFormat is joined to the current time, parsed, shifted by
                    ' the offset, and then sent as a formatted date plus TimeDisplayFormat time.
                    _CurrentDate = CDate(Format(Now, AppState.DateFormat) & StringTable.GetString2(3808) & Format(Now, AppState.ShortTimePattern))
                    _CurrentDate = AppState.ApplyTimeOffset(_CurrentDate)
                    .AddWithValue(StringTable.GetString2(3812), DateFormatting.FormatDate(CStr(_CurrentDate), False, True, True) & StringTable.GetString2(3816) & Format(_CurrentDate, AppState.TimeDisplayFormat))
                    .AddWithValue(StringTable.GetString2(3820), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    .AddWithValue(StringTable.GetString2(3824), DateFormatting.FormatDate(CStr(pRecordDate), False, True, True))
                    .AddWithValue(StringTable.GetString2(3828), pReference)
                    .AddWithValue(StringTable.GetString2(3832), pFirstId)
                    .AddWithValue(StringTable.GetString2(3836), pSecondId)
                    .AddWithValue(StringTable.GetString2(3840), pThirdId)
                    .AddWithValue(StringTable.GetString2(3844), AppState.ClientModuleId)
                    .AddWithValue(StringTable.GetString2(3848), AppState.ShiftId)
                    ' The boxed 0 makes AddWithValue infer an Int32 parameter, and setting
                    ' Direction to Output lets the procedure's value be read after
                    ' ExecuteNonQuery.
                    .AddWithValue(StringTable.GetString2(3852), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' Reads the output value back by name. The comparison with 0 is late-bound on an
                ' Object.
                If .Parameters(StringTable.GetString2(3856)).Value <> 0 Then
                    ' The reported text includes the returned status value.
                    AppState.HandleError(StringTable.GetString2(3860) & Err.Source, CStr(StringTable.GetString2(3864) & .Parameters(StringTable.GetString2(3868)).Value), StringTable.GetString2(3872))
                    Return False
                End If
            End With
            Return True
        Catch sqlEx As SqlClient.SqlException
            ' The SQL handler passes a fixed table string instead of the command text.
            AppState.HandleError(StringTable.GetString2(3876), sqlEx.Message, StringTable.GetString2(3880))
            Return False
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(3884), ex.Message, "")
            Return False
        Finally
            If Not IsNothing(_com) Then
                _com.Parameters.Clear()
                _com = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs the same charge-and-queue step as SubmitPayment, but with code 4, pAmount instead of
    ''' PayAmount, and empty format strings. It then inserts a row with the Authorized status, the
    ''' amount, customer, job id, authorization id and reference. The command's parameters are
    ''' collected as text before execution so that a failure report can list them.
    ''' </summary>
    Public Sub LogAuthorization(ByVal pReference As String, ByVal pAuthorizationId As Integer, ByVal pAmount As Double)
        Dim _com As SqlClient.SqlCommand
        Dim _LastJobID As Integer
        Dim _commandParameters As String
        Dim _Query As String = ""
        _LastJobID = 0
        _com = New SqlClient.SqlCommand
        _commandParameters = ""
        Dim _common As ELTETIX.Libraries.Common
        Dim _LogDate As Date
        Try
            If mProcessDR > 0 Then
                ' There is no TypeId branch here. Because the two format arguments are empty
                ' strings, keys 96 and 98 are read only through FormatDate on this path.
                _LastJobID = PaymentOperations.RecordRoomCharge(mProcessCustomer, mProcessDR, pAmount, 4, _
                                                    DateFormatting.FormatDate(mPayDistrictList(96), False, True, True), DateFormatting.FormatDate(mPayDistrictList(98), False, True, True), _
                                                    CInt(mPayDistrictList(100)), mPayDistrictList(178), Val(mPayDistrictList(107)), Val(mPayDistrictList(108)), _
                                                    Val(mPayDistrictList(107)) + Val(mPayDistrictList(107)), Val(mPayDistrictList(109)), _
                                                    "", "", 0, False, mProcessSeries, False)
                ' As in SubmitPayment, a non-positive job id or a failed queue call ends the
                ' method before the insert.
                If _LastJobID <= 0 Then Exit Sub
                If Not PaymentOperations.QueueBatchProcess(mProcessCustomer, _LastJobID, mProcessInBatch, Nothing) Then Exit Sub
            End If
            _Query = StringTable.GetString2(3888)
            With _com
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = _Query
                .Parameters.Clear()
                With .Parameters
                    If AppSettings.ShowParameters Then
                        _LogDate = CDate(CStr(AppState.ReferenceDate) & StringTable.GetString2(3892) & Format(Now, AppState.ShortTimePattern))
                        _LogDate = AppState.ApplyTimeOffset(_LogDate)
                        ' With ShowParameters on, the range ends at ReferenceDate's text plus the
                        ' current clock time, shifted. Unlike SubmitPayment, it is not cut to
                        ' TimeDisplayFormat.
                        .AddWithValue(StringTable.GetString2(3896), DateFormatting.FormatDateRange(AppState.ReferenceDate, _LogDate))
                    Else
                        .AddWithValue(StringTable.GetString2(3900), DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))
                    End If
                    .AddWithValue(StringTable.GetString2(3904), pAmount)
                    .AddWithValue(StringTable.GetString2(3908), StringTable.GetString2(3912))
                    ' SqlClient infers an enum parameter's type from its underlying integer type.
                    .AddWithValue(StringTable.GetString2(3916), ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Authorized)
                    ' Customer and job id are sent as they stand, so 0 goes as 0 here rather than
                    ' NULL as in SubmitPayment.
                    .AddWithValue(StringTable.GetString2(3920), mProcessCustomer)
                    .AddWithValue(StringTable.GetString2(3924), _LastJobID)
                    .AddWithValue(StringTable.GetString2(3928), pAuthorizationId)
                    .AddWithValue(StringTable.GetString2(3932), pReference)
                End With
                _common = New ELTETIX.Libraries.Common
                ' This text is used only in the error report. If the failure happens before this
                ' line, the report carries an empty parameter list.
                _commandParameters = _common.GetCommandParameters(_com)
                _common = Nothing
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            ' SqlException derives from Exception, so SQL failures land in this single handler
            ' too.
            AppState.HandleError(StringTable.GetString2(3936), ex.Message, _Query & StringTable.GetString2(3940) & _commandParameters)
        End Try
    End Sub

    ''' <summary>
    ''' Same stored-procedure pattern as CreateRecord, with another procedure name and parameter
    ''' names. Adding pReference before the record date has no effect because parameters bind by
    ''' name.
    ''' </summary>
    Public Function SaveDetails(ByVal pReference As String, ByVal pFirstId As Integer, ByVal pSecondId As Integer, ByVal pThirdId As Integer, ByVal pRecordDate As Date) As Boolean
        Dim _com As SqlClient.SqlCommand = Nothing
        Try
            Dim _CurrentDate As Date
            _com = New SqlClient.SqlCommand
            With _com
                .Connection = AppState.DbConnection
                .CommandText = StringTable.GetString2(3944)
                .CommandType = CommandType.StoredProcedure
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(3948), AppSettings.ShowParameters)
                _CurrentDate = CDate(Format(Now, AppState.DateFormat) & StringTable.GetString2(3952) & Format(Now, AppState.ShortTimePattern))
                _CurrentDate = AppState.ApplyTimeOffset(_CurrentDate)
                .Parameters.AddWithValue(StringTable.GetString2(3956), DateFormatting.FormatDate(CStr(_CurrentDate), False, True, True) & StringTable.GetString2(3960) & Format(_CurrentDate, AppState.TimeDisplayFormat))
                .Parameters.AddWithValue(StringTable.GetString2(3964), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(StringTable.GetString2(3968), pReference)
                .Parameters.AddWithValue(StringTable.GetString2(3972), DateFormatting.FormatDate(CStr(pRecordDate), False, True, True))
                .Parameters.AddWithValue(StringTable.GetString2(3976), pFirstId)
                .Parameters.AddWithValue(StringTable.GetString2(3980), pSecondId)
                .Parameters.AddWithValue(StringTable.GetString2(3984), pThirdId)
                .Parameters.AddWithValue(StringTable.GetString2(3988), AppState.ClientModuleId)
                .Parameters.AddWithValue(StringTable.GetString2(3992), AppState.ShiftId)
                ' An output status parameter, read back by name after the call; a non-zero value
                ' is reported and gives False.
                .Parameters.AddWithValue(StringTable.GetString2(3996), 0).Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                If .Parameters(StringTable.GetString2(4000)).Value <> 0 Then
                    AppState.HandleError(StringTable.GetString2(4004) & Err.Source, CStr(StringTable.GetString2(4008) & .Parameters(StringTable.GetString2(4012)).Value), StringTable.GetString2(4016))
                    Return False
                End If
            End With
            Return True
        Catch sqlEx As SqlClient.SqlException
            AppState.HandleError(StringTable.GetString2(4020), sqlEx.Message, StringTable.GetString2(4024))
            Return False
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(4028), ex.Message, "")
            Return False
        Finally
            If Not IsNothing(_com) Then
                _com.Parameters.Clear()
                _com = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills a DataTable by pReference with a parameterised query. For each row whose flag column
    ''' equals 1, it overwrites three columns with the card's trailing code, a name built from
    ''' first, middle and last names, and the expiry, all from the gateway. It returns the table, or
    ''' Nothing after an exception.
    ''' </summary>
    Public Function LoadPayments(ByVal pReference As String) As DataTable
        Dim Sqlad As SqlClient.SqlDataAdapter
        Dim _ExtractedData As DataTable
        Dim sqlcmd As String = ""
        Try
            Dim _asipg As ZALDETIAPaymentGateway.ASIPG
            Dim _paymentId As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
            Dim _row As Integer

            sqlcmd = StringTable.GetString2(4032)
            _ExtractedData = New DataTable
            Sqlad = New SqlClient.SqlDataAdapter
            Sqlad.SelectCommand = New SqlClient.SqlCommand(sqlcmd, AppState.DbConnection)
            With Sqlad.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(4036), pReference)
            End With
            ' Fill opens and closes the connection itself only if it was closed; an open
            ' AppState.DbConnection stays open.
            Sqlad.Fill(_ExtractedData)

            _asipg = New ZALDETIAPaymentGateway.ASIPG(AppState.AccountGroup, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
            For _row = 0 To _ExtractedData.Rows.Count - 1
                ' Rows whose flag is not 1 keep the values the query returned.
                If _ExtractedData.Rows(_row)(StringTable.GetString2(4040)) = 1 Then
                    ' The second GetPaymentID argument is Nothing here, unlike the grid path,
                    ' which can pass a value.
                    _paymentId = _asipg.GetPaymentID(CInt(Val(_ExtractedData.Rows(_row)(StringTable.GetString2(4044)))), Nothing)
                    _ExtractedData.Rows(_row)(StringTable.GetString2(4048)) = SalesHelpers.GetTrailingCode(_paymentId.CardNumber)
                    ' The three name parts are joined with two fixed separators.
                    _ExtractedData.Rows(_row)(StringTable.GetString2(4052)) = _paymentId.FirstName & StringTable.GetString2(4056) & _paymentId.MiddleName & StringTable.GetString2(4060) & _paymentId.LastName
                    _ExtractedData.Rows(_row)(StringTable.GetString2(4064)) = _paymentId.ExpMonth & StringTable.GetString2(4068) & _paymentId.ExpYear
                End If
            Next

            Return _ExtractedData
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(4072), ex.Message, sqlcmd)
            Return Nothing
        Finally
            ' The Return value is already evaluated before Finally runs, so clearing
            ' _ExtractedData here does not affect the table handed to the caller.
            Sqlad = Nothing
            _ExtractedData = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up rows by pRecordId and the current CheckAccountNumber, narrowed by pFilterId when
    ''' that is above zero. The result is inverted: False means a row was found and pCode, pName and
    ''' pValue were set, and True means pRecordId was 0 or less or nothing matched. pTable receives
    ''' the whole result set.
    ''' </summary>
    Public Function LoadFirstMatch(ByRef pName As String, ByRef pCode As String, ByVal pRecordId As Integer, Optional ByRef pValue As Integer = 0, Optional ByVal pFilterId As Integer = 0, Optional ByRef pTable As DataTable = Nothing) As Boolean
        Dim Sqlad As SqlClient.SqlDataAdapter
        Dim _row As DataRow
        Dim _Query As String = ""
        Sqlad = Nothing
        _row = Nothing
        Try
            Dim _index As Integer
            ' On this early return pTable, pName, pCode and pValue are left as the caller passed
            ' them.
            If pRecordId <= 0 Then
                Return True
            End If
            ' Always true once the check above has passed.
            If pRecordId > 0 Then
                ' Both ids are Integers, so only their digits are spliced into the text.
                _Query = StringTable.GetString2(4076) & CStr(pRecordId) & StringTable.GetString2(4080) & CStr(mCheckAccountNumber) & StringTable.GetString2(4084)
                ' A positive pFilterId adds a filter fragment with its value; otherwise a
                ' different fixed fragment is used.
                If pFilterId > 0 Then
                    _Query = _Query & StringTable.GetString2(4088) & CStr(pFilterId) & StringTable.GetString2(4092)
                Else
                    _Query &= StringTable.GetString2(4096)
                End If
                _Query &= StringTable.GetString2(4100)
            End If
            Sqlad = New SqlClient.SqlDataAdapter
            Sqlad.SelectCommand = New SqlClient.SqlCommand
            With Sqlad.SelectCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = _Query
                .Connection = AppState.DbConnection
            End With
            ' Because pTable is ByRef, the caller's variable now points at this new table. The
            ' Clear on the fresh table removes nothing.
            pTable = New DataTable
            pTable.Rows.Clear()
            Sqlad.Fill(pTable)
            If pTable.Rows.Count > 0 Then
                ' The loop returns during its first pass, so only row 0 is read. With three
                ' matching rows the outputs come from row 0, while pTable still holds all three.
                For _index = 0 To pTable.Rows.Count - 1
                    _row = pTable.Rows(_index)
                    pCode = CStr(_row(StringTable.GetString2(4104)))
                    pName = CStr(_row(StringTable.GetString2(4108)))
                    ' CStr and CInt throw InvalidCastException on DBNull. After any exception the
                    ' function reaches its end without a Return, so it gives False.
                    pValue = CInt(_row(StringTable.GetString2(4112)))
                    Return False
                Next
            Else
                Return True
            End If
        Catch ex As Exception
            ' Reports ex.ToString, which includes the stack trace, where the other methods report
            ' ex.Message.
            AppState.HandleError(StringTable.GetString2(4116), ex.ToString, _Query)
        Finally
            _row = Nothing
            Sqlad = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Third call of the same form as CreateRecord and SaveDetails, with another procedure name and
    ''' parameter names. A non-zero output status is reported and gives False.
    ''' </summary>
    Public Function StoreRecord(ByVal pReference As String, ByVal pFirstId As Integer, ByVal pSecondId As Integer, ByVal pThirdId As Integer, ByVal pRecordDate As Date) As Boolean
        Dim _com As SqlClient.SqlCommand = Nothing
        Try
            Dim _CurrentDate As Date
            _com = New SqlClient.SqlCommand
            With _com
                .Connection = AppState.DbConnection
                .CommandText = StringTable.GetString2(4120)
                .CommandType = CommandType.StoredProcedure
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(4124), AppSettings.ShowParameters)
                ' Builds the same shifted timestamp as the two procedure calls above.
                _CurrentDate = CDate(Format(Now, AppState.DateFormat) & StringTable.GetString2(4128) & Format(Now, AppState.ShortTimePattern))
                _CurrentDate = AppState.ApplyTimeOffset(_CurrentDate)
                .Parameters.AddWithValue(StringTable.GetString2(4132), DateFormatting.FormatDate(CStr(_CurrentDate), False, True, True) & StringTable.GetString2(4136) & Format(_CurrentDate, AppState.TimeDisplayFormat))
                .Parameters.AddWithValue(StringTable.GetString2(4140), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(StringTable.GetString2(4144), pReference)
                .Parameters.AddWithValue(StringTable.GetString2(4148), DateFormatting.FormatDate(CStr(pRecordDate), False, True, True))
                .Parameters.AddWithValue(StringTable.GetString2(4152), pFirstId)
                .Parameters.AddWithValue(StringTable.GetString2(4156), pSecondId)
                .Parameters.AddWithValue(StringTable.GetString2(4160), pThirdId)
                .Parameters.AddWithValue(StringTable.GetString2(4164), AppState.ClientModuleId)
                .Parameters.AddWithValue(StringTable.GetString2(4168), AppState.ShiftId)
                ' Output status parameter, inferred as Int32 from the boxed 0.
                .Parameters.AddWithValue(StringTable.GetString2(4172), 0).Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                ' Any value other than 0 counts as a failure and is included in the report.
                If .Parameters(StringTable.GetString2(4176)).Value <> 0 Then
                    AppState.HandleError(StringTable.GetString2(4180) & Err.Source, CStr(StringTable.GetString2(4184) & .Parameters(StringTable.GetString2(4188)).Value), StringTable.GetString2(4192))
                    Return False
                End If
            End With
            Return True
        Catch sqlEx As SqlClient.SqlException
            AppState.HandleError(StringTable.GetString2(4196), sqlEx.Message, StringTable.GetString2(4200))
            Return False
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(4204), ex.Message, "")
            Return False
        Finally
            If Not IsNothing(_com) Then
                _com.Parameters.Clear()
                _com = Nothing
            End If
        End Try
    End Function

#End Region

End Class
