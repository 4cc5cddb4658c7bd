' Wraps the payment gateway client for card charges processed in batches. Every function builds a
' new ASIPG client from the AppState connection settings and makes one gateway call. Gateway
' errors are shown in a message box, and exceptions are logged through AppState.HandleError with
' ModuleName as prefix. The ids chain between calls: ChargePayment yields a payment id and
' OpenBatch a batch id; RecordRoomCharge takes both and yields an auth id, which QueueBatchProcess
' takes with the batch id. ProcessBatchResults runs a batch and folds per-record outcomes into one
' code, which CheckBatchStatus turns into prompts and database commands.
Imports System.Data.SqlClient


Module PaymentOperations
    ''' <summary>
    ''' Prefix for every error logged from this module; each Catch appends its own string table
    ''' entry so the functions can be told apart in the log.
    ''' </summary>
    Private ModuleName As String = Resources2.StringTable.GetString2(235088)

    '---------------------------------------------------------------
    ' Purpose: Register the card for the payment/transaction.
    ' Returns the payment id, or 0 on failure.
    Public Function ChargePayment(ByVal CcType As Control, _
                                           ByVal EntryByControl As Control, _
                                           ByVal AcctNumControl As ZALDETIAPaymentGateway.pgMaskedTextBox, _
                                           ByVal AcctHldrControl As Control, _
                                           ByVal CheckInDate_DateStringFormat_yyyyMMdd As String, _
                                           ByVal CheckOutDate_DateStringFormat_yyyyMMdd As String, _
                                           ByVal CheckInTime_24HourTimeStringFormat_HHmmss As String, _
                                           ByVal CheckOutTime_24HourTimeStringFormat_HHmmss As String, _
                                           ByVal RoomNumber As String, _
                                           ByVal AddToExisting As Boolean, _
                                           ByVal AuthTokenControl As Control, _
                                           ByVal IsCreditCardTest As Boolean) As Int32


        ' A new client is built per call from AppState settings; the Finally only clears this
        ' local reference.
        Dim args As New ZALDETIAPaymentGateway.ASIPG(AppState.BaseUri, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

        Try

            ' Card, holder, entry-by and auth token are passed as controls rather than text.
            ' EntryByControl is converted with CType, so a control that is not a pgTextBox throws
            ' and ends in the Catch. AddToExisting, the offline flag and the last business date
            ' pass through unchanged.
            Dim val As ZALDETIAPaymentGateway.ASIPG.Result = args.AddPaymentID(CShort(AppState.CreditCardPaymentType),
                                                                          CType(EntryByControl, ZALDETIAPaymentGateway.pgTextBox),
                                                                          CcType,
                                                                          AuthTokenControl,
                                                                          AcctNumControl,
                                                                          AcctHldrControl,
                                                                          String.Empty,
                                                                          CheckInDate_DateStringFormat_yyyyMMdd,
                                                                          String.Empty,
                                                                          CheckOutDate_DateStringFormat_yyyyMMdd,
                                                                          CheckInTime_24HourTimeStringFormat_HHmmss,
                                                                          CheckOutTime_24HourTimeStringFormat_HHmmss,
                                                                          RoomNumber,
                                                                          String.Empty,
                                                                          String.Empty,
                                                                          String.Empty,
                                                                          AddToExisting,
                                                                          AppState.IsCloudOffline,
                                                                          AppState.LastBusinessDate, IsCreditCardTest)

            ' ErrorCode 0 is the only success. Any other code is turned into text by
            ' SalesHelpers.GetErrorMessage and shown, and 0 is returned.
            If val.ErrorCode = 0 Then
                Return CType(val.ID, Integer)
            Else
                Dim err As String = ""
                err = SalesHelpers.GetErrorMessage(val.ErrorCode)
                zaldetiaMsgBox.Show(err, AppState.AppTitle, MessageBoxIcon.Exclamation)
                Return 0
            End If

        Catch e As Exception
            ' No Return follows the logging, so this Int32 function yields its default 0, the same
            ' value as a gateway failure.
            AppState.HandleError(ModuleName + Resources2.StringTable.GetString2(235092), e.Message, "")
        Finally
            args = Nothing
        End Try

    End Function

    '---------------------------------------------------------------
    ' Purpose: Create batch for credit/debit card payments
    Public Function OpenBatch() As Int32
        Dim args As New ZALDETIAPaymentGateway.ASIPG(AppState.BaseUri, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

        Try
            ' The first argument is Nothing; the batch is tagged with the credit card payment
            ' type, this machine's local IP address and its computer name.
            Dim cb As ZALDETIAPaymentGateway.ASIPG.Result = args.CreateBatch(Nothing, CShort(AppState.CreditCardPaymentType), AppState.LocalIpAddress, My.Computer.Name)
            ' Same convention as ChargePayment: the new batch id on code 0, otherwise the mapped
            ' message and 0.
            If cb.ErrorCode = 0 Then
                Return CType(cb.ID, Integer)
            Else
                Dim err As String = ""
                err = SalesHelpers.GetErrorMessage(cb.ErrorCode)
                zaldetiaMsgBox.Show(err, AppState.AppTitle, MessageBoxIcon.Exclamation)
                Return 0
            End If
        Catch e As Exception

            AppState.HandleError(ModuleName + Resources2.StringTable.GetString2(235096), e.Message, "")
            ' Exit Function returns the default 0, so by value alone callers cannot tell an
            ' exception from a gateway error.
            Exit Function
        Finally
            args = Nothing
        End Try

    End Function

    '---------------------------------------------------------------
    ' Purpose: Add Payment -- real AddPayment method
    Public Function RecordRoomCharge(ByVal BatchId As Int32, ByVal PayId As Int32, ByVal Amount As Double, ByVal ChargeType As Int32, ByVal CheckInDate_DateStringFormat_yyyyMMdd As String, ByVal CheckOutDate_DateStringFormat_yyyyMMdd As String, ByVal StayDuration As Int32, ByVal RoomNumber As String, ByVal RoomRate As Double, ByVal RoomTax As Double, ByVal InternetCharge As Double, ByVal NonRoomCharge As Double, Optional ByVal CheckInTime_24HourTimeStringFormat_HHmmss As String = "", Optional ByVal CheckOutTime_24HourTimeStringFormat_HHmmss As String = "", Optional ByVal ExtraCharge As Double = 0, Optional ByVal NoShow As Boolean = False, Optional ByVal PreviousAuthID As Int32 = 0, Optional ByVal IsCreditCardTest As Boolean = False) As Int32

        Dim args As New ZALDETIAPaymentGateway.ASIPG(AppState.BaseUri, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

        Try
            Dim dummy As New ZALDETIAPaymentGateway.ASIPG.AddPaymentToBatchRequest
            ' Clamped before it enters the request: a stay of 120 nights is sent as 99, while
            ' smaller values pass unchanged.
            If StayDuration > 99 Then StayDuration = 99

            With dummy
                ' --- Assign values to properties of this class
                .BatchId = BatchId
                .PayId = PayId
                ' Only a positive id is copied, so with the default 0 the request keeps whatever
                ' PreviousAuthId it was constructed with.
                If PreviousAuthID > 0 Then
                    .PreviousAuthId = PreviousAuthID
                End If

                .Amount = Amount

                .CheckInDate_DateStringFormat_yyyyMMdd = CheckInDate_DateStringFormat_yyyyMMdd
                .CheckInTime_24HourTimeStringFormat_HHmmss = CheckInTime_24HourTimeStringFormat_HHmmss

                .CheckOutDate_DateStringFormat_yyyyMMdd = CheckOutDate_DateStringFormat_yyyyMMdd
                .CheckOutTime_24HourTimeStringFormat_HHmmss = CheckOutTime_24HourTimeStringFormat_HHmmss

                .StayDuration = StayDuration

                .RoomNumber = RoomNumber

                .RoomRate = RoomRate
                .RoomTax = RoomTax
                .ChargeType = ChargeType


                ' Sent as the sum of the two; for example, a rate of 100 with tax of 12.5 gives
                ' 112.5.
                .RoomRateTax = RoomRate + RoomTax

                .NoShow = NoShow

                .NonRoomCharge = NonRoomCharge
                .ExtraCharge = Resources2.StringTable.GetString2(235100)
                .TransactionOrigin = ZALDETIAPaymentGateway.ASIPG.AddPaymentToBatchRequest.TransactionOrigins.HT

                ' ChargeType is sent twice, as ChargeType and as TransactionType, so both fields
                ' always carry the same value.
                .TransactionType = ChargeType

                .IsCreditCardTest = IsCreditCardTest

            End With

            ' The gateway call takes a list, so the single request is wrapped and only the first
            ' response is read.
            Dim cb As New List(Of ZALDETIAPaymentGateway.ASIPG.AddPaymentToBatchRequest)
            cb.Add(dummy)
            Dim val As List(Of ZALDETIAPaymentGateway.ASIPG.AddPaymentToBatchResponse) = args.AddPaymentToBatch(cb)
            ' On success the returned AuthId is the result. On failure the gateway's own
            ' ErrorMessage is shown, unlike ChargePayment, which maps the code. An empty response
            ' list makes val(0) throw, which lands in the Catch.
            If val(0).ErrorCode = 0 Then
                Return CType(val(0).AuthId, Integer)
            Else
                zaldetiaMsgBox.Show(val(0).ErrorMessage, AppState.AppTitle, MessageBoxIcon.Exclamation)
                Return 0
            End If

        Catch e As System.Exception
            ' As elsewhere, no Return follows, so an exception yields 0.
            AppState.HandleError(ModuleName + Resources2.StringTable.GetString2(235104), e.Message, "")
        Finally
            args = Nothing
        End Try

    End Function

    '---------------------------------------------------------------
    Public Function QueueBatchProcess(ByVal batchId As Int32, _
                                            ByVal authId As Int32, _
                                            Optional ByVal UseSlimCD As Boolean = True, _
                                            Optional ByVal AuthenticationCodeControl As ZALDETIAPaymentGateway.pgTextBox = Nothing _
                                           ) As Boolean  ' the control is only used when slimcd is not used or unavailable

        ' Queues one authorised charge for batch processing and returns True only when the first
        ' response has error code 0. The processor is chosen from AppState.CardProcessingMode and
        ' UseSlimCD.
        Dim args As New ZALDETIAPaymentGateway.ASIPG(AppState.BaseUri, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
        ' Used only on the BellBoy_ip path; every other path sets the request's SlimCD_Processors
        ' to Nothing.
        Dim SlimCD_Processors As New ZALDETIAPaymentGateway.ASIPG.SlimCDProcessors

        Try
            Dim request = New ZALDETIAPaymentGateway.ASIPG.AddToBatchProcessRequest()

            ' With a mode above 0 and UseSlimCD True, the request goes to BellBoy_ip with the
            ' credentials below. Every other combination goes to BBData_RED carrying
            ' AuthenticationCodeControl, so a mode of 0 or less ignores UseSlimCD.
            If AppState.CardProcessingMode > 0 Then
                With SlimCD_Processors
                    ' These fields are converted with CInt, so a non-numeric AppState value throws
                    ' and the function returns False through the Catch.
                    .ClientId = CInt(AppState.OrientationName)
                    .Key = AppState.FontSize
                    .Password = AppState.FontStyleName
                    .PriceId = CInt(AppState.FontFamily)
                    .SiteId = CInt(AppState.Margins)
                End With

                'check if slimcd is 1 (true) or 0 (false). if 1 try to use slimcd
                If UseSlimCD = True Then
                    'slimcd is true. try to use slimcd
                    request.ProcessorId = ZALDETIAPaymentGateway.ASIPG.AddToBatchProcessRequest.ProcessorIds.BellBoy_ip
                    request.SlimCD_Processors = SlimCD_Processors
                Else
                    'slimcd is false. manually enter the authentication code
                    request.ProcessorId = ZALDETIAPaymentGateway.ASIPG.AddToBatchProcessRequest.ProcessorIds.BBData_RED
                    request.SlimCD_Processors = Nothing
                    request.AuthenticationCodeControl = AuthenticationCodeControl
                End If

            Else
                request.ProcessorId = ZALDETIAPaymentGateway.ASIPG.AddToBatchProcessRequest.ProcessorIds.BBData_RED
                request.SlimCD_Processors = Nothing
                request.AuthenticationCodeControl = AuthenticationCodeControl
            End If

            ' Set after the processor branch, so they apply on every path.
            request.BatchId = batchId
            request.AuthId = authId

            Dim cb As New List(Of ZALDETIAPaymentGateway.ASIPG.AddToBatchProcessRequest)
            cb.Add(request)

            Dim val As List(Of ZALDETIAPaymentGateway.ASIPG.AddToBatchProcessResponse) = args.AddToBatchProcess(cb)

            If val(0).ErrorCode = 0 Then
                Return True
            Else
                zaldetiaMsgBox.Show(val(0).ErrorMessage, AppState.AppTitle, MessageBoxIcon.Exclamation)
                Return False
            End If

        Catch e As Exception
            AppState.HandleError(ModuleName + Resources2.StringTable.GetString2(235108), e.Message, "")
            ' Exit Function yields the Boolean default False, the same as a gateway error.
            Exit Function
        Finally
            args = Nothing
        End Try

    End Function

    '---------------------------------------------------------------
    ' Purpose: Start batch process
    Public Function ProcessBatchResults(ByVal BatchId As Int32, ByRef AuthenticationCode As String, ByRef GateId As String, Optional ByVal ProcessEach As Boolean = False, Optional ByRef AuthId As String = "", Optional ByRef ErrMsg As String = "", Optional ByRef CreditCardWasVoided As Boolean = False) As Int32

        ' Return codes: 1 is success, 0 is nothing to process or partial success, -1 is failure.
        ' An exception is logged and returns -1. AuthId and ErrMsg are ByRef and are
        ' appended to, so callers should pass empty strings.
        Dim args As ZALDETIAPaymentGateway.ASIPG

        Try
            ' Built inside the Try, so a failing constructor is also logged and returns -1.
            args = New ZALDETIAPaymentGateway.ASIPG(AppState.BaseUri, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

            ' Whole-batch mode reads only the first element of a single StartBatchProcess call. It
            ' fills AuthenticationCode and GateId on success and clears them otherwise.
            If ProcessEach = False Then
                Dim batchToReturn = args.StartBatchProcess(BatchId)

                If batchToReturn(0).ErrorCode = 0 Then
                    AuthenticationCode = batchToReturn(0).AuthenticationCode
                    GateId = batchToReturn(0).GateId
                    ErrMsg = ""

                    Return 1 ' success processing entire batch at once
                ElseIf (batchToReturn(0).ErrorCode = -10) Then
                    'No Records to process error
                    AuthenticationCode = ""
                    GateId = ""
                    ' ErrorCode -10 means no records. Its message is still passed back through
                    ' ErrMsg, and the result is 0 rather than -1.
                    ErrMsg = CStr(batchToReturn(0).ErrorMessage)

                    Return 0
                Else
                    AuthenticationCode = ""
                    GateId = ""
                    ErrMsg = CStr(batchToReturn(0).ErrorMessage)

                    Return -1 ' error processing entire batch
                End If
            End If

            'IF CODE REACHES HERE, YOU WILL PROCESS BATCH ONE BY ONE
            'THE TRUE PARAMETER IN STARTBATCHPROCESS TELLS THE WEB SERVICE TO PROCESS EACH RECORD IN THE BATCH ONE BY ONE
            Dim batchArray = args.StartBatchProcess(BatchId, ProcessEach)

            ' Per-record tallies: sucs counts successes, errt_b counts records with ErrorCode -162
            ' (voided), and errt_nb counts every other error.
            Dim sucs As Int32 = 0, errt_b As Int32 = 0
            Dim errt_nb As Int32 = 0

            ' Each failed record appends its AuthId and a message to the ByRef strings; the first
            ' is written without a leading separator. Each success overwrites AuthenticationCode
            ' and GateId, so after the loop they hold the last success's values. An empty result
            ' leaves all tallies at 0.
            For Each Record In batchArray

                If Record.ErrorCode = 0 Then
                    AuthenticationCode = Record.AuthenticationCode
                    GateId = Record.GateId
                    sucs += 1

                ElseIf Record.ErrorCode = -162 Then
                    'this payment has been voided
                    errt_b += 1
                    If AuthId = "" Then
                        AuthId = CStr(Record.AuthId)
                    Else
                        AuthId = AuthId + Resources2.StringTable.GetString2(235112) + CStr(Record.AuthId)
                    End If

                    If ErrMsg = "" Then
                        ErrMsg = CStr(Record.AuthId) + Resources2.StringTable.GetString2(235116) + Record.ErrorMessage
                    Else
                        ErrMsg = ErrMsg + Resources2.StringTable.GetString2(235120) + CStr(Record.AuthId) + Resources2.StringTable.GetString2(235124) + Record.ErrorMessage
                    End If

                Else

                    ' Any non-zero code other than -162 is a non-voided failure. Its ids and
                    ' messages are built the same way but counted separately.
                    errt_nb += 1

                    If AuthId = "" Then
                        AuthId = CStr(Record.AuthId)
                    Else
                        AuthId = AuthId + Resources2.StringTable.GetString2(235128) + CStr(Record.AuthId)
                    End If

                    If ErrMsg = "" Then
                        ErrMsg = CStr(Record.AuthId) + Resources2.StringTable.GetString2(235132) + Record.ErrorMessage
                    Else
                        ErrMsg = ErrMsg + Resources2.StringTable.GetString2(235136) + CStr(Record.AuthId) + Resources2.StringTable.GetString2(235140) + Record.ErrorMessage
                    End If
                End If
            Next

            'make sure the authenticationcode and gateid were not replaced with data from a secondary card
            'because only one card is processed at a time (TODAY), if a secondary card is available, 
            'the Auth and gate id variable will serve only one of the cards.
            If sucs + errt_nb > 1 Then
                ' Example: two successes give sucs 2, so both values are cleared. One success plus
                ' one voided record gives 1 and keeps them, because voided records are not counted
                ' here.
                AuthenticationCode = ""
                GateId = ""
            End If


            ' Outcome table: only successes gives 1, and no successes gives -1, including an empty
            ' result. Successes mixed only with voided records give 1, and successes with any
            ' non-voided error give 0. For example, sucs 3, errt_b 0 and errt_nb 1 return 0.
            If sucs > 0 And errt_b = 0 And errt_nb = 0 Then
                'All successful
                Return 1
            ElseIf sucs = 0 Then
                'All error

                'check if a card is voided
                If errt_b > 0 And errt_nb = 0 Then
                    'a card has been voided
                    CreditCardWasVoided = True
                End If

                ' Every no-success case returns -1. The voided flag is raised only when all
                ' failures were -162; with no records it stays as the caller passed it.
                Return -1
            Else
                If sucs > 0 And (errt_b > 0 Or errt_nb > 0) Then
                    ' Successes mixed only with voided records are reported as 1, the same as an
                    ' all-success batch.
                    If errt_b > 0 And errt_nb = 0 Then
                        'only voided
                        Return 1
                    End If

                    Return 0 ' partial success
                End If
            End If

        Catch e As Exception
            AppState.HandleError(ModuleName + Resources2.StringTable.GetString2(235144), e.Message, "")
            Return -1
        Finally
            args = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Runs record-by-record batch processing for a transaction when card processing mode 2
    ''' applies, then reacts to the outcome with messages and database commands. It returns False
    ''' only when the user declines after a failure or an exception occurs. It resets the ByRef
    ''' BatchId to 0 once processing has run.
    ''' </summary>
    Public Function CheckBatchStatus(ByVal transNo As String, ByRef BatchId As Int32) As Boolean
        Dim CreditCardWasVoided As Boolean
        Dim discMode As Int32 = 0
        Dim batchResult As Int32 = 0
        Dim strCommand As String = ""
        Dim AuthenticationCode As String = ""
        Dim GateId As String = ""
        Dim AuthId As String = ""
        Dim ErrMsg As String = ""

        CreditCardWasVoided = False

        Try
            ' A mode of 0 or less means no card processing, so the check succeeds and BatchId is
            ' left as is.
            If AppState.CardProcessingMode <= 0 Then
                Return True
            End If

            ' Mode 1 has an empty Case, and modes other than 1 and 2 match no Case; all of them
            ' return True with BatchId untouched.
            If AppState.CardProcessingMode > 0 And BatchId > 0 Then

                Select Case AppState.CardProcessingMode
                    Case 1

                    Case 2
                        ' Single quotes in transNo are doubled before it is joined into the query
                        ' text. Val reads a leading number from the result, so a result without
                        ' one gives 0 and skips processing.
                        discMode = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(235148) + Replace(transNo, "'", "''") + Resources2.StringTable.GetString2(235152))))

                        ' Only a positive discMode triggers processing, and then always record by
                        ' record, with ProcessEach True.
                        If BatchId > 0 And discMode > 0 Then
                            ' Records are processed one by one, so a 0 here comes from a partial
                            ' result, never from the whole-batch no-records code.
                            batchResult = ProcessBatchResults(BatchId, AuthenticationCode, GateId, True, AuthId, ErrMsg, CreditCardWasVoided)

                            ' AndAlso skips the prompt entirely when CreditCardWasVoided is True.
                            ' Otherwise answering No returns False and keeps BatchId.
                            If batchResult = -1 Then
                                If Not CreditCardWasVoided AndAlso zaldetiaMsgBox.Show(Localizer.GetText(73, Resources2.StringTable.GetString2(235156)) + Resources2.StringTable.GetString2(235160) + Localizer.GetText(74, Resources2.StringTable.GetString2(235164)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Localizer.GetText(75, Resources2.StringTable.GetString2(235168)), ErrMsg) = Windows.Forms.DialogResult.No Then
                                    Return False
                                End If

                                ' Three commands are built around the accumulated AuthId string,
                                ' which may hold several ids joined by separators. strCommand
                                ' keeps the latest text so the SqlException handler can log it.
                                strCommand = Resources2.StringTable.GetString2(235172) + AuthId + Resources2.StringTable.GetString2(235176)
                                DatabaseModule.ExecuteCommand(strCommand)

                                strCommand = Resources2.StringTable.GetString2(235180) + AuthId + Resources2.StringTable.GetString2(235184)
                                DatabaseModule.ExecuteCommand(strCommand)

                                strCommand = Resources2.StringTable.GetString2(235188) + AuthId + Resources2.StringTable.GetString2(235192) + CStr(2) + Resources2.StringTable.GetString2(235196)
                                DatabaseModule.ExecuteCommand(strCommand)

                            ElseIf batchResult = 0 Then
                                ' Partial success: an information box shows the collected ErrMsg,
                                ' and then two commands are built around the failed AuthIds.
                                zaldetiaMsgBox.Show(Localizer.GetText(76, Resources2.StringTable.GetString2(235200)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information, Localizer.GetText(75, Resources2.StringTable.GetString2(235204)), ErrMsg)

                                strCommand = Resources2.StringTable.GetString2(235208) + AuthId + Resources2.StringTable.GetString2(235212)
                                DatabaseModule.ExecuteCommand(strCommand)

                                strCommand = Resources2.StringTable.GetString2(235216) + AuthId + Resources2.StringTable.GetString2(235220)
                                DatabaseModule.ExecuteCommand(strCommand)

                            ElseIf batchResult = 1 Then
                                ' With a result of 1 there are no non-voided errors, so
                                ' AuthenticationCode is empty when more than one record succeeded.
                                ' The shorter message then omits the code and GateId.
                                If AuthenticationCode <> "" Then
                                    zaldetiaMsgBox.Show(Localizer.GetText(77, Resources2.StringTable.GetString2(235224)) + Resources2.StringTable.GetString2(235228) + Localizer.GetText(78, Resources2.StringTable.GetString2(235232)) + AuthenticationCode + Resources2.StringTable.GetString2(235236) + Localizer.GetText(79, Resources2.StringTable.GetString2(235240)) + GateId, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxTimerButton.OK, 10)
                                Else
                                    zaldetiaMsgBox.Show(Localizer.GetText(77, Resources2.StringTable.GetString2(235244)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxTimerButton.OK, 10)
                                End If
                            End If

                            ' Reached after each of the three outcomes, including -1 when the user
                            ' continued, so the caller's batch id is consumed once processing has
                            ' run.
                            BatchId = 0
                        End If
                End Select
            End If

            Return True

        Catch ex As System.Data.SqlClient.SqlException
            ' Logged with the most recently built command text, which is still empty if the
            ' failure came from the discMode query.
            AppState.HandleError(ModuleName + Resources2.StringTable.GetString2(235248), ex.Message, strCommand)

            Return False
        Catch ex As Exception
            ' Both handlers return False before the reset, so BatchId keeps its incoming value.
            AppState.HandleError(ModuleName + Resources2.StringTable.GetString2(235252), ex.Message, "")

            Return False
        End Try

    End Function
End Module
