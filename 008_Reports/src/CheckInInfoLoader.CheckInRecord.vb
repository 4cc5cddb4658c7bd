' Saves one check-in by sending values from an integer-keyed dictionary to one of two stored
' procedures, chosen by the check-in type, and then running follow-up work if the procedure
' reports success. First it may stop on a batch-status check. It then captures data it needs
' later: the loaned-file table, the movement history and, when licensed, an existing record for
' the id in key 89. After a zero return code it may issue inventory requests over merged date
' ranges, then applies file changes, saves an image, archives and sends summaries. Failures are
' shown in message boxes or logged through AppState.HandleError, and the function returns False.
Imports System.Data.SqlClient
Imports zaldetiaMessageBox

Partial Public Class CheckInInfoLoader

#Region "Functions"

    ''' <summary>
    ''' Saves the check-in information for the specified control number.
    ''' </summary>
    ''' <param name="dicCheckInInfo"></param>
    ''' <param name="strControlNumber"></param>
    ''' <param name="intCheckInType">1 or 7</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveCheckInRecord(ByVal dicCheckInInfo As Dictionary(Of Integer, String), ByVal strControlNumber As String, ByVal intCheckInType As Integer) As Boolean

        ' The existing-record values are filled only when the pre-read finds a row. Otherwise they
        ' keep their defaults (Date.MinValue and 0), which the type-7 inventory branch tests
        ' later.
        Dim datExistingFrom As Date
        Dim datExistingTo As Date
        Dim intExistingRequestId As Integer
        Dim intCurrentMovementActionId As Integer
        Dim intReturnValue As Integer
        ' Holds two timestamps in turn. First it is the current check-in stamp, and then, when
        ' ShowParameters is on, the end of the sent date range.
        Dim datCheckInDate As Date
        Dim datFrom As Date
        Dim datTo As Date

        ' One variable serves both the pre-read command and the stored-procedure command. It is
        ' reset between them, so the final cleanup only touches the procedure command.
        Dim cmd As SqlCommand = Nothing
        ' Declared outside the Try so that the Finally block can close the reader whatever path is
        ' taken.
        Dim drxMovementInfoRecord As SqlDataReader = Nothing
        Dim dadBoxFileLoaned As SqlDataAdapter = Nothing
        Dim strSQL As String = ""
        ' Filled with the parameter listing just before execution, so every error handler can log
        ' the values that were sent. It is still empty if a failure happens earlier.
        Dim strParameters As String = ""
        Dim objCommon As ELTETIX.Libraries.Common

        ' Stays empty unless IsCodeEnabled is on, and is only passed on under the same flag after
        ' success.
        Dim dtrBoxFileLoanedRecords As New DataTable
        Dim dtrMovementHistoryRecords As DataTable

        ' Everything up to the main Try runs unguarded, so an exception in these steps reaches the
        ' caller instead of producing a False result. A failed batch check returns False before
        ' the stored procedure is run.
        If _priority > 0 Then
            If Not PaymentOperations.CheckBatchStatus(strControlNumber, _priority) Then
                SaveCheckInRecord = False
                Exit Function
            End If
        End If

        If AppState.IsCodeEnabled Then
            ' Single quotes in the control number are doubled so they cannot end the string
            ' literal of the concatenated query early.
            strSQL = Resources2.StringTable.GetString2(85304) & strControlNumber.Replace("'", "''") & Resources2.StringTable.GetString2(85308)
            dadBoxFileLoaned = New SqlDataAdapter(strSQL, AppState.DbConnection)
            ' The table is filled before the check-in procedure runs, so ApplyFileChanges later
            ' receives the rows as they were before the save. Fill restores the shared
            ' connection's open or closed state, so disposing the adapter leaves that connection
            ' as it found it.
            dadBoxFileLoaned.Fill(dtrBoxFileLoanedRecords)
            dadBoxFileLoaned.Dispose()
        End If

        ' Movement history is also loaded before the procedure runs, and is handed to ArchiveFiles
        ' only after a successful save.
        dtrMovementHistoryRecords = LoadTable(strControlNumber)

        ' ConfirmAndDelete runs on every call with the date in key 96. Once the form flag is True
        ' its result is ignored, so the flag stays True. Otherwise the result becomes the flag,
        ' which type 7 later sends as a 1/0 parameter.
        If My.Forms.TapeChartForm.DeleteConfirmed Then
            ConfirmAndDelete(CDate(dicCheckInInfo.Item(96)), strControlNumber)
        Else
            My.Forms.TapeChartForm.DeleteConfirmed = ConfirmAndDelete(CDate(dicCheckInInfo.Item(96)), strControlNumber)
        End If

        ' A fresh KeyValueStore supplies a value that is compared with _sequence. A mismatch
        ' triggers the warning and queue step, and the store is released right after. CInt throws
        ' if the stored value is not numeric.
        If AppState.IsWrapped And _sequence > 0 Then
            _details = New KeyValueStore
            intCurrentMovementActionId = CInt(_details.GetValue(Resources2.StringTable.GetString2(85312)))

            If _sequence <> intCurrentMovementActionId Then
                ShowWarningAndQueue(strControlNumber, intCurrentMovementActionId)
            End If
            _details = Nothing
        End If

        'Check if this insertion would overlap with another record.
        If AppState.IsCrsLicensed AndAlso Val(dicCheckInInfo.Item(89)) > 0 Then

            ' Val followed by CStr puts only the numeric reading of key 89 into the query text.
            ' For example, "12abc" becomes "12". The guard above means that only positive values
            ' reach this point.
            strSQL = Resources2.StringTable.GetString2(85316) & CStr(Val(dicCheckInInfo.Item(89))) & Resources2.StringTable.GetString2(85320)

            cmd = New SqlCommand
            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = strSQL
                drxMovementInfoRecord = .ExecuteReader() 'Get the existing record
            End With

            Try
                ' Only the first row is read. When there are no rows, the three existing-record
                ' variables keep their defaults.
                If drxMovementInfoRecord.HasRows Then
                    drxMovementInfoRecord.Read()
                    datExistingFrom = CDate(drxMovementInfoRecord.Item(Resources2.StringTable.GetString2(85324)))
                    datExistingTo = CDate(drxMovementInfoRecord.Item(Resources2.StringTable.GetString2(85328)))
                    intExistingRequestId = CInt(drxMovementInfoRecord.Item(Resources2.StringTable.GetString2(85332)))
                End If
            Finally
                drxMovementInfoRecord.Close()
            End Try

            ' Cleared and released here, so the main block starts from a fresh command object.
            cmd.Parameters.Clear()
            cmd = Nothing
        End If

        ' This Try covers the procedure call and all follow-up steps. An exception in
        ' ApplyFileChanges, SaveImage or the other later calls also returns False, even after the
        ' procedure has already succeeded.
        Try
            cmd = New SqlCommand
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                ' Timeout is in seconds, the SqlCommand unit, so the procedure may run for over
                ' eight minutes before failing.
                .CommandTimeout = 500

                ' The check-in type selects the procedure and its type-specific parameters. Any
                ' value other than 1 or 7 leaves CommandText unset, so ExecuteNonQuery throws and
                ' the generic handler returns False.
                Select Case intCheckInType
                    Case 1
                        .CommandText = Resources2.StringTable.GetString2(85336)

                        ' Forces key 138 to "0" in the caller's own dictionary before the shared
                        ' block sends it. The caller therefore sees that change after the call.
                        dicCheckInInfo(138) = CStr(0)

                        With .Parameters
                            .Clear()
                            .AddWithValue(Resources2.StringTable.GetString2(85340), dicCheckInInfo.Item(143))
                            .AddWithValue(Resources2.StringTable.GetString2(85344), Val(dicCheckInInfo.Item(144)))
                            ' Non-positive readings map to NULL. For example, "0" or "-3" give
                            ' DBNull, while "5" gives 5.
                            .AddWithValue(Resources2.StringTable.GetString2(85348), IIf(Val(dicCheckInInfo.Item(91)) <= 0, DBNull.Value, Val(dicCheckInInfo.Item(91))))
                            ' Marked as an output parameter. CInt needs key 89 to hold numeric
                            ' text, or the generic handler takes over.
                            .AddWithValue(Resources2.StringTable.GetString2(85352), CInt(dicCheckInInfo.Item(89))).Direction = ParameterDirection.Output
                            .AddWithValue(Resources2.StringTable.GetString2(85356), dicCheckInInfo.Item(163))
                            ' Compares text with the number 0, so VB converts the text to a number
                            ' first. "0" sends NULL, and non-numeric text raises an exception that
                            ' ends in False.
                            .AddWithValue(Resources2.StringTable.GetString2(85360), IIf(dicCheckInInfo.Item(165) = 0, DBNull.Value, dicCheckInInfo.Item(165)))
                            .AddWithValue(Resources2.StringTable.GetString2(85364), dicCheckInInfo.Item(134))

                            ' _score is sent only when it is positive, otherwise NULL. The
                            ' _isLocked flag is sent as 1 or 0.
                            .AddWithValue(Resources2.StringTable.GetString2(85368), IIf(_score > 0, _score, DBNull.Value))
                            .AddWithValue(Resources2.StringTable.GetString2(85372), IIf(_isLocked, 1, 0))
                            .AddWithValue(Resources2.StringTable.GetString2(85376), Val(dicCheckInInfo.Item(2)))
                        End With
                    Case 7
                        .CommandText = Resources2.StringTable.GetString2(85380)

                        With .Parameters
                            .Clear()
                            .AddWithValue(Resources2.StringTable.GetString2(85384), Val(dicCheckInInfo.Item(89)))
                            .AddWithValue(Resources2.StringTable.GetString2(85388), IIf(My.Forms.TapeChartForm.DeleteConfirmed, 1, 0))
                            .AddWithValue(Resources2.StringTable.GetString2(85392), IIf(My.Forms.TapeChartForm.ReturnOption1, 1, 0))
                            .AddWithValue(Resources2.StringTable.GetString2(85396), IIf(My.Forms.TapeChartForm.ReturnOption2, 1, 0))
                            .AddWithValue(Resources2.StringTable.GetString2(85400), dicCheckInInfo.Item(160))
                            .AddWithValue(Resources2.StringTable.GetString2(85404), IIf(My.Forms.TapeChartForm.ReturnOption3, 1, 0))
                            .AddWithValue(Resources2.StringTable.GetString2(85408), IIf(My.Forms.TapeChartForm.ReturnOption4, 1, 0))
                            ' Each branch adds exactly one parameter, so the parameter count is
                            ' the same on every path. A combined value is sent only when key 89 is
                            ' positive and key 193 is non-empty: the formatted date from 193
                            ' joined with the time part of 161. In every other case NULL is sent.
                            If Val(dicCheckInInfo.Item(89)) > 0 Then
                                If dicCheckInInfo.Item(193) <> "" Then
                                    .AddWithValue(Resources2.StringTable.GetString2(85412), DateFormatting.FormatDate(dicCheckInInfo.Item(193), False, True, True) & Resources2.StringTable.GetString2(85416) & Format(CDate(dicCheckInInfo.Item(161)), Resources2.StringTable.GetString2(85420)))
                                Else
                                    .AddWithValue(Resources2.StringTable.GetString2(85424), DBNull.Value)
                                End If
                            Else
                                .AddWithValue(Resources2.StringTable.GetString2(85428), DBNull.Value)
                            End If
                            .AddWithValue(Resources2.StringTable.GetString2(85432), _isLoaded)
                            .AddWithValue(Resources2.StringTable.GetString2(85436), _isSelected)
                            ' IIf evaluates both of its arms before choosing one. The result is
                            ' key 194 only when key 89 is positive and 194 is non-empty, and NULL
                            ' otherwise.
                            .AddWithValue(Resources2.StringTable.GetString2(85440), IIf(Val(dicCheckInInfo.Item(89)) > 0, IIf(dicCheckInInfo.Item(194) <> "", dicCheckInInfo.Item(194), DBNull.Value), DBNull.Value))
                        End With
                End Select

                ' The shared parameters are appended after the type-specific ones. A
                ' stored-procedure command binds parameters by name, so their position in the
                ' collection does not matter.
                With .Parameters
                    .AddWithValue(Resources2.StringTable.GetString2(85444), AppSettings.ShowParameters)
                    ' Rebuilds the current time from text in the app's date format and short-time
                    ' format, keeping only what those formats show. CDate must be able to parse
                    ' that text back under the current culture. The time offset is applied
                    ' afterwards.
                    datCheckInDate = CDate(Format(Now, AppState.DateFormat) & Resources2.StringTable.GetString2(85448) & Format(Now, AppState.ShortTimePattern))
                    datCheckInDate = AppState.ApplyTimeOffset(datCheckInDate)
                    .AddWithValue(Resources2.StringTable.GetString2(85452), DateFormatting.FormatDate(CStr(datCheckInDate), False, True, True) & Resources2.StringTable.GetString2(85456) & Format(datCheckInDate, AppState.TimeDisplayFormat))
                    .AddWithValue(Resources2.StringTable.GetString2(85460), dicCheckInInfo.Item(164))
                    .AddWithValue(Resources2.StringTable.GetString2(85464), dicCheckInInfo.Item(159))
                    .AddWithValue(Resources2.StringTable.GetString2(85468), dicCheckInInfo.Item(90))
                    .AddWithValue(Resources2.StringTable.GetString2(85472), dicCheckInInfo.Item(128))
                    .AddWithValue(Resources2.StringTable.GetString2(85476), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(85480), strControlNumber)
                    .AddWithValue(Resources2.StringTable.GetString2(85484), dicCheckInInfo.Item(93))

                    ' Each path adds exactly two parameters, an originator and a count. For
                    ' example, type 1 with key 144 = "0" and PrintCopies = 2 sends
                    ' ReturnOriginatorId and 2. Type 1 with key 144 = "4" and DisplayWidth = 0
                    ' sends key 95 and 0.
                    If intCheckInType = 7 Then
                        .AddWithValue(Resources2.StringTable.GetString2(85488), dicCheckInInfo.Item(95))
                        .AddWithValue(Resources2.StringTable.GetString2(85492), AppState.PrintCopies)
                    Else
                        If Val(dicCheckInInfo.Item(144)) = 0 Then
                            If AppState.PrintCopies <> 0 Then
                                .AddWithValue(Resources2.StringTable.GetString2(85496), AppState.ReturnOriginatorId)
                            Else
                                .AddWithValue(Resources2.StringTable.GetString2(85500), dicCheckInInfo.Item(95))
                            End If
                            .AddWithValue(Resources2.StringTable.GetString2(85504), AppState.PrintCopies)
                        Else
                            If AppState.DisplayWidth <> 0 Then
                                .AddWithValue(Resources2.StringTable.GetString2(85508), AppState.CheckoutOriginatorId)
                            Else
                                .AddWithValue(Resources2.StringTable.GetString2(85512), dicCheckInInfo.Item(95))
                            End If
                            .AddWithValue(Resources2.StringTable.GetString2(85516), AppState.DisplayWidth)
                        End If
                    End If

                    .AddWithValue(Resources2.StringTable.GetString2(85520), DateFormatting.FormatDate(dicCheckInInfo.Item(96), False, True, True) & Resources2.StringTable.GetString2(85524) & Format(CDate(dicCheckInInfo.Item(161)), Resources2.StringTable.GetString2(85528)))
                    .AddWithValue(Resources2.StringTable.GetString2(85532), dicCheckInInfo.Item(97))
                    .AddWithValue(Resources2.StringTable.GetString2(85536), DateFormatting.FormatDate(dicCheckInInfo.Item(98), False, True, True) & Resources2.StringTable.GetString2(85540) & Format(CDate(dicCheckInInfo.Item(162)), Resources2.StringTable.GetString2(85544)))
                    .AddWithValue(Resources2.StringTable.GetString2(85548), dicCheckInInfo.Item(99))
                    .AddWithValue(Resources2.StringTable.GetString2(85552), dicCheckInInfo.Item(100))
                    .AddWithValue(Resources2.StringTable.GetString2(85556), dicCheckInInfo.Item(101))
                    .AddWithValue(Resources2.StringTable.GetString2(85560), dicCheckInInfo.Item(102))
                    .AddWithValue(Resources2.StringTable.GetString2(85564), dicCheckInInfo.Item(103))
                    .AddWithValue(Resources2.StringTable.GetString2(85568), dicCheckInInfo.Item(104))
                    .AddWithValue(Resources2.StringTable.GetString2(85572), dicCheckInInfo.Item(105))
                    .AddWithValue(Resources2.StringTable.GetString2(85576), dicCheckInInfo.Item(106))
                    .AddWithValue(Resources2.StringTable.GetString2(85580), dicCheckInInfo.Item(107))
                    .AddWithValue(Resources2.StringTable.GetString2(85584), dicCheckInInfo.Item(108))
                    .AddWithValue(Resources2.StringTable.GetString2(85588), dicCheckInInfo.Item(109))
                    .AddWithValue(Resources2.StringTable.GetString2(85592), dicCheckInInfo.Item(110))

                    .AddWithValue(Resources2.StringTable.GetString2(85596), dicCheckInInfo.Item(157))
                    .AddWithValue(Resources2.StringTable.GetString2(85600), dicCheckInInfo.Item(158))
                    .AddWithValue(Resources2.StringTable.GetString2(85604), dicCheckInInfo.Item(156))
                    ' Val turns the text into a number, so "" or non-numeric text sends 0 rather
                    ' than failing.
                    .AddWithValue(Resources2.StringTable.GetString2(85608), Val(dicCheckInInfo.Item(111)))

                    .AddWithValue(Resources2.StringTable.GetString2(85612), dicCheckInInfo.Item(112))
                    .AddWithValue(Resources2.StringTable.GetString2(85616), dicCheckInInfo.Item(113))
                    ' Inverts key 115. "0" sends 1 and any other number sends 0. Non-numeric text
                    ' throws during the comparison.
                    .AddWithValue(Resources2.StringTable.GetString2(85620), IIf(dicCheckInInfo.Item(115) = 0, 1, 0))
                    .AddWithValue(Resources2.StringTable.GetString2(85624), dicCheckInInfo.Item(147))
                    ' The test uses Val, but a positive case sends the original text rather than
                    ' the number. For example, " 7" is sent as " 7", while "0" sends NULL.
                    .AddWithValue(Resources2.StringTable.GetString2(85628), IIf(Val(dicCheckInInfo.Item(116)) <= 0, DBNull.Value, dicCheckInInfo.Item(116)))
                    .AddWithValue(Resources2.StringTable.GetString2(85632), Val(dicCheckInInfo.Item(117)))
                    .AddWithValue(Resources2.StringTable.GetString2(85636), dicCheckInInfo.Item(120))
                    .AddWithValue(Resources2.StringTable.GetString2(85640), dicCheckInInfo.Item(3))
                    .AddWithValue(Resources2.StringTable.GetString2(85644), dicCheckInInfo.Item(4))
                    .AddWithValue(Resources2.StringTable.GetString2(85648), dicCheckInInfo.Item(5))
                    .AddWithValue(Resources2.StringTable.GetString2(85652), dicCheckInInfo.Item(6))
                    .AddWithValue(Resources2.StringTable.GetString2(85656), dicCheckInInfo.Item(7))
                    .AddWithValue(Resources2.StringTable.GetString2(85660), dicCheckInInfo.Item(8))
                    .AddWithValue(Resources2.StringTable.GetString2(85664), dicCheckInInfo.Item(9))
                    .AddWithValue(Resources2.StringTable.GetString2(85668), dicCheckInInfo.Item(10))
                    .AddWithValue(Resources2.StringTable.GetString2(85672), dicCheckInInfo.Item(11))
                    .AddWithValue(Resources2.StringTable.GetString2(85676), dicCheckInInfo.Item(12))
                    .AddWithValue(Resources2.StringTable.GetString2(85680), dicCheckInInfo.Item(13))
                    .AddWithValue(Resources2.StringTable.GetString2(85684), dicCheckInInfo.Item(15))
                    .AddWithValue(Resources2.StringTable.GetString2(85688), dicCheckInInfo.Item(16))
                    .AddWithValue(Resources2.StringTable.GetString2(85692), dicCheckInInfo.Item(17))
                    .AddWithValue(Resources2.StringTable.GetString2(85696), dicCheckInInfo.Item(18))
                    .AddWithValue(Resources2.StringTable.GetString2(85700), dicCheckInInfo.Item(20))
                    .AddWithValue(Resources2.StringTable.GetString2(85704), dicCheckInInfo.Item(21))
                    .AddWithValue(Resources2.StringTable.GetString2(85708), dicCheckInInfo.Item(22))
                    .AddWithValue(Resources2.StringTable.GetString2(85712), dicCheckInInfo.Item(23))
                    .AddWithValue(Resources2.StringTable.GetString2(85716), dicCheckInInfo.Item(25))
                    .AddWithValue(Resources2.StringTable.GetString2(85720), dicCheckInInfo.Item(26))
                    .AddWithValue(Resources2.StringTable.GetString2(85724), dicCheckInInfo.Item(27))
                    .AddWithValue(Resources2.StringTable.GetString2(85728), dicCheckInInfo.Item(28))
                    .AddWithValue(Resources2.StringTable.GetString2(85732), dicCheckInInfo.Item(29))
                    .AddWithValue(Resources2.StringTable.GetString2(85736), dicCheckInInfo.Item(30))
                    .AddWithValue(Resources2.StringTable.GetString2(85740), dicCheckInInfo.Item(31))
                    .AddWithValue(Resources2.StringTable.GetString2(85744), dicCheckInInfo.Item(32))
                    .AddWithValue(Resources2.StringTable.GetString2(85748), dicCheckInInfo.Item(33))
                    .AddWithValue(Resources2.StringTable.GetString2(85752), dicCheckInInfo.Item(35))
                    .AddWithValue(Resources2.StringTable.GetString2(85756), dicCheckInInfo.Item(36))
                    .AddWithValue(Resources2.StringTable.GetString2(85760), dicCheckInInfo.Item(37))
                    .AddWithValue(Resources2.StringTable.GetString2(85764), dicCheckInInfo.Item(38))
                    .AddWithValue(Resources2.StringTable.GetString2(85768), dicCheckInInfo.Item(40))
                    .AddWithValue(Resources2.StringTable.GetString2(85772), dicCheckInInfo.Item(41))
                    .AddWithValue(Resources2.StringTable.GetString2(85776), dicCheckInInfo.Item(42))
                    .AddWithValue(Resources2.StringTable.GetString2(85780), dicCheckInInfo.Item(43))
                    .AddWithValue(Resources2.StringTable.GetString2(85784), dicCheckInInfo.Item(45))
                    .AddWithValue(Resources2.StringTable.GetString2(85788), dicCheckInInfo.Item(46))
                    .AddWithValue(Resources2.StringTable.GetString2(85792), dicCheckInInfo.Item(47))
                    .AddWithValue(Resources2.StringTable.GetString2(85796), dicCheckInInfo.Item(48))
                    .AddWithValue(Resources2.StringTable.GetString2(85800), dicCheckInInfo.Item(50))
                    .AddWithValue(Resources2.StringTable.GetString2(85804), dicCheckInInfo.Item(51))
                    .AddWithValue(Resources2.StringTable.GetString2(85808), dicCheckInInfo.Item(52))
                    .AddWithValue(Resources2.StringTable.GetString2(85812), dicCheckInInfo.Item(53))
                    .AddWithValue(Resources2.StringTable.GetString2(85816), dicCheckInInfo.Item(54))
                    .AddWithValue(Resources2.StringTable.GetString2(85820), dicCheckInInfo.Item(55))
                    .AddWithValue(Resources2.StringTable.GetString2(85824), dicCheckInInfo.Item(56))
                    .AddWithValue(Resources2.StringTable.GetString2(85828), dicCheckInInfo.Item(57))
                    .AddWithValue(Resources2.StringTable.GetString2(85832), dicCheckInInfo.Item(58))
                    .AddWithValue(Resources2.StringTable.GetString2(85836), dicCheckInInfo.Item(60))
                    .AddWithValue(Resources2.StringTable.GetString2(85840), dicCheckInInfo.Item(61))
                    .AddWithValue(Resources2.StringTable.GetString2(85844), dicCheckInInfo.Item(62))
                    .AddWithValue(Resources2.StringTable.GetString2(85848), dicCheckInInfo.Item(63))
                    .AddWithValue(Resources2.StringTable.GetString2(85852), dicCheckInInfo.Item(65))
                    .AddWithValue(Resources2.StringTable.GetString2(85856), dicCheckInInfo.Item(66))
                    .AddWithValue(Resources2.StringTable.GetString2(85860), dicCheckInInfo.Item(67))
                    .AddWithValue(Resources2.StringTable.GetString2(85864), dicCheckInInfo.Item(68))
                    .AddWithValue(Resources2.StringTable.GetString2(85868), dicCheckInInfo.Item(69))
                    .AddWithValue(Resources2.StringTable.GetString2(85872), dicCheckInInfo.Item(70))
                    .AddWithValue(Resources2.StringTable.GetString2(85876), dicCheckInInfo.Item(71))
                    .AddWithValue(Resources2.StringTable.GetString2(85880), dicCheckInInfo.Item(72))
                    .AddWithValue(Resources2.StringTable.GetString2(85884), dicCheckInInfo.Item(73))
                    .AddWithValue(Resources2.StringTable.GetString2(85888), dicCheckInInfo.Item(74))
                    .AddWithValue(Resources2.StringTable.GetString2(85892), dicCheckInInfo.Item(75))
                    .AddWithValue(Resources2.StringTable.GetString2(85896), dicCheckInInfo.Item(76))
                    .AddWithValue(Resources2.StringTable.GetString2(85900), dicCheckInInfo.Item(77))
                    ' Val parses the text, and CInt then rounds to the nearest even integer on a
                    ' tie. For example, "3.6" gives 4, "2.5" gives 2 and "abc" gives 0.
                    .AddWithValue(Resources2.StringTable.GetString2(85904), CInt(Val(dicCheckInInfo.Item(78))))
                    ' Three outcomes are possible. Text that is not a date sends NULL. A date
                    ' whose formatted form equals the looked-up string also sends NULL. Any other
                    ' date is sent as formatted text. Key 80 below follows the same rule.
                    If IsDate(dicCheckInInfo.Item(79)) Then
                        If DateFormatting.FormatDate(dicCheckInInfo.Item(79), False, True, True) = Resources2.StringTable.GetString2(85908) Then
                            .AddWithValue(Resources2.StringTable.GetString2(85912), DBNull.Value)
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(85916), DateFormatting.FormatDate(dicCheckInInfo.Item(79), False, True, True))
                        End If
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(85920), DBNull.Value)
                    End If

                    If IsDate(dicCheckInInfo.Item(80)) Then
                        If DateFormatting.FormatDate(dicCheckInInfo.Item(80), False, True, True) = Resources2.StringTable.GetString2(85924) Then
                            .AddWithValue(Resources2.StringTable.GetString2(85928), DBNull.Value)
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(85932), DateFormatting.FormatDate(dicCheckInInfo.Item(80), False, True, True))
                        End If
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(85936), DBNull.Value)
                    End If

                    .AddWithValue(Resources2.StringTable.GetString2(85940), dicCheckInInfo.Item(81))
                    .AddWithValue(Resources2.StringTable.GetString2(85944), dicCheckInInfo.Item(121))
                    .AddWithValue(Resources2.StringTable.GetString2(85948), dicCheckInInfo.Item(122))
                    .AddWithValue(Resources2.StringTable.GetString2(85952), dicCheckInInfo.Item(123))
                    .AddWithValue(Resources2.StringTable.GetString2(85956), dicCheckInInfo.Item(124))

                    ' The ShowParameters flag, also sent as a parameter above, picks the end of
                    ' the range. When it is on, the end is the date part of key 136 with the
                    ' current short time and the offset applied. When it is off, the end is the
                    ' raw Now.
                    If AppSettings.ShowParameters Then
                        datCheckInDate = CDate(CStr(CDate(DateFormatting.FormatDate(dicCheckInInfo.Item(136), True, True, True)).Date) & Resources2.StringTable.GetString2(85960) & Format(Now, AppState.ShortTimePattern))
                        datCheckInDate = AppState.ApplyTimeOffset(datCheckInDate)
                        .AddWithValue(Resources2.StringTable.GetString2(85964), DateFormatting.FormatDateRange(CDate(DateFormatting.FormatDate(dicCheckInInfo.Item(136), True, True, True)), datCheckInDate))
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(85968), DateFormatting.FormatDateRange(CDate(DateFormatting.FormatDate(dicCheckInInfo.Item(136), True, True, True)), Now))
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(85972), dicCheckInInfo.Item(137))
                    .AddWithValue(Resources2.StringTable.GetString2(85976), dicCheckInInfo.Item(138))
                    .AddWithValue(Resources2.StringTable.GetString2(85980), dicCheckInInfo.Item(142))
                    .AddWithValue(Resources2.StringTable.GetString2(85984), dicCheckInInfo.Item(146))
                    .AddWithValue(Resources2.StringTable.GetString2(85988), dicCheckInInfo.Item(145))
                    .AddWithValue(Resources2.StringTable.GetString2(85992), dicCheckInInfo.Item(82))
                    .AddWithValue(Resources2.StringTable.GetString2(85996), dicCheckInInfo.Item(83))
                    .AddWithValue(Resources2.StringTable.GetString2(86000), dicCheckInInfo.Item(84))
                    .AddWithValue(Resources2.StringTable.GetString2(86004), dicCheckInInfo.Item(85))
                    .AddWithValue(Resources2.StringTable.GetString2(86008), dicCheckInInfo.Item(86))
                    .AddWithValue(Resources2.StringTable.GetString2(86012), dicCheckInInfo.Item(179))
                    ' These numeric fields go through Val, so missing or non-numeric text is sent
                    ' as 0 instead of raising an error.
                    .AddWithValue(Resources2.StringTable.GetString2(86016), Val(dicCheckInInfo.Item(14)))
                    .AddWithValue(Resources2.StringTable.GetString2(86020), Val(dicCheckInInfo.Item(19)))
                    .AddWithValue(Resources2.StringTable.GetString2(86024), Val(dicCheckInInfo.Item(24)))
                    .AddWithValue(Resources2.StringTable.GetString2(86028), Val(dicCheckInInfo.Item(34)))
                    .AddWithValue(Resources2.StringTable.GetString2(86032), Val(dicCheckInInfo.Item(39)))
                    .AddWithValue(Resources2.StringTable.GetString2(86036), Val(dicCheckInInfo.Item(44)))
                    .AddWithValue(Resources2.StringTable.GetString2(86040), Val(dicCheckInInfo.Item(49)))
                    .AddWithValue(Resources2.StringTable.GetString2(86044), Val(dicCheckInInfo.Item(59)))
                    .AddWithValue(Resources2.StringTable.GetString2(86048), Val(dicCheckInInfo.Item(64)))
                    .AddWithValue(Resources2.StringTable.GetString2(86052), dicCheckInInfo.Item(180))
                    .AddWithValue(Resources2.StringTable.GetString2(86056), Val(dicCheckInInfo.Item(182)))
                    .AddWithValue(Resources2.StringTable.GetString2(86060), dicCheckInInfo.Item(118))
                    .AddWithValue(Resources2.StringTable.GetString2(86064), Val(dicCheckInInfo.Item(184)))
                    .AddWithValue(Resources2.StringTable.GetString2(86068), Val(dicCheckInInfo.Item(185)))
                    .AddWithValue(Resources2.StringTable.GetString2(86072), Val(dicCheckInInfo.Item(183)))
                    ' An empty key 119 sends NULL. Any other text is passed unchanged.
                    .AddWithValue(Resources2.StringTable.GetString2(86076), IIf(dicCheckInInfo.Item(119) = "", DBNull.Value, dicCheckInInfo.Item(119)))
                    .AddWithValue(Resources2.StringTable.GetString2(86080), Val(dicCheckInInfo.Item(181)))
                    .AddWithValue(Resources2.StringTable.GetString2(86084), Val(dicCheckInInfo.Item(186)))
                    .AddWithValue(Resources2.StringTable.GetString2(86088), Val(dicCheckInInfo.Item(187)))
                    .AddWithValue(Resources2.StringTable.GetString2(86092), Val(dicCheckInInfo.Item(189)))
                    .AddWithValue(Resources2.StringTable.GetString2(86096), Val(dicCheckInInfo.Item(190)))
                    .AddWithValue(Resources2.StringTable.GetString2(86100), Val(dicCheckInInfo.Item(191)))

                    .AddWithValue(Resources2.StringTable.GetString2(86104), AppState.ShiftId)
                    .AddWithValue(Resources2.StringTable.GetString2(86108), Val(dicCheckInInfo.Item(87)))
                    .AddWithValue(Resources2.StringTable.GetString2(86112), Val(dicCheckInInfo.Item(195)))

                    ' Same three-way rule as keys 79 and 80. A kept date is sent through
                    ' FormatDateRange with the same value as both start and end.
                    If IsDate(dicCheckInInfo.Item(196)) Then
                        If DateFormatting.FormatDate(dicCheckInInfo.Item(196), False, True, True) = Resources2.StringTable.GetString2(86116) Then
                            .AddWithValue(Resources2.StringTable.GetString2(86120), DBNull.Value)
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(86124), DateFormatting.FormatDateRange(CDate(dicCheckInInfo.Item(196)), CDate(dicCheckInInfo.Item(196))))
                        End If
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(86128), DBNull.Value)
                    End If

                    .AddWithValue(Resources2.StringTable.GetString2(86132), dicCheckInInfo.Item(197))
                    .AddWithValue(Resources2.StringTable.GetString2(86136), dicCheckInInfo.Item(198))
                    .AddWithValue(Resources2.StringTable.GetString2(86140), dicCheckInInfo.Item(202))
                    ' Keys 203 to 208 each send NULL when empty, and their text otherwise.
                    .AddWithValue(Resources2.StringTable.GetString2(86144), IIf(dicCheckInInfo.Item(203) = "", DBNull.Value, dicCheckInInfo.Item(203)))
                    .AddWithValue(Resources2.StringTable.GetString2(86148), IIf(dicCheckInInfo.Item(204) = "", DBNull.Value, dicCheckInInfo.Item(204)))
                    .AddWithValue(Resources2.StringTable.GetString2(86152), IIf(dicCheckInInfo.Item(205) = "", DBNull.Value, dicCheckInInfo.Item(205)))
                    .AddWithValue(Resources2.StringTable.GetString2(86156), IIf(dicCheckInInfo.Item(206) = "", DBNull.Value, dicCheckInInfo.Item(206)))
                    .AddWithValue(Resources2.StringTable.GetString2(86160), IIf(dicCheckInInfo.Item(207) = "", DBNull.Value, dicCheckInInfo.Item(207)))
                    .AddWithValue(Resources2.StringTable.GetString2(86164), IIf(dicCheckInInfo.Item(208) = "", DBNull.Value, dicCheckInInfo.Item(208)))
                    .AddWithValue(Resources2.StringTable.GetString2(86168), dicCheckInInfo.Item(209))
                    .AddWithValue(Resources2.StringTable.GetString2(86172), dicCheckInInfo.Item(200))
                    .AddWithValue(Resources2.StringTable.GetString2(86176), dicCheckInInfo.Item(212))
                    .AddWithValue(Resources2.StringTable.GetString2(86180), dicCheckInInfo.Item(213))
                    ' Key 215 is used only when key 201 reads as 2. For any other value, including
                    ' non-numeric text, 0 is sent.
                    If Val(dicCheckInInfo.Item(201)) = 2 Then
                        .AddWithValue(Resources2.StringTable.GetString2(86184), Val(dicCheckInInfo.Item(215)))
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(86188), 0)
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(86192), dicCheckInInfo.Item(216))
                    ' Registered as an output parameter with a starting value of 0. It is the last
                    ' parameter added before execution.
                    .AddWithValue(Resources2.StringTable.GetString2(86196), 0).Direction = ParameterDirection.Output
                End With

                ' The parameter listing is taken before ExecuteNonQuery, so every failure from
                ' here onward logs the exact values sent.
                strParameters = ""
                objCommon = New ELTETIX.Libraries.Common
                strParameters = objCommon.GetCommandParameters(cmd)
                objCommon = Nothing

                ' A SqlException raised here skips the return-code handling and goes to the
                ' SqlException handler below.
                .ExecuteNonQuery()

                ' Read by name after execution. CInt throws if the procedure left the value as
                ' DBNull, which sends control to the generic handler.
                intReturnValue = CInt(.Parameters.Item(Resources2.StringTable.GetString2(86200)).Value)

                ' A non-zero code stops the save before any follow-up step runs. Codes 100 and 158
                ' show their own warnings, and every other code is logged with the code appended.
                If intReturnValue <> 0 Then

                    'An error was encountered during the check-in procedure.
                    Select Case intReturnValue
                        Case 100
                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(86204), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                        Case 158
                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(86208), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                        Case Else
                            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(86212), Resources2.StringTable.GetString2(86216) & CStr(intReturnValue), strParameters)

                    End Select
                    SaveCheckInRecord = False
                    Exit Function
                End If

                'Check-in was successful.
                HoverIndex = CInt(.Parameters.Item(Resources2.StringTable.GetString2(86220)).Value)

                ' Inventory requests cover the range from key 96 to the day before key 98. For
                ' example, 1 March to 4 March requests 1 to 3 March. Type 1 always requests for
                ' the id in key 153. Type 7 requests only when request mode is active or
                ' ActiveRequestCount is 2, and `Or` evaluates both sides.
                If AppState.IsCrsLicensed Then
                    If intCheckInType = 1 Then
                        Dim objRequestService As CrsRequestService
                        objRequestService = New CrsRequestService
                        objRequestService.RequestInventory(CDate(dicCheckInInfo.Item(96)), DateAdd(DateInterval.Day, -1, CDate(dicCheckInInfo.Item(98))), CInt(dicCheckInInfo.Item(153)), "")
                        objRequestService = Nothing
                    ElseIf intCheckInType = 7 AndAlso (My.Forms.TapeChartForm.IsRequestModeActive Or AppState.ActiveRequestCount = 2) Then
                        With New CrsRequestService
                            ' When the pre-read record has the same id, the requested range is the
                            ' union of the old and new ranges. For example, an existing 1–5 with a
                            ' new 3–8 gives a start of 1 and an end of 8, so 1 to 7 is requested.
                            If intExistingRequestId = CInt(dicCheckInInfo.Item(153)) Then
                                If DateFormatting.FormatDate(CStr(datExistingFrom), False, True, True) < DateFormatting.FormatDate(CStr(CDate(dicCheckInInfo.Item(96))), False, True, True) Then
                                    datFrom = datExistingFrom
                                Else
                                    datFrom = CDate(dicCheckInInfo.Item(96))
                                End If
                                If DateFormatting.FormatDate(CStr(datExistingTo), False, True, True) > DateFormatting.FormatDate(CStr(CDate(dicCheckInInfo.Item(98))), False, True, True) Then
                                    datTo = datExistingTo
                                Else
                                    datTo = CDate(dicCheckInInfo.Item(98))
                                End If
                                .RequestInventory(datFrom, DateAdd(DateInterval.Day, -1, datTo), CInt(dicCheckInInfo.Item(153)), "")
                            Else
                                ' When the ids differ and a row was found (its end date is not
                                ' MinValue), the old id is refreshed over its old range. After
                                ' that the new id is requested over its own range. With no
                                ' pre-read row, only the new request is made.
                                If datExistingTo <> Date.MinValue Then
                                    datFrom = datExistingFrom
                                    datTo = datExistingTo
                                    .RequestInventory(datFrom, DateAdd(DateInterval.Day, -1, datTo), intExistingRequestId, "")
                                End If
                                datFrom = CDate(dicCheckInInfo.Item(96))
                                datTo = CDate(dicCheckInInfo.Item(98))
                                .RequestInventory(datFrom, DateAdd(DateInterval.Day, -1, datTo), CInt(dicCheckInInfo.Item(153)), "")
                            End If
                        End With
                    End If
                End If
            End With

            ' These follow-up steps run only after a zero return code and all use the value 2.
            ' ApplyFileChanges receives the table snapshot taken before the procedure ran.
            If AppState.IsCodeEnabled Then
                ApplyFileChanges(dtrBoxFileLoanedRecords, 2, strControlNumber)
                CopyFiles(2, strControlNumber)
            End If

            SaveImage(2, strControlNumber)

            ArchiveFiles(2, dtrMovementHistoryRecords, strControlNumber)

            ' Uses the same key 91 that type 1 sent as NULL when it was not positive. Summaries
            ' are sent only when it is positive.
            If Val(dicCheckInInfo.Item(91)) > 0 Then
                SendSummaryRequests(2, CInt(Val(dicCheckInInfo.Item(91))))
            End If

        Catch sqlEx As SqlException
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(86224), sqlEx.ToString, strParameters)
            If AppState.CheckInFailureMode > 0 Then
                Select Case AppState.CheckInFailureMode
                    Case 2
                        ValidateCheckIn(dicCheckInInfo, strControlNumber, 2)
                End Select
            End If
            SaveCheckInRecord = False
            Exit Function
        Catch exc As Exception
            ' Non-SQL exceptions, such as conversion failures on dictionary values or errors in
            ' the follow-up steps, get the same logging and failure-mode handling.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(86228), exc.ToString, strParameters)
            If AppState.CheckInFailureMode > 0 Then
                Select Case AppState.CheckInFailureMode
                    Case 2
                        ValidateCheckIn(dicCheckInInfo, strControlNumber, 2)
                End Select
            End If
            SaveCheckInRecord = False
            Exit Function
        Finally
            ' Runs even after Exit Function inside a Catch. It closes the pre-read reader if one
            ' was created and clears the procedure command's parameters.
            If Not drxMovementInfoRecord Is Nothing Then
                drxMovementInfoRecord.Close()
            End If
            If Not cmd Is Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
        ' True is returned only when the procedure returned 0 and every follow-up step completed
        ' without an exception.
        Return True
    End Function

#End Region

End Class
