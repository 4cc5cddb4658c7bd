' Builds the net-asset summary rows of the report into ReportData.dtlabarugirinci.
' BuildSummaryReport2 first reads a list of accounts. It then runs four journal queries, each
' limited by a pair of bounds taken from renKodeAkun01 to renKodeAkun06, and turns each result
' into a flat list of account and signed amount. For every listed account it sums the matching
' amounts of the four lists, writes one row with those sums and two differences, and ends with a
' grand-total row. All queries go through the shared AppState.SqlAdapter and
' AppState.DbConnection, and any exception is handed to AppState.HandleError instead of being
' raised.
Imports System.Data.SqlClient

Partial Public Class ReportForm7
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Appends to ReportData.dtlabarugirinci without clearing it, so running it twice adds the
    ''' account rows and the total row twice. The table must already have the columns written below,
    ''' or the row assignments throw and the Catch reports it.
    ''' </summary>
    Private Sub BuildSummaryReport2()
        ' The whole method, queries included, sits in one Try. An exception partway through leaves
        ' any rows already added to dtlabarugirinci in place, and the method then returns normally
        ' after reporting the error.
        Try
            Dim q As String = ""
            ' The query text is joined from string-table entries with the integers 5, 4 and 6
            ' between them. The & operator turns each integer into its decimal text, so 5 becomes
            ' the character 5 inside the SQL.
            q = Resources2.StringTable.GetString2(383576) & 5 & Resources2.StringTable.GetString2(383580) & 4 &
              Resources2.StringTable.GetString2(383584) & 6 & Resources2.StringTable.GetString2(383588)

            ' dtaktiva supplies the accounts: its coaid column drives the summary loop, and one
            ' report row is written per row of this result, in the order the query returns them.
            Dim dtaktiva As New DataTable
            ' Each query follows the same steps: a new adapter on the shared connection is stored
            ' in AppState.SqlAdapter, Fill loads the result, and then the adapter is disposed.
            ' Fill opens the connection itself when it is closed and closes it again afterwards,
            ' and a result with no rows leaves the table empty.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(q, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtaktiva)
            AppState.SqlAdapter.Dispose()

            ' The bounds renKodeAkun03 and renKodeAkun04 go into the text twice in each of the
            ' first three parts and once in the last, with the same 5, 4 and 6 spliced in as in
            ' the account query.
            q = Resources2.StringTable.GetString2(383592) & renKodeAkun03 & Resources2.StringTable.GetString2(383596) & renKodeAkun04 &
              Resources2.StringTable.GetString2(383600) & renKodeAkun03 & Resources2.StringTable.GetString2(383604) & renKodeAkun04 &
              Resources2.StringTable.GetString2(383608) & 5 & Resources2.StringTable.GetString2(383612) & 4 &
              Resources2.StringTable.GetString2(383616) & 6 & Resources2.StringTable.GetString2(383620)
            q &= Resources2.StringTable.GetString2(383624)
            q = q & Resources2.StringTable.GetString2(383628) & renKodeAkun03 & Resources2.StringTable.GetString2(383632) & renKodeAkun04 &
              Resources2.StringTable.GetString2(383636) & renKodeAkun03 & Resources2.StringTable.GetString2(383640) & renKodeAkun04 &
              Resources2.StringTable.GetString2(383644) & 5 & Resources2.StringTable.GetString2(383648) & 4 &
              Resources2.StringTable.GetString2(383652) & 6 & Resources2.StringTable.GetString2(383656)
            q &= Resources2.StringTable.GetString2(383660)
            q = q & Resources2.StringTable.GetString2(383664) & renKodeAkun03 & Resources2.StringTable.GetString2(383668) & renKodeAkun04 &
              Resources2.StringTable.GetString2(383672) & renKodeAkun03 & Resources2.StringTable.GetString2(383676) & renKodeAkun04 &
              Resources2.StringTable.GetString2(383680) & 5 & Resources2.StringTable.GetString2(383684) & 4 &
              Resources2.StringTable.GetString2(383688) & 6 & Resources2.StringTable.GetString2(383692)
            q &= Resources2.StringTable.GetString2(383696)
            q = q & Resources2.StringTable.GetString2(383700) & renKodeAkun03 & Resources2.StringTable.GetString2(383704) & renKodeAkun04 &
              Resources2.StringTable.GetString2(383708)
            q &= Resources2.StringTable.GetString2(383712)

            Dim jur01 As New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(q, AppState.DbConnection)
            AppState.SqlAdapter.Fill(jur01)
            AppState.SqlAdapter.Dispose()

            ' Columns added by name alone are of type String, so nilai holds each amount as text;
            ' the summary loop turns it back into a number with Val.
            Dim dtcoa01 As New DataTable
            dtcoa01.Columns.Add("coaid")
            dtcoa01.Columns.Add("nilai")
            ' With an empty result the loop runs from 0 to -1 and does nothing, which leaves
            ' dtcoa01 empty and the first total of every account at 0.
            For bs01 As Integer = 0 To jur01.Rows.Count - 1
                ' Only rows whose coaid lies in the inclusive range renKodeAkun03 to renKodeAkun04
                ' produce entries. A row whose D/K is True yields two entries, its debet and its
                ' negated kredit; any other row yields its debet alone. Example: D/K True, debet
                ' 100, kredit 30 gives entries 100 and -30, which later sum to 70; D/K False,
                ' debet 50, kredit 20 gives 50 only.
                If jur01.Rows(bs01)("D/K") = True Then
                    ' And evaluates both comparisons even when the first fails. They act on the
                    ' cells' Object values by late binding, so the result depends on the runtime
                    ' types of coaid and the bounds.
                    If jur01.Rows(bs01)("coaid") >= renKodeAkun03 And jur01.Rows(bs01)("coaid") <= renKodeAkun04 Then
                        Dim r2s As DataRow = dtcoa01.NewRow
                        r2s.Item("coaid") = jur01.Rows(bs01)("coaid")
                        r2s.Item("nilai") = jur01.Rows(bs01)("debet")
                        dtcoa01.Rows.Add(r2s)
                    End If
                    If jur01.Rows(bs01)("coaid") >= renKodeAkun03 And jur01.Rows(bs01)("coaid") <= renKodeAkun04 Then
                        Dim r2s As DataRow = dtcoa01.NewRow
                        r2s.Item("coaid") = jur01.Rows(bs01)("coaid")
                        ' Storing the kredit as a negative amount lets the later sum net it
                        ' against the debet entries of the same account.
                        r2s.Item("nilai") = jur01.Rows(bs01)("kredit") * -1
                        dtcoa01.Rows.Add(r2s)
                    End If
                Else
                    If jur01.Rows(bs01)("coaid") >= renKodeAkun03 And jur01.Rows(bs01)("coaid") <= renKodeAkun04 Then
                        Dim r2s As DataRow = dtcoa01.NewRow
                        r2s.Item("coaid") = jur01.Rows(bs01)("coaid")
                        r2s.Item("nilai") = jur01.Rows(bs01)("debet")
                        dtcoa01.Rows.Add(r2s)
                    End If
                End If
            Next

            ' Same query shape and the same D/K rule, with the bounds renKodeAkun05 and
            ' renKodeAkun06; the resulting dtcoa02 feeds totakun02.
            q = Resources2.StringTable.GetString2(383800) & renKodeAkun05 & Resources2.StringTable.GetString2(383804) & renKodeAkun06 &
              Resources2.StringTable.GetString2(383808) & renKodeAkun05 & Resources2.StringTable.GetString2(383812) & renKodeAkun06 &
              Resources2.StringTable.GetString2(383816) & 5 & Resources2.StringTable.GetString2(383820) & 4 &
              Resources2.StringTable.GetString2(383824) & 6 & Resources2.StringTable.GetString2(383828)
            q &= Resources2.StringTable.GetString2(383832)
            q = q & Resources2.StringTable.GetString2(383836) & renKodeAkun05 & Resources2.StringTable.GetString2(383840) & renKodeAkun06 &
              Resources2.StringTable.GetString2(383844) & renKodeAkun05 & Resources2.StringTable.GetString2(383848) & renKodeAkun06 &
              Resources2.StringTable.GetString2(383852) & 5 & Resources2.StringTable.GetString2(383856) & 4 &
              Resources2.StringTable.GetString2(383860) & 6 & Resources2.StringTable.GetString2(383864)
            q &= Resources2.StringTable.GetString2(383868)
            q = q & Resources2.StringTable.GetString2(383872) & renKodeAkun05 & Resources2.StringTable.GetString2(383876) & renKodeAkun06 &
              Resources2.StringTable.GetString2(383880) & renKodeAkun05 & Resources2.StringTable.GetString2(383884) & renKodeAkun06 &
              Resources2.StringTable.GetString2(383888) & 5 & Resources2.StringTable.GetString2(383892) & 4 &
              Resources2.StringTable.GetString2(383896) & 6 & Resources2.StringTable.GetString2(383900)
            q &= Resources2.StringTable.GetString2(383904)
            q = q & Resources2.StringTable.GetString2(383908) & renKodeAkun05 & Resources2.StringTable.GetString2(383912) & renKodeAkun06 &
              Resources2.StringTable.GetString2(383916) & 5 & Resources2.StringTable.GetString2(383920) & 4 &
              Resources2.StringTable.GetString2(383924) & 6 & Resources2.StringTable.GetString2(383928)
            q &= Resources2.StringTable.GetString2(383932)

            Dim jur02 As New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(q, AppState.DbConnection)
            AppState.SqlAdapter.Fill(jur02)
            AppState.SqlAdapter.Dispose()

            Dim dtcoa02 As New DataTable
            dtcoa02.Columns.Add("coaid")
            dtcoa02.Columns.Add("nilai")
            For bs02 As Integer = 0 To jur02.Rows.Count - 1
                If jur02.Rows(bs02)("D/K") = True Then
                    If jur02.Rows(bs02)("coaid") >= renKodeAkun05 And jur02.Rows(bs02)("coaid") <= renKodeAkun06 Then
                        Dim r2s As DataRow = dtcoa02.NewRow
                        r2s.Item("coaid") = jur02.Rows(bs02)("coaid")
                        r2s.Item("nilai") = jur02.Rows(bs02)("debet")
                        dtcoa02.Rows.Add(r2s)
                    End If
                    If jur02.Rows(bs02)("coaid") >= renKodeAkun05 And jur02.Rows(bs02)("coaid") <= renKodeAkun06 Then
                        Dim r2s As DataRow = dtcoa02.NewRow
                        r2s.Item("coaid") = jur02.Rows(bs02)("coaid")
                        r2s.Item("nilai") = jur02.Rows(bs02)("kredit") * -1
                        dtcoa02.Rows.Add(r2s)
                    End If
                Else
                    If jur02.Rows(bs02)("coaid") >= renKodeAkun05 And jur02.Rows(bs02)("coaid") <= renKodeAkun06 Then
                        Dim r2s As DataRow = dtcoa02.NewRow
                        r2s.Item("coaid") = jur02.Rows(bs02)("coaid")
                        r2s.Item("nilai") = jur02.Rows(bs02)("debet")
                        dtcoa02.Rows.Add(r2s)
                    End If
                End If
            Next

            ' The third query and its filter use renKodeAkun01 as the lower bound and
            ' renKodeAkun04 as the upper; dtcoa03 feeds totakun021.
            q = Resources2.StringTable.GetString2(384020) & renKodeAkun01 & Resources2.StringTable.GetString2(384024) & renKodeAkun04 &
              Resources2.StringTable.GetString2(384028) & renKodeAkun01 & Resources2.StringTable.GetString2(384032) & renKodeAkun04 &
              Resources2.StringTable.GetString2(384036) & 5 & Resources2.StringTable.GetString2(384040) & 4 &
              Resources2.StringTable.GetString2(384044) & 6 & Resources2.StringTable.GetString2(384048)
            q &= Resources2.StringTable.GetString2(384052)
            q = q & Resources2.StringTable.GetString2(384056) & renKodeAkun01 & Resources2.StringTable.GetString2(384060) & renKodeAkun04 &
              Resources2.StringTable.GetString2(384064) & renKodeAkun01 & Resources2.StringTable.GetString2(384068) & renKodeAkun04 &
              Resources2.StringTable.GetString2(384072) & 5 & Resources2.StringTable.GetString2(384076) & 4 &
              Resources2.StringTable.GetString2(384080) & 6 & Resources2.StringTable.GetString2(384084)
            q &= Resources2.StringTable.GetString2(384088)
            q = q & Resources2.StringTable.GetString2(384092) & renKodeAkun01 & Resources2.StringTable.GetString2(384096) & renKodeAkun04 &
              Resources2.StringTable.GetString2(384100) & renKodeAkun01 & Resources2.StringTable.GetString2(384104) & renKodeAkun04 &
              Resources2.StringTable.GetString2(384108) & 5 & Resources2.StringTable.GetString2(384112) & 4 &
              Resources2.StringTable.GetString2(384116) & 6 & Resources2.StringTable.GetString2(384120)
            q &= Resources2.StringTable.GetString2(384124)
            q = q & Resources2.StringTable.GetString2(384128) & renKodeAkun01 & Resources2.StringTable.GetString2(384132) & renKodeAkun04 &
              Resources2.StringTable.GetString2(384136) & 5 & Resources2.StringTable.GetString2(384140) & 4 &
              Resources2.StringTable.GetString2(384144) & 6 & Resources2.StringTable.GetString2(384148)
            q &= Resources2.StringTable.GetString2(384152)

            Dim jur03 As New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(q, AppState.DbConnection)
            AppState.SqlAdapter.Fill(jur03)
            AppState.SqlAdapter.Dispose()

            Dim dtcoa03 As New DataTable
            dtcoa03.Columns.Add("coaid")
            dtcoa03.Columns.Add("nilai")
            For bs03 As Integer = 0 To jur03.Rows.Count - 1
                If jur03.Rows(bs03)("D/K") = True Then
                    If jur03.Rows(bs03)("coaid") >= renKodeAkun01 And jur03.Rows(bs03)("coaid") <= renKodeAkun04 Then
                        Dim r2s As DataRow = dtcoa03.NewRow
                        r2s.Item("coaid") = jur03.Rows(bs03)("coaid")
                        r2s.Item("nilai") = jur03.Rows(bs03)("debet")
                        dtcoa03.Rows.Add(r2s)
                    End If
                    If jur03.Rows(bs03)("coaid") >= renKodeAkun01 And jur03.Rows(bs03)("coaid") <= renKodeAkun04 Then
                        Dim r2s As DataRow = dtcoa03.NewRow
                        r2s.Item("coaid") = jur03.Rows(bs03)("coaid")
                        r2s.Item("nilai") = jur03.Rows(bs03)("kredit") * -1
                        dtcoa03.Rows.Add(r2s)
                    End If
                Else
                    If jur03.Rows(bs03)("coaid") >= renKodeAkun01 And jur03.Rows(bs03)("coaid") <= renKodeAkun04 Then
                        Dim r2s As DataRow = dtcoa03.NewRow
                        r2s.Item("coaid") = jur03.Rows(bs03)("coaid")
                        r2s.Item("nilai") = jur03.Rows(bs03)("debet")
                        dtcoa03.Rows.Add(r2s)
                    End If
                End If
            Next

            ' The fourth query uses renKodeAkun02 to renKodeAkun06 and has one more part than the
            ' other three; dtcoa04 feeds totakun022.
            q = Resources2.StringTable.GetString2(384240) & renKodeAkun02 & Resources2.StringTable.GetString2(384244) & renKodeAkun06 &
              Resources2.StringTable.GetString2(384248) & renKodeAkun02 & Resources2.StringTable.GetString2(384252) & renKodeAkun06 &
              Resources2.StringTable.GetString2(384256) & 5 & Resources2.StringTable.GetString2(384260) & 4 &
              Resources2.StringTable.GetString2(384264) & 6 & Resources2.StringTable.GetString2(384268)
            q &= Resources2.StringTable.GetString2(384272)
            q = q & Resources2.StringTable.GetString2(384276) & renKodeAkun02 & Resources2.StringTable.GetString2(384280) & renKodeAkun06 &
              Resources2.StringTable.GetString2(384284) & renKodeAkun02 & Resources2.StringTable.GetString2(384288) & renKodeAkun06 &
              Resources2.StringTable.GetString2(384292) & 5 & Resources2.StringTable.GetString2(384296) & 4 &
              Resources2.StringTable.GetString2(384300) & 6 & Resources2.StringTable.GetString2(384304)
            q &= Resources2.StringTable.GetString2(384308)
            q = q & Resources2.StringTable.GetString2(384312) & renKodeAkun02 & Resources2.StringTable.GetString2(384316) & renKodeAkun06 &
              Resources2.StringTable.GetString2(384320) & renKodeAkun02 & Resources2.StringTable.GetString2(384324) & renKodeAkun06 &
              Resources2.StringTable.GetString2(384328) & 5 & Resources2.StringTable.GetString2(384332) & 4 &
              Resources2.StringTable.GetString2(384336) & 6 & Resources2.StringTable.GetString2(384340)
            q &= Resources2.StringTable.GetString2(384344)
            q = q & Resources2.StringTable.GetString2(384348) & renKodeAkun02 & Resources2.StringTable.GetString2(384352) & renKodeAkun06 &
              Resources2.StringTable.GetString2(384356) & 5 & Resources2.StringTable.GetString2(384360) & 4 &
              Resources2.StringTable.GetString2(384364) & 6 & Resources2.StringTable.GetString2(384368)
            q &= Resources2.StringTable.GetString2(384372)
            q = q & Resources2.StringTable.GetString2(384376) & renKodeAkun02 & Resources2.StringTable.GetString2(384380) & renKodeAkun06 &
              Resources2.StringTable.GetString2(384384)
            q &= Resources2.StringTable.GetString2(384388)

            Dim jur04 As New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(q, AppState.DbConnection)
            AppState.SqlAdapter.Fill(jur04)
            AppState.SqlAdapter.Dispose()

            Dim dtcoa04 As New DataTable
            dtcoa04.Columns.Add("coaid")
            dtcoa04.Columns.Add("nilai")
            For bs04 As Integer = 0 To jur04.Rows.Count - 1
                If jur04.Rows(bs04)("D/K") = True Then
                    If jur04.Rows(bs04)("coaid") >= renKodeAkun02 And jur04.Rows(bs04)("coaid") <= renKodeAkun06 Then
                        Dim r2s As DataRow = dtcoa04.NewRow
                        r2s.Item("coaid") = jur04.Rows(bs04)("coaid")
                        r2s.Item("nilai") = jur04.Rows(bs04)("debet")
                        dtcoa04.Rows.Add(r2s)
                    End If
                    If jur04.Rows(bs04)("coaid") >= renKodeAkun02 And jur04.Rows(bs04)("coaid") <= renKodeAkun06 Then
                        Dim r2s As DataRow = dtcoa04.NewRow
                        r2s.Item("coaid") = jur04.Rows(bs04)("coaid")
                        r2s.Item("nilai") = jur04.Rows(bs04)("kredit") * -1
                        dtcoa04.Rows.Add(r2s)
                    End If
                Else
                    If jur04.Rows(bs04)("coaid") >= renKodeAkun02 And jur04.Rows(bs04)("coaid") <= renKodeAkun06 Then
                        Dim r2s As DataRow = dtcoa04.NewRow
                        r2s.Item("coaid") = jur04.Rows(bs04)("coaid")
                        r2s.Item("nilai") = jur04.Rows(bs04)("debet")
                        dtcoa04.Rows.Add(r2s)
                    End If
                End If
            Next

            ' Doubles start at 0. The totakun variables hold one account's sums and are reset
            ' after each row, while the ttotakun variables accumulate across all accounts for the
            ' total row.
            Dim totakun01, totakun02, totakun021, totakun022, totakun03, tet As Double
            Dim ttotakun01, ttotakun02, ttotakun021, ttotakun022, ttotakun03, ttotakun033 As Double

            ' For each account, every entry of all four lists is scanned, and those with an equal
            ' coaid are summed, so the work grows with accounts times entries. An account with no
            ' entries gets 0 in every column, and an account listed twice in dtaktiva gets two
            ' rows and is counted twice in the grand totals.
            For bt As Integer = 0 To dtaktiva.Rows.Count - 1
                For bs01 As Integer = 0 To dtcoa01.Rows.Count - 1
                    If dtaktiva.Rows(bt)("coaid") = dtcoa01.Rows(bs01)("coaid") Then
                        ' Val reads the leading numeric text of nilai, for example 70 from "70",
                        ' always taking the period as the decimal separator; text it cannot read
                        ' from the start counts as 0.
                        totakun01 = totakun01 + Val(dtcoa01.Rows(bs01)("nilai"))
                    End If
                Next

                For bs2 As Integer = 0 To dtcoa02.Rows.Count - 1
                    If dtaktiva.Rows(bt)("coaid") = dtcoa02.Rows(bs2)("coaid") Then
                        totakun02 = totakun02 + Val(dtcoa02.Rows(bs2)("nilai"))
                    End If
                Next

                For bs03 As Integer = 0 To dtcoa03.Rows.Count - 1
                    If dtaktiva.Rows(bt)("coaid") = dtcoa03.Rows(bs03)("coaid") Then
                        totakun021 = totakun021 + Val(dtcoa03.Rows(bs03)("nilai"))
                    End If
                Next

                For bs04 As Integer = 0 To dtcoa04.Rows.Count - 1
                    If dtaktiva.Rows(bt)("coaid") = dtcoa04.Rows(bs04)("coaid") Then
                        totakun022 = totakun022 + Val(dtcoa04.Rows(bs04)("nilai"))
                    End If
                Next

                ' The grand totals take each account's sums here, before the reset lines at the
                ' end of the iteration clear them.
                ttotakun01 = ttotakun01 + totakun01
                ttotakun02 = ttotakun02 + totakun02
                ttotakun021 = ttotakun021 + totakun021
                ttotakun022 = ttotakun022 + totakun022

                ' Example: totakun01 70 and totakun02 20 give tet 50. Because ttotakun03 adds up
                ' these per-account differences, it equals ttotakun01 minus ttotakun02, and
                ' ttotakun033 relates to ttotakun021 and ttotakun022 the same way.
                tet = totakun01 - totakun02
                totakun03 = totakun021 - totakun022
                ttotakun03 = ttotakun03 + tet
                ttotakun033 = ttotakun033 + totakun03

                ' Each amount is stored as text formatted with AppState.AmountFormat, so the
                ' report columns receive strings, not numbers; coaid goes in through ToString.
                Dim row As DataRow = ReportData.dtlabarugirinci.NewRow
                row("coaid") = dtaktiva.Rows(bt)("coaid").ToString
                row("totalkontrak") = Format(totakun01, AppState.AmountFormat)
                row("totalperubahan") = Format(totakun02, AppState.AmountFormat)
                row("totalsisa") = Format(tet, AppState.AmountFormat)
                row("totalkontraktahunan") = Format(totakun021, AppState.AmountFormat)
                row("totalperubahanlalu") = Format(totakun022, AppState.AmountFormat)
                row("totalsisalalu") = Format(totakun03, AppState.AmountFormat)
                ' Account rows and the total row carry the same urut value, RowKind.NetAssets, so
                ' within this section they differ only by coaid and insertion order.
                row("urut") = RowKind.NetAssets
                ReportData.dtlabarugirinci.Rows.Add(row)

                ' The per-account variables live outside the loop, so this reset is needed;
                ' without it, each account's row would also include the sums of every account
                ' before it.
                totakun01 = 0
                totakun02 = 0
                tet = 0
                totakun021 = 0
                totakun03 = 0
                totakun022 = 0
            Next

            ' Written once after the loop. With two accounts whose tet values are 50 and -10, its
            ' totalsisa shows 40; with no accounts at all, every total is 0 formatted.
            Dim rows As DataRow = ReportData.dtlabarugirinci.NewRow
            rows("coaid") = "TOTAL AKTIVA BERSIH"
            rows("totalkontrak") = Format(ttotakun01, AppState.AmountFormat)
            rows("totalperubahan") = Format(ttotakun02, AppState.AmountFormat)
            rows("totalsisa") = Format(ttotakun03, AppState.AmountFormat)
            rows("totalkontraktahunan") = Format(ttotakun021, AppState.AmountFormat)
            rows("totalperubahanlalu") = Format(ttotakun022, AppState.AmountFormat)
            rows("totalsisalalu") = Format(ttotakun033, AppState.AmountFormat)
            rows("urut") = RowKind.NetAssets
            ReportData.dtlabarugirinci.Rows.Add(rows)

        Catch exc As Exception
            ' Only the exception's message is passed on, behind reportTitle joined with a
            ' string-table entry. Nothing is rethrown, so the caller cannot tell from this method
            ' that it failed.
            AppState.HandleError(reportTitle & Resources2.StringTable.GetString2(384596), exc.Message, "")
        End Try
    End Sub
End Class
