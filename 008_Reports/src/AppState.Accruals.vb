' Works out billing accruals for every account as of a date. It loads three rate dictionaries that
' are looked up by formatted date, then walks an account reader row by row. Each group is priced
' either as one block or day by day, and the group's totals and day status are written back with
' one statement per group. Per-account state (a new GUID, a log entry, the discount keys and the
' dayNotes map) starts fresh whenever the account column changes, and RunNonQuery runs with that
' GUID after the account's last row. After all rows, two summary statements run over the same
' tables, and every command shares DbConnection.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Enumerations

Partial Module AppState
#Region "Billing Module"
    ''' <summary>
    ''' Prices every account's days as of asOfDate, writes per-group totals and a day status,
    ''' and logs each account. It returns True only when the whole run completes.
    ''' </summary>
    Public Function CalculateAccruals(ByVal asOfDate As Date) As Boolean
        ' rstDisc is declared once for the whole run and is only ever overwritten by an applying
        ' discount row. Its value therefore carries from one day, group and account to the next,
        ' which matters wherever the code tests rstDisc > 0.
        Dim rstDisc As Double
        Dim otherFee As Double
        Dim oa As Double
        Dim tf As Double
        Dim totalWithDisc As Double
        Dim tmpExamDate As Date
        Dim regular As Boolean
        ' Format pattern that every amount is passed through, with CDbl, to round it.
        Dim amountFormat As String = Resources2.StringTable.GetString2(228220)
        Dim ssql As String = ""
        ' regAddCharges is reset to 0 at the start of each group row. It then gathers both the
        ' q-percentage amounts and the amounts of the applying discount rows for that group, and
        ' it is rounded along the way.
        Dim regAddCharges As Double = 0
        ' Declared As Object, so every call on these dictionaries is late bound.
        Dim q As Object = New Dictionary(Of Integer, String)
        Dim r As Object = New Dictionary(Of Integer, String)
        Dim s As Object = New Dictionary(Of Integer, String)
        ' dayNotes maps a formatted date to that day's note for the current account. It outlives
        ' the group being priced, so the write step can look up the row's date among every day
        ' added so far for the account.
        Dim dayNotes As Object = New Dictionary(Of Integer, String)
        Dim registeredName As String = ""
        Dim result As Boolean = True
        ' cmd2 runs the rate query and then the account query, cmd3 runs the per-day rate queries
        ' through data adapters, and cmd runs each group's write. This way the open account reader
        ' never has to share its command with another statement.
        Dim cmd3 As New SqlCommand
        Dim cmd2 As New SqlCommand
        Dim cmd As SqlCommand
        Dim checkInLoader As CheckInInfoLoader
        Dim rdr As SqlDataReader = Nothing
        Dim registeredT As String = ""
        Dim registeredTransT As String = ""
        Dim registeredBT As String = ""
        Dim registered As String = ""
        Dim acctgG As String = ""
        ' discountKeys is replaced for each account by the result of LoadDescriptionsByKey, so
        ' keys never mix between accounts. Every rate row that the per-day queries return is
        ' checked against it.
        Dim discountKeys As New Dictionary(Of Integer, String)
        Dim summaryTable As DataTable = Nothing
        Dim taxSummaryAdapter As SqlDataAdapter = Nothing
        Dim others As Double
        Dim tAmount As Double
        Dim tuitionAmount As Double
        Dim totalAddCharge As Double
        Dim additionalCharges As Double
        Dim fday As Date
        Dim exam As Date
        Dim loopDate As Date
        Dim defaultDate As Date
        Dim ctr As Integer
        Dim acadIdCt As Integer
        Dim acadgrpCnt As Integer
        Dim acadGroupId As Integer
        Dim additionalDays As Integer
        Dim daysCnt As Integer
        Dim success As Boolean

        ' A single Try covers the whole run. Any exception, including the duplicate-key and
        ' missing-key cases described below, goes to the one Catch, which logs it and leaves
        ' success False. This method starts no transaction, so writes already executed for earlier
        ' groups are not undone by it.
        Try
            ' A single CheckInInfoLoader is used for the whole run. For each account,
            ' WriteLogEntry is called with a new GUID before the account's rows, and RunNonQuery
            ' is called with that same GUID after them.
            checkInLoader = New CheckInInfoLoader
            cmd = New SqlCommand

            ' Picks the table and column names that are spliced into every query below.
            For tableSet As Integer = 1 To 1
                Select Case tableSet
                    Case 1
                        registeredT = Resources2.StringTable.GetString2(228224)
                        registeredTransT = Resources2.StringTable.GetString2(228228)
                        registeredBT = Resources2.StringTable.GetString2(228232)
                        registered = Resources2.StringTable.GetString2(228236)
                        acctgG = Resources2.StringTable.GetString2(228240)
                    Case 2
                        registeredT = Resources2.StringTable.GetString2(228244)
                        registeredTransT = Resources2.StringTable.GetString2(228248)
                        registeredBT = Resources2.StringTable.GetString2(228252)
                        registered = Resources2.StringTable.GetString2(228256)
                        acctgG = Resources2.StringTable.GetString2(228260)
                    Case 3
                        registeredT = Resources2.StringTable.GetString2(228264)
                        registeredTransT = Resources2.StringTable.GetString2(228268)
                        registeredBT = Resources2.StringTable.GetString2(228272)
                        registered = Resources2.StringTable.GetString2(228276)
                        acctgG = Resources2.StringTable.GetString2(228280)
                End Select

                With cmd2
                    ' Loads the rate tables once per run. The lookups below read them by the
                    ' FormatDate text of a date.
                    ssql = Resources2.StringTable.GetString2(228284) & registeredT & Resources2.StringTable.GetString2(228288) & _
                             acctgG & Resources2.StringTable.GetString2(228292)
                    .CommandText = ssql
                    ' ExecuteReader needs DbConnection to be open already. Nothing in this method
                    ' opens or closes the connection, and every later command uses it as well.
                    .Connection = DbConnection
                    .CommandType = CommandType.Text
                    ' The queries here carry every value in their text and none as a parameter, so
                    ' after this Clear cmd2 runs with no parameters.
                    .Parameters.Clear()
                    ' If this ExecuteReader throws, rdr is still Nothing, which is why the Finally
                    ' tests IsNothing before touching the reader.
                    rdr = .ExecuteReader

                    ' When the rate query returns no rows, q, r and s stay empty. The
                    ' ReferenceDate fallbacks that index them without ContainsKey then throw
                    ' KeyNotFoundException at the first day that reaches them.
                    If rdr.HasRows = True Then
                        q.Clear()
                        r.Clear()
                        s.Clear()
                        ' Every rate row is read into memory before any account is priced, so the
                        ' q, r and s lookups never see rate rows added while the run is in
                        ' progress.
                        While rdr.Read()
                            ' Add throws on a duplicate key, so a repeated key in the rate
                            ' rows ends the run in the Catch.
                            q.Add(rdr(Resources2.StringTable.GetString2(228312)), rdr(Resources2.StringTable.GetString2(228316)))
                            r.Add(rdr(Resources2.StringTable.GetString2(228324)), rdr(Resources2.StringTable.GetString2(228328)))
                            s.Add(rdr(Resources2.StringTable.GetString2(228336)), rdr(Resources2.StringTable.GetString2(228340)))
                        End While
                    End If
                End With

                ' A SqlCommand cannot run again while its reader is open, so the rate reader
                ' is closed before cmd2 runs the account query.
                rdr.Close()

                With cmd2
                    ' asOfDate reaches the SQL only here, as FormatDate text placed between
                    ' string-table pieces. The rest of the account query is built from the table
                    ' and column names chosen above.
                    ssql = Resources2.StringTable.GetString2(228344) & registered & Resources2.StringTable.GetString2(228348) & _
                             registeredBT & Resources2.StringTable.GetString2(228352) & registeredT & Resources2.StringTable.GetString2(228356) & _
                             registeredTransT & Resources2.StringTable.GetString2(228360) & registered & Resources2.StringTable.GetString2(228364) & _
                             registered & Resources2.StringTable.GetString2(228368) & acctgG & Resources2.StringTable.GetString2(228372) & _
                             DateFormatting.FormatDate(CStr(asOfDate), False, True, True) & Resources2.StringTable.GetString2(228376) & _
                             registered & Resources2.StringTable.GetString2(228380)
                    .CommandText = ssql
                    .Connection = DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    ' This reader stays open on DbConnection until every account has been priced.
                    ' The per-day queries, the group writes and the log calls all run while it is
                    ' open.
                    rdr = .ExecuteReader()
                End With

                ' The first row is read here and each later row at the end of the inner loop.
                ' When Read returns False, result is set to False only to end both loops,
                ' because the rows have run out.
                If rdr.HasRows Then
                    rdr.Read()
                    ' Each pass of the Do handles one account. The loop has no condition of its
                    ' own and ends only through Exit Do once result is False.
                    Do
                        ctr = 1
                        ' acadIdCt is the account whose rows are being priced. The While below
                        ' compares the account column of each following row with it to decide
                        ' whether the same account continues.
                        acadIdCt = CInt(rdr(registered))
                        ' Only dayNotes and registeredName are reset for each account. tmpExamDate
                        ' and rstDisc are not, so their values from the previous account carry
                        ' into this account's lookups and tests.
                        dayNotes.Clear()
                        registeredName = ""
                        ' Each account gets its own GUID. The log entry written here and the
                        ' discount keys loaded next are both tied to that GUID.
                        Dim summaryGuid As String = System.Guid.NewGuid.ToString
                        checkInLoader.WriteLogEntry(acadIdCt, -1, -1, Date.MinValue, summaryGuid, False)
                        ' Keys -1, -2 and -3 switch off the q, r and s lookups respectively.
                        ' Any other key excludes the rate rows that carry it.
                        discountKeys = LoadDescriptionsByKey(summaryGuid)

                        ' All rows of one account must arrive together. When the account
                        ' column changes, a new account starts with a new GUID, a new log
                        ' entry, empty day notes and its own discount keys.
                        While acadIdCt = rdr(registered) And rdr.HasRows
                            ' exam, acadgrpCnt and tAmount are read again a few lines below from
                            ' other columns, and those later values are the ones the pricing uses.
                            acadgrpCnt = CInt(rdr(Resources2.StringTable.GetString2(228388)))
                            tAmount = CDbl(rdr(Resources2.StringTable.GetString2(228392)))
                            exam = CDate(rdr(Resources2.StringTable.GetString2(228396)))
                            ' Every per-group total starts from 0 here, so each group's write
                            ' carries only that group's figures. dayNotes, by contrast, keeps
                            ' growing across all the groups of the account.
                            tuitionAmount = 0
                            regAddCharges = 0
                            totalAddCharge = 0
                            additionalCharges = 0
                            others = 0
                            daysCnt = 0
                            ' fday is the account's first day, used as day 1 when counting
                            ' ctr.
                            fday = CDate(DatabaseModule.QueryString(Resources2.StringTable.GetString2(228400) & CStr(acadIdCt) & Resources2.StringTable.GetString2(228404)))

                            exam = CDate(rdr(Resources2.StringTable.GetString2(228408)))
                            acadgrpCnt = CInt(rdr(Resources2.StringTable.GetString2(228412)))
                            tAmount = CDbl(rdr(Resources2.StringTable.GetString2(228416)))
                            ' ctr is the 1-based day number of exam, counted from the
                            ' account's first day. With fday on the 1st and exam on the 3rd,
                            ' ctr is 3.
                            ctr = CInt(DateDiff(DateInterval.Day, fday.Date, exam, FirstDayOfWeek.Sunday) + 1)

                            additionalDays = ctr
                            ' additionalDays is ctr plus the group length, for example 3 + 4 =
                            ' 7. Block pricing requires ScanCount and FailCount each to be 0
                            ' (no limit) or at least this value.
                            additionalDays = additionalDays + acadgrpCnt
                            ' defaultDate starts as LastBusinessDate for the rate fallbacks.
                            ' At the write step it is replaced by the row's own date.
                            defaultDate = LastBusinessDate
                            ' acadGroupId is read from the column that registeredBT names, and the
                            ' write statement places that same column name next to this number.
                            acadGroupId = CInt(rdr(registeredBT))

                            ' Block pricing needs a group of more than one day and IsDateValid
                            ' returning False. The third argument counts the days from fday to the
                            ' day after the group: with fday on the 1st, exam on the 3rd and
                            ' acadgrpCnt 4, it is 6.
                            If acadgrpCnt > 1 And Not IsDateValid(exam, acadgrpCnt, CInt(DateDiff(DateInterval.Day, fday, exam.AddDays(acadgrpCnt), FirstDayOfWeek.Sunday))) And _
                                (ScanCount >= additionalDays Or ScanCount = 0) And _
                                (FailCount >= additionalDays Or FailCount = 0) Then
                                ' Block pricing also requires that no other records fall in
                                ' the group's range and that the account has no discount keys
                                ' at all.
                                If Not HasMultipleRecordsInRange(exam, acadgrpCnt) And discountKeys.Count = 0 Then
                                    If discountKeys.ContainsKey(-1) Then
                                        registeredName = CStr(exam)
                                    Else
                                        ' Rate lookup order: first the day itself, then the
                                        ' last date that matched (tmpExamDate). If neither
                                        ' matches and the last business date has a rate, the
                                        ' day gets OffsetY when it is after ReferenceDate, or
                                        ' else that date's rate. Failing all of these it gets
                                        ' the ReferenceDate rate, and that throws
                                        ' KeyNotFoundException if ReferenceDate has no entry.
                                        If q.ContainsKey(DateFormatting.FormatDate(CStr(exam), False, True, True)) Then
                                            tf = q(DateFormatting.FormatDate(CStr(exam), False, True, True))
                                            ' tmpExamDate is never reset, so the fallback date
                                            ' carries over across rows and accounts. Until the
                                            ' first match it holds Date.MinValue.
                                            tmpExamDate = exam
                                        Else
                                            If q.ContainsKey(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True)) Then
                                                tf = q(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True))
                                            Else
                                                If q.ContainsKey(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)) Then
                                                    If exam > ReferenceDate Then
                                                        tf = OffsetY
                                                    Else
                                                        tf = q(DateFormatting.FormatDate(CStr(defaultDate), False, True, True))
                                                    End If
                                                Else
                                                    tf = q(DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True))
                                                End If
                                            End If
                                        End If
                                    End If

                                    If discountKeys.ContainsKey(-2) Then
                                        registeredName = CStr(exam)
                                    Else
                                        ' The r chain checks in the same order as the q chain,
                                        ' with LateOtherRate taking the place of OffsetY for days
                                        ' after ReferenceDate.
                                        If r.ContainsKey(DateFormatting.FormatDate(CStr(exam), False, True, True)) Then
                                            otherFee = r(DateFormatting.FormatDate(CStr(exam), False, True, True))
                                            ' tmpExamDate is shared by the q, r and s chains, so a
                                            ' direct match in any one of them moves the fallback
                                            ' date used by the other two, including for later
                                            ' rows.
                                            tmpExamDate = exam
                                        Else
                                            If r.ContainsKey(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True)) Then
                                                otherFee = r(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True))
                                            Else
                                                If r.ContainsKey(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)) Then
                                                    If exam > ReferenceDate Then
                                                        otherFee = LateOtherRate
                                                    Else
                                                        otherFee = r(DateFormatting.FormatDate(CStr(defaultDate), False, True, True))
                                                    End If
                                                Else
                                                    otherFee = r(DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True))
                                                End If
                                            End If
                                        End If
                                    End If

                                    If discountKeys.ContainsKey(-3) Then
                                        registeredName = CStr(exam)
                                    Else
                                        If s.ContainsKey(DateFormatting.FormatDate(CStr(exam), False, True, True)) Then
                                            oa = s(DateFormatting.FormatDate(CStr(exam), False, True, True))
                                            tmpExamDate = exam
                                        Else
                                            If s.ContainsKey(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True)) Then
                                                oa = s(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True))
                                            Else
                                                If s.ContainsKey(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)) Then
                                                    If exam > ReferenceDate Then
                                                        ' After ReferenceDate, the late additional rate
                                                        ' applies only when an earlier lookup already
                                                        ' matched this same date. Otherwise the day has no
                                                        ' additional charge.
                                                        If DateFormatting.FormatDate(CStr(exam), False, True, True) = DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True) Then
                                                            oa = LateAdditionalRate
                                                        Else
                                                            oa = 0
                                                        End If
                                                    Else
                                                        oa = s(DateFormatting.FormatDate(CStr(defaultDate), False, True, True))
                                                    End If
                                                Else
                                                    oa = s(DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True))
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' tf is a percentage of the group amount, so tAmount 200
                                    ' with tf 15 gives 30. Running each figure through Format
                                    ' with amountFormat and then CDbl rounds it to that
                                    ' format's precision.
                                    tuitionAmount = CDbl(Format(tAmount * tf / 100, amountFormat))
                                    totalWithDisc += tAmount + tuitionAmount
                                    ' Because regAddCharges was reset for this row, in block mode
                                    ' it ends up equal to tuitionAmount: tAmount 200 with tf 15
                                    ' gives 30 for both.
                                    regAddCharges = CDbl(Format(regAddCharges + tAmount * tf / 100, amountFormat))
                                    ' The other fee is charged per day, so 12.5 over 4 days
                                    ' gives 50. The additional charge is taken once for the
                                    ' whole group.
                                    totalAddCharge = CDbl(Format(otherFee * acadgrpCnt, amountFormat))
                                    ' additionalCharges is assigned here, not added to, so in
                                    ' block mode it is the single s value found for the group,
                                    ' rounded.
                                    additionalCharges = CDbl(Format(oa, amountFormat))

                                    ' others collects percentages and daysCnt counts the days
                                    ' they came from, for averaging later. In block pricing
                                    ' the whole group counts as one day.
                                    If tf > 0 Then
                                        ' tf is added once for the whole block and daysCnt rises
                                        ' by one, so a 4-day block at tf 15 still averages to 15.
                                        others += tf
                                        daysCnt = daysCnt + 1
                                    End If

                                    For dayIndex As Integer = 1 To acadgrpCnt
                                        ' Add throws ArgumentException if the same date is
                                        ' added twice for one account, for example when two
                                        ' rows cover overlapping days. dayNotes is cleared
                                        ' only when a new account starts.
                                        dayNotes.Add(DateFormatting.FormatDate(CStr(exam), False, True, True), "")
                                        ' exam and ctr move forward together, so after the loop
                                        ' exam is the day after the group and ctr is the day
                                        ' number that follows it.
                                        exam = DateAdd(DateInterval.Day, 1, exam)
                                        ctr = ctr + 1
                                    Next

                                Else
                                    ' Per-day pricing splits the group amount evenly, so
                                    ' tAmount 300 over 3 days is 100 a day. Each day looks up
                                    ' its own rates. A group length of 0 adds no days.
                                    For dayIndex As Integer = 1 To acadgrpCnt
                                        ' tf, otherFee and oa start each day at 0, so a day whose
                                        ' lookups are all skipped adds nothing to the totals, and
                                        ' only its note is recorded.
                                        tuitionAmount = 0
                                        tf = 0
                                        otherFee = 0
                                        oa = 0

                                        ' A date is regular when rate rows exist for it. If
                                        ' the day itself has none, the date from
                                        ' GetServerDate(exam) is tried next. If that also has
                                        ' none, the q fallback chain is used.
                                        If HasRecordInDateRange(exam, 1, 0, 0, 0) Then
                                            loopDate = exam
                                            regular = True
                                        Else
                                            loopDate = GetServerDate(exam)
                                            If HasRecordInDateRange(loopDate, 1, 0, 0, 0) Then
                                                regular = True
                                            Else
                                                regular = False
                                            End If
                                        End If

                                        Dim tuitionSummaryCounter As Integer = 0
                                        ' Each day gets a new DataTable, so one day's rate rows
                                        ' never carry over into the next day's test.
                                        Dim discountTable As New DataTable
                                        If regular Then
                                            discountTable.Clear()
                                            With cmd3
                                                ' The query uses loopDate, which may be the date
                                                ' GetServerDate returned, together with the fixed
                                                ' numbers 1, 0 and 0. The day number ctr and any
                                                ' note still come from exam.
                                                ssql = Resources2.StringTable.GetString2(228460) & DateFormatting.FormatDate(CStr(loopDate), False, True, True) & _
                                                    Resources2.StringTable.GetString2(228464) & CStr(1) & _
                                                    Resources2.StringTable.GetString2(228468) & CStr(0) & _
                                                    Resources2.StringTable.GetString2(228472) & CStr(0) & _
                                                    Resources2.StringTable.GetString2(228476)
                                                .CommandText = ssql
                                                .Connection = DbConnection
                                                .CommandType = CommandType.Text

                                                ' Fill runs cmd3 and finishes reading before it
                                                ' returns, so no second reader is left open beside
                                                ' rdr. The adapter is disposed at once, and
                                                ' taxSummaryAdapter only ever holds the latest one.
                                                taxSummaryAdapter = New SqlDataAdapter(cmd3)
                                                taxSummaryAdapter.Fill(discountTable)
                                                taxSummaryAdapter.Dispose()
                                                ' When no rows were fetched, this loop does nothing,
                                                ' so the day gets no discount and no note from this
                                                ' step even though regular was True.
                                                For tuitionSummaryCounter = 0 To discountTable.Rows.Count - 1
                                                    ' Recomputing ctr from exam gives the same value as
                                                    ' the running day count: with fday on the 1st and
                                                    ' exam on the 5th, it is 5.
                                                    ctr = CInt(DateDiff(DateInterval.Day, fday.Date, exam, FirstDayOfWeek.Sunday) + 1)
                                                    ' A rate row applies when ctr does not exceed the
                                                    ' value in one column, or a second column is 0, and
                                                    ' its key is not in discountKeys. An excluded row
                                                    ' records the day's date as the note.
                                                    If (ctr <= discountTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228480)) Or _
                                                        discountTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228484)) = 0) And Not _
                                                        discountKeys.ContainsKey(CInt(discountTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228488)))) Then
                                                        rstDisc = CDbl(discountTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228492)))
                                                        ' Each applying row adds its percentage of the day's
                                                        ' share. A 100 share at rstDisc 5 adds 5.
                                                        regAddCharges += tAmount / acadgrpCnt * rstDisc / 100
                                                        ' Every applying row adds its percentage to others,
                                                        ' but the day is counted only once in daysCnt. Rows
                                                        ' of 5 and 3 on one day therefore add 8 to others
                                                        ' for a single counted day.
                                                        others += rstDisc
                                                    Else
                                                        ' The note recorded here is the day's date in the
                                                        ' same FormatDate text that the write step compares
                                                        ' with the row's second date column.
                                                        registeredName = DateFormatting.FormatDate(CStr(exam), False, True, True)
                                                    End If
                                                Next
                                            End With
                                        ElseIf (ScanCount = 0 Or ctr <= ScanCount) And Not discountKeys.ContainsKey(-1) Then
                                            If q.ContainsKey(DateFormatting.FormatDate(CStr(exam), False, True, True)) Then
                                                tf = q(DateFormatting.FormatDate(CStr(exam), False, True, True))
                                                tmpExamDate = exam
                                            Else
                                                If q.ContainsKey(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True)) Then
                                                    tf = q(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True))
                                                Else
                                                    If q.ContainsKey(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)) Then
                                                        If exam > ReferenceDate Then
                                                            tf = OffsetY
                                                        Else
                                                            tf = q(DateFormatting.FormatDate(CStr(defaultDate), False, True, True))
                                                        End If
                                                    Else
                                                        ' In this branch a missing ReferenceDate entry
                                                        ' leaves tf at 0 instead of throwing.
                                                        If q.ContainsKey(DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True)) Then
                                                            tf = q(DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Else
                                            registeredName = DateFormatting.FormatDate(CStr(exam), False, True, True)
                                        End If

                                        Dim otherTable As New DataTable
                                        ' The other-fee step repeats the two-step date choice with
                                        ' different HasRecordInDateRange arguments, so a day's
                                        ' discount and its other fee can be taken from different
                                        ' dates.
                                        If HasRecordInDateRange(exam, 1, 1, 1, 0) Then
                                            loopDate = exam
                                            regular = True
                                        Else
                                            loopDate = GetServerDate(exam)
                                            If HasRecordInDateRange(loopDate, 1, 1, 1, 0) Then
                                                regular = True
                                            Else
                                                regular = False
                                            End If
                                        End If

                                        If regular Then
                                            otherTable.Clear()
                                            With cmd3
                                                ssql = Resources2.StringTable.GetString2(228512) & DateFormatting.FormatDate(CStr(loopDate), False, True, True) & _
                                                    Resources2.StringTable.GetString2(228516) & CStr(1) & _
                                                    Resources2.StringTable.GetString2(228520) & CStr(1) & _
                                                    Resources2.StringTable.GetString2(228524) & CStr(1) & ""
                                                .CommandText = ssql
                                                .Connection = DbConnection
                                                .CommandType = CommandType.Text

                                                taxSummaryAdapter = New SqlDataAdapter(cmd3)
                                                taxSummaryAdapter.Fill(otherTable)
                                                taxSummaryAdapter.Dispose()
                                                tuitionSummaryCounter = 0
                                                For tuitionSummaryCounter = 0 To otherTable.Rows.Count - 1
                                                    ' This is the same applicability test as for the
                                                    ' discount rows, read from this table's columns. ctr
                                                    ' holds the day number of exam here, whether or not
                                                    ' the discount loop just recomputed it.
                                                    If (ctr <= otherTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228528)) Or _
                                                        otherTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228532)) = 0) = True And Not _
                                                        discountKeys.ContainsKey(CInt(otherTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228536)))) Then
                                                        ' otherFee sums the amounts of every applying row
                                                        ' for the day.
                                                        otherFee += otherTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228540))
                                                    Else
                                                        registeredName = DateFormatting.FormatDate(CStr(exam), False, True, True)
                                                    End If
                                                Next
                                            End With
                                        ElseIf (FailCount = 0 Or ctr <= FailCount) And Not discountKeys.ContainsKey(-2) Then
                                            If r.ContainsKey(DateFormatting.FormatDate(CStr(exam), False, True, True)) Then
                                                otherFee = r(DateFormatting.FormatDate(CStr(exam), False, True, True))
                                                tmpExamDate = exam
                                            Else
                                                If r.ContainsKey(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True)) Then
                                                    otherFee = r(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True))
                                                Else
                                                    If r.ContainsKey(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)) Then
                                                        If exam > ReferenceDate Then
                                                            otherFee = LateOtherRate
                                                        Else
                                                            otherFee = r(DateFormatting.FormatDate(CStr(defaultDate), False, True, True))
                                                        End If
                                                    Else
                                                        If r.ContainsKey(DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True)) Then
                                                            otherFee = r(DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' A date stored as the note here later leads the write
                                            ' step to pick a status other than No_Registered_Day
                                            ' for the row whose date carries this note.
                                            registeredName = DateFormatting.FormatDate(CStr(exam), False, True, True)
                                        End If

                                        ' Key -3 switches off the s lookup. Without it the
                                        ' day's oa stays 0.
                                        If Not discountKeys.ContainsKey(-3) Then
                                            If s.ContainsKey(DateFormatting.FormatDate(CStr(exam), False, True, True)) Then
                                                oa = s(DateFormatting.FormatDate(CStr(exam), False, True, True))
                                                tmpExamDate = exam
                                            Else
                                                If s.ContainsKey(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True)) Then
                                                    oa = s(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True))
                                                Else
                                                    If s.ContainsKey(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)) Then
                                                        If exam > ReferenceDate Then
                                                            If DateFormatting.FormatDate(CStr(exam), False, True, True) = DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True) Then
                                                                oa = LateAdditionalRate
                                                            Else
                                                                oa = 0
                                                            End If
                                                        Else
                                                            oa = s(DateFormatting.FormatDate(CStr(defaultDate), False, True, True))
                                                        End If
                                                    Else
                                                        If s.ContainsKey(DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True)) Then
                                                            oa = s(DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' The day's figures use its share of the group amount:
                                        ' tAmount 300, acadgrpCnt 3 and tf 10 give 10 for the
                                        ' day.
                                        tuitionAmount = CDbl(Format(tAmount / acadgrpCnt * tf / 100, amountFormat))
                                        totalWithDisc += tAmount / acadgrpCnt + tuitionAmount
                                        ' The running total is rounded after every day, so each
                                        ' rounding applies to the sum so far rather than to each
                                        ' day's part alone.
                                        regAddCharges = CDbl(Format(regAddCharges + tAmount / acadgrpCnt * tf / 100, amountFormat))
                                        ' totalAddCharge accumulates each day's other fee
                                        ' across the group.
                                        totalAddCharge = CDbl(Format(totalAddCharge + otherFee, amountFormat))

                                        ' The additional charge is added only on the account's
                                        ' first day (ctr = 1) and only when it is positive. A
                                        ' single-day group that is not on the first day resets
                                        ' it to 0.
                                        If ctr = 1 And oa > 0 Then
                                            ' With oa 25 on day 1 of a 3-day group, 25 is added
                                            ' once. Days 2 and 3 have ctr above 1 and a group
                                            ' length other than 1, so additionalCharges stays at
                                            ' 25.
                                            additionalCharges = CDbl(Format(additionalCharges + oa, amountFormat))
                                        ElseIf acadgrpCnt = 1 Then
                                            additionalCharges = 0
                                        End If

                                        ' A day counts toward the average when it has a q
                                        ' percentage or a discount percentage. rstDisc keeps
                                        ' its last value from earlier days.
                                        If tf > 0 Or rstDisc > 0 Then
                                            ' Only tf is added here. Discount percentages were
                                            ' already added to others when their rows applied.
                                            others += tf
                                            daysCnt = daysCnt + 1
                                        End If
                                        ' registeredName is reset only when a new account
                                        ' starts, so a note, once set, is also recorded for
                                        ' every later day of that account.
                                        dayNotes.Add(DateFormatting.FormatDate(CStr(exam), False, True, True), registeredName)
                                        ctr = ctr + 1
                                        exam = DateAdd(DateInterval.Day, 1, exam)
                                    Next
                                End If
                            Else
                                ' Same per-day pricing as above, but here ctr is not
                                ' recomputed from the date. Also, the q, r and s fallbacks
                                ' throw KeyNotFoundException when ReferenceDate has no entry.
                                For dayIndex As Integer = 1 To acadgrpCnt
                                    tuitionAmount = 0
                                    tf = 0
                                    otherFee = 0
                                    oa = 0

                                    ' This is the same two-step date choice as in the per-day
                                    ' branch: first the day itself, then the date GetServerDate
                                    ' returns for it.
                                    If HasRecordInDateRange(exam, 1, 0, 0, 0) Then
                                        loopDate = exam
                                        regular = True
                                    Else
                                        loopDate = GetServerDate(exam)
                                        If HasRecordInDateRange(loopDate, 1, 0, 0, 0) Then
                                            regular = True
                                        Else
                                            regular = False
                                        End If
                                    End If

                                    Dim tuitionSummaryCounter As Integer = 0
                                    Dim discountTable As New DataTable
                                    If regular Then
                                        discountTable.Clear()
                                        With cmd3
                                            ' This query and the other-fee query below use
                                            ' different string-table entries from their
                                            ' counterparts in the per-day branch, so editing one
                                            ' branch's query text does not change the other's.
                                            ssql = Resources2.StringTable.GetString2(228580) & DateFormatting.FormatDate(CStr(loopDate), False, True, True) & _
                                                Resources2.StringTable.GetString2(228584) & CStr(1) & _
                                                Resources2.StringTable.GetString2(228588) & CStr(0) & _
                                                Resources2.StringTable.GetString2(228592) & CStr(0) & _
                                                Resources2.StringTable.GetString2(228596)
                                            .CommandText = ssql
                                            .Connection = DbConnection
                                            .CommandType = CommandType.Text

                                            taxSummaryAdapter = New SqlDataAdapter(cmd3)
                                            taxSummaryAdapter.Fill(discountTable)
                                            taxSummaryAdapter.Dispose()
                                            For tuitionSummaryCounter = 0 To discountTable.Rows.Count - 1
                                                ' ctr is not recomputed in this branch, so the test
                                                ' uses the day number set before the group and
                                                ' advanced once per day. That number is the same
                                                ' value either way.
                                                If (ctr <= discountTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228600)) Or _
                                                    discountTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228604)) = 0) = True And Not _
                                                    discountKeys.ContainsKey(CInt(discountTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228608)))) Then
                                                    rstDisc = CDbl(discountTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228612)))
                                                    regAddCharges += tAmount / acadgrpCnt * rstDisc / 100
                                                    others += rstDisc
                                                Else
                                                    registeredName = DateFormatting.FormatDate(CStr(exam), False, True, True)
                                                End If
                                            Next
                                        End With
                                    ElseIf (ScanCount = 0 Or ctr <= ScanCount) And Not discountKeys.ContainsKey(-1) Then
                                        If q.ContainsKey(DateFormatting.FormatDate(CStr(exam), False, True, True)) Then
                                            tf = q(DateFormatting.FormatDate(CStr(exam), False, True, True))
                                            tmpExamDate = exam
                                        Else
                                            If q.ContainsKey(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True)) Then
                                                tf = q(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True))
                                            Else
                                                If q.ContainsKey(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)) Then
                                                    If exam > ReferenceDate Then
                                                        tf = OffsetY
                                                    Else
                                                        tf = q(DateFormatting.FormatDate(CStr(defaultDate), False, True, True))
                                                    End If
                                                Else
                                                    tf = q(DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True))
                                                End If
                                            End If
                                        End If
                                    Else
                                        registeredName = DateFormatting.FormatDate(CStr(exam), False, True, True)
                                    End If

                                    Dim otherTable As New DataTable
                                    If HasRecordInDateRange(exam, 1, 1, 1, 0) Then
                                        loopDate = exam
                                        regular = True
                                    Else
                                        loopDate = GetServerDate(exam)
                                        If HasRecordInDateRange(loopDate, 1, 1, 1, 0) Then
                                            regular = True
                                        Else
                                            regular = False
                                        End If
                                    End If

                                    If regular Then
                                        otherTable.Clear()
                                        With cmd3
                                            ssql = Resources2.StringTable.GetString2(228628) & DateFormatting.FormatDate(CStr(loopDate), False, True, True) & _
                                                Resources2.StringTable.GetString2(228632) & CStr(1) & _
                                                Resources2.StringTable.GetString2(228636) & CStr(1) & _
                                                Resources2.StringTable.GetString2(228640) & CStr(1) & ""
                                            .CommandText = ssql
                                            .Connection = DbConnection
                                            .CommandType = CommandType.Text

                                            taxSummaryAdapter = New SqlDataAdapter(cmd3)
                                            taxSummaryAdapter.Fill(otherTable)
                                            taxSummaryAdapter.Dispose()
                                            tuitionSummaryCounter = 0
                                            For tuitionSummaryCounter = 0 To otherTable.Rows.Count - 1
                                                If (ctr <= otherTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228644)) Or _
                                                    otherTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228648)) = 0) = True And Not _
                                                    discountKeys.ContainsKey(CInt(otherTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228652)))) Then
                                                    otherFee += otherTable.Rows(tuitionSummaryCounter).Item(Resources2.StringTable.GetString2(228656))
                                                Else
                                                    registeredName = DateFormatting.FormatDate(CStr(exam), False, True, True)
                                                End If
                                            Next
                                        End With
                                    ElseIf (FailCount = 0 Or ctr <= FailCount) And Not discountKeys.ContainsKey(-2) Then
                                        If r.ContainsKey(DateFormatting.FormatDate(CStr(exam), False, True, True)) Then
                                            otherFee = r(DateFormatting.FormatDate(CStr(exam), False, True, True))
                                            tmpExamDate = exam
                                        Else
                                            If r.ContainsKey(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True)) Then
                                                otherFee = r(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True))
                                            Else
                                                If r.ContainsKey(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)) Then
                                                    If exam > ReferenceDate Then
                                                        otherFee = LateOtherRate
                                                    Else
                                                        otherFee = r(DateFormatting.FormatDate(CStr(defaultDate), False, True, True))
                                                    End If
                                                Else
                                                    otherFee = r(DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True))
                                                End If
                                            End If
                                        End If
                                    Else
                                        registeredName = DateFormatting.FormatDate(CStr(exam), False, True, True)
                                    End If

                                    If Not discountKeys.ContainsKey(-3) Then
                                        If s.ContainsKey(DateFormatting.FormatDate(CStr(exam), False, True, True)) Then
                                            oa = s(DateFormatting.FormatDate(CStr(exam), False, True, True))
                                            tmpExamDate = exam
                                        Else
                                            If s.ContainsKey(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True)) Then
                                                oa = s(DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True))
                                            Else
                                                If s.ContainsKey(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)) Then
                                                    If exam > ReferenceDate Then
                                                        If DateFormatting.FormatDate(CStr(exam), False, True, True) = DateFormatting.FormatDate(CStr(tmpExamDate), False, True, True) Then
                                                            oa = LateAdditionalRate
                                                        Else
                                                            oa = 0
                                                        End If
                                                    Else
                                                        oa = s(DateFormatting.FormatDate(CStr(defaultDate), False, True, True))
                                                    End If
                                                Else
                                                    oa = s(DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True))
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' These divisions run only inside the loop from 1 To
                                    ' acadgrpCnt, which does not run for 0 or less, so acadgrpCnt
                                    ' is at least 1 here.
                                    tuitionAmount = CDbl(Format(tAmount / acadgrpCnt * tf / 100, amountFormat))
                                    totalWithDisc += tAmount / acadgrpCnt + tuitionAmount
                                    regAddCharges = CDbl(Format(regAddCharges + tAmount / acadgrpCnt * tf / 100, amountFormat))
                                    totalAddCharge = CDbl(Format(totalAddCharge + otherFee, amountFormat))

                                    ' This is the same rule as in the per-day branch: the
                                    ' additional charge is added only on day number 1 of the
                                    ' account and only when it is positive.
                                    If ctr = 1 And oa > 0 Then
                                        additionalCharges = CDbl(Format(additionalCharges + oa, amountFormat))
                                    ElseIf acadgrpCnt = 1 Then
                                        additionalCharges = 0
                                    End If

                                    If tf > 0 Or rstDisc > 0 Then
                                        others += tf
                                        daysCnt = daysCnt + 1
                                    End If
                                    ' A repeated date throws in dayNotes.Add here just as in the
                                    ' other branches, which ends the run through the Catch.
                                    dayNotes.Add(DateFormatting.FormatDate(CStr(exam), False, True, True), registeredName)
                                    ctr = ctr + 1
                                    exam = DateAdd(DateInterval.Day, 1, exam)
                                Next
                            End If

                            ' others becomes the average percentage, so 10 and 20 over two
                            ' days gives 15. When no day was counted it is left unaveraged.
                            If daysCnt > 0 Then
                                others = CDbl(Format(others / daysCnt, amountFormat))
                            End If

                            ' Writes the group's totals to its row, matched on acadGroupId.
                            ' The fourth value is the sum of the three charges. All values are
                            ' placed directly into the SQL text.
                            ssql = Resources2.StringTable.GetString2(228688) & registeredTransT & Resources2.StringTable.GetString2(228692) & _
                                      Format(regAddCharges, amountFormat) & Resources2.StringTable.GetString2(228696) & _
                                      CStr(Val(totalAddCharge)) & Resources2.StringTable.GetString2(228700) & _
                                      CStr(Val(additionalCharges)) & Resources2.StringTable.GetString2(228704) & _
                                      CStr(CDbl(Format(regAddCharges, AppState.AmountFormat)) + totalAddCharge + additionalCharges) & Resources2.StringTable.GetString2(228708) & _
                                      CStr(others) & Resources2.StringTable.GetString2(228712) & _
                                      registeredBT & Resources2.StringTable.GetString2(228716) & _
                                      CStr(acadGroupId) & Resources2.StringTable.GetString2(228720)
                            ' The command text must name the two parameters added below.
                            With cmd
                                ' Two format strings are used in the write text: the local
                                ' amountFormat for the first value, and AppState.AmountFormat for
                                ' regAddCharges inside the fourth value. With 30, 50 and 10, the
                                ' fourth value is 90.
                                .CommandText = ssql
                                .Connection = DbConnection
                                .CommandType = CommandType.Text
                                ' cmd is reused for every group, so clearing its parameters stops
                                ' the previous group's two parameters from piling up.
                                .Parameters.Clear()
                                ' dayNotes is indexed directly, so this row's date must be one
                                ' of the days added for the account. A date that was never
                                ' added throws KeyNotFoundException, and the run ends in the
                                ' Catch with success False.
                                defaultDate = CDate(rdr(Resources2.StringTable.GetString2(228724)))
                                ' Status rule: an empty note gives No_Registered_Day. A note
                                ' equal to the formatted second date column gives
                                ' Registration_Day_Of_Full_Disount when the three charges sum
                                ' to 0, and Registered_Day_Of_Rate otherwise. Any other note
                                ' gives Registered_Day_Of_Rate.
                                If dayNotes(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)) <> "" Then
                                    ' The second date column is formatted with the same FormatDate
                                    ' arguments as the dayNotes keys, so the comparison is made
                                    ' between texts in one format.
                                    If dayNotes(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)) = DateFormatting.FormatDate(CStr(rdr(Resources2.StringTable.GetString2(228728))), False, True, True) Then
                                        ' This test sums the three charges as held in the
                                        ' variables, not the reformatted total placed in the write
                                        ' text.
                                        If regAddCharges + totalAddCharge + additionalCharges = 0 Then
                                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(228732), gEnumTaxInfo.Registration_Day_Of_Full_Disount)
                                        Else
                                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(228736), gEnumTaxInfo.Registered_Day_Of_Rate)
                                        End If
                                    Else
                                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(228740), gEnumTaxInfo.Registered_Day_Of_Rate)
                                    End If
                                Else
                                    ' An empty note comes either from a day added by block
                                    ' pricing, which always stores empty text, or from a per-day
                                    ' day for which registeredName was still empty.
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(228744), gEnumTaxInfo.No_Registered_Day)
                                End If

                                ' The note parameter carries the note text, or DBNull when the
                                ' note is empty, so an empty note is stored as NULL. IIf evaluates
                                ' both branches, so the dayNotes lookup runs even when the note is
                                ' empty.
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(228748), IIf(dayNotes(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)) <> "", dayNotes(DateFormatting.FormatDate(CStr(defaultDate), False, True, True)), DBNull.Value))

                                defaultDate = defaultDate.AddDays(1)
                                ' This update runs while rdr is still open on DbConnection, as
                                ' do the rate queries above, so the connection must allow
                                ' multiple active result sets.
                                .ExecuteNonQuery()
                            End With

                            ' Moving the reader forward here, before the While test, lets the next
                            ' row's account column decide whether the current account continues.
                            If Not rdr.Read Then
                                result = False
                                Exit While
                            End If

                        End While
                        ' Runs once per account after its last row, including the case where
                        ' the rows ran out.
                        checkInLoader.RunNonQuery(summaryGuid)

                        If result = False Then
                            Exit Do
                        End If
                    Loop
                End If

                ' The reader must be closed before the summary statements run.
                rdr.Close()
                summaryTable = New DataTable
                ' The two summary statements are built only from the table and column names chosen
                ' at the start, with no date, account or amount placed in them.
                ssql = Resources2.StringTable.GetString2(228752) & registeredT & Resources2.StringTable.GetString2(228756) & registeredTransT & _
                    Resources2.StringTable.GetString2(228760) & registeredT & Resources2.StringTable.GetString2(228764) & registered & _
                    Resources2.StringTable.GetString2(228768) & registeredTransT & Resources2.StringTable.GetString2(228772) & registered & _
                    Resources2.StringTable.GetString2(228776) & acctgG & Resources2.StringTable.GetString2(228780)
                ' The two summary statements run only after every group row has been updated.
                DatabaseModule.ExecuteCommand(ssql)

                ssql = Resources2.StringTable.GetString2(228784) & registeredT & Resources2.StringTable.GetString2(228788) & registeredTransT & _
                    Resources2.StringTable.GetString2(228792) & registeredT & Resources2.StringTable.GetString2(228796) & registered & _
                    Resources2.StringTable.GetString2(228800) & registeredTransT & Resources2.StringTable.GetString2(228804) & registered & _
                    Resources2.StringTable.GetString2(228808) & acctgG & Resources2.StringTable.GetString2(228812)
                DatabaseModule.ExecuteCommand(ssql)

            Next

            ' success is set only here, after both summary statements, so a failure at any earlier
            ' step makes the method return False.
            success = True

        Catch ex As Exception
            ' The exception is logged through HandleError with _errorPrefix and a string-table
            ' text and is not rethrown, so a caller learns of the failure only from the return
            ' value.
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(228816), ex.Message, "")
            success = False
        Finally
            ' Runs on both success and failure. An open reader is closed so DbConnection can
            ' serve other commands.
            taxSummaryAdapter = Nothing
            If Not IsNothing(rdr) Then
                If Not rdr.IsClosed Then
                    rdr.Close()
                End If
                rdr = Nothing
            End If
            cmd = Nothing
            checkInLoader = Nothing
        End Try

        ' The function returns success, not result, because result only marks the end of the
        ' rows.
        Return success
    End Function

#End Region

End Module
