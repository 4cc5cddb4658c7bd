''' <summary>
''' Holds one day's report values and turns them into a posted charge plus a payment record, or
''' reads a day's rows back as a table. Callers fill the fields through the Set methods and then
''' call SaveRecord. SaveRecord opens a batch, records a charge from the amounts and dates, and
''' queues the batch. Only if each of those steps succeeds does it build and save a PaymentRecord7
''' keyed by a fresh GUID string. LoadReport does not use the fields; it runs one parameterized
''' query for a given date. Both methods report exceptions through AppState.HandleError with Msg as
''' the prefix and return a fallback value instead of throwing.
''' </summary>
Public Class DailyReport
    Sub New()
        ' Msg is loaded once per instance and prefixes every error text that SaveRecord and
        ' LoadReport pass to AppState.HandleError.
        Me.Msg = Resources2.StringTable.GetString2(64940)
    End Sub
    Private Msg As String
    Private _dtReportDate As Date
    Private _intDocumentNo As Int32
    Private _intCategoryId As Int32
    Private _dtStartDate As Date
    Private _dtEndDate As Date
    Private _intTypeCode As Int32
    Private _intCustomerId As Int32
    Private _intStatusCode As Int32
    Private _intPostingMode As Int32
    Private _strDescription As String
    Private _dblAmount As Double
    Private _dblTax As Double
    Private _dblTotal As Double
    Private _dblBalance As Double

    Public Function GetReportDate() As Date
        Return _dtReportDate
    End Function
    Public Sub SetReportDate(ByVal value As Date)
        _dtReportDate = value
    End Sub
    Public Function GetDocumentNo() As Int32
        Return _intDocumentNo
    End Function
    Public Sub SetDocumentNo(ByVal value As Int32)
        _intDocumentNo = value
    End Sub
    Public Function GetCategoryId() As Int32
        Return _intCategoryId
    End Function
    Public Sub SetCategoryId(ByVal value As Int32)
        _intCategoryId = value
    End Sub
    Public Function GetStartDate() As Date
        Return _dtStartDate
    End Function
    Public Sub SetStartDate(ByVal value As Date)
        _dtStartDate = value
    End Sub
    Public Function GetEndDate() As Date
        Return _dtEndDate
    End Function
    Public Sub SetEndDate(ByVal value As Date)
        _dtEndDate = value
    End Sub
    Public Function GetTypeCode() As Int32
        Return _intTypeCode
    End Function
    Public Sub SetTypeCode(ByVal value As Int32)
        _intTypeCode = value
    End Sub
    Public Function GetCustomerId() As Int32
        Return _intCustomerId
    End Function
    Public Sub SetCustomerId(ByVal value As Int32)
        _intCustomerId = value
    End Sub
    Public Function GetStatusCode() As Int32
        Return _intStatusCode
    End Function
    Public Sub SetStatusCode(ByVal value As Int32)
        _intStatusCode = value
    End Sub
    Public Function GetPostingMode() As Int32
        Return _intPostingMode
    End Function
    Public Sub SetPostingMode(ByVal value As Int32)
        _intPostingMode = value
    End Sub
    Public Function GetDescription() As String
        Return _strDescription
    End Function
    Public Sub SetDescription(ByVal value As String)
        _strDescription = value
    End Sub
    Public Function GetAmount() As Double
        Return _dblAmount
    End Function
    Public Sub SetAmount(ByVal value As Double)
        _dblAmount = value
    End Sub
    Public Function GetTax() As Double
        Return _dblTax
    End Function
    Public Sub SetTax(ByVal value As Double)
        _dblTax = value
    End Sub
    Public Function GetTotal() As Double
        Return _dblTotal
    End Function
    Public Sub SetTotal(ByVal value As Double)
        _dblTotal = value
    End Sub
    Public Function GetBalance() As Double
        Return _dblBalance
    End Function
    Public Sub SetBalance(ByVal value As Double)
        _dblBalance = value
    End Sub

    ''' <summary>
    ''' Returns True only when SaveDetails reports success at the end of the chain. It returns
    ''' False, the default of blnResults, when OpenBatch or RecordRoomCharge gives a key of zero or
    ''' less, when QueueBatchProcess fails, when the lock check fails, or after an exception has
    ''' been reported.
    ''' </summary>
    Public Function SaveRecord() As Boolean
        Dim blnResults As Boolean
        Dim ResultKey As Int32
        Dim JobKey As Int32
        Dim oJob As PaymentRecord7
        ' The GUID string becomes the payment's BuyerID and is passed again to CheckBatchStatus
        ' and SaveDetails, so all three calls refer to the same import.
        Dim strImportKey As String = ""
        oJob = Nothing
        Try
            'New Guid created
            Dim NewGuid As Guid = Guid.NewGuid
            'Converted to string
            strImportKey = NewGuid.ToString

            ' A batch key of zero or less ends the method here, before any charge or payment is
            ' written.
            JobKey = PaymentOperations.OpenBatch()
            If JobKey > 0 Then
                ' The charge gets the balance and both dates twice, once in FormatDate form and
                ' once in the two string-table formats. It also gets a separate amount-plus-tax
                ' sum beside the stored total; for amount 100 and tax 8 that argument is 108,
                ' whatever _dblTotal holds.
                ResultKey = PaymentOperations.RecordRoomCharge(JobKey, _
                Me._intDocumentNo, _
                Me._dblBalance, _
                3, _
                DateFormatting.FormatDate(CStr(Me._dtStartDate), False, True, True), _
                DateFormatting.FormatDate(CStr(Me._dtEndDate), False, True, True), _
                Me._intTypeCode, _
                Me._strDescription, _
                Me._dblAmount, _
                Me._dblTax, _
                Me._dblAmount + Me._dblTax, _
                Me._dblTotal, _
                Format(Me._dtStartDate, Resources2.StringTable.GetString2(64944)), _
                Format(Me._dtEndDate, Resources2.StringTable.GetString2(64948)), _
                0, _
                False, _
                0, _
                False)
                ' A positive result is the charge key, which the payment record keeps as
                ' ProcessSeries.
                If ResultKey > 0 Then
                    ' The payment record is built only after the charge is queued, so a failed
                    ' queue leaves the recorded charge without a payment.
                    If PaymentOperations.QueueBatchProcess(JobKey, ResultKey, True, Nothing) Then
                        'Set payment info
                        oJob = New PaymentRecord7
                        With oJob
                            .BuyerID = strImportKey
                            .PaymentId = -1
                            .PayDate = Me._dtReportDate
                            .RefNum = ""
                            .CheckNumber = ""
                            .tsAuthorizeNumber("")
                            ' Formatting with AppState.AmountFormat and converting back rounds the
                            ' balance to the precision that format shows before storing it, here
                            ' and again in PayAmount.
                            .PreviousBalance = CDbl(Format(Me._dblBalance, AppState.AmountFormat))
                            .SetQuantity(1)
                            .PayBalance = CDbl(Format(1, Resources2.StringTable.GetString2(64952)))
                            .PayAmount = CDbl(Format(Me._dblBalance, AppState.AmountFormat))
                            .SetNotes("")
                            .CompanyName = ""
                            .PayApplicationType = 1
                            .PayRevID = -1
                            .CardIdentity = Me._intCategoryId
                            .CheckAccountNumber = -1
                            .BatchID = -1
                            .ParkingReference = ""
                            .cusID = Me._intCustomerId
                            .StatusId = Me._intStatusCode
                            .IsParking = True
                            .ProcessCustomer = JobKey
                            .ProcessDR = Me._intDocumentNo
                            .ProcessSeries = ResultKey
                            ' Categories that appear as keys in AppState.CodeNames are processed
                            ' in batch; any other category id is not.
                            If AppState.CodeNames.ContainsKey(Me._intCategoryId) Then
                                .ProcessInBatch = True
                            Else
                                .ProcessInBatch = False
                            End If

                            ' The log entry is written before the lock check, so it exists even
                            ' when the method then returns False.
                            .InsertLogEntry()
                        End With
                        ' While AppState.IsLocked is set, the batch status must be confirmed for
                        ' this import key. A False answer ends the method with False before
                        ' SaveDetails runs, and the Finally block still releases oJob.
                        If JobKey > 0 And AppState.IsLocked Then
                            If PaymentOperations.CheckBatchStatus(strImportKey, JobKey) = False Then
                                Return False
                            End If
                        End If
                        ' SaveDetails decides the final result and receives status, posting mode,
                        ' customer and end date straight from the fields.
                        blnResults = oJob.SaveDetails(strImportKey, Me._intStatusCode, Me._intPostingMode, Me._intCustomerId, Me._dtEndDate)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Exceptions are reported and swallowed, so callers only see False; the detail text
            ' appends the status code.
            AppState.HandleError(Msg & Resources2.StringTable.GetString2(64956), ex.Message, Resources2.StringTable.GetString2(64960) & CStr(Me._intStatusCode))
        Finally
            If oJob IsNot Nothing Then
                oJob = Nothing
            End If
        End Try
        Return blnResults
    End Function

    ''' <summary>
    ''' Runs the stored query for one date and returns the table it fills. The instance fields play
    ''' no part.
    ''' </summary>
    Public Function LoadReport(ByVal dtDate As Date) As DataTable
        Dim dctParams As Dictionary(Of String, String)
        Dim dtResults As DataTable
        Dim strSQL As String = ""
        dtResults = Nothing
        dctParams = Nothing
        Try
            strSQL = Resources2.StringTable.GetString2(64964)
            dctParams = New Dictionary(Of String, String)
            dctParams.Clear()
            ' The single parameter is the date converted with the same FormatDate options
            ' SaveRecord uses for its dates.
            dctParams.Add(Resources2.StringTable.GetString2(64968), DateFormatting.FormatDate(CStr(dtDate), False, True, True))
            ' dtResults starts as Nothing, and the method returns whatever FillDataTable leaves in
            ' it, including from the Catch blocks.
            DatabaseModule.FillDataTable(dtResults, strSQL, dctParams, Resources2.StringTable.GetString2(64972))
            Return dtResults
        Catch ex As SqlClient.SqlException
            ' SQL errors log the query text and the requested date so the failing call can be
            ' reproduced; other errors log no detail.
            AppState.HandleError(Msg & Resources2.StringTable.GetString2(64976), ex.Message, strSQL & Resources2.StringTable.GetString2(64980) & CStr(dtDate))
            Return dtResults
        Catch ex As Exception
            AppState.HandleError(Msg & Resources2.StringTable.GetString2(64984), ex.Message, "")
            Return dtResults
        Finally
            If dtResults IsNot Nothing Then
                dtDate = Nothing
            End If
            ' The parameter dictionary is emptied and released on every path, including the
            ' returns inside the Catch blocks.
            If dctParams IsNot Nothing Then
                dctParams.Clear()
                dctParams = Nothing
            End If
        End Try
    End Function
End Class
