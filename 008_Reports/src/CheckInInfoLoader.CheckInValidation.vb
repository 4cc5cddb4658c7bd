' Performs the check-in database work for the partial CheckInInfoLoader class and reports every
' failure through AppState.HandleError with Me._logPrefix, so callers get an empty string, False
' or simply nothing instead of an exception. Commands built here run directly on the shared
' AppState.DbConnection or go through DatabaseModule helpers that take a command text and a
' name-to-value dictionary. ValidateCheckIn reads check-in charge rows for a reservation and posts
' each one into a single payment batch. It then processes that batch once and asks the user what
' to do when the result needs attention. SaveRoomRecord depends on the others in a fixed order:
' first SendStatusRequest (unless skipped), then its own save command, then WriteOverlapEntries.
' Me.HoverIndex, Me.CompanyId and Me.FocusIndex decide which parameters or steps apply.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries
Imports zaldetiaMessageBox


Partial Public Class CheckInInfoLoader

#Region " Properties "

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Returns "Home: " plus the phone's last-updated date plus a tab plus the phone number, taken
    ''' from the first row the procedure returns for this customer and stay period. Returns an empty
    ''' string when there are no rows or on any error.
    ''' </summary>
    Public Function FetchPeriodLabel(ByVal intCustomerID As Integer, ByVal dtReservationCheckIn As Date, ByVal dtReservationCheckOut As Date) As String

        Dim strCommandTEMPForDisplay As String = ""
        Dim strResultsTEMP As String = ""
        Dim cmdGet As SqlClient.SqlCommand = Nothing
        Dim drGet As SqlClient.SqlDataReader = Nothing

        Try

            ' The text is the procedure name followed by parameter names, so SQL Server runs it as
            ' an EXEC with positional arguments. The order of names in this string decides which
            ' argument each value fills, whatever order the Parameters are added in.
            strCommandTEMPForDisplay = "spCHECKGetCustomerReservationDetailsWithLastPrimaryPhone"
            ' With HoverIndex = 0 the text is
            ' "spCHECKGetCustomerReservationDetailsWithLastPrimaryPhone @CheckDateFrom,
            ' @CheckDateTo, @CustomerID". With HoverIndex = 7 the report customer comes first as
            ' an extra leading argument.
            If Me.HoverIndex > 0 Then
                strCommandTEMPForDisplay &= " @ReportCustomerID, "
            End If
            strCommandTEMPForDisplay &= " @CheckDateFrom, @CheckDateTo, @CustomerID"

            cmdGet = New SqlClient.SqlCommand
            With cmdGet
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandText = strCommandTEMPForDisplay
                .CommandType = CommandType.Text
                ' Both dates go through CStr and DateFormatting.FormatDate, so the procedure gets
                ' strings in that helper's format rather than typed date values.
                .Parameters.AddWithValue("CheckDateFrom", DateFormatting.FormatDate(CStr(dtReservationCheckIn), False, True, True))
                .Parameters.AddWithValue("CheckDateTo", DateFormatting.FormatDate(CStr(dtReservationCheckOut), False, True, True))
                ' Same condition as when the text is built, so the parameter list always matches
                ' the names written into the text.
                If Me.HoverIndex > 0 Then
                    .Parameters.AddWithValue("ReportCustomerID", Me.HoverIndex)
                End If
                .Parameters.AddWithValue("CustomerID", intCustomerID)
                drGet = .ExecuteReader
            End With

            ' Only the first row is read. Any further rows are ignored.
            If drGet.HasRows Then

                drGet.Read()
                ' The stored date is normalised by FormatDate, parsed back with CDate and printed
                ' as month/day/four-digit year without leading zeros. A null PhoneNumberUpdated
                ' makes CStr throw, which sends control to the Catch and gives an empty result.
                strResultsTEMP = "Home: " & Format(CDate(DateFormatting.FormatDate(CStr(drGet.Item("PhoneNumberUpdated")), True, True, True)), "M/d/yyyy") & vbTab & drGet.Item("PhoneNumber")
            Else
                strResultsTEMP = ""
            End If

            FetchPeriodLabel = strResultsTEMP

        Catch exSQL As Exception

            ' When the command object exists, the bound parameter values are logged; otherwise the
            ' command text built so far is logged.
            Dim strParams As String = ""
            If cmdGet IsNot Nothing Then
                With New ELTETIX.Libraries.Common
                    strParams = .GetCommandParameters(cmdGet)
                End With
            Else
                strParams = strCommandTEMPForDisplay
            End If

            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(99756), exSQL.ToString(), strParams)
            FetchPeriodLabel = ""
            Exit Function

        Finally

            ' Runs on every path, including the early Exit Function. Closing the reader matters
            ' because a connection normally allows only one open data reader at a time, and
            ' AppState.DbConnection is shared by the other methods.
            If drGet IsNot Nothing Then
                drGet.Close()
            End If

            drGet = Nothing
            cmdGet = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Updates a status category for exactly one target. The reservation id wins if positive, then
    ''' the occupant id, then the type id. For example (0, 12, 5, "X") updates only by occupant 12,
    ''' because of the Return. When all three ids are zero or negative, nothing is executed.
    ''' </summary>
    Public Sub NotifyCategory(ByVal intReservationID As Integer, ByVal intReservationOccupantID As Integer, _
                              ByVal intReservationTypeID As Integer, ByVal strReservationStatusCategory As String)

        Dim strCommandTEMPForDisplay As String = ""

        Try

            If intReservationID > 0 Then

                ' The category string is spliced into the command text as given, not bound as a
                ' parameter, and the id closes the text with ")".
                strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(99760) & strReservationStatusCategory & _
                                           ResourceStrings.StringTable.GetString2(99764) & intReservationID & ")"

                DatabaseModule.ExecuteCommand(strCommandTEMPForDisplay)
                Return

            Else

                If intReservationOccupantID > 0 Then

                    strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(99768) & strReservationStatusCategory & _
                                               ResourceStrings.StringTable.GetString2(99772) & intReservationOccupantID & ")"

                    DatabaseModule.ExecuteCommand(strCommandTEMPForDisplay)
                    Return

                End If

                ' This is the last choice, so no Return is needed after it.
                If intReservationTypeID > 0 Then

                    strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(99776) & strReservationStatusCategory & _
                                               ResourceStrings.StringTable.GetString2(99780) & intReservationTypeID & ")"

                    DatabaseModule.ExecuteCommand(strCommandTEMPForDisplay)

                End If

            End If

        Catch exSQL As SqlClient.SqlException

            ' Errors are logged with the command text that was about to run and are then
            ' swallowed, so the caller cannot tell whether the update happened.
            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(99784), exSQL.ToString(), strCommandTEMPForDisplay)
            Exit Sub

        Catch exError As Exception

            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(99788), exError.ToString(), strCommandTEMPForDisplay)
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Runs one fixed command with a single named parameter holding strRequest, through
    ''' DatabaseModule.ExecuteNonQueryWithParameters.
    ''' </summary>
    Public Sub SubmitRequest(ByVal strRequest As String)

        Dim dicUpdateInfo As Dictionary(Of String, String)
        Dim strCommandTEMPForDisplay As String = ""
        dicUpdateInfo = Nothing

        Try

            dicUpdateInfo = New Dictionary(Of String, String)
            dicUpdateInfo.Clear()
            strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(99792)
            dicUpdateInfo.Add(ResourceStrings.StringTable.GetString2(99796), strRequest)
            DatabaseModule.ExecuteNonQueryWithParameters(strCommandTEMPForDisplay, dicUpdateInfo)

        Catch exSQL As SqlClient.SqlException

            ' SQL and other errors are logged with the command text and not rethrown.
            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(99800), exSQL.ToString(), strCommandTEMPForDisplay)
            Exit Sub

        Catch exError As Exception

            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(99804), exError.ToString(), strCommandTEMPForDisplay)
            Exit Sub

        Finally

            ' This only drops the local reference. The dictionary is rebuilt on every call.
            dicUpdateInfo = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Same as SubmitRequest but binds two parameters. The integer is passed as text because the
    ''' dictionary maps strings to strings.
    ''' </summary>
    Public Sub SubmitKeyedRequest(ByVal strRequest As String, ByVal intValue As Integer)

        Dim dicUpdateInfo As Dictionary(Of String, String)
        Dim strCommandTEMPForDisplay As String = ""
        dicUpdateInfo = Nothing

        Try

            dicUpdateInfo = New Dictionary(Of String, String)
            dicUpdateInfo.Clear()
            With dicUpdateInfo
                ' Dictionary.Add throws on a duplicate key, so the two resource names must differ.
                ' Because the command text is only assigned afterwards, such a failure is logged
                ' with an empty command text.
                .Add(ResourceStrings.StringTable.GetString2(99808), strRequest)
                .Add(ResourceStrings.StringTable.GetString2(99812), CStr(intValue))
            End With
            strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(99816)
            DatabaseModule.ExecuteNonQueryWithParameters(strCommandTEMPForDisplay, dicUpdateInfo)

        Catch exSQL As SqlClient.SqlException

            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(99820), exSQL.ToString(), strCommandTEMPForDisplay)
            Exit Sub

        Catch exError As Exception

            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(99824), exError.ToString(), strCommandTEMPForDisplay)
            Exit Sub

        Finally

            dicUpdateInfo = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Posts every check-in charge for the reservation into one payment batch, processes it, and
    ''' returns whether check-in may go on. True means either no charge rows were found or
    ''' processing finished and the user did not decline. False is returned both when the level's
    ''' gate applies and on any failure, so callers cannot tell the two apart.
    ''' </summary>
    Private Function ValidateCheckIn(ByVal dicCheckInInfo As Dictionary(Of Integer, String), ByVal strReservationKey As String, ByVal intLevel As Integer) As Boolean

        Dim strCommandTEMPForDisplay As String = ""
        Dim drGet As SqlClient.SqlDataReader = Nothing
        Dim cmdGet As SqlClient.SqlCommand = Nothing
        Dim intBatchID As Integer
        Dim intItemID As Integer
        Dim intChargeID As Integer
        Dim intTransactionID As Integer

        Try

            ' Levels 1, 2 and 3 are gated by CompanyId, HoverIndex and FocusIndex respectively: a
            ' positive value returns False before any query runs. Any other level has no gate.
            If intLevel = 1 Then
                If Me.CompanyId > 0 Then
                    Return False
                End If
            ElseIf intLevel = 2 Then
                If Me.HoverIndex > 0 Then
                    Return False
                End If
            ElseIf intLevel = 3 Then
                If Me.FocusIndex > 0 Then
                    Return False
                End If
            End If

            strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(99828)

            cmdGet = New SqlClient.SqlCommand
            With cmdGet
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strCommandTEMPForDisplay
                ' Rows are selected by the reservation key and by the CheckIn payment category
                ' value.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(99832), strReservationKey)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(99836), Enumerations.gEnumPaymentCategorys.CheckIn)
                drGet = .ExecuteReader
            End With

            If drGet.HasRows Then

                ' The batch is opened only when there are rows, so no empty batch is created.
                ' Every row below is added to this same batch.
                intBatchID = PaymentOperations.OpenBatch()

                While drGet.Read()

                    ' CInt throws on a null or non-numeric item or charge id, which ends the
                    ' method through the Catch with False.
                    intItemID = CInt(drGet.Item(ResourceStrings.StringTable.GetString2(99840)))
                    intChargeID = CInt(drGet.Item(ResourceStrings.StringTable.GetString2(99844)))

                    ' Rows are split on one column's text. Rows that match neither value are
                    ' skipped without posting anything.
                    If drGet.Item(ResourceStrings.StringTable.GetString2(99848)) = ResourceStrings.StringTable.GetString2(99852) Then

                        ' The first kind of row posts a charge with 1 as the fourth argument, note
                        ' dicCheckInInfo(178), and the row's own charge id as a linked value. Keys
                        ' 96, 98, 100, 107, 108, 109 and 178 must all be present, or a
                        ' KeyNotFoundException returns False. Keys 96 and 98 must parse as dates
                        ' and key 100 as an integer. Val never throws: Val("12.5x") gives 12.5 and
                        ' Val("abc") gives 0.
                        intTransactionID = PaymentOperations.RecordRoomCharge(intBatchID, intItemID, Val(drGet.Item(ResourceStrings.StringTable.GetString2(99856))), 1, _
                                                                              DateFormatting.FormatDate(dicCheckInInfo(96), False, True, True), _
                                                                              DateFormatting.FormatDate(dicCheckInInfo(98), False, True, True), _
                                                                              CInt(dicCheckInInfo(100)), dicCheckInInfo(178), _
                                                                              Val(dicCheckInInfo(107)), Val(dicCheckInInfo(108)), _
                                                                              Val(dicCheckInInfo(107)) + Val(dicCheckInInfo(107)), Val(dicCheckInInfo(109)), _
                                                                              Format(CDate(dicCheckInInfo(96)), ResourceStrings.StringTable.GetString2(99860)), _
                                                                              Format(CDate(dicCheckInInfo(98)), ResourceStrings.StringTable.GetString2(99864)), _
                                                                              0, False, intChargeID, False)

                        ' A non-positive id stops at once. The remaining rows are not read and
                        ' ProcessBatchResults is never reached.
                        If intTransactionID <= 0 Then
                            Return False
                        End If

                        ' The transaction is only queued here. All queued entries are processed
                        ' together after the loop.
                        If Not PaymentOperations.QueueBatchProcess(intBatchID, intTransactionID, True, Nothing) Then
                            Return False
                        End If

                    ElseIf drGet.Item(ResourceStrings.StringTable.GetString2(99868)) = ResourceStrings.StringTable.GetString2(99872) Then

                        ' The row's charge id is discarded here so this kind of row never links to
                        ' it. A value matching neither boolean test below leaves 0, which triggers
                        ' the check further down.
                        intChargeID = 0

                        ' A true flag posts with 3 as the fourth argument and a false flag with 0.
                        ' Both use Me._defaultNote and no linked charge.
                        If drGet.Item(ResourceStrings.StringTable.GetString2(99876)) = True Then
                            intChargeID = PaymentOperations.RecordRoomCharge(intBatchID, intItemID, Val(drGet.Item(ResourceStrings.StringTable.GetString2(99880))), 3, _
                                                                             DateFormatting.FormatDate(dicCheckInInfo(96), False, True, True), _
                                                                             DateFormatting.FormatDate(dicCheckInInfo(98), False, True, True), _
                                                                             CInt(dicCheckInInfo(100)), Me._defaultNote, _
                                                                             Val(dicCheckInInfo(107)), Val(dicCheckInInfo(108)), _
                                                                             Val(dicCheckInInfo(107)) + Val(dicCheckInInfo(107)), Val(dicCheckInInfo(109)), _
                                                                             Format(CDate(dicCheckInInfo(96)), ResourceStrings.StringTable.GetString2(99884)), _
                                                                             Format(CDate(dicCheckInInfo(98)), ResourceStrings.StringTable.GetString2(99888)), _
                                                                             0, False, 0, False)
                        ElseIf drGet.Item(ResourceStrings.StringTable.GetString2(99892)) = False Then
                            intChargeID = PaymentOperations.RecordRoomCharge(intBatchID, intItemID, Val(drGet.Item(ResourceStrings.StringTable.GetString2(99896))), 0, _
                                                                             DateFormatting.FormatDate(dicCheckInInfo(96), False, True, True), _
                                                                             DateFormatting.FormatDate(dicCheckInInfo(98), False, True, True), _
                                                                             CInt(dicCheckInInfo(100)), Me._defaultNote, _
                                                                             Val(dicCheckInInfo(107)), Val(dicCheckInInfo(108)), _
                                                                             Val(dicCheckInInfo(107)) + Val(dicCheckInInfo(107)), Val(dicCheckInInfo(109)), _
                                                                             Format(CDate(dicCheckInInfo(96)), ResourceStrings.StringTable.GetString2(99900)), _
                                                                             Format(CDate(dicCheckInInfo(98)), ResourceStrings.StringTable.GetString2(99904)), _
                                                                             0, False, 0, False)
                        End If

                        ' As in the first kind of row, a failed post returns False without
                        ' processing the batch.
                        If intChargeID <= 0 Then
                            Return False
                        End If

                        If Not PaymentOperations.QueueBatchProcess(intBatchID, intChargeID, True, Nothing) Then
                            Return False
                        End If

                    End If

                End While

                Dim blnHandled As Boolean = False
                Dim strStatus As String = ""
                Dim strAuthorization As String = ""
                Dim strReference As String = ""
                Dim strDetails As String = ""
                Dim intResult As Integer

                ' The batch is processed once, after every row is queued. Status, authorization,
                ' reference, details and the handled flag come back through ByRef arguments.
                intResult = PaymentOperations.ProcessBatchResults(intBatchID, strAuthorization, strReference, True, strStatus, strDetails, blnHandled)

                ' -1 with blnHandled False asks a yes/no question showing strDetails: No returns
                ' False, Yes falls through to True. -1 with blnHandled True returns True silently.
                ' 0 shows an information message and returns True. Any other result returns True
                ' without a message.
                If intResult = -1 Then
                    If Not blnHandled Then
                        If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(99908), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.YesNo, zaldetiaMessageBox.MessageBoxIcon.Question, _
                                          MessageCatalog.GetMessage(75, ResourceStrings.StringTable.GetString2(99912)), strDetails) = System.Windows.Forms.DialogResult.No Then
                            Return False
                        End If
                    End If
                ElseIf intResult = 0 Then
                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(99916), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Information, _
                                   MessageCatalog.GetMessage(75, ResourceStrings.StringTable.GetString2(99920)), strDetails)
                End If

            End If

            ' The reader is closed before returning True. The Finally block closes it again on
            ' every path, including the early Return False exits.
            drGet.Close()
            Return True

        Catch exError As Exception

            ' Any failure, such as a missing dictionary key, a failed conversion or a SQL error,
            ' is logged without command text and turns into False.
            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(99924), exError.ToString(), "")
            Return False

        Finally

            If drGet IsNot Nothing Then
                drGet.Close()
            End If

            drGet = Nothing
            ' The command is disposed here as well as released.
            If cmdGet IsNot Nothing Then
                cmdGet.Dispose()
            End If
            cmdGet = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Writes up to two summary updates for one id. The level chooses a check query and command
    ''' pair, and a final pair runs for every level. Each check concatenates intID between two text
    ''' fragments and only runs its command when the check returns rows. For example, level 5 with
    ''' id 40 runs only the final check and command.
    ''' </summary>
    Public Sub SendSummaryRequests(ByVal intLevel As Integer, ByVal intID As Integer)

        Dim dicUpdateInfo As Dictionary(Of String, String) = Nothing
        Dim strCommandTEMPForDisplay As String = ""

        Try

            dicUpdateInfo = New Dictionary(Of String, String)

            If intLevel = 1 Then
                If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(99928) & CStr(intID) & ResourceStrings.StringTable.GetString2(99932)) Then
                    strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(99936)
                    ' The level commands bind the client module id and intID.
                    dicUpdateInfo.Clear()
                    dicUpdateInfo.Add(ResourceStrings.StringTable.GetString2(99940), CStr(AppState.ClientModuleId))
                    dicUpdateInfo.Add(ResourceStrings.StringTable.GetString2(99944), CStr(intID))
                    DatabaseModule.ExecuteNonQueryWithParameters(strCommandTEMPForDisplay, dicUpdateInfo)
                End If
            ElseIf intLevel = 2 Then
                If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(99948) & CStr(intID) & ResourceStrings.StringTable.GetString2(99952)) Then
                    strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(99956)
                    dicUpdateInfo.Clear()
                    dicUpdateInfo.Add(ResourceStrings.StringTable.GetString2(99960), CStr(AppState.ClientModuleId))
                    dicUpdateInfo.Add(ResourceStrings.StringTable.GetString2(99964), CStr(intID))
                    DatabaseModule.ExecuteNonQueryWithParameters(strCommandTEMPForDisplay, dicUpdateInfo)
                End If
            ElseIf intLevel = 3 Then
                If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(99968) & CStr(intID) & ResourceStrings.StringTable.GetString2(99972)) Then
                    strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(99976)
                    dicUpdateInfo.Clear()
                    dicUpdateInfo.Add(ResourceStrings.StringTable.GetString2(99980), CStr(AppState.ClientModuleId))
                    dicUpdateInfo.Add(ResourceStrings.StringTable.GetString2(99984), CStr(intID))
                    DatabaseModule.ExecuteNonQueryWithParameters(strCommandTEMPForDisplay, dicUpdateInfo)
                End If
            End If

            ' The final step binds only intID. Clearing the dictionary first keeps the level
            ' step's two entries from being sent again, and keeps Add from failing on a repeated
            ' key.
            If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(99988) & CStr(intID) & ResourceStrings.StringTable.GetString2(99992)) Then
                strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(99996)
                dicUpdateInfo.Clear()
                dicUpdateInfo.Add(ResourceStrings.StringTable.GetString2(100000), CStr(intID))
                DatabaseModule.ExecuteNonQueryWithParameters(strCommandTEMPForDisplay, dicUpdateInfo)
            End If

        Catch exSQL As SqlClient.SqlException

            ' SQL errors log the last command text. Other errors log none, and both are swallowed.
            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(100004), exSQL.ToString(), strCommandTEMPForDisplay)
            Exit Sub

        Catch exError As Exception

            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(100008), exError.ToString(), "")
            Exit Sub

        Finally

            dicUpdateInfo = Nothing

        End Try

    End Sub

    Public Sub SendStatusRequest(ByVal strCommand As String, Optional ByVal blnReadOnly As Boolean = False)

        Dim dicUpdateInfo As New Dictionary(Of String, String)
        Dim strCommandTEMPForDisplay As String = ""

        Try

            If blnReadOnly = False Then
                strCommandTEMPForDisplay = "spCHECKUpdateReservationStatusOverrides"
            Else
                strCommandTEMPForDisplay = "spCHECKUpdateReservationStatusOverridesRO"
            End If
            strCommandTEMPForDisplay &= " @ReservationOverrides"

            dicUpdateInfo.Clear()
            dicUpdateInfo.Add("@ReservationOverrides", strCommand)
            DatabaseModule.ExecuteNonQueryWithParameters(strCommandTEMPForDisplay, dicUpdateInfo)

        Catch exSQL As Exception
            ' Every exception type is caught here, logged without command text and swallowed, so
            ' callers such as SaveRoomRecord carry on regardless.
            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(100024), exSQL.ToString(), "")
            Exit Sub
        Finally
            dicUpdateInfo = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Saves a room record for strKey, then writes overlap entries. A zero or negative intID takes
    ''' the first path; a positive intID picks a command from strRecordType. Omitted dates default
    ''' to Date's minimum value.
    ''' </summary>
    Public Sub SaveRoomRecord(ByVal intID As Integer, ByVal strKey As String, ByVal strRecordType As String, ByVal blnSingleDay As Boolean, _
                              Optional ByVal dtDateIn As Date = Nothing, Optional ByVal dtDateOut As Date = Nothing, _
                              Optional ByVal blnSkipStatus As Boolean = False, Optional ByVal dtInTime As Date = Nothing, _
                              Optional ByVal dtOutTime As Date = Nothing, Optional ByVal blnWriteOverlap As Boolean = True)

        Dim cmdSave As SqlClient.SqlCommand = Nothing
        Dim strCommandTEMPForDisplay As String = ""

        Try

            ' Runs before the save. Because SendStatusRequest swallows its own errors, the save
            ' goes ahead even if that request failed.
            If Not blnSkipStatus Then
                Me.SendStatusRequest(strKey, False)
            End If

            If intID <= 0 Then

                ' The command text embeds a window of five minutes either side of
                ' AppState.LastBackupTime and the stay dates. For a multi-day stay the last date
                ' is the day before check-out: in on day D, out on D+3 gives D through D+2. If
                ' dtDateOut is left at its default, AddDays(-1) throws and the error is logged.
                If Not blnSingleDay Then
                    strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(100028) & DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(5), False) & _
                                               ResourceStrings.StringTable.GetString2(100032) & DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(-5), False) & _
                                               ResourceStrings.StringTable.GetString2(100036) & DateFormatting.FormatDate(CStr(dtDateIn), False, True, True) & _
                                               ResourceStrings.StringTable.GetString2(100040) & DateFormatting.FormatDate(CStr(dtDateOut.AddDays(-1)), False, True, True) & _
                                               ResourceStrings.StringTable.GetString2(100044)
                Else
                    strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(100048) & DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(5), False) & _
                                               ResourceStrings.StringTable.GetString2(100052) & DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(-5), False) & _
                                               ResourceStrings.StringTable.GetString2(100056) & DateFormatting.FormatDate(CStr(dtDateIn), False, True, True) & _
                                               ResourceStrings.StringTable.GetString2(100060)
                End If

                cmdSave = New SqlClient.SqlCommand
                With cmdSave
                    .CommandText = strCommandTEMPForDisplay
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100064), strKey)
                    ' Three parameters are fixed at -1. The key, branch, reference date, client
                    ' module and current time complete the set.
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100068), Me._branchId)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100072), AppState.ReferenceDate)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100076), -1)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100080), -1)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100084), -1)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100088), AppState.ClientModuleId)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100092), Now)
                    .ExecuteNonQuery()
                End With

                ' On this path overlap entries are written only when requested, and the method
                ' returns right after.
                If blnWriteOverlap Then
                    Me.WriteOverlapEntries(strKey, dtDateIn, dtDateOut, dtInTime, dtOutTime)
                    Return
                End If

            Else

                ' CDbl throws on a non-numeric strRecordType, which is logged by the general
                ' Catch. Types other than 0, 1, 2 and 3 leave the text empty, so nothing is saved
                ' and no overlap entries are written.
                If CDbl(strRecordType) = 1 Or CDbl(strRecordType) = 0 Then
                    strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(100096)
                ElseIf CDbl(strRecordType) = 2 Then
                    strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(100100)
                ElseIf CDbl(strRecordType) = 3 Then
                    strCommandTEMPForDisplay = ResourceStrings.StringTable.GetString2(100104)
                End If

                If strCommandTEMPForDisplay <> "" Then

                    ' The reference-date clause is appended in every case except type 2 with a
                    ' check-in date before AppState.ReferenceDate. With the default dtDateIn, type
                    ' 2 always skips it.
                    If Not (dtDateIn.Date < AppState.ReferenceDate And CDbl(strRecordType) = 2) Then
                        strCommandTEMPForDisplay = strCommandTEMPForDisplay & ResourceStrings.StringTable.GetString2(100108) & _
                                                   DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & _
                                                   ResourceStrings.StringTable.GetString2(100112)
                    End If

                    cmdSave = New SqlClient.SqlCommand
                    With cmdSave
                        .CommandText = strCommandTEMPForDisplay
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection
                        .Parameters.Clear()
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100116), strKey)

                        ' The id goes under a parameter name chosen by the same type as the
                        ' command.
                        If CDbl(strRecordType) = 1 Or CDbl(strRecordType) = 0 Then
                            If intID > 0 Then
                                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100120), intID)
                            End If
                        ElseIf CDbl(strRecordType) = 2 Then
                            If intID > 0 Then
                                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100124), intID)
                            End If
                        ElseIf CDbl(strRecordType) = 3 Then
                            If intID > 0 Then
                                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100128), intID)
                            End If
                        End If

                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100152), AppState.ClientModuleId)
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(100156), Now)
                        .ExecuteNonQuery()

                        ' Runs only after ExecuteNonQuery succeeds. An exception skips the overlap
                        ' entries.
                        If blnWriteOverlap Then
                            Me.WriteOverlapEntries(strKey, dtDateIn, dtDateOut, dtInTime, dtOutTime)
                        End If
                    End With

                End If

            End If

        Catch exSQL As SqlClient.SqlException

            ' Only the exception message is logged here, not the full exception text. SQL errors
            ' include the command text, other errors do not.
            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(100160), exSQL.Message, strCommandTEMPForDisplay)
            Exit Sub

        Catch exError As Exception

            AppState.HandleError(Me._logPrefix & ResourceStrings.StringTable.GetString2(100164), exError.Message, "")
            Exit Sub

        Finally

            ' Clears the command's parameters before dropping the reference.
            If cmdSave IsNot Nothing Then
                cmdSave.Parameters.Clear()
                cmdSave = Nothing
            End If

        End Try

    End Sub

#End Region

End Class
