' Turns journal records for a date range into report rows. BuildDetailRows builds one SQL query
' from string-table fragments, picking fragments by the period mode in acar (MTD, QTD or YTD). It
' fills a table with that query and reshapes the result into acap: one row per unadjusted record,
' and up to two rows per adjusted record whose sub_cd date falls in the range. AddSummaryRows
' copies rows shaped like acap's into acam, zeroing the amount columns and tagging each row with a
' caller-given mode. Both methods pass exceptions to AppState.HandleError rather than rethrowing
' them.
Imports Resources2

Partial Public Class ReportBuilder2

    ''' <summary>
    ''' Target of AddSummaryRows, which only adds rows to it, so it must already exist with every
    ''' column that method writes.
    ''' </summary>
    Private acam As DataTable
    ''' <summary>
    ''' Rebuilt by each BuildDetailRows call, so its columns follow the mode at that time; fxno
    ''' exists only when acar is MTD.
    ''' </summary>
    Private acap As DataTable

    ''' <summary>
    ''' fromDate and toDate serve twice: as text spliced into the SQL, and as values compared
    ''' late-bound against each adjusted record's formatted sub_cd date.
    ''' </summary>
    Private Sub BuildDetailRows(ByVal fromDate As Object, ByVal toDate As Object)
        Dim newRow As DataRow
        Dim amount1, amount2, amount3, amount4, amount5, amount6 As Double
        Dim extraText As String
        Dim sql As String = ""
        Dim filterText As String = ""
        amount3 = 0.0
        amount2 = 0.0
        amount1 = 0.0
        amount6 = 0.0
        amount5 = 0.0
        amount4 = 0.0
        extraText = ""
        Try
            Dim sourceTable As New DataTable
            Dim rowIndex As Integer
            ' Doubling single quotes keeps a date text that holds an apostrophe from closing the
            ' quoted SQL literal it is spliced into.
            Dim fromText As String = Replace(CStr(fromDate), "'", "''")
            Dim toText As String = Replace(CStr(toDate), "'", "''")
            'Grab non-balance DataTable
            If acar = "MTD" Then
                sql = "Res"
            ElseIf acar = "QTD" Then
                sql = "QRes"
            ElseIf acar = "YTD" Then
                sql = "YRes"
            End If
            ' If acar matches none of MTD, QTD or YTD, the prefix and every mode-specific fragment
            ' are skipped and only the shared fragments remain. The query has three similar
            ' blocks, each splicing the from/to pair in twice and then taking mode-specific
            ' fragments.
            sql = sql & StringTable.GetString2(263712) & StringTable.GetString2(263716) & StringTable.GetString2(263720) & StringTable.GetString2(263724) & StringTable.GetString2(263728) & StringTable.GetString2(263732) & StringTable.GetString2(263736) & StringTable.GetString2(263740) & fromText & StringTable.GetString2(263744) & StringTable.GetString2(263748) & toText & StringTable.GetString2(263752) & StringTable.GetString2(263756) & fromText & StringTable.GetString2(263760) & StringTable.GetString2(263764) & toText & StringTable.GetString2(263768)
            If acar = "MTD" Then
                sql = sql & StringTable.GetString2(263776)
            ElseIf acar = "QTD" Then
                sql = sql & StringTable.GetString2(263784)
            ElseIf acar = "YTD" Then
                sql = sql & StringTable.GetString2(263792)
            End If
            sql = sql & StringTable.GetString2(263796)

            If acar = "MTD" Then
                sql = sql & StringTable.GetString2(263804)
            ElseIf acar = "QTD" Then
                sql = sql & StringTable.GetString2(263812)
            ElseIf acar = "YTD" Then
                sql = sql & StringTable.GetString2(263820)
            End If

            sql = sql & StringTable.GetString2(263824) & StringTable.GetString2(263828) & StringTable.GetString2(263832) & StringTable.GetString2(263836) & StringTable.GetString2(263840) & StringTable.GetString2(263844) & StringTable.GetString2(263848) & StringTable.GetString2(263852) & fromText & StringTable.GetString2(263856) & StringTable.GetString2(263860) & toText & StringTable.GetString2(263864) & StringTable.GetString2(263868) & fromText & StringTable.GetString2(263872) & StringTable.GetString2(263876) & toText & StringTable.GetString2(263880)
            If acar = "MTD" Then
                sql = sql & StringTable.GetString2(263888)
            ElseIf acar = "QTD" Then
                sql = sql & StringTable.GetString2(263896)
            ElseIf acar = "YTD" Then
                sql = sql & StringTable.GetString2(263904)
            End If
            sql = sql & StringTable.GetString2(263908)

            If acar = "MTD" Then
                sql = sql & StringTable.GetString2(263916)
            ElseIf acar = "QTD" Then
                sql = sql & StringTable.GetString2(263924)
            ElseIf acar = "YTD" Then
                sql = sql & StringTable.GetString2(263932)
            End If

            sql = sql & StringTable.GetString2(263936) & StringTable.GetString2(263940) & StringTable.GetString2(263944) & StringTable.GetString2(263948) & StringTable.GetString2(263952) & StringTable.GetString2(263956) & StringTable.GetString2(263960) & fromText & StringTable.GetString2(263964) & StringTable.GetString2(263968) & toText & StringTable.GetString2(263972) & StringTable.GetString2(263976) & fromText & StringTable.GetString2(263980) & StringTable.GetString2(263984) & toText & StringTable.GetString2(263988)
            If acar = "MTD" Then
                sql = sql & StringTable.GetString2(263996)
            ElseIf acar = "QTD" Then
                sql = sql & StringTable.GetString2(264004)
            ElseIf acar = "YTD" Then
                sql = sql & StringTable.GetString2(264012)
            End If
            sql = sql & StringTable.GetString2(264016)
            ' acap is replaced only after this fill, so if the query throws, acap keeps whatever
            ' the previous call left in it.
            FillTable(sourceTable, sql)

            acap = New DataTable
            ' Under MTD the table carries fxno, so the branch at the row copy can fill both
            ' identifiers.
            If acar = "MTD" Then
                acap.Columns.Add("fxno")
            End If
            acap.Columns.Add("ccno")
            ' ac_dt is the only column with a type; DataTable makes the others String columns, so
            ' amounts assigned later are stored as text.
            acap.Columns.Add("ac_dt", Type.GetType(SystemTypeName("Date")))
            acap.Columns.Add("acc_nm")
            acap.Columns.Add("adj_amt")
            acap.Columns.Add("outs_amt")
            For rowIndex = 0 To sourceTable.Rows.Count - 1
                amount3 = 0.0
                amount2 = 0.0
                amount1 = 0.0
                amount6 = 0.0
                amount5 = 0.0
                amount4 = 0.0
                ' An unadjusted record yields one row with date and account name only; its amount
                ' columns stay empty.
                If sourceTable.Rows(rowIndex)("adjsw") = False Then
                    newRow = acap.NewRow
                    If Not acar = "MTD" Then
                        newRow.Item("ccno") = sourceTable.Rows(rowIndex)("ccno")
                    Else
                        ' Under MTD the two identifiers are crossed: a source row with ccno 12 and
                        ' fxno 7 gives ccno 7 and fxno 12.
                        newRow.Item("ccno") = sourceTable.Rows(rowIndex)("fxno")
                        newRow.Item("fxno") = sourceTable.Rows(rowIndex)("ccno")
                    End If
                    newRow.Item("ac_dt") = sourceTable.Rows(rowIndex)("ptedate")
                    newRow.Item("acc_nm") = sourceTable.Rows(rowIndex)("sub_nm")
                    acap.Rows.Add(newRow)
                Else
                    ' An adjusted record is kept only when its sub_cd, formatted as a date, lies
                    ' within fromDate to toDate inclusive. A record outside the range adds no
                    ' rows.
                    If DateFormatting.FormatDate(CStr(sourceTable.Rows(rowIndex)("sub_cd")), False, True, True) <= toDate And DateFormatting.FormatDate(CStr(sourceTable.Rows(rowIndex)("sub_cd")), False, True, True) >= fromDate Then
                        newRow = acap.NewRow
                        If Not acar = "MTD" Then
                            If acar = StringTable.GetString2(264112) Then
                                newRow.Item(StringTable.GetString2(264116)) = Convert.ToInt32(Format(sourceTable.Rows(rowIndex)(StringTable.GetString2(264120)), StringTable.GetString2(264124)))
                            ElseIf acar = StringTable.GetString2(264128) Then
                                newRow.Item(StringTable.GetString2(264132)) = Convert.ToInt32(Format(sourceTable.Rows(rowIndex)(StringTable.GetString2(264136)), StringTable.GetString2(264140)))
                            End If
                        Else
                            newRow.Item(StringTable.GetString2(264144)) = sourceTable.Rows(rowIndex)(StringTable.GetString2(264148))
                            newRow.Item(StringTable.GetString2(264152)) = DateFormatting.FormatDate(CStr(sourceTable.Rows(rowIndex)(StringTable.GetString2(264156))), False, True, True)
                        End If
                        ' The adjustment is sign-flipped, so a source adj_amt of 150 is stored as
                        ' -150, while outs_amt is copied unchanged.
                        newRow.Item("adj_amt") = sourceTable.Rows(rowIndex)("adj_amt") * -1
                        newRow.Item("outs_amt") = sourceTable.Rows(rowIndex)("outs_amt")
                        acap.Rows.Add(newRow)
                    End If
                    ' The same range test gates a second row for the adjusted record, dated by
                    ' adjdate, with transamt placed in outs_amt.
                    If DateFormatting.FormatDate(CStr(sourceTable.Rows(rowIndex)("sub_cd")), False, True, True) <= toDate And DateFormatting.FormatDate(CStr(sourceTable.Rows(rowIndex)("sub_cd")), False, True, True) >= fromDate Then
                        newRow = acap.NewRow
                        If Not acar = "MTD" Then
                        Else
                            newRow.Item(StringTable.GetString2(264196)) = sourceTable.Rows(rowIndex)(StringTable.GetString2(264200))
                        End If
                        newRow.Item("ac_dt") = sourceTable.Rows(rowIndex)("adjdate")
                        newRow.Item(StringTable.GetString2(264212)) = sourceTable.Rows(rowIndex)(StringTable.GetString2(264216))
                        newRow.Item("outs_amt") = sourceTable.Rows(rowIndex)("transamt")
                        acap.Rows.Add(newRow)
                    End If
                End If
            Next
        Catch ex As Exception
            ' Rows added before the failure stay in acap, so a caller can see a partly built table
            ' after an error.
            AppState.HandleError("BuildDetailRows: " & ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' sourceTable must have acc_nm, ac_dt and ccno columns, which acap provides. acam must already
    ''' exist; otherwise the first NewRow throws and the error is only reported.
    ''' </summary>
    Private Sub AddSummaryRows(ByVal sourceTable As DataTable, ByVal tranMode As Integer)
        Dim newRow As DataRow
        Dim rowIndex As Integer
        Try
            With sourceTable
                For rowIndex = 0 To .Rows.Count - 1
                    newRow = acam.NewRow
                    newRow.Item("subac") = .Rows(rowIndex).Item("acc_nm")
                    newRow.Item("begbal") = 0
                    newRow.Item("mdebit") = 0
                    newRow.Item("mcredit") = 0
                    newRow.Item("curndebit") = 0
                    newRow.Item("curncredit") = 0
                    newRow.Item("cbdebit") = 0
                    newRow.Item("cbcredit") = 0
                    newRow.Item("cur_adj_damt") = 0
                    newRow.Item("cur_adj_camt") = 0
                    newRow.Item("cfdebit") = 0
                    newRow.Item("cfcredit") = 0
                    newRow.Item("mdebitc") = 0
                    newRow.Item("mcreditc") = 0
                    newRow.Item("curndebitc") = 0
                    newRow.Item("curncreditc") = 0
                    ' rowno takes the row's date and acc_col1 its identifier. All other numeric
                    ' columns start at zero, so each added row contributes no balance amounts.
                    newRow.Item("rowno") = .Rows(rowIndex).Item("ac_dt")
                    newRow.Item("acc_col1") = .Rows(rowIndex).Item("ccno")
                    newRow.Item("acc_col2") = 0
                    newRow.Item("acc_col3") = 0
                    newRow.Item("tran_mod") = tranMode
                    ' Every row gets this fixed label, whatever tranMode is passed.
                    newRow.Item("tran_typ") = "SL Journal"
                    acam.Rows.Add(newRow)
                Next
            End With
        Catch ex As Exception
            AppState.HandleError("AddSummaryRows: " & ex.Source, ex.Message, "")
        End Try
    End Sub

End Class
