' Holds one payment record's values in private fields and moves them to and from the database over
' the shared connection AppState.DbConnection. Write methods copy the fields into command
' parameters, sending optional ids that are zero or negative as DBNull. PostTransaction runs
' UpsertRecord(False) before its stored procedure, and SubmitRecord runs InsertRecordDetails
' before its own; both, like ExecuteSave, judge success by an output parameter. Read methods fill
' DataTables, and LoadRecordTable joins a base query from BuildBaseQuery with up to three pieces
' from BuildSelectQuery. Failures go to AppState.HandleError instead of being thrown, and Boolean
' methods then return False.
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Resources2

''' <summary>
''' No method here fills the fields from a query result, so callers must set every value through the
''' Set methods before calling a write method.
''' </summary>
Public Class PaymentRecord3
#Region "Members"
    ''' <summary>
    ''' Used as the prefix of the context text given to AppState.HandleError in every method except
    ''' UpdateCounters, so logged errors can be traced to this class.
    ''' </summary>
    Private _className As String = StringTable.GetString2(25236)
    Private _userName As String
    Private _recordId As Integer
    Private _departmentId As Integer
    ''' <summary>
    ''' The write methods send this as DBNull unless it is greater than zero, so the default 0 and
    ''' any negative value both mean no fund.
    ''' </summary>
    Private _fundId As Integer
    Private _transactionDate As DateTime
    ''' <summary>
    ''' String fields given "" here are never Nothing unless a caller sets them so, while
    ''' _invoiceNumber, _bankName and the other strings without an initialiser start as Nothing.
    ''' </summary>
    Private _reference As String = ""
    Private _amount As Double = 0
    Private _quantity As Integer
    Private _taxAmount As Double = 0
    Private _totalAmount As Double = 0
    ''' <summary>
    ''' Like _fundId, the write methods send 0 or a negative value as DBNull.
    ''' </summary>
    Private _paymentTermId As Integer = 0
    Private _statusText As String = ""
    Private _comment As String = ""
    Private _reason As String = ""
    Private _typeCode As Integer
    Private _isRecurring As Boolean
    Private _isSettled As Boolean
    Private _bankName As String
    Private _accountNumber As String
    Private _routingNumber As String
    Private _isVoided As Boolean
    Private _currencyCode As String
    Private _orderId As Integer
    Private _description As String = ""
    Private _ownerName As String = ""
    ''' <summary>
    ''' ExecuteSave picks its stored procedure by whether this is -1, and UpdateCounters branches on
    ''' 1 or 4, 2, 3 and -1; any other value makes UpdateCounters do nothing and return True.
    ''' </summary>
    Private _actionType As Integer
    Private _batchNumber As Integer
    Private _invoiceNumber As String
    Private _shipmentId As Integer
    Private _parentId As Integer
    ''' <summary>
    ''' The write methods compare this with one string-table value and send 1 on a match, otherwise
    ''' DBNull; under VB string comparison a Nothing value compares like "", so it gives DBNull
    ''' unless that value is empty.
    ''' </summary>
    Private _paymentMethod As String
    Public Notes As String
    Private _customerCode As String = ""
    Private _referenceCode As String = ""
    Private _isApproved As Boolean
    Private _isDeleted As Boolean
    Private _isLocked As Boolean
    ''' <summary>
    ''' Only the insert path of UpsertRecord sends this id; every other write method sends just the
    ''' second and third detail ids.
    ''' </summary>
    Private _detailIdOne As Integer
    Private _detailIdTwo As Integer
    Private _detailIdThree As Integer
    ''' <summary>
    ''' Sent unchanged by UpsertRecord, SaveHistory and InsertRecordDetails, so the default 0
    ''' reaches the database as 0, not as DBNull.
    ''' </summary>
    Private _sequenceNumber As Integer = 0
    ''' <summary>
    ''' The insert methods send DBNull only for -1 or lower, so the default 0 is stored as a real 0
    ''' approval level, unlike the id fields where 0 means none.
    ''' </summary>
    Private _approvalLevel As Integer
