' Fills the summary table held by _reportData with report rows. Each row carries today,
' week-to-date and month-to-date figures. Those figures come from scalar queries keyed on one of
' three bound pairs: _branchCode alone, _branchCode2 with _branchCode, or _middleBound with
' _branchCode. BuildSummaryRows appends rows tagged RowKind.Summary. BuildDetailedRows appends
' RowKind.Detail rows, and its later ratio rows are computed from counts that its own earlier
' queries returned and from the class fields _dayTotal, _monthTotal and _thirdBase. Rows appear in
' the table in the order the methods add them, so the order in which a caller runs the two methods
' decides where each group lands.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class SummaryReportForm
    Inherits KryptonForm

    ''' <summary>
    ''' Appends seven count rows, one after another, and each row is added before the next block's
    ''' queries overwrite the shared count variables. Six rows come from three scalar queries each,
    ''' and one row comes from _calculator instead. If any query or conversion throws, the remaining
    ''' rows are skipped and the rows already added stay in the table.
    ''' </summary>
    Private Sub BuildSummaryRows()

        ' One dictionary is reused for every query's parameters and is cleared before each new set
        ' is added.
        Dim dic As Dictionary(Of String, String)
        Dim dataRow As DataRow
        ' These three counts are reused by every block, so a row must be added to the table before
        ' the next block assigns them again.
        Dim dtNewDocsToday As Integer
        Dim dtNewDocsWeekToDate As Integer
        Dim dtNewDocsMonthToDate As Integer

        Dim sql As String = ""

        Try
            dic = New Dictionary(Of String, String)

            ' The query text and each parameter name come from the string table, so the SQL and
            ' its parameter names stay paired only through matching lookup ids.
            sql = Resources2.StringTable.GetString2(318724)
            ' Clear is needed even on the first use to keep one pattern: Dictionary.Add throws on
            ' a key already present, so a missing Clear before a block that reuses a name would
            ' raise an exception and abort the remaining rows.
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(318728), _branchCode)
            ' Val turns the scalar text into a number and reads an empty or non-numeric start as
            ' 0, so an empty result gives a zero count rather than an error. The Double is then
            ' converted to Integer on assignment.
            dtNewDocsToday = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(318732)
            dic.Clear()
            ' The week-to-date query takes two bounds, _branchCode2 and _branchCode, while the
            ' today query takes _branchCode alone. Each later block repeats this single, pair,
            ' pair pattern.
            dic.Add(Resources2.StringTable.GetString2(318736), _branchCode2)
            dic.Add(Resources2.StringTable.GetString2(318740), _branchCode)
            dtNewDocsWeekToDate = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(318744)
            dic.Clear()
            ' The month-to-date query pairs _middleBound with _branchCode, the same pair that
            ' _calculator receives further down for its month value.
            dic.Add(Resources2.StringTable.GetString2(318748), _middleBound)
            dic.Add(Resources2.StringTable.GetString2(318752), _branchCode)
            dtNewDocsMonthToDate = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            ' NewRow only builds a row with the table's schema; the row is not part of the table
            ' until Rows.Add runs below.
            dataRow = _reportData.SummaryTable.NewRow
            ' The label is a looked-up template in which a looked-up token is replaced by
            ' AppState.AppName. The other summary labels in this method concatenate text instead.
            dataRow(Resources2.StringTable.GetString2(318756)) = Replace(Resources2.StringTable.GetString2(318760), Resources2.StringTable.GetString2(318764), AppState.AppName)
            dataRow(Resources2.StringTable.GetString2(318768)) = dtNewDocsToday
            dataRow(Resources2.StringTable.GetString2(318772)) = dtNewDocsWeekToDate
            dataRow(Resources2.StringTable.GetString2(318776)) = dtNewDocsMonthToDate
            ' The row kind lets consumers of the table tell these count rows apart from the
            ' RowKind.Detail rows added by BuildDetailedRows.
            dataRow(Resources2.StringTable.GetString2(318780)) = RowKind.Summary
            _reportData.SummaryTable.Rows.Add(dataRow)


            ' The integer literal is spliced into the SQL text between two looked-up fragments,
            ' not passed as a parameter. For example, 6 becomes the character "6" in the
            ' statement, and each block of three queries uses its own literal.
            sql = Resources2.StringTable.GetString2(318784) & 6 & Resources2.StringTable.GetString2(318788)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(318792), _branchCode)
            ' These counts overwrite the values from the previous row, which has already been
            ' added to the table.
            dtNewDocsToday = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(318796) & 6 & Resources2.StringTable.GetString2(318800)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(318804), _branchCode2)
            dic.Add(Resources2.StringTable.GetString2(318808), _branchCode)
            dtNewDocsWeekToDate = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(318812) & 6 & Resources2.StringTable.GetString2(318816)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(318820), _middleBound)
            dic.Add(Resources2.StringTable.GetString2(318824), _branchCode)
            dtNewDocsMonthToDate = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            dataRow = _reportData.SummaryTable.NewRow
            ' The label joins AppState.ContactState, looked-up text and AppState.AppName. The
            ' three rows that follow use other AppState contact fields in the same pattern.
            dataRow(Resources2.StringTable.GetString2(318828)) = AppState.ContactState & Resources2.StringTable.GetString2(318832) & AppState.AppName & Resources2.StringTable.GetString2(318836)
            dataRow(Resources2.StringTable.GetString2(318840)) = dtNewDocsToday
            dataRow(Resources2.StringTable.GetString2(318844)) = dtNewDocsWeekToDate
            dataRow(Resources2.StringTable.GetString2(318848)) = dtNewDocsMonthToDate
            dataRow(Resources2.StringTable.GetString2(318852)) = RowKind.Summary
            _reportData.SummaryTable.Rows.Add(dataRow)


            ' This block repeats the same three-query pattern with the literal 7 spliced into each
            ' statement.
            sql = Resources2.StringTable.GetString2(318856) & 7 & Resources2.StringTable.GetString2(318860)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(318864), _branchCode)
            dtNewDocsToday = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(318868) & 7 & Resources2.StringTable.GetString2(318872)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(318876), _branchCode2)
            dic.Add(Resources2.StringTable.GetString2(318880), _branchCode)
            dtNewDocsWeekToDate = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(318884) & 7 & Resources2.StringTable.GetString2(318888)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(318892), _middleBound)
            dic.Add(Resources2.StringTable.GetString2(318896), _branchCode)
            dtNewDocsMonthToDate = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            dataRow = _reportData.SummaryTable.NewRow
            dataRow(Resources2.StringTable.GetString2(318900)) = AppState.ContactZip & Resources2.StringTable.GetString2(318904) & AppState.AppName & Resources2.StringTable.GetString2(318908)
            dataRow(Resources2.StringTable.GetString2(318912)) = dtNewDocsToday
            dataRow(Resources2.StringTable.GetString2(318916)) = dtNewDocsWeekToDate
            dataRow(Resources2.StringTable.GetString2(318920)) = dtNewDocsMonthToDate
            dataRow(Resources2.StringTable.GetString2(318924)) = RowKind.Summary
            _reportData.SummaryTable.Rows.Add(dataRow)


            ' This block repeats the pattern with the literal 5.
            sql = Resources2.StringTable.GetString2(318928) & 5 & Resources2.StringTable.GetString2(318932)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(318936), _branchCode)
            dtNewDocsToday = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(318940) & 5 & Resources2.StringTable.GetString2(318944)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(318948), _branchCode2)
            dic.Add(Resources2.StringTable.GetString2(318952), _branchCode)
            dtNewDocsWeekToDate = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(318956) & 5 & Resources2.StringTable.GetString2(318960)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(318964), _middleBound)
            dic.Add(Resources2.StringTable.GetString2(318968), _branchCode)
            dtNewDocsMonthToDate = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            dataRow = _reportData.SummaryTable.NewRow
            dataRow(Resources2.StringTable.GetString2(318972)) = AppState.ContactCity & Resources2.StringTable.GetString2(318976) & AppState.AppName & Resources2.StringTable.GetString2(318980)
            dataRow(Resources2.StringTable.GetString2(318984)) = dtNewDocsToday
            dataRow(Resources2.StringTable.GetString2(318988)) = dtNewDocsWeekToDate
            dataRow(Resources2.StringTable.GetString2(318992)) = dtNewDocsMonthToDate
            dataRow(Resources2.StringTable.GetString2(318996)) = RowKind.Summary
            _reportData.SummaryTable.Rows.Add(dataRow)


            ' This block repeats the pattern with the literal 1.
            sql = Resources2.StringTable.GetString2(319000) & 1 & Resources2.StringTable.GetString2(319004)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319008), _branchCode)
            dtNewDocsToday = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(319012) & 1 & Resources2.StringTable.GetString2(319016)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319020), _branchCode2)
            dic.Add(Resources2.StringTable.GetString2(319024), _branchCode)
            dtNewDocsWeekToDate = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(319028) & 1 & Resources2.StringTable.GetString2(319032)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319036), _middleBound)
            dic.Add(Resources2.StringTable.GetString2(319040), _branchCode)
            dtNewDocsMonthToDate = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            dataRow = _reportData.SummaryTable.NewRow
            dataRow(Resources2.StringTable.GetString2(319044)) = AppState.ContactName & Resources2.StringTable.GetString2(319048) & AppState.AppName & Resources2.StringTable.GetString2(319052)
            dataRow(Resources2.StringTable.GetString2(319056)) = dtNewDocsToday
            dataRow(Resources2.StringTable.GetString2(319060)) = dtNewDocsWeekToDate
            dataRow(Resources2.StringTable.GetString2(319064)) = dtNewDocsMonthToDate
            dataRow(Resources2.StringTable.GetString2(319068)) = RowKind.Summary
            _reportData.SummaryTable.Rows.Add(dataRow)


            ' No query runs for this row. _calculator receives the same bound pairs the queries
            ' use, with _branchCode as the second argument each time, and its results fill the
            ' three counts directly.
            dtNewDocsToday = _calculator.GetCalculatedValue(_branchCode, _branchCode)
            dtNewDocsWeekToDate = _calculator.GetCalculatedValue(_branchCode2, _branchCode)
            dtNewDocsMonthToDate = _calculator.GetCalculatedValue(_middleBound, _branchCode)

            dataRow = _reportData.SummaryTable.NewRow
            ' The row is still built like the query-based rows and is tagged RowKind.Summary.
            dataRow(Resources2.StringTable.GetString2(319072)) = AppState.ContactPhone & Resources2.StringTable.GetString2(319076) & AppState.AppName & Resources2.StringTable.GetString2(319080)
            dataRow(Resources2.StringTable.GetString2(319084)) = dtNewDocsToday
            dataRow(Resources2.StringTable.GetString2(319088)) = dtNewDocsWeekToDate
            dataRow(Resources2.StringTable.GetString2(319092)) = dtNewDocsMonthToDate
            dataRow(Resources2.StringTable.GetString2(319096)) = RowKind.Summary
            _reportData.SummaryTable.Rows.Add(dataRow)


            ' The last summary block uses the literal 4 in each statement.
            sql = Resources2.StringTable.GetString2(319100) & 4 & Resources2.StringTable.GetString2(319104)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319108), _branchCode)
            dtNewDocsToday = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(319112) & 4 & Resources2.StringTable.GetString2(319116)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319120), _branchCode2)
            dic.Add(Resources2.StringTable.GetString2(319124), _branchCode)
            dtNewDocsWeekToDate = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(319128) & 4 & Resources2.StringTable.GetString2(319132)
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319136), _middleBound)
            dic.Add(Resources2.StringTable.GetString2(319140), _branchCode)
            dtNewDocsMonthToDate = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            dataRow = _reportData.SummaryTable.NewRow
            dataRow(Resources2.StringTable.GetString2(319144)) = AppState.ContactAddress & Resources2.StringTable.GetString2(319148) & AppState.AppName & Resources2.StringTable.GetString2(319152)
            dataRow(Resources2.StringTable.GetString2(319156)) = dtNewDocsToday
            dataRow(Resources2.StringTable.GetString2(319160)) = dtNewDocsWeekToDate
            dataRow(Resources2.StringTable.GetString2(319164)) = dtNewDocsMonthToDate
            dataRow(Resources2.StringTable.GetString2(319168)) = RowKind.Summary
            _reportData.SummaryTable.Rows.Add(dataRow)

        Catch ex As Exception
            ' The caption is _errorCaption followed by looked-up text, and only the exception
            ' message is passed on. The error is handled here and not rethrown, so the caller
            ' cannot tell from this method that some rows are missing.
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(319172), ex.Message, "")
        Finally
            ' Clearing the locals only drops these references. Rows already added belong to the
            ' table and remain there.
            dataRow = Nothing
            dic = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Appends detail rows. The first is an entered count. A processed count follows only when the
    ''' alternate check finds rows. Three ratio rows come after that. Later rows depend on values
    ''' that earlier blocks read, so the order of the blocks has to stay as it is.
    ''' </summary>
    Private Sub BuildDetailedRows()

        Dim edKPIParams As String

        Dim dic As Dictionary(Of String, String)
        Dim dataRow As DataRow
        ' The entered, processed and indexed counts are Integer and are read with Val, so an empty
        ' result becomes 0.
        Dim dbDocsEnteredBinLastStudySetMonth As Integer
        Dim dbDocsEnteredBinLastStudySetWeek As Integer
        Dim dbDocsEnteredBinLastStudySetToday As Integer
        ' The processed counts start at 0 because they are only assigned inside the alternate
        ' branch. Outside this method's own processed row, nothing here reads them.
        Dim dbDocsProcessedLastStudySetMonth As Integer = 0
        Dim dbDocsProcessedLastStudySetWeek As Integer = 0
        Dim dbDocsProcessedLastStudySetToday As Integer = 0
        Dim dbDocsIndexedLastStudySetMonth As Integer
        Dim dbDocsIndexedLastStudySetWeek As Integer
        Dim dbDocsIndexedLastStudySetToday As Integer
        ' This flag is set once from the check below. It decides the entered-row label, whether
        ' the processed row is added, and how the processing row's cells are built.
        Dim bAlternateStudySetInUse As Boolean = False

        ' These entered totals are Double and are read with CDbl. Unlike Val, CDbl raises an
        ' exception on empty or non-numeric text, which ends the method in the Catch block before
        ' any ratio rows are added.
        Dim dbDocsEnteredBinMonthToDate As Double
        ' Each efficiency starts at 0.0, so a guarded division that is skipped leaves 0 in the
        ' formatted cell.
        Dim dbIndexingEffeciencyMonthToDate As Double = 0.0
        Dim dbProcessingEffeciencyMonthToDate As Double = 0.0
        Dim dbTotalEffeciencyMonthToDate As Double = 0.0
        Dim dbDocsEnteredBinWeekToDate As Double
        Dim dbIndexingEffeciencyWeekToDate As Double = 0.0
        Dim dbProcessingEffeciencyWeekToDate As Double = 0.0
        Dim dbTotalEffeciencyWeekToDate As Double = 0.0
        Dim dbDocsEnteredBinToday As Double
        Dim dbIndexingEffeciencyToday As Double = 0.0
        Dim dbProcessingEffeciencyToday As Double = 0.0
        Dim dbTotalEffeciencyToday As Double = 0.0
        Dim sql As String = ""

        Try
            dic = New Dictionary(Of String, String)

            ' QueryHasRows runs a looked-up query with no parameters. Any returned row switches
            ' the method into its alternate layout.
            If DatabaseModule.QueryHasRows(Resources2.StringTable.GetString2(319176)) Then
                bAlternateStudySetInUse = True
            End If
            ' This looked-up fragment is appended to the end of several queries below, so those
            ' statements share a common suffix. The processed queries do not receive it.
            edKPIParams = Resources2.StringTable.GetString2(319180)

            ' Each entered count is the sum of two scalar queries built on the same suffix.
            sql = Resources2.StringTable.GetString2(319184) & edKPIParams
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319188), _branchCode)
            dbDocsEnteredBinLastStudySetToday = Val(DatabaseModule.ExecuteScalarString(sql, dic))
            sql = Resources2.StringTable.GetString2(319192) & edKPIParams
            ' The dictionary is deliberately not cleared here, so the second query reuses exactly
            ' the parameters of the first. Its names must therefore match the ones just added.
            dbDocsEnteredBinLastStudySetToday += Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(319196) & edKPIParams
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319200), _branchCode2)
            dic.Add(Resources2.StringTable.GetString2(319204), _branchCode)
            dbDocsEnteredBinLastStudySetWeek = Val(DatabaseModule.ExecuteScalarString(sql, dic))
            sql = Resources2.StringTable.GetString2(319208) & edKPIParams
            ' Week to date is summed the same way: two queries sharing the _branchCode2 and
            ' _branchCode parameters.
            dbDocsEnteredBinLastStudySetWeek += Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(319212) & edKPIParams
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319216), _middleBound)
            dic.Add(Resources2.StringTable.GetString2(319220), _branchCode)
            dbDocsEnteredBinLastStudySetMonth = Val(DatabaseModule.ExecuteScalarString(sql, dic))
            sql = Resources2.StringTable.GetString2(319224) & edKPIParams
            ' Month to date likewise sums two queries over _middleBound and _branchCode.
            dbDocsEnteredBinLastStudySetMonth += Val(DatabaseModule.ExecuteScalarString(sql, dic))

            dataRow = _reportData.SummaryTable.NewRow
            ' Both branches write the same label column. Only the looked-up suffix after
            ' AppState.AppName differs.
            If bAlternateStudySetInUse Then
                dataRow(Resources2.StringTable.GetString2(319228)) = AppState.AppName & Resources2.StringTable.GetString2(319232)
            Else
                dataRow(Resources2.StringTable.GetString2(319236)) = AppState.AppName & Resources2.StringTable.GetString2(319240)
            End If
            dataRow(Resources2.StringTable.GetString2(319244)) = dbDocsEnteredBinLastStudySetToday
            dataRow(Resources2.StringTable.GetString2(319248)) = dbDocsEnteredBinLastStudySetWeek
            dataRow(Resources2.StringTable.GetString2(319252)) = dbDocsEnteredBinLastStudySetMonth
            dataRow(Resources2.StringTable.GetString2(319256)) = RowKind.Detail
            _reportData.SummaryTable.Rows.Add(dataRow)

            ' The processed row exists only in the alternate layout. Each of its counts is again
            ' the sum of two queries that share one parameter set.
            If bAlternateStudySetInUse Then
                sql = Resources2.StringTable.GetString2(319260)
                dic.Clear()
                dic.Add(Resources2.StringTable.GetString2(319264), _branchCode)
                dbDocsProcessedLastStudySetToday = Val(DatabaseModule.ExecuteScalarString(sql, dic))
                sql = Resources2.StringTable.GetString2(319268)
                dbDocsProcessedLastStudySetToday += Val(DatabaseModule.ExecuteScalarString(sql, dic))

                sql = Resources2.StringTable.GetString2(319272)
                dic.Clear()
                dic.Add(Resources2.StringTable.GetString2(319276), _branchCode2)
                dic.Add(Resources2.StringTable.GetString2(319280), _branchCode)
                dbDocsProcessedLastStudySetWeek = Val(DatabaseModule.ExecuteScalarString(sql, dic))
                sql = Resources2.StringTable.GetString2(319284)
                dbDocsProcessedLastStudySetWeek += Val(DatabaseModule.ExecuteScalarString(sql, dic))

                sql = Resources2.StringTable.GetString2(319288)
                dic.Clear()
                dic.Add(Resources2.StringTable.GetString2(319292), _middleBound)
                dic.Add(Resources2.StringTable.GetString2(319296), _branchCode)
                dbDocsProcessedLastStudySetMonth = Val(DatabaseModule.ExecuteScalarString(sql, dic))
                sql = Resources2.StringTable.GetString2(319300)
                dbDocsProcessedLastStudySetMonth += Val(DatabaseModule.ExecuteScalarString(sql, dic))

                dataRow = _reportData.SummaryTable.NewRow
                dataRow(Resources2.StringTable.GetString2(319304)) = AppState.AppName & Resources2.StringTable.GetString2(319308)
                dataRow(Resources2.StringTable.GetString2(319312)) = dbDocsProcessedLastStudySetToday
                dataRow(Resources2.StringTable.GetString2(319316)) = dbDocsProcessedLastStudySetWeek
                dataRow(Resources2.StringTable.GetString2(319320)) = dbDocsProcessedLastStudySetMonth
                dataRow(Resources2.StringTable.GetString2(319324)) = RowKind.Detail
                _reportData.SummaryTable.Rows.Add(dataRow)
            End If

            ' The indexed queries take two extra parameters, the numbers 6 and 9 passed as
            ' strings, alongside the usual bounds. Their count is the denominator of both the
            ' indexing and the total efficiency.
            sql = Resources2.StringTable.GetString2(319328) & edKPIParams
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319332), _branchCode)
            dic.Add(Resources2.StringTable.GetString2(319336), CStr(6))
            dic.Add(Resources2.StringTable.GetString2(319340), CStr(9))
            dbDocsIndexedLastStudySetToday = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(319344) & edKPIParams
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319348), _branchCode2)
            dic.Add(Resources2.StringTable.GetString2(319352), _branchCode)
            dic.Add(Resources2.StringTable.GetString2(319356), CStr(6))
            dic.Add(Resources2.StringTable.GetString2(319360), CStr(9))
            dbDocsIndexedLastStudySetWeek = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(319364) & edKPIParams
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319368), _middleBound)
            dic.Add(Resources2.StringTable.GetString2(319372), _branchCode)
            dic.Add(Resources2.StringTable.GetString2(319376), CStr(6))
            dic.Add(Resources2.StringTable.GetString2(319380), CStr(9))
            dbDocsIndexedLastStudySetMonth = Val(DatabaseModule.ExecuteScalarString(sql, dic))

            ' These entered totals use the same bounds but read without the two-query sum. They
            ' feed only the processing efficiency and the alternate processing text.
            sql = Resources2.StringTable.GetString2(319384) & edKPIParams
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319388), _branchCode)
            dbDocsEnteredBinToday = CDbl(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(319392) & edKPIParams
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319396), _branchCode2)
            dic.Add(Resources2.StringTable.GetString2(319400), _branchCode)
            dbDocsEnteredBinWeekToDate = CDbl(DatabaseModule.ExecuteScalarString(sql, dic))

            sql = Resources2.StringTable.GetString2(319404) & edKPIParams
            dic.Clear()
            dic.Add(Resources2.StringTable.GetString2(319408), _middleBound)
            dic.Add(Resources2.StringTable.GetString2(319412), _branchCode)
            dbDocsEnteredBinMonthToDate = CDbl(DatabaseModule.ExecuteScalarString(sql, dic))

            ' Each guard skips a zero denominator and leaves the efficiency at 0.0. Because VB's /
            ' operator on two Integers yields a Double, no fraction is lost.
            If dbDocsIndexedLastStudySetToday <> 0 Then
                ' For example, 30 entered in the last study set and 120 indexed give 30 / 120 *
                ' 100 = 25.
                dbIndexingEffeciencyToday = dbDocsEnteredBinLastStudySetToday / dbDocsIndexedLastStudySetToday * 100
            End If
            If dbDocsIndexedLastStudySetWeek <> 0 Then
                dbIndexingEffeciencyWeekToDate = dbDocsEnteredBinLastStudySetWeek / dbDocsIndexedLastStudySetWeek * 100
            End If
            If dbDocsIndexedLastStudySetMonth <> 0 Then
                dbIndexingEffeciencyMonthToDate = dbDocsEnteredBinLastStudySetMonth / dbDocsIndexedLastStudySetMonth * 100
            End If

            ' From this row on, the figure cells receive text formatted with AppState.AmountFormat
            ' instead of raw numbers.
            dataRow = _reportData.SummaryTable.NewRow
            dataRow(Resources2.StringTable.GetString2(319416)) = Resources2.StringTable.GetString2(319420)
            ' These cells receive text formatted with AppState.AmountFormat as the format string,
            ' not raw numbers as in the count rows.
            dataRow(Resources2.StringTable.GetString2(319424)) = Format(dbIndexingEffeciencyToday, AppState.AmountFormat)
            dataRow(Resources2.StringTable.GetString2(319428)) = Format(dbIndexingEffeciencyWeekToDate, AppState.AmountFormat)
            dataRow(Resources2.StringTable.GetString2(319432)) = Format(dbIndexingEffeciencyMonthToDate, AppState.AmountFormat)
            dataRow(Resources2.StringTable.GetString2(319436)) = RowKind.Detail
            _reportData.SummaryTable.Rows.Add(dataRow)

            ' Both operands must be positive, so a zero or negative value on either side leaves
            ' the efficiency at 0.0. VB's And evaluates both sides, which is harmless here because
            ' neither side has effects.
            If dbDocsEnteredBinToday > 0 And dbDocsEnteredBinLastStudySetToday > 0 Then
                ' Unlike the indexing figure, this ratio is not scaled by 100. For example, 45
                ' entered today over 30 in the last study set gives 1.5.
                dbProcessingEffeciencyToday = dbDocsEnteredBinToday / dbDocsEnteredBinLastStudySetToday
            End If
            If dbDocsEnteredBinWeekToDate > 0 And dbDocsEnteredBinLastStudySetWeek > 0 Then
                dbProcessingEffeciencyWeekToDate = dbDocsEnteredBinWeekToDate / dbDocsEnteredBinLastStudySetWeek
            End If
            If dbDocsEnteredBinMonthToDate > 0 And dbDocsEnteredBinLastStudySetMonth > 0 Then
                dbProcessingEffeciencyMonthToDate = dbDocsEnteredBinMonthToDate / dbDocsEnteredBinLastStudySetMonth
            End If

            dataRow = _reportData.SummaryTable.NewRow
            dataRow(Resources2.StringTable.GetString2(319440)) = Resources2.StringTable.GetString2(319444)
            ' In the alternate layout each cell spells out the calculation as text. The formatted
            ' entered total comes first, then the last-study-set count as a plain integer, then
            ' eight spaces, then the formatted ratio, with looked-up text between the parts.
            If bAlternateStudySetInUse Then
                dataRow(Resources2.StringTable.GetString2(319448)) = Resources2.StringTable.GetString2(319452) & Format(dbDocsEnteredBinToday, AppState.AmountFormat) & Resources2.StringTable.GetString2(319456) & dbDocsEnteredBinLastStudySetToday & Resources2.StringTable.GetString2(319460) & Space(8) & Format(dbProcessingEffeciencyToday, AppState.AmountFormat)
                dataRow(Resources2.StringTable.GetString2(319464)) = Resources2.StringTable.GetString2(319468) & Format(dbDocsEnteredBinWeekToDate, AppState.AmountFormat) & Resources2.StringTable.GetString2(319472) & dbDocsEnteredBinLastStudySetWeek & Resources2.StringTable.GetString2(319476) & Space(8) & Format(dbProcessingEffeciencyWeekToDate, AppState.AmountFormat)
                dataRow(Resources2.StringTable.GetString2(319480)) = Resources2.StringTable.GetString2(319484) & Format(dbDocsEnteredBinMonthToDate, AppState.AmountFormat) & Resources2.StringTable.GetString2(319488) & dbDocsEnteredBinLastStudySetMonth & Resources2.StringTable.GetString2(319492) & Space(8) & Format(dbProcessingEffeciencyMonthToDate, AppState.AmountFormat)
            Else
                ' In the default layout each cell holds only the formatted ratio.
                dataRow(Resources2.StringTable.GetString2(319496)) = Format(dbProcessingEffeciencyToday, AppState.AmountFormat)
                dataRow(Resources2.StringTable.GetString2(319500)) = Format(dbProcessingEffeciencyWeekToDate, AppState.AmountFormat)
                dataRow(Resources2.StringTable.GetString2(319504)) = Format(dbProcessingEffeciencyMonthToDate, AppState.AmountFormat)
            End If
            dataRow(Resources2.StringTable.GetString2(319508)) = RowKind.Detail
            _reportData.SummaryTable.Rows.Add(dataRow)

            ' The total efficiency divides class fields by the indexed counts. _dayTotal goes with
            ' today, _monthTotal with week to date, and _thirdBase with month to date, so their
            ' values at call time decide this row.
            If _dayTotal > 0 And dbDocsIndexedLastStudySetToday > 0 Then
                ' For example, _dayTotal = 60 with 120 indexed today gives 0.5. If either value is
                ' 0, the result stays 0.0.
                dbTotalEffeciencyToday = _dayTotal / dbDocsIndexedLastStudySetToday
            End If
            If _monthTotal > 0 And dbDocsIndexedLastStudySetWeek > 0 Then
                dbTotalEffeciencyWeekToDate = _monthTotal / dbDocsIndexedLastStudySetWeek
            End If
            If _thirdBase > 0 And dbDocsIndexedLastStudySetMonth > 0 Then
                dbTotalEffeciencyMonthToDate = _thirdBase / dbDocsIndexedLastStudySetMonth
            End If

            dataRow = _reportData.SummaryTable.NewRow
            ' As with the first summary label, a looked-up token in a looked-up template is
            ' replaced by AppState.AppName.
            dataRow(Resources2.StringTable.GetString2(319512)) = Replace(Resources2.StringTable.GetString2(319516), Resources2.StringTable.GetString2(319520), AppState.AppName)
            dataRow(Resources2.StringTable.GetString2(319524)) = Format(dbTotalEffeciencyToday, AppState.AmountFormat)
            dataRow(Resources2.StringTable.GetString2(319528)) = Format(dbTotalEffeciencyWeekToDate, AppState.AmountFormat)
            dataRow(Resources2.StringTable.GetString2(319532)) = Format(dbTotalEffeciencyMonthToDate, AppState.AmountFormat)
            dataRow(Resources2.StringTable.GetString2(319536)) = RowKind.Detail
            _reportData.SummaryTable.Rows.Add(dataRow)

        Catch ex As Exception
            ' A failure in any block, including a CDbl conversion above, ends the method here.
            ' Detail rows added before the failure remain in the table and no later rows are
            ' added.
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(319540), ex.Message, "")
        Finally
            ' The table keeps its rows. Only the local references are cleared.
            dataRow = Nothing
            dic = Nothing
        End Try
    End Sub

End Class
