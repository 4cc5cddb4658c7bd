' Stand-in for the payment gateway service and its sign-in. No gateway can be reached here: every
' payment call answers declined and every sign-in or user call is refused, with the error code in
' Answer. Only a test's own call may set Answer otherwise (0 accepts, and then each accepted call
' gets a new id).
Namespace ZALDETIAPaymentGateway

    Public Class ASIPG

        Private Const Declined As Integer = -1

        ''' <summary>The error code every call answers with.</summary>
        Public Shared Property Answer As Integer = Declined

        Private Shared lastId As Integer

        Public Enum Results
            Upgrade = -2
        End Enum

        Public Enum ErrorCodes
            NoError = 0
        End Enum

        Public Enum PaymentIDErrors
            None = 0
        End Enum

        Public Class Result
            Public Property ErrorCode As Integer
            Public Property ErrorMessage As String = ""
            Public Property ID As Integer
            Public Property AuthId As Integer
        End Class

        Public Class PaymentIDResponse
            Public Property ErrorCode As Integer
            Public Property ErrorMessage As String = ""
            Public Property PayId As Integer
            Public Property AuthenticationCode As String = ""
            Public Property CardNumber As String = ""
            Public Property ExpMonth As String = ""
            Public Property ExpYear As String = ""
            Public Property IsCardPresent As Boolean
            Public Property FirstName As String = ""
            Public Property MiddleName As String = ""
            Public Property LastName As String = ""
            Public Property Address1 As String = ""
            Public Property Address2 As String = ""
            Public Property City As String = ""
            Public Property State As String = ""
            Public Property Zip As String = ""
            Public Property Country As String = ""
            Public Property Phone As String = ""
        End Class

        Public Class TransactionInfoResponse
            Public Property TransactionType As String = ""
            Public Property AuthId As Integer
            Public Property AuthCreateDateTime As Date
            Public Property PayId As Integer
            Public Property RoomNumber As String = ""
            Public Property FirstName As String = ""
            Public Property MiddleName As String = ""
            Public Property LastName As String = ""
            Public Property CardNumber As String = ""
            Public Property Amount As Double
        End Class

        Public Class AddPaymentToBatchRequest
            Public Enum TransactionOrigins
                HT
            End Enum

            Public Property BatchId As Integer
            Public Property PayId As Integer
            Public Property PreviousAuthId As Integer
            Public Property Amount As Double
            Public Property CheckInDate_DateStringFormat_yyyyMMdd As String
            Public Property CheckInTime_24HourTimeStringFormat_HHmmss As String
            Public Property CheckOutDate_DateStringFormat_yyyyMMdd As String
            Public Property CheckOutTime_24HourTimeStringFormat_HHmmss As String
            Public Property StayDuration As Integer
            Public Property RoomNumber As String
            Public Property RoomRate As Double
            Public Property RoomTax As Double
            Public Property RoomRateTax As Double
            Public Property ChargeType As Integer
            Public Property TransactionType As Integer
            Public Property NoShow As Boolean
            Public Property NonRoomCharge As Double
            Public Property ExtraCharge As String
            Public Property TransactionOrigin As TransactionOrigins
            Public Property IsCreditCardTest As Boolean
        End Class

        Public Class AddPaymentToBatchResponse
            Inherits Result
        End Class

        Public Class SlimCDProcessors
            Public Property ClientId As Integer
            Public Property Key As String
            Public Property Password As String
            Public Property PriceId As Integer
            Public Property SiteId As Integer
        End Class

        Public Class AddToBatchProcessRequest
            Public Enum ProcessorIds
                BBData_RED
                BellBoy_ip
            End Enum

            Public Property BatchId As Integer
            Public Property AuthId As Integer
            Public Property ProcessorId As ProcessorIds
            Public Property SlimCD_Processors As SlimCDProcessors
            Public Property AuthenticationCodeControl As pgTextBox
        End Class

        Public Class AddToBatchProcessResponse
            Inherits Result
        End Class

        Public Class StartBatchProcessResponse
            Inherits Result
            Public Property AuthenticationCode As String = ""
            Public Property GateId As String = ""
        End Class

        Public Sub New(ByVal gateway As String, ByVal serverName As String, ByVal instanceName As String, ByVal databaseName As String, ByVal databaseUser As String, ByVal databasePassword As String, ByVal showParameters As Boolean, ByVal initStep As Object)
        End Sub

        Private Shared Function Answered(Of T As {Result, New})() As T
            Dim r As New T With {.ErrorCode = Answer}
            If Answer = 0 Then
                lastId += 1
                r.ID = lastId
                r.AuthId = lastId
            End If
            Return r
        End Function

        ' ---- Sign-in and users: refused.

        Public Function AuthenticateUser(ByVal databaseName As String, ByVal moduleName As String, ByVal userId As Integer, ByVal password As String, ByVal referenceDate As Date) As Result
            Dim r As Result = Answered(Of Result)()
            If r.ErrorCode = 0 Then r.ID = userId
            Return r
        End Function

        Public Function CreateUser(ByVal databaseName As String, ByVal moduleName As String, ByVal firstName As String, ByVal middleName As String, ByVal lastName As String, ByVal email As String, ByVal userType As Integer, ByVal loginName As String, ByVal password As String, ByVal expirationDate As Date, ByVal lastLogin As Object) As Result
            Return Answered(Of Result)()
        End Function

        Public Function ChangeUserPassword(ByVal databaseName As String, ByVal moduleName As String, ByVal userId As Object, ByVal password As String, ByVal newPasswordOrExpiry As Object, Optional ByVal expirationDate As Object = Nothing) As Result
            Return Answered(Of Result)()
        End Function

        Public Function UpdateUser(ByVal branchId As Integer, ByVal active As Boolean, ByVal userId As Integer, ByVal loginName As String, ByVal expirationDate As Date, ByVal lastLogin As Object) As Result
            Return Answered(Of Result)()
        End Function

        ' ---- Payments: declined.

        ''' <summary>Registers a card; the callers pass either the entry controls or their texts.</summary>
        Public Function AddPaymentID(ByVal ParamArray values() As Object) As Result
            Return Answered(Of Result)()
        End Function

        Public Function EditPaymentID(ByVal ParamArray values() As Object) As Result
            Return Answered(Of Result)()
        End Function

        Public Function GetPaymentID(ByVal paymentId As Integer, Optional ByVal profileId As Object = Nothing, Optional ByVal companyId As Object = Nothing, Optional ByVal cardNumber As Object = Nothing, Optional ByVal validTill As Object = Nothing, Optional ByVal holderName As Object = Nothing) As PaymentIDResponse
            Dim r As New PaymentIDResponse With {.ErrorCode = Answer}
            If Answer = 0 Then r.PayId = paymentId
            Return r
        End Function

        Public Function GetPaymentIDs(ByVal cardNumber As Object, ByVal validTill As Object) As List(Of PaymentIDResponse)
            Return New List(Of PaymentIDResponse) From {GetPaymentID(0)}
        End Function

        Public Function CheckCardNumberInPaymentIDs(ByVal cardNumber As String, ByVal documentNumber As Object) As Result
            Return Answered(Of Result)()
        End Function

        Public Function GetTransactionInformation(ByVal startDate As Date, ByVal endDate As Date) As List(Of TransactionInfoResponse)
            Return New List(Of TransactionInfoResponse)
        End Function

        Public Function CreateBatch(ByVal batchName As Object, ByVal paymentType As Short, ByVal ipAddress As String, ByVal machineName As String) As Result
            Return Answered(Of Result)()
        End Function

        Public Function AddPaymentToBatch(ByVal requests As List(Of AddPaymentToBatchRequest)) As List(Of AddPaymentToBatchResponse)
            Return requests.ConvertAll(Function(q) Answered(Of AddPaymentToBatchResponse)())
        End Function

        Public Function AddToBatchProcess(ByVal requests As List(Of AddToBatchProcessRequest)) As List(Of AddToBatchProcessResponse)
            Return requests.ConvertAll(Function(q) Answered(Of AddToBatchProcessResponse)())
        End Function

        Public Function StartBatchProcess(ByVal batchId As Integer, Optional ByVal processEach As Boolean = False) As List(Of StartBatchProcessResponse)
            Return New List(Of StartBatchProcessResponse) From {Answered(Of StartBatchProcessResponse)()}
        End Function

        ' ---- The gateway's listener: no network here.

        Public Sub InitializeSocket(ByVal ipAddress As String, ByVal port As Integer)
        End Sub

        Public Sub StartSocketServer()
        End Sub

    End Class

End Namespace
