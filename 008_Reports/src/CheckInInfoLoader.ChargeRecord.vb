' Saves one check-in charge record by sending a numbered dictionary of field values to one of two
' stored procedures, chosen by the mode argument, and then does the follow-up work that depends on
' the outcome. Before the call it may check the batch, clamp and store a documented amount, read
' attachment rows and a table for the key, and run the delete confirmation that sets a shared tape
' chart form flag. It may also look up an existing date for the record. Once the procedure returns
' a zero result code, it requests inventory, settles the record id, renames key-named files to
' that id, and runs the file, image, archive and summary steps. Any nonzero code or exception ends
' the call with False, and every error is logged with a text dump of the command parameters.
Imports ZALDETIA.Libraries
Imports ELTETIX.Libraries

Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class CheckInInfoLoader
    ''' <summary>
    ''' Returns True only after the procedure reports a zero result code and all follow-up steps
    ''' finish; every other path returns False. e is ByRef, and this method writes e(199) and, in
    ''' modes 2 and 3, e(161), so the caller sees those changes. [as] is the key text that goes into
    ''' SQL strings, file names and a parameter. by picks the procedure: 2 and 3 share one and 10
    ''' uses another.
    ''' </summary>
    Public Function SaveRecord(ByRef e As Dictionary(Of Integer, String), ByVal [as] As String, ByVal by As Integer) As Boolean
        'e(199) = documented amount unit value
        Dim sqlString As String = ""            'string to execute in SQL
        Dim errmsg As String = ""
        Dim pastDue As Integer = 0
        Dim attachments As New DataTable
        Dim dataAdapter As SqlDataAdapter = Nothing
        Dim insSqlCmd As SqlCommand = Nothing
        Dim ds As DataTable
        Dim newITRNumber As Integer
        Dim test As Integer
        Dim VisitsAmount As Integer
        ' Receives a text dump of the command parameters before execution, so that each error path
        ' can log exactly what was sent.
        Dim safecast As String


        safecast = ""
        errmsg = ""
        VisitsAmount = 0
        ' Keeps the default Date value unless the existing-record lookup below runs; only the mode
        ' 10 inventory range uses it, as a candidate end date.
        Dim junkDate As Date
        ' When _priority is positive, the batch must first pass CheckBatchStatus; a failing check
        ' returns False before anything is read or written.
        If _priority > 0 Then
            Dim amt As Double = 0
            If Not PaymentOperations.CheckBatchStatus([as], _priority) Then
                Return False
            End If
            sqlString = Resources2.StringTable.GetString2(84272) + [as] + Resources2.StringTable.GetString2(84276)
            ' Val reads only a leading number, so an empty or non-numeric query result becomes 0.
            ' Negative amounts are clamped to 0 before being stored in e(199), which is later sent
            ' as the documented amount parameter; for example, a result of -12.5 is stored as 0.
            amt = Val(DatabaseModule.QueryString(sqlString))
            If amt < 0 Then amt = 0
            e(199) = amt
        End If
        ' The attachment rows for the key are read before the save so that ApplyFileChanges can
        ' work from them after the procedure succeeds.
        If AppState.IsCodeEnabled Then
            sqlString = Resources2.StringTable.GetString2(84280) + [as] + Resources2.StringTable.GetString2(84284)
            dataAdapter = New SqlDataAdapter(sqlString, AppState.DbConnection)
            dataAdapter.Fill(attachments)
            dataAdapter.Dispose()
        End If
        ' Loaded before the stored procedure runs and handed to ArchiveFiles only after a
        ' successful save.
        ds = LoadTable([as])
        ' ConfirmAndDelete runs in both branches, but once DeleteConfirmed is True its result is
        ' discarded. The flag can therefore be turned on here but never turned off. Mode 10 sends
        ' this flag as a parameter.
        If My.Forms.TapeChartForm.DeleteConfirmed Then
            ConfirmAndDelete(e(96), [as])
        Else
            My.Forms.TapeChartForm.DeleteConfirmed = ConfirmAndDelete(e(96), [as])
        End If
        ' A new KeyValueStore is read for a stored value; when that value differs from _sequence,
        ' a warning is shown and queued for the key. The store is released straight away, so
        ' _details is left empty.
        If AppState.IsWrapped And _sequence > 0 Then
            _details = New KeyValueStore
            test = _details.GetValue(Resources2.StringTable.GetString2(84288))
            If Not _sequence = test Then ShowWarningAndQueue([as], test)
            _details = Nothing
        End If
        ' For an existing record (positive e(1)), its stored date is fetched now; only the mode 10
        ' inventory request below reads it.
        If AppState.IsCrsLicensed AndAlso Val(e(1)) > 0 Then
            junkDate = DatabaseModule.QueryString(Resources2.StringTable.GetString2(84292) & Val(e(1)) & Resources2.StringTable.GetString2(84296))
        End If
        Try
            ' The current moment is rebuilt from its formatted date and short time, which drops
            ' any part finer than the short time pattern, and then shifted by the application time
            ' offset. The result stamps the record and may overwrite e(161).
            Dim now1 As Date = Format(Now, AppState.DateFormat) & Resources2.StringTable.GetString2(84300) & Format(Now, AppState.ShortTimePattern)
            now1 = AppState.ApplyTimeOffset(now1)
            insSqlCmd = New SqlCommand()
            With insSqlCmd
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                ' Gives the procedure up to 300 seconds before the call times out.
                .CommandTimeout = 300
            End With

            ' Only 2, 3 and 10 set CommandText. With any other value the shared parameters are
            ' still added, but ExecuteNonQuery has no command text, throws, and the general
            ' handler returns False.
            Select Case by
                Case 2, 3
                    insSqlCmd.CommandText = Resources2.StringTable.GetString2(84304)
                    With insSqlCmd.Parameters
                        .Clear()
                        .AddWithValue(Resources2.StringTable.GetString2(84308), e(125)) 'procedure code
                        .AddWithValue(Resources2.StringTable.GetString2(84312), Val(e(127)))   'minute unit count
                        .AddWithValue(Resources2.StringTable.GetString2(84316), e(89)) 'data 1
                        .AddWithValue(Resources2.StringTable.GetString2(84320), e(90)) 'data 2
                        ' A charge of 0, blank or non-numeric is sent as NULL rather than 0; the
                        ' same Val(e(91)) later decides whether summary requests are sent.
                        .AddWithValue(Resources2.StringTable.GetString2(84324), IIf(Val(e(91)) = 0, DBNull.Value, Val(e(91)))) 'charge
                        .AddWithValue(Resources2.StringTable.GetString2(84328), e(92)) 'charge status
                        .AddWithValue(Resources2.StringTable.GetString2(84332), e(94)) 'data 3
                        .AddWithValue(Resources2.StringTable.GetString2(84336), e(128)) 'procedure code modifier
                        ' Declared as an output and seeded with the current tracking number from
                        ' e(1). CInt throws on a blank or non-numeric e(1), and that exception
                        ' ends in the general handler.
                        .AddWithValue(Resources2.StringTable.GetString2(84340), CInt(e(1))).Direction = ParameterDirection.Output 'tracking number
                        .AddWithValue(Resources2.StringTable.GetString2(84344), e(129)) 'ITR
                        .AddWithValue(Resources2.StringTable.GetString2(84348), e(88)) 'connection 
                        .AddWithValue(Resources2.StringTable.GetString2(84352), e(163)) 'estimate flag
                        ' A zero actual amount is sent as NULL.
                        .AddWithValue(Resources2.StringTable.GetString2(84356), IIf(e(165) = 0, DBNull.Value, e(165))) 'actual amount
                        ' Sent as 1 when the cutoff date is earlier than the reference date passed
                        ' through FormatDate, otherwise 0.
                        .AddWithValue(Resources2.StringTable.GetString2(84360), IIf((AppState.CutoffDate < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)), 1, 0)) 'is replacement
                        ' When the estimate flag is False and data 1 is positive, e(161) is
                        ' replaced by the current time. This must happen before the shared
                        ' parameters below, which format e(161) into the start date-time, and the
                        ' change stays in the caller's dictionary.
                        If e(163) = False And Val(e(89)) > 0 Then
                            e(161) = DateFormatting.FormatTime(now1, False)
                        End If
                        ' _isLocked is sent as 1 or 0.
                        .AddWithValue(Resources2.StringTable.GetString2(84364), IIf(_isLocked, 1, 0)) 'claim to claim
                        .AddWithValue(Resources2.StringTable.GetString2(84368), Val(e(2)))
                    End With

                Case 10
                    ' Mode 10 sends the tracking number as input along with the option flags of
                    ' the tape chart form, each converted to 1 or 0. DeleteConfirmed reflects the
                    ' confirmation step above.
                    insSqlCmd.CommandText = Resources2.StringTable.GetString2(84372)
                    With insSqlCmd.Parameters
                        .Clear()
                        .AddWithValue(Resources2.StringTable.GetString2(84376), e(1)) 'tracking number
                        .AddWithValue(Resources2.StringTable.GetString2(84380), IIf(My.Forms.TapeChartForm.DeleteConfirmed, 1, 0))
                        .AddWithValue(Resources2.StringTable.GetString2(84384), IIf(My.Forms.TapeChartForm.ChargeOption, 1, 0)) 'charge 
                        .AddWithValue(Resources2.StringTable.GetString2(84388), IIf(My.Forms.TapeChartForm.CaseActivityOption, 1, 0)) 'case activity
                        .AddWithValue(Resources2.StringTable.GetString2(84392), IIf(My.Forms.TapeChartForm.DocumentOption, 1, 0)) 'document
                        .AddWithValue(Resources2.StringTable.GetString2(84396), IIf(My.Forms.TapeChartForm.GoalMasterOption, 1, 0)) 'goal master
                        .AddWithValue(Resources2.StringTable.GetString2(84400), IIf(My.Forms.TapeChartForm.GoalTrackingOption, 1, 0)) 'goal tracking
                        .AddWithValue(Resources2.StringTable.GetString2(84404), _isSelected)
                    End With
            End Select
            ' Everything from here on is added for every mode, after the mode-specific parameters,
            ' so both procedures receive the same shared set.
            With insSqlCmd.Parameters
                .AddWithValue(Resources2.StringTable.GetString2(84408), AppSettings.ShowParameters)
                ' The stamp joins the date of now1, passed through FormatDate, with its time in
                ' the display format.
                .AddWithValue(Resources2.StringTable.GetString2(84412), DateFormatting.FormatDate(now1, False, True, True) & Resources2.StringTable.GetString2(84416) & Format(now1, AppState.TimeDisplayFormat))
                .AddWithValue(Resources2.StringTable.GetString2(84420), e(164))
                .AddWithValue(Resources2.StringTable.GetString2(84424), e(159))
                ' This is the same reference date that was compared with the cutoff for the
                ' replacement flag.
                .AddWithValue(Resources2.StringTable.GetString2(84428), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                .AddWithValue(Resources2.StringTable.GetString2(84432), [as])
                .AddWithValue(Resources2.StringTable.GetString2(84436), e(93))


                ' In modes 2 and 3 the minute unit count decides which value is sent. With zero
                ' minutes, the file name mode chooses between the template and e(95); otherwise
                ' the maximum file size chooses between the default printer and e(95). The
                ' deciding setting is sent as well. Mode 10 sends e(95) alone.
                If by = 2 Or by = 3 Then
                    If Val(e(127)) = 0 Then
                        If AppState.FileNameMode <> 0 Then
                            .AddWithValue(Resources2.StringTable.GetString2(84440), AppState.FileNameTemplate)
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(84444), e(95))
                        End If
                        .AddWithValue(Resources2.StringTable.GetString2(84448), AppState.FileNameMode)
                    Else
                        If AppState.MaxFileSize <> 0 Then
                            .AddWithValue(Resources2.StringTable.GetString2(84452), AppState.DefaultPrinter)
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(84456), e(95))
                        End If
                        .AddWithValue(Resources2.StringTable.GetString2(84460), AppState.MaxFileSize)
                    End If
                ElseIf by = 10 Then
                    .AddWithValue(Resources2.StringTable.GetString2(84464), e(95))
                End If

                ' The start and end date-times join the dates in e(96) and e(98) with the times in
                ' e(161) and e(162). CDate throws if either time is not a valid date, and that
                ' ends in the general handler.
                .AddWithValue(Resources2.StringTable.GetString2(84468), DateFormatting.FormatDate(e(96), False, True, True) & Resources2.StringTable.GetString2(84472) & Format(CDate(e(161)), Resources2.StringTable.GetString2(84476)))
                .AddWithValue(Resources2.StringTable.GetString2(84480), e(97))
                .AddWithValue(Resources2.StringTable.GetString2(84484), DateFormatting.FormatDate(e(98), False, True, True) & Resources2.StringTable.GetString2(84488) & Format(CDate(e(162)), Resources2.StringTable.GetString2(84492)))
                .AddWithValue(Resources2.StringTable.GetString2(84496), e(99))
                .AddWithValue(Resources2.StringTable.GetString2(84500), e(100))
                .AddWithValue(Resources2.StringTable.GetString2(84504), e(101))
                .AddWithValue(Resources2.StringTable.GetString2(84508), e(102))
                .AddWithValue(Resources2.StringTable.GetString2(84512), e(103))
                .AddWithValue(Resources2.StringTable.GetString2(84516), e(104))
                .AddWithValue(Resources2.StringTable.GetString2(84520), e(105))
                .AddWithValue(Resources2.StringTable.GetString2(84524), e(106))
                .AddWithValue(Resources2.StringTable.GetString2(84528), e(107))
                .AddWithValue(Resources2.StringTable.GetString2(84532), e(108))
                .AddWithValue(Resources2.StringTable.GetString2(84536), e(109))
                .AddWithValue(Resources2.StringTable.GetString2(84540), e(110))
                .AddWithValue(Resources2.StringTable.GetString2(84544), e(157))
                .AddWithValue(Resources2.StringTable.GetString2(84548), e(158))
                .AddWithValue(Resources2.StringTable.GetString2(84552), e(156))
                .AddWithValue(Resources2.StringTable.GetString2(84556), Val(e(111)))
                .AddWithValue(Resources2.StringTable.GetString2(84560), e(112))
                .AddWithValue(Resources2.StringTable.GetString2(84564), e(113))
                ' The final flag is 0 when e(114) is blank, matches the first table string
                ' ignoring case, or matches the second exactly; any other text sends 1.
                If e(114).Trim = "" Or e(114).Trim.ToLower = Resources2.StringTable.GetString2(84568).ToLower Or e(114).Trim = Resources2.StringTable.GetString2(84572) Then
                    .AddWithValue(Resources2.StringTable.GetString2(84576), 0)
                Else
                    .AddWithValue(Resources2.StringTable.GetString2(84580), 1) 'is final
                End If
                ' The flag is inverted: an e(115) equal to 0 sends 1, and any other numeric value
                ' sends 0.
                .AddWithValue(Resources2.StringTable.GetString2(84584), IIf(e(115) = 0, 1, 0)) 'authorization to bill insurance
                .AddWithValue(Resources2.StringTable.GetString2(84588), e(147)) 'auth to bill provider
                ' A package id that is zero, negative, blank or non-numeric is sent as NULL;
                ' otherwise the original text is sent, not the Val result.
                .AddWithValue(Resources2.StringTable.GetString2(84592), IIf(Val(e(116)) <= 0, DBNull.Value, e(116))) 'omb package id
                .AddWithValue(Resources2.StringTable.GetString2(84596), Val(e(117))) 'OMB version
                .AddWithValue(Resources2.StringTable.GetString2(84600), e(120)) 'EHR IDs 
                .AddWithValue(Resources2.StringTable.GetString2(84604), e(3)) 'data 1
                .AddWithValue(Resources2.StringTable.GetString2(84608), e(4)) 'data 2
                .AddWithValue(Resources2.StringTable.GetString2(84612), e(5)) 'data 3
                .AddWithValue(Resources2.StringTable.GetString2(84616), e(6)) 'goal
                .AddWithValue(Resources2.StringTable.GetString2(84620), e(7)) 'datetime 1
                .AddWithValue(Resources2.StringTable.GetString2(84624), e(8)) 'datetime 2
                .AddWithValue(Resources2.StringTable.GetString2(84628), e(9)) 'datetime 3
                .AddWithValue(Resources2.StringTable.GetString2(84632), e(10)) 'datetime 4
                .AddWithValue(Resources2.StringTable.GetString2(84636), e(11)) 'signature
                .AddWithValue(Resources2.StringTable.GetString2(84640), e(12)) 'data_8
                .AddWithValue(Resources2.StringTable.GetString2(84644), e(13)) 'data_7
                .AddWithValue(Resources2.StringTable.GetString2(84648), e(15)) 'data_5
                .AddWithValue(Resources2.StringTable.GetString2(84652), e(16)) 'data_9
                .AddWithValue(Resources2.StringTable.GetString2(84656), e(17)) 'goal_2
                .AddWithValue(Resources2.StringTable.GetString2(84660), e(18)) 'datetime_5
                .AddWithValue(Resources2.StringTable.GetString2(84664), e(20)) 'data_10
                .AddWithValue(Resources2.StringTable.GetString2(84668), e(21)) 'data_11
                .AddWithValue(Resources2.StringTable.GetString2(84672), e(22)) 'goal_3
                .AddWithValue(Resources2.StringTable.GetString2(84676), e(23)) 'datetime_11
                .AddWithValue(Resources2.StringTable.GetString2(84680), e(25)) 'data_12
                .AddWithValue(Resources2.StringTable.GetString2(84684), e(26)) 'data_13
                .AddWithValue(Resources2.StringTable.GetString2(84688), e(27)) 'goal_4
                .AddWithValue(Resources2.StringTable.GetString2(84692), e(28)) 'datetime_17
                .AddWithValue(Resources2.StringTable.GetString2(84696), e(29)) 'data_14
                .AddWithValue(Resources2.StringTable.GetString2(84700), e(30)) 'data_15
                .AddWithValue(Resources2.StringTable.GetString2(84704), e(31)) 'goal_5
                .AddWithValue(Resources2.StringTable.GetString2(84708), e(32)) 'datetime_23
                .AddWithValue(Resources2.StringTable.GetString2(84712), e(33)) 'datetime_24
                .AddWithValue(Resources2.StringTable.GetString2(84716), e(35)) 'data_16
                .AddWithValue(Resources2.StringTable.GetString2(84720), e(36)) 'data_17
                .AddWithValue(Resources2.StringTable.GetString2(84724), e(37)) 'goal_6
                .AddWithValue(Resources2.StringTable.GetString2(84728), e(38)) 'datetime_30
                .AddWithValue(Resources2.StringTable.GetString2(84732), e(40)) 'data_18
                .AddWithValue(Resources2.StringTable.GetString2(84736), e(41)) 'data_19
                .AddWithValue(Resources2.StringTable.GetString2(84740), e(42)) 'goal_7
                .AddWithValue(Resources2.StringTable.GetString2(84744), e(43)) 'datetime_36
                .AddWithValue(Resources2.StringTable.GetString2(84748), e(45)) 'data_20
                .AddWithValue(Resources2.StringTable.GetString2(84752), e(46)) 'data_21
                .AddWithValue(Resources2.StringTable.GetString2(84756), e(47)) 'goal_8
                .AddWithValue(Resources2.StringTable.GetString2(84760), e(48)) 'datetime_42
                .AddWithValue(Resources2.StringTable.GetString2(84764), e(50)) 'data_22
                .AddWithValue(Resources2.StringTable.GetString2(84768), e(51)) 'data_23
                .AddWithValue(Resources2.StringTable.GetString2(84772), e(52)) 'goal_9
                .AddWithValue(Resources2.StringTable.GetString2(84776), e(53)) 'datetime_48
                .AddWithValue(Resources2.StringTable.GetString2(84780), e(54)) 'datetime_49
                .AddWithValue(Resources2.StringTable.GetString2(84784), e(55)) 'datetime_50
                .AddWithValue(Resources2.StringTable.GetString2(84788), e(56)) 'datetime_51
                .AddWithValue(Resources2.StringTable.GetString2(84792), e(57)) 'datetime_52
                .AddWithValue(Resources2.StringTable.GetString2(84796), e(58)) 'datetime_53
                .AddWithValue(Resources2.StringTable.GetString2(84800), e(60)) 'data_24
                .AddWithValue(Resources2.StringTable.GetString2(84804), e(61)) 'data_25
                .AddWithValue(Resources2.StringTable.GetString2(84808), e(62)) 'goal_10
                .AddWithValue(Resources2.StringTable.GetString2(84812), e(63)) 'datetime_58
                .AddWithValue(Resources2.StringTable.GetString2(84816), e(65)) 'data_26
                .AddWithValue(Resources2.StringTable.GetString2(84820), e(66)) 'data_27
                .AddWithValue(Resources2.StringTable.GetString2(84824), e(67)) 'goal_11
                .AddWithValue(Resources2.StringTable.GetString2(84828), e(68)) 'datetime_64
                .AddWithValue(Resources2.StringTable.GetString2(84832), e(69)) 'datetime_65
                .AddWithValue(Resources2.StringTable.GetString2(84836), e(70)) 'datetime_66
                .AddWithValue(Resources2.StringTable.GetString2(84840), e(71)) 'datetime_67
                .AddWithValue(Resources2.StringTable.GetString2(84844), e(72)) 'datetime_68
                .AddWithValue(Resources2.StringTable.GetString2(84848), e(73)) 'datetime_69
                .AddWithValue(Resources2.StringTable.GetString2(84852), e(74)) 'datetime_70
                .AddWithValue(Resources2.StringTable.GetString2(84856), e(75)) 'datetime_71
                .AddWithValue(Resources2.StringTable.GetString2(84860), e(76)) 'datetime_72
                .AddWithValue(Resources2.StringTable.GetString2(84864), e(77)) 'datetime_73
                ' Val followed by CInt turns fractional units into a whole number using banker's
                ' rounding; for example, 2.5 becomes 2 and 3.5 becomes 4.
                .AddWithValue(Resources2.StringTable.GetString2(84868), CInt(Val(e(78)))) 'units
                ' Each optional date below follows the same rule: a value that is not a date, or
                ' whose formatted form equals a fixed string from the table, is sent as NULL;
                ' otherwise its formatted date is sent.
                If IsDate(e(79)) Then
                    If DateFormatting.FormatDate(e(79), False, True, True) = Resources2.StringTable.GetString2(84872) Then
                        .AddWithValue(Resources2.StringTable.GetString2(84876), DBNull.Value)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(84880), DateFormatting.FormatDate(e(79), False, True, True)) 'procedure date
                    End If
                Else
                    .AddWithValue(Resources2.StringTable.GetString2(84884), DBNull.Value)  'procedure date
                End If
                If IsDate(e(80)) Then
                    If DateFormatting.FormatDate(e(80), False, True, True) = Resources2.StringTable.GetString2(84888) Then
                        .AddWithValue(Resources2.StringTable.GetString2(84892), DBNull.Value)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(84896), DateFormatting.FormatDate(e(80), False, True, True)) 'procedure to date
                    End If

                Else
                    .AddWithValue(Resources2.StringTable.GetString2(84900), DBNull.Value) 'procedure to date
                End If
                .AddWithValue(Resources2.StringTable.GetString2(84904), e(81)) 'CPT code
                .AddWithValue(Resources2.StringTable.GetString2(84908), e(121)) 'data 4
                .AddWithValue(Resources2.StringTable.GetString2(84912), e(122)) 'data 5
                .AddWithValue(Resources2.StringTable.GetString2(84916), e(123)) 'data 6
                .AddWithValue(Resources2.StringTable.GetString2(84920), e(124)) 'data 7
                ' Dates 6 to 9 use the same NULL rule as the procedure dates above.
                If IsDate(e(130)) Then
                    If DateFormatting.FormatDate(e(130), False, True, True) = Resources2.StringTable.GetString2(84924) Then
                        .AddWithValue(Resources2.StringTable.GetString2(84928), DBNull.Value)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(84932), DateFormatting.FormatDate(e(130), False, True, True)) 'datetime 6
                    End If
                Else
                    .AddWithValue(Resources2.StringTable.GetString2(84936), DBNull.Value) 'datetime 6
                End If
                If IsDate(e(131)) Then
                    If DateFormatting.FormatDate(e(131), False, True, True) = Resources2.StringTable.GetString2(84940) Then
                        .AddWithValue(Resources2.StringTable.GetString2(84944), DBNull.Value)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(84948), DateFormatting.FormatDate(e(131), False, True, True)) 'datetime 7
                    End If
                Else
                    .AddWithValue(Resources2.StringTable.GetString2(84952), DBNull.Value) 'datetime 7
                End If
                If IsDate(e(132)) Then
                    If DateFormatting.FormatDate(e(132), False, True, True) = Resources2.StringTable.GetString2(84956) Then
                        .AddWithValue(Resources2.StringTable.GetString2(84960), DBNull.Value)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(84964), DateFormatting.FormatDate(e(132), False, True, True)) 'datetime 8
                    End If
                Else
                    .AddWithValue(Resources2.StringTable.GetString2(84968), DBNull.Value) 'datetime 8
                End If
                If IsDate(e(133)) Then
                    If DateFormatting.FormatDate(e(133), False, True, True) = Resources2.StringTable.GetString2(84972) Then
                        .AddWithValue(Resources2.StringTable.GetString2(84976), DBNull.Value)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(84980), DateFormatting.FormatDate(e(133), False, True, True)) 'datetime 9
                    End If
                Else
                    .AddWithValue(Resources2.StringTable.GetString2(84984), DBNull.Value) 'datetime 9
                End If
                .AddWithValue(Resources2.StringTable.GetString2(84988), e(82)) 'user code 1
                .AddWithValue(Resources2.StringTable.GetString2(84992), e(83)) 'user code 2
                .AddWithValue(Resources2.StringTable.GetString2(84996), e(84)) 'user code 3
                .AddWithValue(Resources2.StringTable.GetString2(85000), e(85)) 'user code 4
                .AddWithValue(Resources2.StringTable.GetString2(85004), e(86)) 'user code 5
                .AddWithValue(Resources2.StringTable.GetString2(85008), e(179)) 'CPT type modifier
                ' Goal pointers go through Val, so blank or non-numeric entries are sent as 0
                ' rather than NULL.
                .AddWithValue(Resources2.StringTable.GetString2(85012), Val(e(14))) 'GoalPTR_8
                .AddWithValue(Resources2.StringTable.GetString2(85016), Val(e(19))) 'GoalPTR_10
                .AddWithValue(Resources2.StringTable.GetString2(85020), Val(e(24))) 'GoalPTR_12
                .AddWithValue(Resources2.StringTable.GetString2(85024), Val(e(34))) 'GoalPTR_24
                .AddWithValue(Resources2.StringTable.GetString2(85028), Val(e(39))) 'GoalPTR_31
                .AddWithValue(Resources2.StringTable.GetString2(85032), Val(e(44))) 'GoalPTR_37
                .AddWithValue(Resources2.StringTable.GetString2(85036), Val(e(49))) 'GoalPTR_42
                .AddWithValue(Resources2.StringTable.GetString2(85040), Val(e(59))) 'GoalPTR_54
                .AddWithValue(Resources2.StringTable.GetString2(85044), Val(e(64))) 'GoalPTR_59
                .AddWithValue(Resources2.StringTable.GetString2(85048), e(180)) 'Observer 
                .AddWithValue(Resources2.StringTable.GetString2(85052), Val(e(182))) 'Facility
                .AddWithValue(Resources2.StringTable.GetString2(85056), Val(e(118))) 'Branch
                .AddWithValue(Resources2.StringTable.GetString2(85060), Val(e(184))) 'state
                .AddWithValue(Resources2.StringTable.GetString2(85064), Val(e(185))) 'zip code 
                .AddWithValue(Resources2.StringTable.GetString2(85068), Val(e(183))) 'Biller
                ' Only an exactly empty string becomes NULL here; text made of spaces is sent as
                ' it is.
                .AddWithValue(Resources2.StringTable.GetString2(85072), IIf(e(119) = "", DBNull.Value, e(119))) 'Insurance biller
                .AddWithValue(Resources2.StringTable.GetString2(85076), Val(e(181))) 'other biller
                .AddWithValue(Resources2.StringTable.GetString2(85080), Val(e(186))) 'Goal Table
                .AddWithValue(Resources2.StringTable.GetString2(85084), Val(e(187))) 'Goal Master
                .AddWithValue(Resources2.StringTable.GetString2(85088), Val(e(189))) 'Objective Table
                .AddWithValue(Resources2.StringTable.GetString2(85092), Val(e(190))) 'Objective Child
                .AddWithValue(Resources2.StringTable.GetString2(85096), Val(e(191))) 'Objective Master
                .AddWithValue(Resources2.StringTable.GetString2(85100), AppState.ShiftId)
                .AddWithValue(Resources2.StringTable.GetString2(85104), Val(e(87))) 'worker comp
                .AddWithValue(Resources2.StringTable.GetString2(85108), Val(e(195))) 'provider type code
                ' Uses the same NULL rule, but a valid date is sent through FormatDateRange with
                ' e(196) as both ends of the range.
                If IsDate(e(196)) Then
                    If DateFormatting.FormatDate(e(196), False, True, True) = Resources2.StringTable.GetString2(85112) Then
                        .AddWithValue(Resources2.StringTable.GetString2(85116), DBNull.Value)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(85120), DateFormatting.FormatDateRange(e(196), e(196)))
                    End If
                Else
                    .AddWithValue(Resources2.StringTable.GetString2(85124), DBNull.Value)
                End If
                .AddWithValue(Resources2.StringTable.GetString2(85128), e(197)) 'transaction set purpose
                .AddWithValue(Resources2.StringTable.GetString2(85132), e(198)) 'patient acct number 
                .AddWithValue(Resources2.StringTable.GetString2(85136), e(199)) 'documented amount unit
                .AddWithValue(Resources2.StringTable.GetString2(85140), e(200)) 'non-covered amount unit
                .AddWithValue(Resources2.StringTable.GetString2(85144), e(146)) 'location
                ' Each of these six values is sent as NULL when empty and as text otherwise.
                .AddWithValue(Resources2.StringTable.GetString2(85148), IIf(e(203) = "", DBNull.Value, e(203))) 'corrected npi
                .AddWithValue(Resources2.StringTable.GetString2(85152), IIf(e(204) = "", DBNull.Value, e(204))) 'corrected taxonomy
                .AddWithValue(Resources2.StringTable.GetString2(85156), IIf(e(205) = "", DBNull.Value, e(205))) 'other npi
                .AddWithValue(Resources2.StringTable.GetString2(85160), IIf(e(206) = "", DBNull.Value, e(206))) 'other taxonomy
                .AddWithValue(Resources2.StringTable.GetString2(85164), IIf(e(207) = "", DBNull.Value, e(207))) 'approved graduate
                .AddWithValue(Resources2.StringTable.GetString2(85168), IIf(e(208) = "", DBNull.Value, e(208))) 'approved undergraduate
                .AddWithValue(Resources2.StringTable.GetString2(85172), e(209)) 'external claim filter
                .AddWithValue(Resources2.StringTable.GetString2(85176), e(212)) 'administrative
                .AddWithValue(Resources2.StringTable.GetString2(85180), e(213)) 'medicaid
                .AddWithValue(Resources2.StringTable.GetString2(85184), e(214)) 'medicaid billing
                ' Partial hospitalization is sent only when e(201) is 2; any other value sends 0.
                If Val(e(201)) = 2 Then
                    .AddWithValue(Resources2.StringTable.GetString2(85188), Val(e(215))) 'partial hospitalization
                Else
                    .AddWithValue(Resources2.StringTable.GetString2(85192), 0) 'partial hospitalization
                End If
                .AddWithValue(Resources2.StringTable.GetString2(85196), e(216)) 'claim option
                ' Output parameter seeded with 0 before the call.
                .AddWithValue(Resources2.StringTable.GetString2(85200), 0).Direction = ParameterDirection.Output 'error code
            End With

            safecast = ""
            ' The dump is taken before execution, so it records the inputs, including the seeded
            ' output values.
            Dim s As New Common
            safecast = s.GetCommandParameters(insSqlCmd)
            s = Nothing
            ' Runs the procedure on the shared application connection; this method neither opens
            ' nor closes that connection.
            insSqlCmd.ExecuteNonQuery()
            ' The value read back is a result code. Zero means the record was saved and the flow
            ' continues; anything else stops here with False before the inventory, id or file
            ' steps run.
            newITRNumber = insSqlCmd.Parameters(Resources2.StringTable.GetString2(85204)).Value
            If newITRNumber <> 0 Then
                ' Codes 100, 200 and 800 share a branch: 200 shows a warning box, while 100 and
                ' 800 go to HandleError with the code appended. Any other code goes to HandleError
                ' with a different message. For example, a code of 800 is logged with the
                ' parameter dump and the method returns False.
                Select Case newITRNumber
                    Case 100, 200, 800
                        If newITRNumber = 200 Then
                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(85208), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(85212), Resources2.StringTable.GetString2(85216) & newITRNumber, safecast)
                        End If
                    Case Else
                        AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(85220), Resources2.StringTable.GetString2(85224) & newITRNumber, safecast)
                End Select
                Return False
            End If
            ' Kept on the instance and used below as the id of a new record.
            _pendingCount = insSqlCmd.Parameters(Resources2.StringTable.GetString2(85228)).Value 'returns tracking number
            ' Inventory requests run only with the license flag set and only after a successful
            ' save.
            If AppState.IsCrsLicensed Then
                If by = 2 Or by = 3 Then
                    Dim hs As New CrsRequestService
                    ' When start and end fall on different days, the request ends on the day
                    ' before e(98). A stay starting on day 3 and ending on day 5 asks for days 3
                    ' to 4, while a same-day record sends e(98) unchanged.
                    If Not (CDate(e(96)).Date = CDate(e(98)).Date) Then
                        hs.RequestInventory(e(96), DateAdd(DateInterval.Day, -1, CDate(e(98))), e(153), "")
                    Else
                        hs.RequestInventory(e(96), e(98), e(153), "")
                    End If
                    hs = Nothing
                ElseIf by = 10 Then
                    If My.Forms.TapeChartForm.UsesInventory Then
                        Dim inventoryService As New CrsRequestService
                        Dim lastDate As Date
                        ' The later of the stored date and e(98) becomes the end, comparing both
                        ' after passing them through FormatDate.
                        If DateFormatting.FormatDate(junkDate, False, True, True) > DateFormatting.FormatDate(CDate(e(98)), False, True, True) Then
                            lastDate = junkDate
                        Else
                            lastDate = CDate(e(98))
                        End If
                        ' The end moves forward a day when it equals the start, so that after the
                        ' one-day step back the request still ends on the start day. A start and
                        ' end of day 3 becomes an end of day 4, and the request then ends on day
                        ' 3.
                        If CDate(e(96)).Date = lastDate Then lastDate = lastDate.AddDays(1)
                        inventoryService.RequestInventory(e(96), DateAdd(DateInterval.Day, -1, lastDate), e(153), "")
                        inventoryService = Nothing
                    End If
                End If
            End If
            ' An existing record keeps its own tracking number, while a new one (e(1) not
            ' positive) takes the value returned by the procedure. Files named by the key are
            ' renamed to this id below.
            If e(1) > 0 Then
                CompanyId = CInt(e(1))
            Else
                CompanyId = _pendingCount
            End If

            If AppState.IsConfigLoaded Then
                ' The file work runs only when a file for the key exists under the configured
                ' path.
                If Trim(Dir(AppState.ConfigFile & Resources2.StringTable.GetString2(85232) & [as] & Resources2.StringTable.GetString2(85236), FileAttribute.Normal)) <> "" Then
                    If Not IO.Directory.Exists(AppState.ConfigFile & Resources2.StringTable.GetString2(85240)) Then
                        IO.Directory.CreateDirectory(AppState.ConfigFile & Resources2.StringTable.GetString2(85244))
                    End If
                    ' Any file already named for the id is deleted first, because File.Move throws
                    ' when the target exists.
                    If IO.File.Exists(AppState.ConfigFile & Resources2.StringTable.GetString2(85248) & CompanyId & Resources2.StringTable.GetString2(85252)) Then
                        IO.File.Delete(AppState.ConfigFile & Resources2.StringTable.GetString2(85256) & CompanyId & Resources2.StringTable.GetString2(85260))
                    End If
                    IO.File.Move(AppState.ConfigFile & Resources2.StringTable.GetString2(85264) & [as] & Resources2.StringTable.GetString2(85268), AppState.ConfigFile & Resources2.StringTable.GetString2(85272) & CompanyId & Resources2.StringTable.GetString2(85276))
                    Dim fileName As String
                    Dim tempDir As String = IO.Path.GetDirectoryName(AppState.ConfigFile & Resources2.StringTable.GetString2(85280) & [as] & Resources2.StringTable.GetString2(85284))
                    ' Dir is called with the pattern on every pass, so each pass starts a new
                    ' search. Each match is renamed by replacing the key in its name with the id,
                    ' and the loop ends once Dir returns an empty name.
                    While (True)

                        fileName = Trim(Dir(AppState.ConfigFile & Resources2.StringTable.GetString2(85280) & [as] & Resources2.StringTable.GetString2(85284), FileAttribute.Normal))
                        If fileName = "" Then Exit While
                        IO.File.Move(IO.Path.Combine(tempDir, fileName), IO.Path.Combine(tempDir, Replace(fileName, [as], CompanyId)))
                    End While
                End If
            End If

            ' The attachment rows read before the save are applied, and the files are copied, now
            ' that the procedure has succeeded.
            If AppState.IsCodeEnabled Then
                ApplyFileChanges(attachments, 1, [as])
                CopyFiles(1, [as])
            End If

            ' The image and archive steps run for every successful save; the archive step receives
            ' the table loaded before the save.
            SaveImage(1, [as])
            ArchiveFiles(1, ds, [as])

            ' Summary requests go out only for a positive charge, using the same value that was
            ' sent as the charge parameter.
            If Val(e(91)) > 0 Then
                SendSummaryRequests(1, Val(e(91)))
            End If
            Return True
        Catch SqlExp As SqlException
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(85296), SqlExp.ToString, safecast)
            Select Case AppState.ErrorMode
                Case 1
                Case 2
                    ValidateCheckIn(e, [as], 1)
            End Select
            Return False
        Catch exp As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(85300), exp.ToString, safecast)
            Select Case AppState.ErrorMode
                Case 1
                Case 2
                    ValidateCheckIn(e, [as], 1)
            End Select
            Return False
        Finally
            ' Runs on every exit path: it clears the parameters and drops the command and the
            ' attachment table, leaving the shared connection as it is.
            If insSqlCmd IsNot Nothing Then
                insSqlCmd.Parameters.Clear()
                insSqlCmd = Nothing
            End If
            attachments = Nothing
        End Try

    End Function

End Class