#End Region
#Region "Properties"
    ''' <summary>
    ''' Each Get/Set pair reads or writes one field directly, with no checks, so range rules such as
    ''' "greater than zero means present" are applied only when the write methods build their
    ''' parameters.
    ''' </summary>
    Public Function GetApprovalLevel() As Integer
        Return _approvalLevel
    End Function
    Public Sub SetApprovalLevel(ByVal value As Integer)
        _approvalLevel = value
    End Sub
    Public Function GetActionType() As Integer
        Return _actionType
    End Function
    Public Sub SetActionType(ByVal value As Integer)
        _actionType = value
    End Sub
    Public Function GetBatchNumber() As Integer
        Return _batchNumber
    End Function
    Public Sub SetBatchNumber(ByVal value As Integer)
        _batchNumber = value
    End Sub
    Public Function GetInvoiceNumber() As String
        Return _invoiceNumber
    End Function
    Public Sub SetInvoiceNumber(ByVal value As String)
        _invoiceNumber = value
    End Sub
    Public Function GetStatusText() As String
        Return _statusText
    End Function
    Public Sub SetStatusText(ByVal value As String)
        _statusText = value
    End Sub
    Public Function GetRecordId() As Integer
        Return _recordId
    End Function
    Public Sub SetRecordId(ByVal value As Integer)
        _recordId = value
    End Sub
    Public Function GetDepartmentId() As Integer
        Return _departmentId
    End Function
    Public Sub SetDepartmentId(ByVal value As Integer)
        _departmentId = value
    End Sub
    Public Function GetFundId() As Integer
        Return _fundId
    End Function
    Public Sub SetFundId(ByVal value As Integer)
        _fundId = value
    End Sub
    Public Function GetTransactionDate() As DateTime
        Return _transactionDate
    End Function
    Public Sub SetTransactionDate(ByVal value As DateTime)
        _transactionDate = value
    End Sub
    Public Function GetReference() As String
        Return _reference
    End Function
    Public Sub SetReference(ByVal value As String)
        _reference = value
    End Sub
    Public Function GetAmount() As Double
        Return _amount
    End Function
    Public Sub SetAmount(ByVal value As Double)
        _amount = value
    End Sub
    Public Function GetQuantity() As Integer
        Return _quantity
    End Function
    Public Sub SetQuantity(ByVal value As Integer)
        _quantity = value
    End Sub
    Public Function GetTaxAmount() As Double
        Return _taxAmount
    End Function
    Public Sub SetTaxAmount(ByVal value As Double)
        _taxAmount = value
    End Sub
    Public Function GetTotalAmount() As Double
        Return _totalAmount
    End Function
    Public Sub SetTotalAmount(ByVal value As Double)
        _totalAmount = value
    End Sub
    Public Function GetPaymentTermId() As Integer
        Return _paymentTermId
    End Function
    Public Sub SetPaymentTermId(ByVal value As Integer)
        _paymentTermId = value
    End Sub
    Public Function GetComment() As String
        Return _comment
    End Function
    Public Sub SetComment(ByVal value As String)
        _comment = value
    End Sub
    Public Function GetReason() As String
        Return _reason
    End Function
    Public Sub SetReason(ByVal value As String)
        _reason = value
    End Sub
    Public Function GetIsRecurring() As Boolean
        Return _isRecurring
    End Function
    Public Sub SetIsRecurring(ByVal value As Boolean)
        _isRecurring = value
    End Sub
    Public Function GetIsSettled() As Boolean
        Return _isSettled
    End Function
    Public Sub SetIsSettled(ByVal value As Boolean)
        _isSettled = value
    End Sub
    Public Function GetBankName() As String
        Return _bankName
    End Function
    Public Sub SetBankName(ByVal value As String)
        _bankName = value
    End Sub
    Public Function GetAccountNumber() As String
        Return _accountNumber
    End Function
    Public Sub SetAccountNumber(ByVal value As String)
        _accountNumber = value
    End Sub
    Public Function GetRoutingNumber() As String
        Return _routingNumber
    End Function
    Public Sub SetRoutingNumber(ByVal value As String)
        _routingNumber = value
    End Sub
    Public Function GetIsVoided() As Boolean
        Return _isVoided
    End Function
    Public Sub SetIsVoided(ByVal value As Boolean)
        _isVoided = value
    End Sub
    Public Function GetCurrencyCode() As String
        Return _currencyCode
    End Function
    Public Sub SetCurrencyCode(ByVal value As String)
        _currencyCode = value
    End Sub
    Public Function GetOrderId() As Integer
        Return _orderId
    End Function
    Public Sub SetOrderId(ByVal value As Integer)
        _orderId = value
    End Sub
    Public Function GetTypeCode() As Integer
        Return _typeCode
    End Function
    Public Sub SetTypeCode(ByVal value As Integer)
        _typeCode = value
    End Sub
    Public Function GetDescription() As String
        Return _description
    End Function
    Public Sub SetDescription(ByVal value As String)
        _description = value
    End Sub
    Public Function GetUserName() As String
        Return _userName
    End Function
    Public Sub SetUserName(ByVal value As String)
        _userName = value
    End Sub
    Public Function GetOwnerName() As String
        Return _ownerName
    End Function
    Public Sub SetOwnerName(ByVal value As String)
        _ownerName = value
    End Sub
    Public Function GetShipmentId() As Integer
        Return _shipmentId
    End Function
    Public Sub SetShipmentId(ByVal value As Integer)
        _shipmentId = value
    End Sub
    Public Function GetParentId() As Integer
        Return _parentId
    End Function
    Public Sub SetParentId(ByVal value As Integer)
        _parentId = value
    End Sub
    Public Function GetPaymentMethod() As String
        Return _paymentMethod
    End Function
    Public Sub SetPaymentMethod(ByVal value As String)
        _paymentMethod = value
    End Sub
    Public Function GetCustomerCode() As String
        Return _customerCode
    End Function
    Public Sub SetCustomerCode(ByVal value As String)
        _customerCode = value
    End Sub
    Public Function GetReferenceCode() As String
        Return _referenceCode
    End Function
    Public Sub SetReferenceCode(ByVal value As String)
        _referenceCode = value
    End Sub
    Public Function GetIsApproved() As Boolean
        Return _isApproved
    End Function
    Public Sub SetIsApproved(ByVal value As Boolean)
        _isApproved = value
    End Sub
    Public Function GetIsDeleted() As Boolean
        Return _isDeleted
    End Function
    Public Sub SetIsDeleted(ByVal value As Boolean)
        _isDeleted = value
    End Sub
    Public Function GetIsLocked() As Boolean
        Return _isLocked
    End Function
    Public Sub SetIsLocked(ByVal value As Boolean)
        _isLocked = value
    End Sub
    Public Function GetDetailIdOne() As Integer
        Return _detailIdOne
    End Function
    Public Sub SetDetailIdOne(ByVal value As Integer)
        _detailIdOne = value
    End Sub
    Public Function GetDetailIdTwo() As Integer
        Return _detailIdTwo
    End Function
    Public Sub SetDetailIdTwo(ByVal value As Integer)
        _detailIdTwo = value
    End Sub
    Public Function GetDetailIdThree() As Integer
        Return _detailIdThree
    End Function
    Public Sub SetDetailIdThree(ByVal value As Integer)
        _detailIdThree = value
    End Sub
    Public Function GetSequenceNumber() As Integer
        Return _sequenceNumber
    End Function
    Public Sub SetSequenceNumber(ByVal value As Integer)
        _sequenceNumber = value
    End Sub
#End Region
#Region "Methods"
    ''' <summary>
    ''' Runs one text statement whose single parameter is _userName; errors are logged and
    ''' swallowed, so the caller has no way to tell whether the statement ran.
    ''' </summary>
    Public Sub InsertRecord()
        Dim sqlCmd As SqlCommand = Nothing
        Dim sSQL As String
        Try
            sSQL = StringTable.GetString2(25240)
            sqlCmd = New SqlCommand()
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = sSQL
                ' The connection is never opened here, so AppState.DbConnection must already be
                ' open or ExecuteNonQuery throws and the error only reaches HandleError.
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(25244), _userName)
                .ExecuteNonQuery()
            End With
        Catch sqlex As SqlException
            AppState.HandleError(_className & StringTable.GetString2(25248), sqlex.Message, "")
        Catch ex As Exception
            AppState.HandleError(_className & StringTable.GetString2(25252), ex.Message, "")
        Finally
            ' Setting the variable to Nothing only drops this method's reference to the command.
            If sqlCmd IsNot Nothing Then
                sqlCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes the record as a new row through UpsertRecord(False), then calls a stored procedure
    ''' for pId and returns True only if both steps succeed. No transaction wraps the two steps, so
    ''' if the procedure fails the row written by UpsertRecord stays in place.
    ''' </summary>
    Public Function PostTransaction(ByVal pId As Integer) As Boolean
        Dim sqlCmd As SqlCommand = Nothing
        Dim dtValue As DateTime
        Try
            ' A False from UpsertRecord has already been logged there, so this returns without
            ' calling the procedure.
            If Not UpsertRecord(False) Then
                Return False
            End If
            sqlCmd = New SqlCommand()
            With sqlCmd
                ' SqlClient binds parameters by name, so the order of the AddWithValue calls below
                ' does not matter, but each name must match one the procedure declares.
                .CommandType = CommandType.StoredProcedure
                .CommandText = StringTable.GetString2(25256)
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(StringTable.GetString2(25260), pId)
                    .AddWithValue(StringTable.GetString2(25264), AppSettings.ShowParameters)
                    ' Builds the current local time as text from AppState.dateFormat and
                    ' AppState.ShortTimePattern, then parses it back with CDate, so the value
                    ' keeps only what those two patterns print and CDate must be able to read that
                    ' text in the current culture.
                    dtValue = CDate(Format(Now, AppState.dateFormat) & StringTable.GetString2(25268) & Format(Now, AppState.ShortTimePattern))
                    ' The offset is applied to the rebuilt value before it is formatted again, so
                    ' the procedure receives the adjusted time, not the raw clock time.
                    dtValue = AppState.ApplyTimeOffset(dtValue)
                    ' The timestamp is passed as text: FormatDate output, a separator from the
                    ' string table, then the time in AppState.TimeDisplayFormat.
                    .AddWithValue(StringTable.GetString2(25272), DateFormatting.FormatDate(CStr(dtValue), False, True, True) & StringTable.GetString2(25276) & Format(dtValue, AppState.TimeDisplayFormat))
                    .AddWithValue(StringTable.GetString2(25280), _userName)
                    .AddWithValue(StringTable.GetString2(25284), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    ' The output parameter starts at 0 and the procedure overwrites it; after
                    ' execution any nonzero value is treated as a failure code.
                    .AddWithValue(StringTable.GetString2(25288), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' A nonzero code is logged together with its value and the method returns False,
                ' even though no exception was raised.
                If .Parameters(StringTable.GetString2(25292)).Value <> 0 Then
                    AppState.HandleError(_className & StringTable.GetString2(25296) & Err.Source, StringTable.GetString2(25300) & .Parameters(StringTable.GetString2(25304)).Value, StringTable.GetString2(25308))
                    Return False
                End If
            End With
            Return True
        Catch sqlex As SqlException
            AppState.HandleError(_className & StringTable.GetString2(25312), sqlex.ToString(), "")
            Return False
        Catch ex As Exception
            AppState.HandleError(_className & StringTable.GetString2(25316), ex.ToString(), "")
            Return False
        Finally
            If sqlCmd IsNot Nothing Then
                sqlCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds one composite query for pId and fills the caller's table with its result: the base
    ''' query comes first, then for each of three lookups that return ids a select piece is added
    ''' with a connector text. Each lookup runs on the same command object and its reader is closed
    ''' before the next runs, since one connection allows only one open reader here. Fill adds rows
    ''' to whatever dt already holds.
    ''' </summary>
    Public Sub LoadRecordTable(ByVal pId As Integer, ByRef dt As DataTable, Optional ByVal pIncludeExtra As Boolean = False)
        Dim sdaReader As SqlDataAdapter
        Dim sqlCmd As SqlCommand
        Dim dr As SqlDataReader
        Dim sThirdQuery As String, sFirstQuery As String, sQuery As String
        Dim sBaseQuery As String = ""
        sFirstQuery = ""
        Dim sIds As String, sSQL As String
        Dim sSecondQuery As String = ""
        sThirdQuery = ""
        sSQL = ""
        sIds = ""
        sQuery = ""
        dr = Nothing
        sqlCmd = Nothing
        sdaReader = Nothing
        Try
            sqlCmd = New SqlCommand()
            ' sBaseQuery is passed ByRef and starts as "", so if BuildBaseQuery fails it stays ""
            ' and the first piece added below becomes the whole query.
            BuildBaseQuery(pId, sBaseQuery)
            sQuery = sBaseQuery
            ' pId is an Integer, so concatenating it into the statement text can only add digits
            ' and a minus sign.
            sSQL = StringTable.GetString2(25320) & pId & StringTable.GetString2(25324)
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = AppState.DbConnection
                ' ExecuteReader replaces the earlier reader variable on each lookup, which is why
                ' each dr.Close call must come before the next ExecuteReader.
                dr = .ExecuteReader()
            End With
            If dr.HasRows Then
                sIds = ""
                While dr.Read()
                    ' Each id is written followed by a separator, so reading ids 5 and 9 gives
                    ' 5<sep>9<sep>.
                    sIds = sIds & dr(StringTable.GetString2(25328)) & StringTable.GetString2(25332)
                End While
                ' Mid keeps all but the last character, removing the trailing separator:
                ' 5<sep>9<sep> becomes 5<sep>9. This only works while the separator is one
                ' character long.
                sIds = Trim(Mid(sIds, 1, Len(sIds) - 1))
                ' This guards against a list that trims to nothing, for example when the only id
                ' value read was blank.
                If Len(sIds) > 0 Then
                    ' The number 1, 2 or 3 tells BuildSelectQuery which of its three query forms
                    ' to build for this id list.
                    BuildSelectQuery(sIds, sFirstQuery, 1, pIncludeExtra)
                    If sQuery <> "" Then
                        sQuery = sQuery & StringTable.GetString2(25336) & sFirstQuery
                    Else
                        sQuery = sFirstQuery
                    End If
                End If
            End If
            ' The reader must be closed even when it had no rows, or the next ExecuteReader on the
            ' same connection throws.
            dr.Close()
            sSQL = StringTable.GetString2(25340) & pId & StringTable.GetString2(25344)
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = AppState.DbConnection
                dr = .ExecuteReader()
            End With
            If dr.HasRows Then
                sIds = ""
                While dr.Read()
                    sIds = sIds & dr(StringTable.GetString2(25348)) & StringTable.GetString2(25352)
                End While
                sIds = Trim(Mid(sIds, 1, Len(sIds) - 1))
                If Len(sIds) > 0 Then
                    BuildSelectQuery(sIds, sSecondQuery, 2, pIncludeExtra)
                    If sQuery <> "" Then
                        sQuery = sQuery & StringTable.GetString2(25356) & sSecondQuery
                    Else
                        sQuery = sSecondQuery
                    End If
                End If
            End If
            dr.Close()
            ' The second and third lookups follow the same pattern as the first, each with its own
            ' column, separator and connector text.
            sSQL = StringTable.GetString2(25360) & pId & StringTable.GetString2(25364)
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = AppState.DbConnection
                dr = .ExecuteReader()
            End With
            If dr.HasRows Then
                sIds = ""
                While dr.Read()
                    sIds = sIds & dr(StringTable.GetString2(25368)) & StringTable.GetString2(25372)
                End While
                sIds = Trim(Mid(sIds, 1, Len(sIds) - 1))
                If Len(sIds) > 0 Then
                    ' Any type value other than 1 or 2 gets the third form, so 3 here selects the
                    ' final branch in BuildSelectQuery.
                    BuildSelectQuery(sIds, sThirdQuery, 3, pIncludeExtra)
                    If sQuery <> "" Then
                        sQuery = sQuery & StringTable.GetString2(25376) & sThirdQuery
                    Else
                        sQuery = sThirdQuery
                    End If
                End If
            End If
            dr.Close()
            ' A closing suffix is added once to the assembled query, after all pieces, whether or
            ' not any lookup found ids.
            sQuery &= StringTable.GetString2(25380)
            ' The data adapter runs the assembled text as one command on the shared connection and
            ' adds the result to dt.
            sdaReader = New SqlDataAdapter(sQuery, AppState.DbConnection)
            sdaReader.Fill(dt)
            sdaReader.Dispose()
        Catch sqlex As SqlException
            AppState.HandleError(_className & StringTable.GetString2(25384), sqlex.Message, "")
        Catch ex As Exception
            AppState.HandleError(_className & StringTable.GetString2(25388), ex.Message, "")
        Finally
            If dr IsNot Nothing Then
                dr = Nothing
            End If
            If sqlCmd IsNot Nothing Then
                sqlCmd = Nothing
            End If
            If sdaReader IsNot Nothing Then
                sdaReader = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns, through the ByRef sQuery, one select piece for the given id list. iQueryType 1 and
    ''' 2 pick their own forms and every other value picks the third; each form inserts its own
    ''' numeric literal, AppState.AppName and sIds straight into the text. When pIncludeExtra is
    ''' True, a form-specific clause is appended.
    ''' </summary>
    Private Sub BuildSelectQuery(ByVal sIds As String, ByRef sQuery As String, ByVal iQueryType As Integer, Optional ByVal pIncludeExtra As Boolean = False)
        Try
            If iQueryType = 1 Then
                sQuery = StringTable.GetString2(25392) & 4 & StringTable.GetString2(25396) & 1 & StringTable.GetString2(25400) & AppState.AppName & StringTable.GetString2(25404) & sIds & StringTable.GetString2(25408)
                ' The extra clause goes on the end of the piece, after the id list and its closing
                ' text.
                If pIncludeExtra Then
                    sQuery = sQuery & StringTable.GetString2(25412)
                End If
            ElseIf iQueryType = 2 Then
                sQuery = StringTable.GetString2(25416) & 2 & StringTable.GetString2(25420) & AppState.AppName & StringTable.GetString2(25424) & sIds & StringTable.GetString2(25428)
                If pIncludeExtra Then
                    sQuery = sQuery & StringTable.GetString2(25432)
                End If
            Else
                sQuery = StringTable.GetString2(25436) & 3 & StringTable.GetString2(25440) & AppState.AppName & StringTable.GetString2(25444) & sIds & StringTable.GetString2(25448)
                If pIncludeExtra Then
                    sQuery = sQuery & StringTable.GetString2(25452)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_className & StringTable.GetString2(25456), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the result of one fixed query into dt and, only when rows came back, sets a one-column
    ''' primary key so callers can use keyed lookups such as Rows.Find. An empty result leaves dt
    ''' without rows and without a key.
    ''' </summary>
    Public Sub LoadTable(ByRef dt As DataTable)
        Dim sqlCmd As SqlCommand
        Dim dr As SqlDataReader
        Dim keys(0) As DataColumn
        Dim sSQL As String
        dr = Nothing
        sqlCmd = Nothing
        Try
            sqlCmd = New SqlCommand()
            sSQL = StringTable.GetString2(25460)
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = AppState.DbConnection
                dr = .ExecuteReader()
                ' When dt has no columns yet, Load creates them from the reader's schema, so the
                ' key column below must be among the returned columns.
                If dr.HasRows Then
                    dt.Load(dr)
                    ' keys was declared with upper bound 0, so it holds exactly one column and the
                    ' key is single-column.
                    keys(0) = dt.Columns(StringTable.GetString2(25464))
                    dt.PrimaryKey = keys
                End If
            End With
        Catch sqlex As SqlException
            AppState.HandleError(_className & StringTable.GetString2(25468), sqlex.Message, "")
        Catch ex As Exception
            AppState.HandleError(_className & StringTable.GetString2(25472), ex.Message, "")
        Finally
            ' Closing the reader here frees the shared connection for the next command, on success
            ' and on error alike.
            If dr IsNot Nothing Then
                dr.Close()
                dr = Nothing
            End If
            If sqlCmd IsNot Nothing Then
                sqlCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes the fields through one of two text statements, the insert form when pIsUpdate is
    ''' False and the update form when it is True, and returns True only if the statement ran
    ''' without an exception. Both forms share the first block of parameters; the update form then
    ''' adds two date ranges and a shift id, while the insert form adds three detail ids and the
    ''' approval level.
    ''' </summary>
    Public Function UpsertRecord(ByVal pIsUpdate As Boolean) As Boolean
        Dim sqlCmd As SqlCommand
        Dim sSQL As String = ""
        Dim dtValue As DateTime
        sqlCmd = Nothing
        Try
            sqlCmd = New SqlCommand()
            ' PostTransaction always calls this with False, so it always takes this insert branch.
            If Not pIsUpdate Then
                sSQL = StringTable.GetString2(25476)
            Else
                sSQL = StringTable.GetString2(25480)
            End If
            With sqlCmd
                .CommandText = sSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    ' Parameters are bound by name, so these names must match the placeholders in
                    ' whichever statement was chosen; a name the statement does not use is still
                    ' sent with the command.
                    .AddWithValue(StringTable.GetString2(25484), _recordId)
                    .AddWithValue(StringTable.GetString2(25488), _departmentId)
                    .AddWithValue(StringTable.GetString2(25492), AppState.ClientModuleId)
                    .AddWithValue(StringTable.GetString2(25496), _transactionDate)
                    .AddWithValue(StringTable.GetString2(25500), _reference)
                    ' IIf evaluates both branches before choosing, which is harmless here because
                    ' both are plain values; _fundId = 7 sends 7, while 0 or -3 send DBNull.
                    .AddWithValue(StringTable.GetString2(25504), IIf(_fundId > 0, _fundId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(25508), _amount)
                    .AddWithValue(StringTable.GetString2(25512), _quantity)
                    .AddWithValue(StringTable.GetString2(25516), _taxAmount)
                    .AddWithValue(StringTable.GetString2(25520), _totalAmount)
                    .AddWithValue(StringTable.GetString2(25524), IIf(_paymentTermId > 0, _paymentTermId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(25528), _typeCode)
                    ' Booleans are stored as 1 or 0 instead of as bit values passed straight from
                    ' the Boolean.
                    .AddWithValue(StringTable.GetString2(25532), IIf(_isRecurring, 1, 0))
                    .AddWithValue(StringTable.GetString2(25536), IIf(_isSettled, 1, 0))
                    .AddWithValue(StringTable.GetString2(25540), _description)
                    .AddWithValue(StringTable.GetString2(25544), IIf(_orderId > 0, _orderId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(25548), IIf(_shipmentId > 0, _shipmentId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(25552), IIf(_parentId > 0, _parentId, DBNull.Value))
                    ' The field is compared with one string-table value, so only an exact match
                    ' (case included under the default compare mode) sends 1; all other values
                    ' send DBNull, not 0.
                    .AddWithValue(StringTable.GetString2(25556), IIf(_paymentMethod = StringTable.GetString2(25560), 1, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(25564), _invoiceNumber)
                    .AddWithValue(StringTable.GetString2(25568), _userName)
                    .AddWithValue(StringTable.GetString2(25572), AppState.ShiftId)
                    .AddWithValue(StringTable.GetString2(25576), AppState.ShiftId)
                    ' This flag carries pIsUpdate into the statement as 1 for update and 0 for
                    ' insert, next to a fixed 1 in the following parameter.
                    .AddWithValue(StringTable.GetString2(25580), IIf(pIsUpdate, 1, 0))
                    .AddWithValue(StringTable.GetString2(25584), 1)
                    .AddWithValue(StringTable.GetString2(25588), _sequenceNumber)
                    ' Only the update form gets the two date ranges and the extra shift id; only
                    ' the insert form gets the detail ids and approval level, so each statement
                    ' must ask for exactly its own set.
                    If pIsUpdate Then
                        ' When this setting is True, times are built from the reference date plus
                        ' the current short time and then shifted by AppState.ApplyTimeOffset;
                        ' when False, Now is used unshifted.
                        If AppSettings.ShowParameters Then
                            dtValue = CDate(CStr(AppState.ReferenceDate) & StringTable.GetString2(25592) & Format(Now, AppState.ShortTimePattern))
                            dtValue = AppState.ApplyTimeOffset(dtValue)
                            ' The shifted time is formatted with AppState.TimeDisplayFormat and
                            ' parsed back with CDate before FormatDateRange pairs it with the
                            ' reference date.
                            .AddWithValue(StringTable.GetString2(25596), DateFormatting.FormatDateRange(AppState.ReferenceDate, CDate(Format(dtValue, AppState.TimeDisplayFormat))))
                            dtValue = Now
                            dtValue = AppState.ApplyTimeOffset(dtValue)
                            .AddWithValue(StringTable.GetString2(25600), DateFormatting.FormatDateRange(dtValue, CDate(Format(dtValue, AppState.TimeDisplayFormat))))
                        Else
                            ' Without the offset, the first range runs from the reference date to
                            ' the current time, and the second is the current time paired with
                            ' itself.
                            .AddWithValue(StringTable.GetString2(25604), DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))
                            .AddWithValue(StringTable.GetString2(25608), DateFormatting.FormatDateRange(Now, Now))
                        End If
                        .AddWithValue(StringTable.GetString2(25612), AppState.ShiftId)
                    Else
                        ' These compare with <= 0, the reverse of the > 0 tests above, with the
                        ' same result: 4 sends 4, while 0 or -2 send DBNull.
                        .AddWithValue(StringTable.GetString2(25616), IIf(_detailIdOne <= 0, DBNull.Value, _detailIdOne))
                        .AddWithValue(StringTable.GetString2(25620), IIf(_detailIdTwo <= 0, DBNull.Value, _detailIdTwo))
                        .AddWithValue(StringTable.GetString2(25624), IIf(_detailIdThree <= 0, DBNull.Value, _detailIdThree))
                    End If
                    If Not pIsUpdate Then
                        ' Only -1 or lower becomes DBNull, so an approval level of 0 is stored as
                        ' 0.
                        .AddWithValue(StringTable.GetString2(25628), IIf(_approvalLevel <= -1, DBNull.Value, _approvalLevel))
                    End If
                End With
                ' ExecuteNonQuery's row count is ignored, so an update that matched no row still
                ' returns True.
                .ExecuteNonQuery()
            End With
            Return True
        Catch sqlex As SqlException
            AppState.HandleError(_className & StringTable.GetString2(25632), sqlex.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(_className & StringTable.GetString2(25636), ex.Message, "")
            Return False
        Finally
            sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs one of two stored procedures chosen by _actionType and returns True only when the
    ''' procedure's output parameter comes back 0. For -1 the procedure gets the record id, user
    ''' name and reference date; for any other value it also gets a timestamp, the action type, the
    ''' second and third detail ids and the invoice number.
    ''' </summary>
    Public Function ExecuteSave() As Boolean
        Dim sqlCmd As SqlCommand = Nothing
        Dim dtValue As DateTime
        Try
            sqlCmd = New SqlCommand()
            ' -1 is the only value with its own procedure; 1, 2, 3, 4 and every other value share
            ' the else branch, which passes _actionType on as a parameter.
            If _actionType = -1 Then
                With sqlCmd
                    .Connection = AppState.DbConnection
                    .CommandText = StringTable.GetString2(25640)
                    .CommandType = CommandType.StoredProcedure
                    With .Parameters
                        .Clear()
                        .AddWithValue(StringTable.GetString2(25644), _recordId)
                        .AddWithValue(StringTable.GetString2(25648), _userName)
                        .AddWithValue(StringTable.GetString2(25652), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        ' The output code starts at 0; the check after execution reads it whatever
                        ' branch built the command.
                        .AddWithValue(StringTable.GetString2(25656), 0).Direction = ParameterDirection.Output
                    End With
                End With
            Else
                With sqlCmd
                    .Connection = AppState.DbConnection
                    .CommandText = StringTable.GetString2(25660)
                    .CommandType = CommandType.StoredProcedure
                    With .Parameters
                        .Clear()
                        ' The same setting that switches the time offset in UpsertRecord is passed
                        ' to this procedure as a parameter.
                        .AddWithValue(StringTable.GetString2(25664), AppSettings.ShowParameters)
                        ' The timestamp is built as in PostTransaction: formatted now, parsed back
                        ' with CDate, shifted by ApplyTimeOffset, then formatted as date text,
                        ' separator and display time.
                        dtValue = CDate(Format(Now, AppState.dateFormat) & StringTable.GetString2(25668) & Format(Now, AppState.ShortTimePattern))
                        dtValue = AppState.ApplyTimeOffset(dtValue)
                        .AddWithValue(StringTable.GetString2(25672), DateFormatting.FormatDate(CStr(dtValue), False, True, True) & StringTable.GetString2(25676) & Format(dtValue, AppState.TimeDisplayFormat))
                        .AddWithValue(StringTable.GetString2(25680), _userName)
                        .AddWithValue(StringTable.GetString2(25684), _recordId)
                        .AddWithValue(StringTable.GetString2(25688), _actionType)
                        .AddWithValue(StringTable.GetString2(25692), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        ' Detail ids are sent only when greater than zero; otherwise DBNull.
                        .AddWithValue(StringTable.GetString2(25696), IIf(_detailIdTwo > 0, _detailIdTwo, DBNull.Value))
                        .AddWithValue(StringTable.GetString2(25700), IIf(_detailIdThree > 0, _detailIdThree, DBNull.Value))
                        .AddWithValue(StringTable.GetString2(25704), _invoiceNumber)
                        .AddWithValue(StringTable.GetString2(25708), 0).Direction = ParameterDirection.Output
                    End With
                End With
            End If
            ' Both branches reach this shared call, so the output-code check below covers either
            ' procedure.
            sqlCmd.ExecuteNonQuery()
            ' A nonzero code means the procedure reported failure; the code is logged and the
            ' method returns False without an exception.
            If sqlCmd.Parameters(StringTable.GetString2(25712)).Value <> 0 Then
                AppState.HandleError(_className & StringTable.GetString2(25716), StringTable.GetString2(25720) & sqlCmd.Parameters(StringTable.GetString2(25724)).Value, "")
                Return False
            End If
            Return True
        Catch sqlex As SqlException
            AppState.HandleError(_className & StringTable.GetString2(25728), sqlex.ToString(), "")
            Return False
        Catch ex As Exception
            AppState.HandleError(_className & StringTable.GetString2(25732), ex.ToString(), "")
            Return False
        Finally
            If sqlCmd IsNot Nothing Then
                sqlCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills a new table from a query whose filter is pCriteria placed between two fixed pieces of
    ''' text, then adds card details to each row whose flag column equals 1 by asking the gateway
    ''' object for that row's payment id. pCriteria goes into the statement text unchanged, so the
    ''' caller must pass text that forms a valid filter. Any failure is logged and the method
    ''' returns Nothing instead of a partial table.
    ''' </summary>
    Public Function LoadPaymentRecords(ByVal pCriteria As String) As DataTable
        Dim sdaReader As SqlDataAdapter
        Dim dt As DataTable
        Dim sSQL As String = ""
        Dim gateway As ZALDETIAPaymentGateway.ASIPG
        Dim paymentInfo As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim iRow As Integer
        Dim iSubId As Integer?
        Try
            ' The criteria string becomes part of the SQL text as given; no parameter is used for
            ' it.
            sSQL = StringTable.GetString2(25736) & pCriteria & StringTable.GetString2(25740)
            dt = New DataTable()
            sdaReader = New SqlDataAdapter(sSQL, AppState.DbConnection)
            sdaReader.Fill(dt)
            ' The gateway object gets its own connection details from AppState and AppSettings,
            ' separate from the DbConnection used for the query above.
            gateway = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayConnection, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
            ' Rows are visited by index and changed in place; no rows are added or removed, so
            ' Rows.Count stays valid during the loop.
            For iRow = 0 To dt.Rows.Count - 1
                ' Only rows whose flag column equals 1 are looked up; other rows keep their values
                ' from the query.
                If dt.Rows(iRow)(StringTable.GetString2(25744)) = 1 Then
                    ' Val reads the leading numeric part of the column value, and non-numeric text
                    ' gives 0, so the lookup then asks for id 0.
                    paymentInfo = gateway.GetPaymentID(CInt(Val(dt.Rows(iRow)(StringTable.GetString2(25748)))), iSubId)
                    ' Only the trailing part of the card number returned by
                    ' SalesHelpers.GetTrailingCode is written into the row.
                    dt.Rows(iRow)(StringTable.GetString2(25752)) = SalesHelpers.GetTrailingCode(paymentInfo.CardNumber)
                    ' The three name parts are joined with separator text; an empty middle name
                    ' still leaves both separators in place.
                    dt.Rows(iRow)(StringTable.GetString2(25756)) = paymentInfo.FirstName & StringTable.GetString2(25760) & paymentInfo.MiddleName & StringTable.GetString2(25764) & paymentInfo.LastName
                    dt.Rows(iRow)(StringTable.GetString2(25768)) = paymentInfo.ExpMonth & StringTable.GetString2(25772) & paymentInfo.ExpYear
                End If
            Next
            Return dt
        Catch ex As Exception
            AppState.HandleError(_className & StringTable.GetString2(25776), ex.Message, "")
            ' Callers must check for Nothing, since every exception, from the query or from any
            ' gateway lookup, ends here.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Chooses up to three related ids from _actionType and _recordId, looking up missing ones with
    ''' scalar queries, then runs one statement for each id greater than zero. Action -1 with a
    ''' positive record id runs four other statements and no per-id ones. Any other case runs
    ''' nothing and still returns True.
    ''' </summary>
    Public Function UpdateCounters() As Boolean
        Dim params As Dictionary(Of String, String)
        Dim iThirdId, iFirstId, iSecondId As Integer
        Dim sSQL As String = ""
        iSecondId = 0
        iThirdId = 0
        iFirstId = 0
        params = Nothing
        Try
            ' The same dictionary carries parameters to every call; assigning through the indexer
            ' adds or overwrites a key, so every entry set so far goes along with each later call.
            params = New Dictionary(Of String, String)
            params.Clear()
            ' This entry is added first with the text "0" and stays in the dictionary for every
            ' call below.
            params.Add(StringTable.GetString2(25780), CStr(0))
            ' Example: with action 1 and record 12, a first lookup returning "30" sets the second
            ' id to 30 and a second lookup returning "45" sets the third to 45, and then the three
            ' statements below run for 12, 30 and 45. Action 4 takes this same path.
            If _actionType = 1 Or _actionType = 4 Then
                iFirstId = _recordId
                sSQL = StringTable.GetString2(25784)
                params(StringTable.GetString2(25788)) = CStr(iFirstId)
                ' CInt throws on text that is not a number, such as an empty result, which ends in
                ' the catch block and returns False before any update runs.
                iSecondId = CInt(DatabaseModule.ExecuteScalarString(sSQL, params))
                ' When no second id is found, the third lookup is skipped and only the first id's
                ' statement runs below.
                If iSecondId > 0 Then
                    sSQL = StringTable.GetString2(25792)
                    params(StringTable.GetString2(25796)) = CStr(iSecondId)
                    iThirdId = CInt(DatabaseModule.ExecuteScalarString(sSQL, params))
                End If
            ElseIf _actionType = 2 Then
                ' For action 2 the record is the second id, so only the third id needs a lookup.
                iFirstId = 0
                iSecondId = _recordId
                sSQL = StringTable.GetString2(25800)
                params(StringTable.GetString2(25804)) = CStr(iSecondId)
                iThirdId = CInt(DatabaseModule.ExecuteScalarString(sSQL, params))
            ElseIf _actionType = 3 Then
                ' For action 3 the record is the third id, so no lookup is needed and only the
                ' last statement below runs.
                iThirdId = _recordId
                iSecondId = 0
                iFirstId = 0
            ElseIf _actionType = -1 And _recordId > 0 Then
                ' All three ids are zeroed so that none of the per-id statements below run for
                ' this action.
                iThirdId = 0
                iSecondId = 0
                iFirstId = 0
                ' The record id is stored once and the four statements below share that
                ' dictionary, running in this fixed order.
                params(StringTable.GetString2(25808)) = CStr(_recordId)
                sSQL = StringTable.GetString2(25812)
                DatabaseModule.ExecuteNonQueryWithParameters(sSQL, params)
                sSQL = StringTable.GetString2(25816)
                DatabaseModule.ExecuteNonQueryWithParameters(sSQL, params)
                sSQL = StringTable.GetString2(25820)
                DatabaseModule.ExecuteNonQueryWithParameters(sSQL, params)
                sSQL = StringTable.GetString2(25824)
                DatabaseModule.ExecuteNonQueryWithParameters(sSQL, params)
            End If
            ' The three blocks run in first, second, third order, each only for an id above zero.
            If iFirstId > 0 Then
                sSQL = StringTable.GetString2(25828)
                params(StringTable.GetString2(25832)) = CStr(iFirstId)
                DatabaseModule.ExecuteNonQueryWithParameters(sSQL, params)
            End If
            If iSecondId > 0 Then
                sSQL = StringTable.GetString2(25836)
                params(StringTable.GetString2(25840)) = CStr(iSecondId)
                DatabaseModule.ExecuteNonQueryWithParameters(sSQL, params)
            End If
            If iThirdId > 0 Then
                sSQL = StringTable.GetString2(25844)
                params(StringTable.GetString2(25848)) = CStr(iThirdId)
                DatabaseModule.ExecuteNonQueryWithParameters(sSQL, params)
            End If
            ' True also covers the cases where no branch matched and no statement ran.
            Return True
        Catch sqlex As SqlException
            ' The third argument carries the text of the last statement assigned to sSQL, which is
            ' the statement in progress when the error came or the last one that ran.
            AppState.HandleError(StringTable.GetString2(25852), sqlex.ToString(), sSQL)
            Return False
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(25856), ex.ToString(), "")
            Return False
        Finally
            params = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs a command built from pRemarks, then a parameterized insert of the six arguments,
    ''' returning boxed True on success and False after logging any failure. A failure in the first
    ''' command skips the insert.
    ''' </summary>
    Public Function WriteAuditLog(ByVal pRecordId As Integer, ByVal pReferenceId As Integer, ByVal pTypeId As Integer, ByVal pAmount As Double, ByVal pQuantity As Integer, ByVal pRemarks As String) As Object
        Dim sqlCmd As SqlCommand
        Dim sSQL As String = ""
        sqlCmd = Nothing
        Try
            ' pRemarks is placed directly inside the command text with each single quote doubled
            ' so it stays within a quoted literal; Nothing becomes "".
            DatabaseModule.ExecuteCommand(StringTable.GetString2(25860) & If(pRemarks, "").Replace("'", "''") & StringTable.GetString2(25864))
            sSQL = StringTable.GetString2(25868)
            sqlCmd = New SqlCommand()
            With sqlCmd
                .Parameters.Clear()
                With .Parameters
                    .Clear()
                    .AddWithValue(StringTable.GetString2(25872), pRecordId)
                    .AddWithValue(StringTable.GetString2(25876), pReferenceId)
                    .AddWithValue(StringTable.GetString2(25880), pTypeId)
                    .AddWithValue(StringTable.GetString2(25884), pAmount)
                    .AddWithValue(StringTable.GetString2(25888), pQuantity)
                    ' Here the remarks go in as a parameter, unchanged, so the quote doubling
                    ' above does not affect the stored value.
                    .AddWithValue(StringTable.GetString2(25892), pRemarks)
                End With
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = AppState.DbConnection
                .ExecuteNonQuery()
            End With
            ' The result is typed Object, so callers get a boxed Boolean and must convert it
            ' themselves.
            Return True
        Catch ex As Exception
            ' sSQL is still "" when the first command failed, since it is set only after that
            ' command returns.
            AppState.HandleError(_className & StringTable.GetString2(25896), ex.Message, sSQL)
            Return False
        Finally
            sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns, through the ByRef sQuery, the base query for LoadRecordTable with the literal -1,
    ''' AppState.AppName and pId placed directly in the text. On failure sQuery keeps its earlier
    ''' value.
    ''' </summary>
    Private Sub BuildBaseQuery(ByVal pId As Integer, ByRef sQuery As String)
        Try
            sQuery = StringTable.GetString2(25900) & -1 & StringTable.GetString2(25904) & AppState.AppName & StringTable.GetString2(25908) & pId & StringTable.GetString2(25912)
        Catch ex As Exception
            AppState.HandleError(_className & StringTable.GetString2(25916), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current field values through one text statement with a fixed set of parameters:
    ''' the shared block used by UpsertRecord, the second and third detail ids, fixed values of 1,
    ''' the sequence number, two date ranges and the shift id. Errors are logged and swallowed, so
    ''' the caller gets no success result.
    ''' </summary>
    Public Sub SaveHistory()
        Dim sqlCmd As SqlCommand
        Dim sSQL As String = ""
        Dim dtValue As DateTime
        sqlCmd = Nothing
        Try
            sqlCmd = New SqlCommand()
            sSQL = StringTable.GetString2(25920)
            With sqlCmd
                .CommandText = sSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    .AddWithValue(StringTable.GetString2(25924), _recordId)
                    .AddWithValue(StringTable.GetString2(25928), _departmentId)
                    .AddWithValue(StringTable.GetString2(25932), AppState.ClientModuleId)
                    .AddWithValue(StringTable.GetString2(25936), _transactionDate)
                    .AddWithValue(StringTable.GetString2(25940), _reference)
                    .AddWithValue(StringTable.GetString2(25944), IIf(_fundId > 0, _fundId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(25948), _amount)
                    .AddWithValue(StringTable.GetString2(25952), _quantity)
                    .AddWithValue(StringTable.GetString2(25956), _taxAmount)
                    .AddWithValue(StringTable.GetString2(25960), _totalAmount)
                    .AddWithValue(StringTable.GetString2(25964), IIf(_paymentTermId > 0, _paymentTermId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(25968), _typeCode)
                    .AddWithValue(StringTable.GetString2(25972), IIf(_isRecurring, 1, 0))
                    .AddWithValue(StringTable.GetString2(25976), IIf(_isSettled, 1, 0))
                    .AddWithValue(StringTable.GetString2(25980), _description)
                    .AddWithValue(StringTable.GetString2(25984), IIf(_orderId > 0, _orderId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(25988), IIf(_shipmentId > 0, _shipmentId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(25992), IIf(_parentId > 0, _parentId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(25996), IIf(_paymentMethod = StringTable.GetString2(26000), 1, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(26004), _invoiceNumber)
                    .AddWithValue(StringTable.GetString2(26008), _userName)
                    .AddWithValue(StringTable.GetString2(26012), AppState.ShiftId)
                    .AddWithValue(StringTable.GetString2(26016), AppState.ShiftId)
                    .AddWithValue(StringTable.GetString2(26020), 1)
                    ' This statement takes the third detail id before the second; binding by name
                    ' makes the order harmless as long as the names match.
                    .AddWithValue(StringTable.GetString2(26024), IIf(_detailIdThree > 0, _detailIdThree, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(26028), IIf(_detailIdTwo > 0, _detailIdTwo, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(26032), 1)
                    .AddWithValue(StringTable.GetString2(26036), _sequenceNumber)
                    ' The first range starts at the reference date and ends at that date joined
                    ' with the current short time and shifted; the second pairs the shifted
                    ' current time with itself.
                    If AppSettings.ShowParameters Then
                        dtValue = CDate(CStr(AppState.ReferenceDate.Date) & StringTable.GetString2(26040) & Format(Now, AppState.ShortTimePattern))
                        dtValue = AppState.ApplyTimeOffset(dtValue)
                        .AddWithValue(StringTable.GetString2(26044), DateFormatting.FormatDateRange(AppState.ReferenceDate, dtValue))
                        dtValue = Now
                        dtValue = AppState.ApplyTimeOffset(dtValue)
                        .AddWithValue(StringTable.GetString2(26048), DateFormatting.FormatDateRange(dtValue, dtValue))
                    Else
                        ' With the setting off, the ranges use Now directly, with no offset and no
                        ' rebuilding through format and parse.
                        .AddWithValue(StringTable.GetString2(26052), DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))
                        .AddWithValue(StringTable.GetString2(26056), DateFormatting.FormatDateRange(Now, Now))
                    End If
                    ' The shift id is sent a third time here, beside the two earlier shift
                    ' parameters.
                    .AddWithValue(StringTable.GetString2(26060), AppState.ShiftId)
                End With
                .ExecuteNonQuery()
            End With
        Catch sqlex As SqlException
            AppState.HandleError(_className & StringTable.GetString2(26064), sqlex.Message, "")
        Catch ex As Exception
            AppState.HandleError(_className & StringTable.GetString2(26068), ex.Message, "")
        Finally
            sqlCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes the detail row through InsertRecordDetails, then calls a stored procedure for
    ''' _recordId and returns True only if the procedure's output code is 0. The procedure's
    ''' parameters come from the fields, not from pId.
    ''' </summary>
    Public Function SubmitRecord(ByVal pId As Integer) As Boolean
        Dim sqlCmd As SqlCommand = Nothing
        Try
            ' InsertRecordDetails logs its own errors and returns nothing, so the procedure below
            ' runs whether or not that insert succeeded.
            InsertRecordDetails()
            sqlCmd = New SqlCommand()
            With sqlCmd
                .CommandType = CommandType.StoredProcedure
                ' The procedure takes the record id, user name and reference date, and reports its
                ' result through the output parameter set to 0 before the call.
                .CommandText = StringTable.GetString2(26072)
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(StringTable.GetString2(26076), _recordId)
                    .AddWithValue(StringTable.GetString2(26080), _userName)
                    .AddWithValue(StringTable.GetString2(26084), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    .AddWithValue(StringTable.GetString2(26088), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' A nonzero output code is logged with its value and returns False; only
                ' exceptions reach the catch blocks.
                If .Parameters(StringTable.GetString2(26092)).Value <> 0 Then
                    AppState.HandleError(_className & StringTable.GetString2(26096) & Err.Source, StringTable.GetString2(26100) & .Parameters(StringTable.GetString2(26104)).Value, StringTable.GetString2(26108))
                    Return False
                End If
            End With
            Return True
        Catch sqlex As SqlException
            AppState.HandleError(_className & StringTable.GetString2(26112), sqlex.ToString(), "")
            Return False
        Catch ex As Exception
            AppState.HandleError(_className & StringTable.GetString2(26116), ex.ToString(), "")
            Return False
        Finally
            If sqlCmd IsNot Nothing Then
                sqlCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Writes the current fields through one text statement with the same parameter order as
    ''' UpsertRecord's insert path, with a fixed 0 where UpsertRecord sends its update flag and no
    ''' first detail id. Errors are logged and swallowed, so SubmitRecord cannot detect a failed
    ''' write.
    ''' </summary>
    Public Sub InsertRecordDetails()
        Dim sqlCmd As SqlCommand
        Dim sSQL As String = ""
        sqlCmd = Nothing
        Try
            sqlCmd = New SqlCommand()
            sSQL = StringTable.GetString2(26120)
            With sqlCmd
                .CommandText = sSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    .AddWithValue(StringTable.GetString2(26124), _recordId)
                    .AddWithValue(StringTable.GetString2(26128), _departmentId)
                    .AddWithValue(StringTable.GetString2(26132), AppState.ClientModuleId)
                    .AddWithValue(StringTable.GetString2(26136), _transactionDate)
                    .AddWithValue(StringTable.GetString2(26140), _reference)
                    .AddWithValue(StringTable.GetString2(26144), IIf(_fundId > 0, _fundId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(26148), _amount)
                    .AddWithValue(StringTable.GetString2(26152), _quantity)
                    .AddWithValue(StringTable.GetString2(26156), _taxAmount)
                    .AddWithValue(StringTable.GetString2(26160), _totalAmount)
                    .AddWithValue(StringTable.GetString2(26164), IIf(_paymentTermId > 0, _paymentTermId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(26168), _typeCode)
                    .AddWithValue(StringTable.GetString2(26172), IIf(_isRecurring, 1, 0))
                    .AddWithValue(StringTable.GetString2(26176), IIf(_isSettled, 1, 0))
                    .AddWithValue(StringTable.GetString2(26180), _description)
                    .AddWithValue(StringTable.GetString2(26184), IIf(_orderId > 0, _orderId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(26188), IIf(_shipmentId > 0, _shipmentId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(26192), IIf(_parentId > 0, _parentId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(26196), IIf(_paymentMethod = StringTable.GetString2(26200), 1, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(26204), _invoiceNumber)
                    .AddWithValue(StringTable.GetString2(26208), _userName)
                    .AddWithValue(StringTable.GetString2(26212), AppState.ShiftId)
                    .AddWithValue(StringTable.GetString2(26216), AppState.ShiftId)
                    ' Fixed at 0, matching UpsertRecord's insert path, where this position holds
                    ' IIf(pIsUpdate, 1, 0).
                    .AddWithValue(StringTable.GetString2(26220), 0)
                    .AddWithValue(StringTable.GetString2(26224), 1)
                    .AddWithValue(StringTable.GetString2(26228), _sequenceNumber)
                    ' Second and third detail ids are sent only when positive; otherwise DBNull.
                    .AddWithValue(StringTable.GetString2(26232), IIf(_detailIdTwo <= 0, DBNull.Value, _detailIdTwo))
                    .AddWithValue(StringTable.GetString2(26236), IIf(_detailIdThree <= 0, DBNull.Value, _detailIdThree))
                    ' As in UpsertRecord, only an approval level of -1 or lower becomes DBNull, so
                    ' 0 is stored as 0.
                    .AddWithValue(StringTable.GetString2(26240), IIf(_approvalLevel <= -1, DBNull.Value, _approvalLevel))
                End With
                .ExecuteNonQuery()
            End With
        Catch sqlex As SqlException
            AppState.HandleError(_className & StringTable.GetString2(26244), sqlex.Message, "")
        Catch ex As Exception
            AppState.HandleError(_className & StringTable.GetString2(26248), ex.Message, "")
        Finally
            sqlCmd = Nothing
        End Try
    End Sub
#End Region
End Class
