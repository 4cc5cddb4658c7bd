' Saves a check-in dictionary through a stored procedure and then runs the follow-up steps that
' depend on a successful save. The dictionary is keyed by field number, the same layout
' LoadCheckInInfo2 fills, so several conversions here undo that loader's defaults. Before the
' save, the method checks batch status, takes a snapshot of the saved data and the
' connected-readers table, confirms and deletes by arrival date, checks the sequence, and reads
' the previous connected dates. It then builds one command for invoice type 1 or 3, runs it, and
' checks its output return code. Inventory requests, image, archive, file and summary steps
' follow. All database work shares AppState.DbConnection, so each reader is closed before the next
' command runs.
Imports System.Data.SqlClient

Partial Public Class CheckInInfoLoader

    ''' <summary>
    '''     Save the check in information
    ''' </summary>
    ''' <param name="dicCheckInInfo">Check In Dictionary</param>
    ''' <param name="strPatientID">Patient ID Number</param>
    ''' <param name="intInvoiceType">Check in type</param>
    ''' <returns>True/False</returns>
    Public Function SaveCheckIn(ByVal dicCheckInInfo As Dictionary(Of Integer, String), ByVal strPatientID As String, ByVal intInvoiceType As Integer) As Boolean

        ' Stays "" until the optional lookup below runs, and is then reused as the command text
        ' for that lookup.
        Dim strSQL As String = ""
        ' Starts as "" and is filled only just before execution, so an error logged earlier
        ' carries no parameter text.
        Dim strSQLParameters As String

        Dim gteCommand As SqlClient.SqlCommand, gteDataAdapter As SqlClient.SqlDataAdapter, gteDataReader As SqlClient.SqlDataReader

        ' The saved-invoice table is created empty here, so when the snapshot query below is
        ' skipped, ApplyFileChanges never sees Nothing.
        Dim gteSavedInvoiceTable As DataTable, dtbReadersConnected As DataTable
        Dim intReadersList As Integer

        Dim dtCreate As Date

        ' These keep Date.MinValue and 0 when the previous-dates query is skipped or returns no
        ' row. The inventory step relies on those defaults to tell that no earlier range exists.
        Dim dtStartDateConnected As Date, dtEndDateConnected As Date, intReconnectTransactionID As Integer

        Dim intReturnValue As Integer
        Dim objCommon As ELTETIX.Libraries.Common
        Dim objRequest As CrsRequestService
        Dim dtRequestStart As Date, dtRequestEnd As Date

        strSQLParameters = ""

        gteSavedInvoiceTable = New DataTable
        gteDataAdapter = Nothing
        gteCommand = Nothing
        gteDataReader = Nothing

        'Check the batch status
        If _priority > 0 AndAlso Not PaymentOperations.CheckBatchStatus(strPatientID, _priority) Then

            ' A failed batch check ends the save before any database write. The check only runs
            ' when _priority is positive.
            Return False

        End If

        'Load the saved data
        If AppState.IsCodeEnabled Then

            ' Takes a snapshot of the saved data before the save overwrites it. The patient ID is
            ' bound as the @PatientID parameter, not joined into the text. ApplyFileChanges later
            ' compares against this snapshot.
            strSQL = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(86232), "@PatientID", Resources2.StringTable.GetString2(86236))

            gteDataAdapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
            gteDataAdapter.SelectCommand.Parameters.AddWithValue("@PatientID", strPatientID)
            ' Fill opens and closes the shared connection itself if it is closed. An exception
            ' here is outside the Try below, so it reaches the caller unlogged.
            gteDataAdapter.Fill(gteSavedInvoiceTable)
            gteDataAdapter.Dispose()

        End If

        ' Loaded before the save so that ArchiveFiles works on the readers that were connected
        ' beforehand.
        dtbReadersConnected = LoadTable(strPatientID)

        ' Key 96 must hold text that CDate can parse. Both branches call ConfirmAndDelete, but
        ' only an unconfirmed form stores the result. Once the flag is True it stays True, and it
        ' is sent later for type 3.
        If My.Forms.TapeChartForm.IsConfirmed Then

            ConfirmAndDelete(CDate(dicCheckInInfo(96)), strPatientID)

        Else

            My.Forms.TapeChartForm.IsConfirmed = ConfirmAndDelete(CDate(dicCheckInInfo(96)), strPatientID)

        End If

        ' `And` evaluates both sides. The check runs only in wrapped mode with a positive sequence
        ' number.
        If AppState.IsWrapped And _sequence > 0 Then

            _details = New KeyValueStore

            ' The stored value must convert with CInt. Otherwise the exception leaves the method
            ' before the Try block.
            intReadersList = CInt(_details.GetValue(Resources2.StringTable.GetString2(86240)))

            ' A mismatch does not stop the save; it only warns and queues.
            If _sequence <> intReadersList Then

                ShowWarningAndQueue(strPatientID, intReadersList)

            End If

            'Kill instance
            _details = Nothing

        End If

        'Get the previous dates
        If AppState.IsCrsLicensed AndAlso Val(dicCheckInInfo(90)) > 0 Then

            ' Val of key 90 is joined into the text as a number, e.g. "42" gives 42. It is only
            ' reached when that value is above zero.
            strSQL = Resources2.StringTable.GetString2(86244) & Val(dicCheckInInfo(90)) & Resources2.StringTable.GetString2(86248)

            gteCommand = New SqlClient.SqlCommand

            With gteCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = strSQL

                gteDataReader = .ExecuteReader
            End With

            Try

                ' Only the first row is read. When there are none, the three previous-connection
                ' values keep their defaults.
                If gteDataReader.HasRows Then

                    gteDataReader.Read()

                    dtStartDateConnected = CDate(gteDataReader(Resources2.StringTable.GetString2(86252)))
                    dtEndDateConnected = CDate(gteDataReader(Resources2.StringTable.GetString2(86256)))
                    intReconnectTransactionID = CInt(gteDataReader(Resources2.StringTable.GetString2(86260)))

                End If

            Finally

                ' Closing in Finally frees the shared connection for the save command even if a
                ' column read fails.
                gteDataReader.Close()

            End Try

            gteCommand.Parameters.Clear()
            gteCommand = Nothing

        End If

        Try

            gteCommand = New SqlClient.SqlCommand

            With gteCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                ' The timeout is 500 seconds, which gives the stored procedure far longer than the
                ' default to finish.
                .CommandTimeout = 500

                ' Only types 1 and 3 set a procedure name and their own leading parameters. The
                ' shared parameters that follow are added for every type.
                Select Case intInvoiceType

                    Case 1

                        .CommandText = Resources2.StringTable.GetString2(86264)

                        ' Key 138 is forced to "0" for type 1 before it is sent further down, so
                        ' whatever the loader stored there is not saved.
                        dicCheckInInfo(138) = CStr(0)

                        With .Parameters
                            .Clear()
                            .AddWithValue(Resources2.StringTable.GetString2(86268), dicCheckInInfo(151))
                            .AddWithValue(Resources2.StringTable.GetString2(86272), Val(dicCheckInInfo(152)))
                            ' Key 89 must hold integer text here. The loader copies it straight
                            ' from its column.
                            .AddWithValue(Resources2.StringTable.GetString2(86276), CInt(dicCheckInInfo(89)))
                            ' Key 90 must convert with CInt, so an empty value throws into the
                            ' general handler below. This parameter is marked as output.
                            .AddWithValue(Resources2.StringTable.GetString2(86280), CInt(dicCheckInInfo(90))).Direction = ParameterDirection.Output
                            .AddWithValue(Resources2.StringTable.GetString2(86284), dicCheckInInfo(135))
                            .AddWithValue(Resources2.StringTable.GetString2(86288), 1)
                            ' _isLocked is sent as 1 or 0, not as a Boolean.
                            .AddWithValue(Resources2.StringTable.GetString2(86292), IIf(_isLocked, 1, 0))
                            .AddWithValue(Resources2.StringTable.GetString2(86296), Val(dicCheckInInfo(2)))
                        End With

                    Case 3

                        .CommandText = Resources2.StringTable.GetString2(86300)

                        With .Parameters
                            .Clear()
                            .AddWithValue(Resources2.StringTable.GetString2(86304), dicCheckInInfo(90))
                            ' These form flags are sent as 1 or 0. The confirmed flag may have
                            ' been set by ConfirmAndDelete earlier in this call.
                            .AddWithValue(Resources2.StringTable.GetString2(86308), IIf(My.Forms.TapeChartForm.IsConfirmed, 1, 0))
                            .AddWithValue(Resources2.StringTable.GetString2(86312), IIf(My.Forms.TapeChartForm.IsPrinted, 1, 0))
                            .AddWithValue(Resources2.StringTable.GetString2(86316), IIf(My.Forms.TapeChartForm.IsSigned, 1, 0))
                            .AddWithValue(Resources2.StringTable.GetString2(86320), IIf(My.Forms.TapeChartForm.IsReviewed, 1, 0))
                            .AddWithValue(Resources2.StringTable.GetString2(86324), IIf(My.Forms.TapeChartForm.IsClosed, 1, 0))
                            ' The date goes out only when key 90 is above zero and key 193 is not
                            ' empty; otherwise DBNull is sent. IIf evaluates every argument, so
                            ' FormatDate runs on key 193 even when that value is then discarded.
                            .AddWithValue(Resources2.StringTable.GetString2(86328), IIf(Val(dicCheckInInfo(90)) > 0, IIf(dicCheckInInfo(193) <> "", DateFormatting.FormatDate(dicCheckInInfo(193), False, True, True), DBNull.Value), DBNull.Value))
                            .AddWithValue(Resources2.StringTable.GetString2(86332), IIf(Val(dicCheckInInfo(90)) > 0, IIf(dicCheckInInfo(194) <> "", dicCheckInInfo(194), DBNull.Value), DBNull.Value))
                            ' _isReadOnly is passed as it is, unlike the 1/0 flags above.
                            .AddWithValue(Resources2.StringTable.GetString2(86336), _isReadOnly)
                        End With

                End Select

                'Add parameters
                With .Parameters

                    ' Any value of key 201 whose Val is zero or below goes as DBNull; "" gives Val
                    ' 0, so an empty key is sent as null.
                    .AddWithValue(Resources2.StringTable.GetString2(86340), IIf(Val(dicCheckInInfo(201)) <= 0, DBNull.Value, dicCheckInInfo(201)))
                    ' Key 91 is sent as a number, or as DBNull when it is zero. The same key later
                    ' decides whether summary requests are sent.
                    .AddWithValue(Resources2.StringTable.GetString2(86344), IIf(Val(dicCheckInInfo(91)) = 0, DBNull.Value, Val(dicCheckInInfo(91))))
                    .AddWithValue(Resources2.StringTable.GetString2(86348), AppSettings.ShowParameters)

                    ' Rebuilds the current moment from its formatted date and short-time text and
                    ' parses it back. Any precision those patterns drop is lost, and the joined
                    ' text must parse under the current culture.
                    dtCreate = CDate(Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(86352) & Format(Now, AppState.ShortTimePattern))

                    'Apply the time offset
                    dtCreate = AppState.ApplyTimeOffset(dtCreate)

                    ' Sent as text: the formatted date, a separator, and the time in the display
                    ' format.
                    .AddWithValue(Resources2.StringTable.GetString2(86356), DateFormatting.FormatDate(CStr(dtCreate), False, True, True) & Resources2.StringTable.GetString2(86360) & Format(dtCreate, AppState.TimeDisplayFormat))
                    .AddWithValue(Resources2.StringTable.GetString2(86364), dicCheckInInfo(128))
                    .AddWithValue(Resources2.StringTable.GetString2(86368), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(86372), strPatientID)
                    .AddWithValue(Resources2.StringTable.GetString2(86376), dicCheckInInfo(93))

                    ' Picks which value fills the slot that otherwise holds key 95, together with
                    ' a sort column. Example: for type 1 with key 152 = "0" and SortColumn = 4,
                    ' FilterExpression and 4 are sent. With SortColumn = 0, key 95 and 0 are sent
                    ' instead.
                    If intInvoiceType = 3 Then

                        .AddWithValue(Resources2.StringTable.GetString2(86380), dicCheckInInfo(95))
                        .AddWithValue(Resources2.StringTable.GetString2(86384), AppState.SortColumn)

                    ElseIf Val(dicCheckInInfo(152)) = 0 Then

                        If AppState.SortColumn <> 0 Then

                            .AddWithValue(Resources2.StringTable.GetString2(86388), AppState.FilterExpression)

                        Else

                            .AddWithValue(Resources2.StringTable.GetString2(86392), dicCheckInInfo(95))

                        End If

                        .AddWithValue(Resources2.StringTable.GetString2(86396), AppState.SortColumn)

                    Else

                        ' A non-zero key 152 switches to the secondary sort column and filter,
                        ' with the same rule.
                        If AppState.SecondarySortColumn <> 0 Then

                            .AddWithValue(Resources2.StringTable.GetString2(86400), AppState.SecondaryFilterExpression)

                        Else

                            .AddWithValue(Resources2.StringTable.GetString2(86404), dicCheckInInfo(95))

                        End If

                        .AddWithValue(Resources2.StringTable.GetString2(86408), AppState.SecondarySortColumn)

                    End If

                    ' Joins the formatted date from key 96 with the time from key 161. Key 161
                    ' must parse with CDate, or the save ends in the general handler.
                    .AddWithValue(Resources2.StringTable.GetString2(86412), DateFormatting.FormatDate(dicCheckInInfo(96), False, True, True) & Resources2.StringTable.GetString2(86416) & Format(CDate(dicCheckInInfo(161)), Resources2.StringTable.GetString2(86420)))
                    .AddWithValue(Resources2.StringTable.GetString2(86424), dicCheckInInfo(97))
                    ' Same rule for the departure pair, keys 98 and 162.
                    .AddWithValue(Resources2.StringTable.GetString2(86428), DateFormatting.FormatDate(dicCheckInInfo(98), False, True, True) & Resources2.StringTable.GetString2(86432) & Format(CDate(dicCheckInInfo(162)), Resources2.StringTable.GetString2(86436)))
                    .AddWithValue(Resources2.StringTable.GetString2(86440), dicCheckInInfo(99))
                    .AddWithValue(Resources2.StringTable.GetString2(86444), dicCheckInInfo(100))
                    .AddWithValue(Resources2.StringTable.GetString2(86448), dicCheckInInfo(153))
                    .AddWithValue(Resources2.StringTable.GetString2(86452), dicCheckInInfo(102))
                    .AddWithValue(Resources2.StringTable.GetString2(86456), dicCheckInInfo(103))
                    .AddWithValue(Resources2.StringTable.GetString2(86460), dicCheckInInfo(104))
                    .AddWithValue(Resources2.StringTable.GetString2(86464), dicCheckInInfo(105))
                    .AddWithValue(Resources2.StringTable.GetString2(86468), dicCheckInInfo(106))
                    .AddWithValue(Resources2.StringTable.GetString2(86472), dicCheckInInfo(107))
                    .AddWithValue(Resources2.StringTable.GetString2(86476), dicCheckInInfo(108))
                    .AddWithValue(Resources2.StringTable.GetString2(86480), dicCheckInInfo(109))
                    .AddWithValue(Resources2.StringTable.GetString2(86484), dicCheckInInfo(110))
                    .AddWithValue(Resources2.StringTable.GetString2(86488), dicCheckInInfo(157))
                    .AddWithValue(Resources2.StringTable.GetString2(86492), dicCheckInInfo(158))
                    .AddWithValue(Resources2.StringTable.GetString2(86496), dicCheckInInfo(156))
                    ' Val turns an empty key 111 into 0 rather than passing "".
                    .AddWithValue(Resources2.StringTable.GetString2(86500), Val(dicCheckInInfo(111)))
                    .AddWithValue(Resources2.StringTable.GetString2(86504), dicCheckInInfo(112))
                    .AddWithValue(Resources2.StringTable.GetString2(86508), dicCheckInInfo(113))
                    ' Undoes the loader's inversion of key 115. A column value of True was stored
                    ' as "0", and "0" is sent here as 1. Key 115 must parse with CDbl, so ""
                    ' throws.
                    .AddWithValue(Resources2.StringTable.GetString2(86512), IIf(CDbl(dicCheckInInfo(115)) = 0, 1, 0))
                    .AddWithValue(Resources2.StringTable.GetString2(86516), dicCheckInInfo(147))
                    ' The loader stores a null key 116 as "0". It therefore comes back here as
                    ' DBNull.
                    .AddWithValue(Resources2.StringTable.GetString2(86520), IIf(Val(dicCheckInInfo(116)) <= 0, DBNull.Value, dicCheckInInfo(116)))
                    .AddWithValue(Resources2.StringTable.GetString2(86524), Val(dicCheckInInfo(117)))
                    .AddWithValue(Resources2.StringTable.GetString2(86528), dicCheckInInfo(120))

                    'Codes
                    .AddWithValue(Resources2.StringTable.GetString2(86532), dicCheckInInfo(3))
                    ' Keys 3 to 77 are sent as raw text. Keys 14, 19, 24, 34, 39, 44, 49, 59 and
                    ' 64 are skipped in this run and are sent as numbers further down. None of
                    ' these keys is set by the loader's own lines, so they keep "" unless
                    ' something else fills them.
                    .AddWithValue(Resources2.StringTable.GetString2(86536), dicCheckInInfo(4))
                    .AddWithValue(Resources2.StringTable.GetString2(86540), dicCheckInInfo(5))
                    .AddWithValue(Resources2.StringTable.GetString2(86544), dicCheckInInfo(6))
                    .AddWithValue(Resources2.StringTable.GetString2(86548), dicCheckInInfo(7))
                    .AddWithValue(Resources2.StringTable.GetString2(86552), dicCheckInInfo(8))
                    .AddWithValue(Resources2.StringTable.GetString2(86556), dicCheckInInfo(9))
                    .AddWithValue(Resources2.StringTable.GetString2(86560), dicCheckInInfo(10))
                    .AddWithValue(Resources2.StringTable.GetString2(86564), dicCheckInInfo(11))
                    .AddWithValue(Resources2.StringTable.GetString2(86568), dicCheckInInfo(12))
                    .AddWithValue(Resources2.StringTable.GetString2(86572), dicCheckInInfo(13))
                    .AddWithValue(Resources2.StringTable.GetString2(86576), dicCheckInInfo(15))
                    .AddWithValue(Resources2.StringTable.GetString2(86580), dicCheckInInfo(16))
                    .AddWithValue(Resources2.StringTable.GetString2(86584), dicCheckInInfo(17))
                    .AddWithValue(Resources2.StringTable.GetString2(86588), dicCheckInInfo(18))
                    .AddWithValue(Resources2.StringTable.GetString2(86592), dicCheckInInfo(20))
                    .AddWithValue(Resources2.StringTable.GetString2(86596), dicCheckInInfo(21))
                    .AddWithValue(Resources2.StringTable.GetString2(86600), dicCheckInInfo(22))
                    .AddWithValue(Resources2.StringTable.GetString2(86604), dicCheckInInfo(23))
                    .AddWithValue(Resources2.StringTable.GetString2(86608), dicCheckInInfo(25))
                    .AddWithValue(Resources2.StringTable.GetString2(86612), dicCheckInInfo(26))
                    .AddWithValue(Resources2.StringTable.GetString2(86616), dicCheckInInfo(27))
                    .AddWithValue(Resources2.StringTable.GetString2(86620), dicCheckInInfo(28))
                    .AddWithValue(Resources2.StringTable.GetString2(86624), dicCheckInInfo(29))
                    .AddWithValue(Resources2.StringTable.GetString2(86628), dicCheckInInfo(30))
                    .AddWithValue(Resources2.StringTable.GetString2(86632), dicCheckInInfo(31))
                    .AddWithValue(Resources2.StringTable.GetString2(86636), dicCheckInInfo(32))
                    .AddWithValue(Resources2.StringTable.GetString2(86640), dicCheckInInfo(33))
                    .AddWithValue(Resources2.StringTable.GetString2(86644), dicCheckInInfo(35))
                    .AddWithValue(Resources2.StringTable.GetString2(86648), dicCheckInInfo(36))
                    .AddWithValue(Resources2.StringTable.GetString2(86652), dicCheckInInfo(37))
                    .AddWithValue(Resources2.StringTable.GetString2(86656), dicCheckInInfo(38))
                    .AddWithValue(Resources2.StringTable.GetString2(86660), dicCheckInInfo(40))
                    .AddWithValue(Resources2.StringTable.GetString2(86664), dicCheckInInfo(41))
                    .AddWithValue(Resources2.StringTable.GetString2(86668), dicCheckInInfo(42))
                    .AddWithValue(Resources2.StringTable.GetString2(86672), dicCheckInInfo(43))
                    .AddWithValue(Resources2.StringTable.GetString2(86676), dicCheckInInfo(45))
                    .AddWithValue(Resources2.StringTable.GetString2(86680), dicCheckInInfo(46))
                    .AddWithValue(Resources2.StringTable.GetString2(86684), dicCheckInInfo(47))
                    .AddWithValue(Resources2.StringTable.GetString2(86688), dicCheckInInfo(48))
                    .AddWithValue(Resources2.StringTable.GetString2(86692), dicCheckInInfo(50))
                    .AddWithValue(Resources2.StringTable.GetString2(86696), dicCheckInInfo(51))
                    .AddWithValue(Resources2.StringTable.GetString2(86700), dicCheckInInfo(52))
                    .AddWithValue(Resources2.StringTable.GetString2(86704), dicCheckInInfo(53))
                    .AddWithValue(Resources2.StringTable.GetString2(86708), dicCheckInInfo(54))
                    .AddWithValue(Resources2.StringTable.GetString2(86712), dicCheckInInfo(55))
                    .AddWithValue(Resources2.StringTable.GetString2(86716), dicCheckInInfo(56))
                    .AddWithValue(Resources2.StringTable.GetString2(86720), dicCheckInInfo(57))
                    .AddWithValue(Resources2.StringTable.GetString2(86724), dicCheckInInfo(58))
                    .AddWithValue(Resources2.StringTable.GetString2(86728), dicCheckInInfo(60))
                    .AddWithValue(Resources2.StringTable.GetString2(86732), dicCheckInInfo(61))
                    .AddWithValue(Resources2.StringTable.GetString2(86736), dicCheckInInfo(62))
                    .AddWithValue(Resources2.StringTable.GetString2(86740), dicCheckInInfo(63))
                    .AddWithValue(Resources2.StringTable.GetString2(86744), dicCheckInInfo(65))
                    .AddWithValue(Resources2.StringTable.GetString2(86748), dicCheckInInfo(66))
                    .AddWithValue(Resources2.StringTable.GetString2(86752), dicCheckInInfo(67))
                    .AddWithValue(Resources2.StringTable.GetString2(86756), dicCheckInInfo(68))
                    .AddWithValue(Resources2.StringTable.GetString2(86760), dicCheckInInfo(69))
                    .AddWithValue(Resources2.StringTable.GetString2(86764), dicCheckInInfo(70))
                    .AddWithValue(Resources2.StringTable.GetString2(86768), dicCheckInInfo(71))
                    .AddWithValue(Resources2.StringTable.GetString2(86772), dicCheckInInfo(72))
                    .AddWithValue(Resources2.StringTable.GetString2(86776), dicCheckInInfo(73))
                    .AddWithValue(Resources2.StringTable.GetString2(86780), dicCheckInInfo(74))
                    .AddWithValue(Resources2.StringTable.GetString2(86784), dicCheckInInfo(75))
                    .AddWithValue(Resources2.StringTable.GetString2(86788), dicCheckInInfo(76))
                    .AddWithValue(Resources2.StringTable.GetString2(86792), dicCheckInInfo(77))
                    ' Val gives 0 for "", and CInt then rounds to the nearest even integer, e.g.
                    ' "2.5" becomes 2.
                    .AddWithValue(Resources2.StringTable.GetString2(86796), CInt(Val(dicCheckInInfo(78))))

                    ' Text that is not a date goes as DBNull. A date whose formatted text equals a
                    ' particular string-table value is also treated as no date; every other date
                    ' is sent formatted.
                    If IsDate(dicCheckInInfo(79)) Then

                        If DateFormatting.FormatDate(dicCheckInInfo(79), False, True, True) = Resources2.StringTable.GetString2(86800) Then

                            .AddWithValue(Resources2.StringTable.GetString2(86804), DBNull.Value)

                        Else

                            .AddWithValue(Resources2.StringTable.GetString2(86808), DateFormatting.FormatDate(dicCheckInInfo(79), False, True, True))

                        End If

                    Else

                        .AddWithValue(Resources2.StringTable.GetString2(86812), DBNull.Value)

                    End If

                    ' Same three-way rule for key 80.
                    If IsDate(dicCheckInInfo(80)) Then

                        If DateFormatting.FormatDate(dicCheckInInfo(80), False, True, True) = Resources2.StringTable.GetString2(86816) Then

                            .AddWithValue(Resources2.StringTable.GetString2(86820), DBNull.Value)

                        Else

                            .AddWithValue(Resources2.StringTable.GetString2(86824), DateFormatting.FormatDate(dicCheckInInfo(80), False, True, True))

                        End If

                    Else

                        .AddWithValue(Resources2.StringTable.GetString2(86828), DBNull.Value)

                    End If

                    .AddWithValue(Resources2.StringTable.GetString2(86832), dicCheckInInfo(81))
                    .AddWithValue(Resources2.StringTable.GetString2(86836), dicCheckInInfo(121))
                    .AddWithValue(Resources2.StringTable.GetString2(86840), dicCheckInInfo(122))
                    .AddWithValue(Resources2.StringTable.GetString2(86844), dicCheckInInfo(123))
                    .AddWithValue(Resources2.StringTable.GetString2(86848), dicCheckInInfo(124))
                    .AddWithValue(Resources2.StringTable.GetString2(86852), dicCheckInInfo(148))
                    .AddWithValue(Resources2.StringTable.GetString2(86856), dicCheckInInfo(149))
                    ' Carries the "0" forced above for type 1. For type 3, whatever the dictionary
                    ' holds is sent.
                    .AddWithValue(Resources2.StringTable.GetString2(86860), dicCheckInInfo(138))
                    .AddWithValue(Resources2.StringTable.GetString2(86864), dicCheckInInfo(139))
                    .AddWithValue(Resources2.StringTable.GetString2(86868), dicCheckInInfo(140))
                    .AddWithValue(Resources2.StringTable.GetString2(86872), dicCheckInInfo(141))
                    ' The loader stores a null key 142 as "0".
                    .AddWithValue(Resources2.StringTable.GetString2(86876), dicCheckInInfo(142))
                    .AddWithValue(Resources2.StringTable.GetString2(86880), dicCheckInInfo(146))
                    .AddWithValue(Resources2.StringTable.GetString2(86884), dicCheckInInfo(154))
                    ' A zero key 155 goes as DBNull; "" counts as zero under Val.
                    .AddWithValue(Resources2.StringTable.GetString2(86888), IIf(Val(dicCheckInInfo(155)) = 0, DBNull.Value, dicCheckInInfo(155)))
                    .AddWithValue(Resources2.StringTable.GetString2(86892), dicCheckInInfo(82))
                    .AddWithValue(Resources2.StringTable.GetString2(86896), dicCheckInInfo(83))
                    .AddWithValue(Resources2.StringTable.GetString2(86900), dicCheckInInfo(84))
                    .AddWithValue(Resources2.StringTable.GetString2(86904), dicCheckInInfo(85))
                    .AddWithValue(Resources2.StringTable.GetString2(86908), dicCheckInInfo(86))
                    .AddWithValue(Resources2.StringTable.GetString2(86912), dicCheckInInfo(179))
                    ' These nine keys are the ones skipped in the text run above. Val makes them
                    ' numbers, with 0 for empty text.
                    .AddWithValue(Resources2.StringTable.GetString2(86916), Val(dicCheckInInfo(14)))
                    .AddWithValue(Resources2.StringTable.GetString2(86920), Val(dicCheckInInfo(19)))
                    .AddWithValue(Resources2.StringTable.GetString2(86924), Val(dicCheckInInfo(24)))
                    .AddWithValue(Resources2.StringTable.GetString2(86928), Val(dicCheckInInfo(34)))
                    .AddWithValue(Resources2.StringTable.GetString2(86932), Val(dicCheckInInfo(39)))
                    .AddWithValue(Resources2.StringTable.GetString2(86936), Val(dicCheckInInfo(44)))
                    .AddWithValue(Resources2.StringTable.GetString2(86940), Val(dicCheckInInfo(49)))
                    .AddWithValue(Resources2.StringTable.GetString2(86944), Val(dicCheckInInfo(59)))
                    .AddWithValue(Resources2.StringTable.GetString2(86948), Val(dicCheckInInfo(64)))
                    ' Key 180 goes as the loader's "1" or "0" text, while the neighbouring flags
                    ' are passed through Val.
                    .AddWithValue(Resources2.StringTable.GetString2(86952), dicCheckInInfo(180))
                    .AddWithValue(Resources2.StringTable.GetString2(86956), Val(dicCheckInInfo(182)))
                    .AddWithValue(Resources2.StringTable.GetString2(86960), dicCheckInInfo(118))
                    .AddWithValue(Resources2.StringTable.GetString2(86964), Val(dicCheckInInfo(184)))
                    .AddWithValue(Resources2.StringTable.GetString2(86968), Val(dicCheckInInfo(185)))
                    .AddWithValue(Resources2.StringTable.GetString2(86972), Val(dicCheckInInfo(183)))
                    ' The loader keeps a null date in key 119 as "". That empty value is turned
                    ' back into DBNull here.
                    .AddWithValue(Resources2.StringTable.GetString2(86976), IIf(dicCheckInInfo(119) = "", DBNull.Value, dicCheckInInfo(119)))
                    .AddWithValue(Resources2.StringTable.GetString2(86980), Val(dicCheckInInfo(181)))
                    .AddWithValue(Resources2.StringTable.GetString2(86984), Val(dicCheckInInfo(186)))
                    .AddWithValue(Resources2.StringTable.GetString2(86988), Val(dicCheckInInfo(187)))
                    .AddWithValue(Resources2.StringTable.GetString2(86992), Val(dicCheckInInfo(189)))
                    .AddWithValue(Resources2.StringTable.GetString2(86996), Val(dicCheckInInfo(190)))
                    .AddWithValue(Resources2.StringTable.GetString2(87000), Val(dicCheckInInfo(191)))
                    ' The current shift comes from AppState, not from the dictionary.
                    .AddWithValue(Resources2.StringTable.GetString2(87004), AppState.ShiftId)
                    ' An empty key 192 is sent as DBNull. Any other value is formatted as a date.
                    .AddWithValue(Resources2.StringTable.GetString2(87008), IIf(dicCheckInInfo(192) = "", DBNull.Value, DateFormatting.FormatDate(dicCheckInInfo(192), False, True, True)))
                    .AddWithValue(Resources2.StringTable.GetString2(87012), Val(dicCheckInInfo(195)))

                    ' When the loader saw a null time, it filled key 196 with the current time, so
                    ' this is usually a date. A date equal to the special string-table value goes
                    ' as DBNull; otherwise a range is sent that starts and ends at the same
                    ' moment.
                    If IsDate(dicCheckInInfo(196)) Then

                        If DateFormatting.FormatDate(dicCheckInInfo(196), False, True, True) = Resources2.StringTable.GetString2(87016) Then

                            .AddWithValue(Resources2.StringTable.GetString2(87020), DBNull.Value)

                        Else

                            .AddWithValue(Resources2.StringTable.GetString2(87024), DateFormatting.FormatDateRange(CDate(dicCheckInInfo(196)), CDate(dicCheckInInfo(196))))

                        End If

                    Else

                        .AddWithValue(Resources2.StringTable.GetString2(87028), DBNull.Value)

                    End If

                    .AddWithValue(Resources2.StringTable.GetString2(87032), dicCheckInInfo(197))
                    .AddWithValue(Resources2.StringTable.GetString2(87036), dicCheckInInfo(198))
                    .AddWithValue(Resources2.StringTable.GetString2(87040), Val(dicCheckInInfo(87)))
                    ' Only exactly "" becomes DBNull. The loader stores nulls in keys 203 to 208
                    ' as "0", so a loaded null is sent back as "0", not as null.
                    .AddWithValue(Resources2.StringTable.GetString2(87044), IIf(dicCheckInInfo(203) = "", DBNull.Value, dicCheckInInfo(203)))
                    .AddWithValue(Resources2.StringTable.GetString2(87048), IIf(dicCheckInInfo(204) = "", DBNull.Value, dicCheckInInfo(204)))
                    .AddWithValue(Resources2.StringTable.GetString2(87052), IIf(dicCheckInInfo(205) = "", DBNull.Value, dicCheckInInfo(205)))
                    .AddWithValue(Resources2.StringTable.GetString2(87056), IIf(dicCheckInInfo(206) = "", DBNull.Value, dicCheckInInfo(206)))
                    .AddWithValue(Resources2.StringTable.GetString2(87060), IIf(dicCheckInInfo(207) = "", DBNull.Value, dicCheckInInfo(207)))
                    .AddWithValue(Resources2.StringTable.GetString2(87064), IIf(dicCheckInInfo(208) = "", DBNull.Value, dicCheckInInfo(208)))
                    .AddWithValue(Resources2.StringTable.GetString2(87068), dicCheckInInfo(202))
                    .AddWithValue(Resources2.StringTable.GetString2(87072), dicCheckInInfo(209))
                    ' Key 200 already holds the number Val read from the text.
                    .AddWithValue(Resources2.StringTable.GetString2(87076), dicCheckInInfo(200))
                    .AddWithValue(Resources2.StringTable.GetString2(87080), dicCheckInInfo(212))
                    .AddWithValue(Resources2.StringTable.GetString2(87084), dicCheckInInfo(213))

                    ' Key 215 is only sent when key 201 is 2; for any other value, 0 is sent in
                    ' its place.
                    If Val(dicCheckInInfo(201)) = 2 Then

                        .AddWithValue(Resources2.StringTable.GetString2(87088), Val(dicCheckInInfo(215)))

                    Else

                        .AddWithValue(Resources2.StringTable.GetString2(87092), 0)

                    End If

                    .AddWithValue(Resources2.StringTable.GetString2(87096), dicCheckInInfo(216))
                    ' Added last as an output parameter with a starting value of 0.
                    .AddWithValue(Resources2.StringTable.GetString2(87100), 0).Direction = ParameterDirection.Output

                End With

                'Get complex parameter string
                strSQLParameters = ""

                ' Built before execution so the error handlers can log the full parameter list.
                objCommon = New ELTETIX.Libraries.Common
                strSQLParameters = objCommon.GetCommandParameters(gteCommand)
                objCommon = Nothing

                'Execute the code
                .ExecuteNonQuery()

                ' Zero counts as success; any other value ends the save with False.
                intReturnValue = CInt(.Parameters(Resources2.StringTable.GetString2(87104)).Value)

                'Check for SQL runtime errors
                If intReturnValue <> 0 Then

                    Select Case intReturnValue

                        ' Code 100 only shows an information box. Code 200 and every other code
                        ' are logged with the parameter text. All of them return False before the
                        ' follow-up steps run.
                        Case 100, 200

                            If intReturnValue = 100 Then

                                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(87108), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                            Else

                                AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87112), Resources2.StringTable.GetString2(87116) & intReturnValue, strSQLParameters)

                            End If

                        Case Else

                            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87120), Resources2.StringTable.GetString2(87124) & intReturnValue, strSQLParameters)

                    End Select

                    Return False

                End If

                ' Read only after a zero return code, so FocusIndex keeps its old value when the
                ' save fails.
                FocusIndex = CInt(.Parameters(Resources2.StringTable.GetString2(87128)).Value)

                'Request the inventory for the visit dates
                If AppState.IsCrsLicensed Then

                    ' Type 1 requests inventory from the arrival date up to the day before
                    ' departure. Example: key 96 on the 10th and key 98 on the 13th gives the 10th
                    ' to the 12th for the ID in key 153.
                    If intInvoiceType = 1 Then

                        objRequest = New CrsRequestService
                        objRequest.RequestInventory(CDate(dicCheckInInfo(96)), DateAdd(DateInterval.Day, -1, CDate(dicCheckInInfo(98))), CInt(dicCheckInInfo(153)), "")
                        objRequest = Nothing

                    ElseIf intInvoiceType = 3 AndAlso (My.Forms.TapeChartForm.HasPendingChanges Or AppState.ActiveRequestCount = 6) Then

                        ' Type 3 only requests inventory when the form has pending changes or the
                        ' active request count is exactly 6. `Or` evaluates both sides.
                        With New CrsRequestService

                            ' When the previously connected ID matches key 153, the old and new
                            ' ranges are merged. Example: old 1st–5th and new 3rd–8th gives a
                            ' request for the 1st to the 7th. The comparisons follow the text
                            ' order of the formatted dates, not the Date values.
                            If intReconnectTransactionID = CInt(dicCheckInInfo(153)) Then

                                If DateFormatting.FormatDate(CStr(dtStartDateConnected), False, True, True) < DateFormatting.FormatDate(CStr(CDate(dicCheckInInfo(96))), False, True, True) Then

                                    dtRequestStart = dtStartDateConnected

                                Else

                                    dtRequestStart = CDate(dicCheckInInfo(96))

                                End If

                                If DateFormatting.FormatDate(CStr(dtEndDateConnected), False, True, True) > DateFormatting.FormatDate(CStr(CDate(dicCheckInInfo(98))), False, True, True) Then

                                    dtRequestEnd = dtEndDateConnected

                                Else

                                    dtRequestEnd = CDate(dicCheckInInfo(98))

                                End If

                                .RequestInventory(dtRequestStart, DateAdd(DateInterval.Day, -1, dtRequestEnd), CInt(dicCheckInInfo(153)), "")

                            Else

                                ' A different ID means both ranges are requested separately, each
                                ' under its own ID.
                                dtRequestStart = dtStartDateConnected
                                dtRequestEnd = dtEndDateConnected

                                ' An end date still at Date.MinValue means no previous row was
                                ' read, so the old range is skipped.
                                If dtEndDateConnected > Date.MinValue Then

                                    .RequestInventory(dtRequestStart, DateAdd(DateInterval.Day, -1, dtRequestEnd), intReconnectTransactionID, "")

                                End If

                                dtRequestStart = CDate(dicCheckInInfo(96))
                                dtRequestEnd = CDate(dicCheckInInfo(98))

                                .RequestInventory(dtRequestStart, DateAdd(DateInterval.Day, -1, dtRequestEnd), CInt(dicCheckInInfo(153)), "")

                            End If

                        End With

                    End If

                End If

            End With

            ' These steps run only after a zero return code. An exception in any of them still
            ' returns False, although the stored procedure has already run.
            SaveImage(3, strPatientID)
            ' Uses the readers table loaded before the save, not a fresh one.
            ArchiveFiles(3, dtbReadersConnected, strPatientID)

            If AppState.IsCodeEnabled Then

                ' Compares the pre-save snapshot, which is empty unless code mode was on.
                ApplyFileChanges(gteSavedInvoiceTable, 3, strPatientID)
                CopyFiles(3, strPatientID)

            End If

            ' Summary requests go out only for a positive key 91.
            If Val(dicCheckInInfo(91)) > 0 Then

                SendSummaryRequests(3, CInt(Val(dicCheckInInfo(91))))

            End If

            Return True

        Catch ex As SqlException

            'Log all SQL errors
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87132), ex.ToString, strSQLParameters)

            ' Backup mode 1 does nothing beyond the log, and mode 2 calls ValidateCheckIn with
            ' type 3. Any other positive mode matches neither case.
            If AppState.BackupMode > 0 Then

                Select Case AppState.BackupMode

                    Case 1

                    Case 2

                        ValidateCheckIn(dicCheckInInfo, strPatientID, 3)

                End Select

            End If

            ' Exceptions are logged, not rethrown, so the caller only sees False.
            Return False

        Catch ex As Exception

            'Log all other errors
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87136), ex.ToString, strSQLParameters)

            ' Same backup handling as for SQL errors.
            If AppState.BackupMode > 0 Then

                Select Case AppState.BackupMode

                    Case 1

                    Case 2

                        ValidateCheckIn(dicCheckInInfo, strPatientID, 3)

                End Select

            End If

            Return False

        Finally

            'Release resources
            If Not gteDataReader Is Nothing Then

                'Close reader
                gteDataReader.Close()

            End If

            'Release resources
            If Not gteCommand Is Nothing Then

                'Clear parameters
                gteCommand.Parameters.Clear()

                ' Only the reference is dropped. The shared connection belongs to AppState and
                ' stays open.
                gteCommand = Nothing

            End If

        End Try

    End Function

End Class
