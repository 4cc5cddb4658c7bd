' Builds the cash flow section of the summary report by reading one master list and three amount
' queries from the database, then appending one row per qualifying master entry plus a closing
' total row to _reportData.SummaryTable. Each amount query is turned into a two-column table of
' key and signed amount, where rows flagged as two-sided can yield one positive and one negated
' entry depending on which side matches the branch filter. The master rows are then matched
' against those three tables by key, and the matches are summed into three figures per entry. All
' queries reuse the shared AppState.SqlAdapter and AppState.DbConnection, and failures are passed
' to AppState.HandleError.
Option Strict Off
Imports ZALDETIA.Libraries
Partial Public Class SummaryReportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm
#Region "Declarations"

#End Region

#Region "Reports"

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     Prepare Report ( Cash Flow )
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Private Sub BuildReport()

        ' The first three are per-entry sums that are reset after each master row. The T-prefixed
        ' ones are running totals over included entries. All start at 0 because VB initialises
        ' Doubles to zero.
        Dim dAmtReceipt, dAmtReceipt2, dAmtUtilize, TdAmtReceipt, TdAmtReceipt2, TdAmtUtilize As Double
        Dim ds_PV, dst1, dst2, dst3, dst4, dstf1, drt1 As DataTable
        Dim dwRt As DataRow
        Dim dsw As String = ""

        Try
            Dim dRow1, dRow3, dRowU As DataRow

            ' The master query text is concatenated from string-table fragments and the literal
            ' numbers 5, 4 and 6, and it has no bound parameters.
            dsw = Resources2.StringTable.GetString2(317192) + CStr(5) + Resources2.StringTable.GetString2(317196) + CStr(4) + Resources2.StringTable.GetString2(317200) + CStr(6) + Resources2.StringTable.GetString2(317204)

            ds_PV = New DataTable
            ' AppState.SqlAdapter is shared state and is replaced by a new adapter before each of
            ' the four queries. Fill opens the connection itself if it is closed.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(dsw, AppState.DbConnection)
            AppState.SqlAdapter.Fill(ds_PV)
            AppState.SqlAdapter.Dispose()
            ' With no master rows there is nothing to match against, so the method leaves before
            ' any row, including the total row, is added to SummaryTable.
            If ds_PV.Rows.Count = 0 Then Exit Sub


            ' The second query is five concatenated segments joined by further fragments, and it
            ' depends on a single parameter bound below.
            dsw = Resources2.StringTable.GetString2(317208) + CStr(5) + Resources2.StringTable.GetString2(317212) + CStr(4) + Resources2.StringTable.GetString2(317216) + CStr(6) + Resources2.StringTable.GetString2(317220) + CStr(1) + Resources2.StringTable.GetString2(317224)
            dsw &= Resources2.StringTable.GetString2(317228)
            dsw &= Resources2.StringTable.GetString2(317232) + CStr(5) + Resources2.StringTable.GetString2(317236) + CStr(4) + Resources2.StringTable.GetString2(317240) + CStr(6) + Resources2.StringTable.GetString2(317244) + CStr(1) + Resources2.StringTable.GetString2(317248)
            dsw &= Resources2.StringTable.GetString2(317252)
            dsw &= Resources2.StringTable.GetString2(317256) + CStr(5) + Resources2.StringTable.GetString2(317260) + CStr(4) + Resources2.StringTable.GetString2(317264) + CStr(6) + Resources2.StringTable.GetString2(317268) + CStr(1) + Resources2.StringTable.GetString2(317272)
            dsw &= Resources2.StringTable.GetString2(317276)
            dsw &= Resources2.StringTable.GetString2(317280) + CStr(5) + Resources2.StringTable.GetString2(317284) + CStr(4) + Resources2.StringTable.GetString2(317288) + CStr(6) + Resources2.StringTable.GetString2(317292)
            dsw &= Resources2.StringTable.GetString2(317296)
            dsw &= Resources2.StringTable.GetString2(317300) + CStr(5) + Resources2.StringTable.GetString2(317304) + CStr(4) + Resources2.StringTable.GetString2(317308) + CStr(6) + Resources2.StringTable.GetString2(317312)
            dsw &= Resources2.StringTable.GetString2(317316)


            dstf1 = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(dsw, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                ' Only _branchCode is bound here, and it is also used afterwards to decide which
                ' side of each fetched row belongs to the branch.
                .AddWithValue(Resources2.StringTable.GetString2(317320), _branchCode)
            End With
            AppState.SqlAdapter.Fill(dstf1)
            ' Disposing the adapter does not affect dstf1, which keeps the rows already filled.
            AppState.SqlAdapter.Dispose()

            ' Columns.Add with only a name creates String columns, so amounts are stored as text,
            ' including negated ones. The summing loop later turns them back into numbers with
            ' Val.
            dst1 = New DataTable
            dst1.Columns.Add(Resources2.StringTable.GetString2(317324))
            dst1.Columns.Add(Resources2.StringTable.GetString2(317328))

            ' Each fetched row is normalised according to its boolean column. When the flag is
            ' true, the row can add an entry with the amount as-is if one column equals
            ' _branchCode, and an entry with the amount negated if another column does. Example:
            ' amount 100 matching only the second column adds -100, and matching both adds +100
            ' and -100, which net to 0. When the flag is false, at most one unsigned entry is
            ' added.
            For iftf As Integer = 0 To dstf1.Rows.Count - 1
                ' Option Strict Off makes this comparison and the equality checks below late-bound
                ' on the Object item values.
                If dstf1.Rows(iftf).Item(Resources2.StringTable.GetString2(317332)) = True Then
                    If dstf1.Rows(iftf).Item(Resources2.StringTable.GetString2(317336)) = _branchCode Then
                        dRow1 = dst1.NewRow
                        dRow1.Item(Resources2.StringTable.GetString2(317340)) = dstf1.Rows(iftf).Item(Resources2.StringTable.GetString2(317344))
                        dRow1.Item(Resources2.StringTable.GetString2(317348)) = dstf1.Rows(iftf).Item(Resources2.StringTable.GetString2(317352))
                        dst1.Rows.Add(dRow1)
                    End If
                    If dstf1.Rows(iftf).Item(Resources2.StringTable.GetString2(317356)) = _branchCode Then
                        dRow1 = dst1.NewRow
                        dRow1.Item(Resources2.StringTable.GetString2(317360)) = dstf1.Rows(iftf).Item(Resources2.StringTable.GetString2(317364))
                        dRow1.Item(Resources2.StringTable.GetString2(317368)) = dstf1.Rows(iftf).Item(Resources2.StringTable.GetString2(317372)) * -1
                        dst1.Rows.Add(dRow1)
                    End If
                Else
                    If dstf1.Rows(iftf).Item(Resources2.StringTable.GetString2(317376)) = _branchCode Then
                        dRow1 = dst1.NewRow
                        dRow1.Item(Resources2.StringTable.GetString2(317380)) = dstf1.Rows(iftf).Item(Resources2.StringTable.GetString2(317384))
                        dRow1.Item(Resources2.StringTable.GetString2(317388)) = dstf1.Rows(iftf).Item(Resources2.StringTable.GetString2(317392))
                        dst1.Rows.Add(dRow1)
                    End If
                End If

            Next


            ' The third query has the same segmented layout as the second, but it binds two
            ' parameters: _branchCode2 and _branchCode.
            dsw = Resources2.StringTable.GetString2(317396) + CStr(5) + Resources2.StringTable.GetString2(317400) + CStr(4) + Resources2.StringTable.GetString2(317404) + CStr(6) + Resources2.StringTable.GetString2(317408) + CStr(1) + Resources2.StringTable.GetString2(317412)
            dsw &= Resources2.StringTable.GetString2(317416)
            dsw &= Resources2.StringTable.GetString2(317420) + CStr(5) + Resources2.StringTable.GetString2(317424) + CStr(4) + Resources2.StringTable.GetString2(317428) + CStr(6) + Resources2.StringTable.GetString2(317432) + CStr(1) + Resources2.StringTable.GetString2(317436)
            dsw &= Resources2.StringTable.GetString2(317440)
            dsw &= Resources2.StringTable.GetString2(317444) + CStr(5) + Resources2.StringTable.GetString2(317448) + CStr(4) + Resources2.StringTable.GetString2(317452) + CStr(6) + Resources2.StringTable.GetString2(317456) + CStr(1) + Resources2.StringTable.GetString2(317460)
            dsw &= Resources2.StringTable.GetString2(317464)
            dsw &= Resources2.StringTable.GetString2(317468) + CStr(5) + Resources2.StringTable.GetString2(317472) + CStr(4) + Resources2.StringTable.GetString2(317476) + CStr(6) + Resources2.StringTable.GetString2(317480)
            dsw &= Resources2.StringTable.GetString2(317484)
            dsw &= Resources2.StringTable.GetString2(317488) + CStr(5) + Resources2.StringTable.GetString2(317492) + CStr(4) + Resources2.StringTable.GetString2(317496) + CStr(6) + Resources2.StringTable.GetString2(317500)
            dsw &= Resources2.StringTable.GetString2(317504)

            dst2 = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(dsw, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(Resources2.StringTable.GetString2(317508), _branchCode2)
                .AddWithValue(Resources2.StringTable.GetString2(317512), _branchCode)
            End With
            AppState.SqlAdapter.Fill(dst2)
            AppState.SqlAdapter.Dispose()

            dst3 = New DataTable
            dst3.Columns.Add(Resources2.StringTable.GetString2(317516))
            dst3.Columns.Add(Resources2.StringTable.GetString2(317520))

            ' This is the same normalisation as for dstf1, but the branch test compares substrings
            ' instead of the whole value. Characters 5–6 must equal those of _branchCode, and
            ' characters 7–8 must be less than or equal to them as text. Example: if _branchCode
            ' has "0307" at positions 5–8, a row value with "0305" passes, while "0407" or "0308"
            ' fails.
            For iftf As Integer = 0 To dst2.Rows.Count - 1
                If dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317524)) = True Then
                    ' VB's And does not short-circuit, so both Mid$ comparisons are always
                    ' evaluated.
                    If Mid$(dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317528)), 5, 2) = Mid$(_branchCode, 5, 2) And Mid$(dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317532)), 7, 2) <= Mid$(_branchCode, 7, 2) Then
                        dRow3 = dst3.NewRow
                        dRow3.Item(Resources2.StringTable.GetString2(317536)) = dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317540))
                        dRow3.Item(Resources2.StringTable.GetString2(317544)) = dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317548))
                        dst3.Rows.Add(dRow3)
                    End If
                    If Mid(dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317552)), 5, 2) = Mid$(_branchCode, 5, 2) And Mid(dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317556)), 7, 2) <= Mid$(_branchCode, 7, 2) Then
                        dRow3 = dst3.NewRow
                        dRow3.Item(Resources2.StringTable.GetString2(317560)) = dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317564))
                        dRow3.Item(Resources2.StringTable.GetString2(317568)) = dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317572)) * -1
                        dst3.Rows.Add(dRow3)
                    End If
                Else
                    If Mid$(dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317576)), 5, 2) = Mid$(_branchCode, 5, 2) And Mid(dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317580)), 7, 2) <= Mid$(_branchCode, 7, 2) Then
                        dRow3 = dst3.NewRow
                        dRow3.Item(Resources2.StringTable.GetString2(317584)) = dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317588))
                        dRow3.Item(Resources2.StringTable.GetString2(317592)) = dst2.Rows(iftf).Item(Resources2.StringTable.GetString2(317596))
                        dst3.Rows.Add(dRow3)
                    End If

                End If


            Next


            ' The fourth query binds _middleBound and _branchCode, and its rows are filtered
            ' against _branchCode below.
            dsw = Resources2.StringTable.GetString2(317600) + CStr(5) + Resources2.StringTable.GetString2(317604) + CStr(4) + Resources2.StringTable.GetString2(317608) + CStr(6) + Resources2.StringTable.GetString2(317612) + CStr(1) + Resources2.StringTable.GetString2(317616)
            dsw &= Resources2.StringTable.GetString2(317620)
            dsw &= Resources2.StringTable.GetString2(317624) + CStr(5) + Resources2.StringTable.GetString2(317628) + CStr(4) + Resources2.StringTable.GetString2(317632) + CStr(6) + Resources2.StringTable.GetString2(317636) + CStr(1) + Resources2.StringTable.GetString2(317640)
            dsw &= Resources2.StringTable.GetString2(317644)
            dsw &= Resources2.StringTable.GetString2(317648) + CStr(5) + Resources2.StringTable.GetString2(317652) + CStr(4) + Resources2.StringTable.GetString2(317656) + CStr(6) + Resources2.StringTable.GetString2(317660) + CStr(1) + Resources2.StringTable.GetString2(317664)
            dsw &= Resources2.StringTable.GetString2(317668)
            dsw &= Resources2.StringTable.GetString2(317672) + CStr(5) + Resources2.StringTable.GetString2(317676) + CStr(4) + Resources2.StringTable.GetString2(317680) + CStr(6) + Resources2.StringTable.GetString2(317684)
            dsw &= Resources2.StringTable.GetString2(317688)
            dsw &= Resources2.StringTable.GetString2(317692) + CStr(5) + Resources2.StringTable.GetString2(317696) + CStr(4) + Resources2.StringTable.GetString2(317700) + CStr(6) + Resources2.StringTable.GetString2(317704)
            dsw &= Resources2.StringTable.GetString2(317708)

            dst4 = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(dsw, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(Resources2.StringTable.GetString2(317712), _middleBound)
                .AddWithValue(Resources2.StringTable.GetString2(317716), _branchCode)
            End With
            AppState.SqlAdapter.Fill(dst4)
            AppState.SqlAdapter.Dispose()

            drt1 = New DataTable
            drt1.Columns.Add(Resources2.StringTable.GetString2(317720))
            drt1.Columns.Add(Resources2.StringTable.GetString2(317724))

            ' Here a key column is included when it is less than or equal to _branchCode under a
            ' late-bound comparison, not equal to it. The same sign rule as the earlier loops
            ' applies: the second side of a flagged row is negated.
            For itf As Integer = 0 To dst4.Rows.Count - 1
                If dst4.Rows(itf).Item(Resources2.StringTable.GetString2(317728)) = True Then
                    If dst4.Rows(itf).Item(Resources2.StringTable.GetString2(317732)) <= _branchCode Then
                        dRowU = drt1.NewRow
                        dRowU.Item(Resources2.StringTable.GetString2(317736)) = dst4.Rows(itf).Item(Resources2.StringTable.GetString2(317740))
                        dRowU.Item(Resources2.StringTable.GetString2(317744)) = dst4.Rows(itf).Item(Resources2.StringTable.GetString2(317748))
                        drt1.Rows.Add(dRowU)
                    End If
                    If dst4.Rows(itf).Item(Resources2.StringTable.GetString2(317752)) <= _branchCode Then
                        dRowU = drt1.NewRow
                        dRowU.Item(Resources2.StringTable.GetString2(317756)) = dst4.Rows(itf).Item(Resources2.StringTable.GetString2(317760))
                        dRowU.Item(Resources2.StringTable.GetString2(317764)) = dst4.Rows(itf).Item(Resources2.StringTable.GetString2(317768)) * -1
                        drt1.Rows.Add(dRowU)
                    End If
                Else
                    If dst4.Rows(itf).Item(Resources2.StringTable.GetString2(317772)) <= _branchCode Then
                        dRowU = drt1.NewRow
                        dRowU.Item(Resources2.StringTable.GetString2(317776)) = dst4.Rows(itf).Item(Resources2.StringTable.GetString2(317780))
                        dRowU.Item(Resources2.StringTable.GetString2(317784)) = dst4.Rows(itf).Item(Resources2.StringTable.GetString2(317788))
                        drt1.Rows.Add(dRowU)
                    End If

                End If

            Next


            ' The method exits only when every fetched and normalised table is empty, in which
            ' case no total row is written. If any one of them has rows, processing continues, and
            ' the missing sources simply contribute zero.
            If dstf1.Rows.Count = 0 And dst1.Rows.Count = 0 And dst2.Rows.Count = 0 And dst3.Rows.Count = 0 And dst4.Rows.Count = 0 And drt1.Rows.Count = 0 Then Exit Sub


            ' For each master entry, every row of the three normalised tables is scanned, and the
            ' amounts whose key equals the entry's key are added. Val reads the text amounts
            ' stored earlier, so "-100" adds -100.
            For irs As Integer = 0 To ds_PV.Rows.Count - 1
                For irws1 As Integer = 0 To dst1.Rows.Count - 1
                    If ds_PV.Rows(irs).Item(Resources2.StringTable.GetString2(317792)) = dst1.Rows(irws1).Item(Resources2.StringTable.GetString2(317796)) Then
                        dAmtReceipt += Val(dst1.Rows(irws1).Item(Resources2.StringTable.GetString2(317800)))
                    End If
                Next
                For irws2 As Integer = 0 To dst3.Rows.Count - 1
                    If ds_PV.Rows(irs).Item(Resources2.StringTable.GetString2(317804)) = dst3.Rows(irws2).Item(Resources2.StringTable.GetString2(317808)) Then
                        dAmtReceipt2 += Val(dst3.Rows(irws2).Item(Resources2.StringTable.GetString2(317812)))
                    End If
                Next
                For irws1 As Integer = 0 To drt1.Rows.Count - 1
                    If ds_PV.Rows(irs).Item(Resources2.StringTable.GetString2(317816)) = drt1.Rows(irws1).Item(Resources2.StringTable.GetString2(317820)) Then
                        dAmtUtilize += Val(drt1.Rows(irws1).Item(Resources2.StringTable.GetString2(317824)))
                    End If
                Next


                ' And binds tighter than Or, so an entry is included when the first flag is false,
                ' or when the second flag is true and the utilized sum is positive. Example: first
                ' flag true, second flag true and utilized 0 excludes the entry. First flag false
                ' includes it whatever its sums are. Neither operator short-circuits, so both
                ' CBool conversions always run.
                If CBool(ds_PV.Rows(irs).Item(Resources2.StringTable.GetString2(317828))) = False Or CBool(ds_PV.Rows(irs).Item(Resources2.StringTable.GetString2(317832))) = True And dAmtUtilize > 0 Then

                    ' Totals take in every included entry, even one that gets no detail row below
                    ' because its utilized sum is zero.
                    TdAmtReceipt += dAmtReceipt : TdAmtReceipt2 += dAmtReceipt2 : TdAmtUtilize += dAmtUtilize

                    ' A detail row is written only for a nonzero utilized sum. A negative sum
                    ' therefore still appears when the entry was admitted through the first flag.
                    If dAmtUtilize <> 0 Then
                        dwRt = _reportData.SummaryTable.NewRow()
                        dwRt.Item(Resources2.StringTable.GetString2(317836)) = ds_PV.Rows(irs).Item(Resources2.StringTable.GetString2(317840)).ToString
                        ' Amounts are formatted with the pattern held in AppState.AmountFormat.
                        ' Rounding applies to the text only, and the totals are summed from the
                        ' unrounded Doubles.
                        dwRt.Item(Resources2.StringTable.GetString2(317844)) = Format(dAmtReceipt, AppState.AmountFormat)
                        dwRt.Item(Resources2.StringTable.GetString2(317848)) = Format(dAmtReceipt2, AppState.AmountFormat)
                        dwRt.Item(Resources2.StringTable.GetString2(317852)) = Format(dAmtUtilize, AppState.AmountFormat)
                        ' Every detail row written here and the closing total row carry
                        ' RowKind.CashFlow.
                        dwRt.Item(Resources2.StringTable.GetString2(317856)) = RowKind.CashFlow
                        _reportData.SummaryTable.Rows.Add(dwRt)
                    End If

                End If

                ' The per-entry sums are declared outside the loop, so they must be zeroed here.
                ' Without this, each entry's figures would carry over the previous entries'
                ' amounts.
                dAmtReceipt = 0 : dAmtReceipt2 = 0 : dAmtUtilize = 0

            Next

            ' Once the early exits are passed, exactly one total row is appended after the detail
            ' rows, even when no detail row qualified.
            dwRt = _reportData.SummaryTable.NewRow()
            dwRt.Item(Resources2.StringTable.GetString2(317860)) = Resources2.StringTable.GetString2(317864)
            ' Totals are formatted from the unrounded running sums, so they can differ slightly
            ' from adding up the rounded detail texts.
            dwRt.Item(Resources2.StringTable.GetString2(317868)) = Format(TdAmtReceipt, AppState.AmountFormat)
            dwRt.Item(Resources2.StringTable.GetString2(317872)) = Format(TdAmtReceipt2, AppState.AmountFormat)
            dwRt.Item(Resources2.StringTable.GetString2(317876)) = Format(TdAmtUtilize, AppState.AmountFormat)
            dwRt.Item(Resources2.StringTable.GetString2(317880)) = RowKind.CashFlow
            _reportData.SummaryTable.Rows.Add(dwRt)


        Catch exp As Exception
            ' The error is reported with _errorCaption plus a fixed suffix and the exception
            ' message. Rows already added to SummaryTable before the failure stay there.
            AppState.HandleError(_errorCaption + Resources2.StringTable.GetString2(317884), exp.Message, "")
            Exit Sub

        Finally
            ' The Finally block runs on every exit path, including the early Exit Sub statements
            ' inside the Try, and releases the local table references.
            dwRt = Nothing
            ds_PV = Nothing
            dst2 = Nothing
            dstf1 = Nothing
            dst4 = Nothing

        End Try


    End Sub

#End Region

End Class
