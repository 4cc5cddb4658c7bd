' Builds the rows of the report table dt_QueriesTotals from several query tables held in fields.
' BuildReport walks each dt_QueriesCSP row and looks up its tipoHorizonte key in dt_QueriesT,
' dt_QueriesC, dt_QueriesB, dt_QueriesTC and dt_QueriesCAPBIO, adding one totals row when any of
' them matched. While doing so it removes each matched dt_QueriesC row, so its second pass emits
' zero-valued rows only for dt_QueriesC rows no CSP key claimed. BuildSummaryReport instead adds
' one row per dt_QueriesCS row. Both methods expect every table to be loaded and dt_QueriesTotals
' to already have its columns before they run.
Partial Public Class ReportBuilder2

    ''' <summary>
    ''' Query results shared by both builders; only dt_QueriesTotals is written to, and BuildReport
    ''' also deletes rows from dt_QueriesC, so running it twice on the same data gives a different
    ''' result.
    ''' </summary>
    Dim dt_QueriesB As DataTable
    Dim dt_QueriesCS As DataTable
    Dim dt_QueriesTotals As DataTable
    Dim dt_QueriesCSP As DataTable
    Dim dt_QueriesCAPBIO As DataTable
    Dim dt_QueriesTC As DataTable
    Dim dt_QueriesC As DataTable
    Dim dt_QueriesT As DataTable

#Region "Funciones passed"

    ''' <summary>
    ''' Merges the query tables into dt_QueriesTotals, keyed on the tipoHorizonte value taken from
    ''' each dt_QueriesCSP row; lookups that stop at the first match use only that match, while the
    ''' dt_QueriesB and dt_QueriesTC lookups add up every match.
    ''' </summary>
    Private Sub BuildReport()
        Dim tipoHorizonte As Integer = 0
        ' Index of the matched dt_QueriesC row, with -1 meaning no match; it is reset to -1 after
        ' each removal so a later CSP row with no match removes nothing.
        Dim horizonte As Integer = -1
        Dim productType As String = ""
        Dim sumQtyProduct As Double = 0
        Dim nr As DataRow = Nothing
        Dim updatePrice As Boolean = False
        Try
            Dim dt_temp As New DataTable
            ' Each pass builds one candidate row, and per-row state (sum, product type, match
            ' flag) is reset first so nothing carries over from the previous CSP row.
            For i As Integer = 0 To dt_QueriesCSP.Rows.Count - 1
                tipoHorizonte = dt_QueriesCSP.Rows(i)(Resources2.StringTable.GetString2(261268))
                nr = dt_QueriesTotals.NewRow
                sumQtyProduct = 0
                productType = ""
                updatePrice = False
                With dt_QueriesCSP
                    nr(Resources2.StringTable.GetString2(261272)) = .Rows(i)(Resources2.StringTable.GetString2(261276))
                    nr(Resources2.StringTable.GetString2(261280)) = .Rows(i)(Resources2.StringTable.GetString2(261284))
                    nr(Resources2.StringTable.GetString2(261288)) = .Rows(i)(Resources2.StringTable.GetString2(261292))
                    nr(Resources2.StringTable.GetString2(261296)) = .Rows(i)(Resources2.StringTable.GetString2(261300))
                    nr(Resources2.StringTable.GetString2(261304)) = .Rows(i)(Resources2.StringTable.GetString2(261308))
                    nr(Resources2.StringTable.GetString2(261312)) = .Rows(i)(Resources2.StringTable.GetString2(261316))
                    nr(Resources2.StringTable.GetString2(261320)) = .Rows(i)(Resources2.StringTable.GetString2(261324))
                    nr(Resources2.StringTable.GetString2(261328)) = .Rows(i)(Resources2.StringTable.GetString2(261332))
                    ' These two columns start at 0 here and are not written again in this method.
                    nr(Resources2.StringTable.GetString2(261336)) = 0
                    nr(Resources2.StringTable.GetString2(261340)) = 0
                    nr(Resources2.StringTable.GetString2(261344)) = .Rows(i)(Resources2.StringTable.GetString2(261348))
                End With
                ' Only the first dt_QueriesT row with the same key is used; Exit For skips any
                ' further duplicates.
                With dt_QueriesT
                    For j As Integer = 0 To .Rows.Count - 1
                        If tipoHorizonte = .Rows(j)(Resources2.StringTable.GetString2(261352)) Then
                            nr(Resources2.StringTable.GetString2(261356)) = .Rows(j)(Resources2.StringTable.GetString2(261360))
                            nr(Resources2.StringTable.GetString2(261364)) = .Rows(j)(Resources2.StringTable.GetString2(261368))
                            updatePrice = True
                            Exit For
                        End If
                    Next
                End With
                ' Defaulted to 0 so the column still has a value when dt_QueriesC has no row for
                ' this key.
                nr(Resources2.StringTable.GetString2(261372)) = 0
                With dt_QueriesC
                    For j As Integer = 0 To .Rows.Count - 1
                        If tipoHorizonte = .Rows(j)(Resources2.StringTable.GetString2(261376)) Then
                            nr(Resources2.StringTable.GetString2(261380)) = .Rows(j)(Resources2.StringTable.GetString2(261384))
                            horizonte = j
                            updatePrice = True
                            Exit For
                        End If
                    Next
                End With
                ' The removal happens after the loop has ended because removing rows inside the
                ' For would shift the rows still to be visited. Removing the row here keeps the
                ' second pass from emitting a duplicate row for a key already covered.
                If horizonte <> -1 Then
                    dt_QueriesC.Rows.RemoveAt(horizonte)
                    horizonte = -1
                End If
                ' Zeroing these columns gives the dt_QueriesB accumulations below a defined
                ' starting value, so a key with no B rows still carries 0.
                nr(Resources2.StringTable.GetString2(261388)) = 0
                nr(Resources2.StringTable.GetString2(261392)) = 0
                nr(Resources2.StringTable.GetString2(261396)) = 0
                nr(Resources2.StringTable.GetString2(261400)) = 0
                nr(Resources2.StringTable.GetString2(261404)) = 0
                nr(Resources2.StringTable.GetString2(261408)) = 0
                nr(Resources2.StringTable.GetString2(261412)) = 0
                nr(Resources2.StringTable.GetString2(261416)) = 0
                nr(Resources2.StringTable.GetString2(261420)) = 0
                nr(Resources2.StringTable.GetString2(261424)) = 0
                ' Every dt_QueriesB row with this key is folded in, not just the first. The key
                ' column goes through Val, so a text key such as "12" still matches 12.
                With dt_QueriesB
                    For j As Integer = 0 To .Rows.Count - 1
                        If tipoHorizonte = Val(.Rows(j)(Resources2.StringTable.GetString2(261428))) Then
                            ' When several B rows match, the product type of the last one is the
                            ' one kept, and it then filters the dt_QueriesTC and dt_QueriesCAPBIO
                            ' lookups.
                            productType = .Rows(j)(Resources2.StringTable.GetString2(261432))
                            updatePrice = True
                            ' For example, two matching rows with values (1, 2, 3) and (4, 0, 0)
                            ' give sumQtyProduct 6 and then 10, and the running total is written
                            ' back on each match.
                            sumQtyProduct = sumQtyProduct + Val(.Rows(j)(Resources2.StringTable.GetString2(261436))) + Val(.Rows(j)(Resources2.StringTable.GetString2(261440))) + Val(.Rows(j)(Resources2.StringTable.GetString2(261444)))
                            nr(Resources2.StringTable.GetString2(261448)) = Val(nr(Resources2.StringTable.GetString2(261452))) + Val(.Rows(j)(Resources2.StringTable.GetString2(261456)))
                            nr(Resources2.StringTable.GetString2(261460)) = Val(nr(Resources2.StringTable.GetString2(261464))) + Val(.Rows(j)(Resources2.StringTable.GetString2(261468)))
                            nr(Resources2.StringTable.GetString2(261472)) = Val(nr(Resources2.StringTable.GetString2(261476))) + Val(.Rows(j)(Resources2.StringTable.GetString2(261480)))
                            nr(Resources2.StringTable.GetString2(261484)) = Val(nr(Resources2.StringTable.GetString2(261488))) + Val(.Rows(j)(Resources2.StringTable.GetString2(261492)))
                            nr(Resources2.StringTable.GetString2(261496)) = sumQtyProduct
                            nr(Resources2.StringTable.GetString2(261500)) = Val(nr(Resources2.StringTable.GetString2(261504))) + Val(.Rows(j)(Resources2.StringTable.GetString2(261508)))
                            nr(Resources2.StringTable.GetString2(261512)) = Val(nr(Resources2.StringTable.GetString2(261516))) + Val(.Rows(j)(Resources2.StringTable.GetString2(261520)))
                            nr(Resources2.StringTable.GetString2(261524)) = Val(nr(Resources2.StringTable.GetString2(261528))) + Val(.Rows(j)(Resources2.StringTable.GetString2(261532)))
                        End If
                    Next
                End With
                With dt_QueriesTC
                    For j As Integer = 0 To .Rows.Count - 1
                        ' A row counts only if its key matches, a second column equals a fixed
                        ' looked-up value, and its product type matches. An empty productType (no
                        ' dt_QueriesB match) accepts every product. VB's And/Or evaluate both
                        ' sides every time.
                        If .Rows(j)(Resources2.StringTable.GetString2(261536)) = tipoHorizonte And .Rows(j)(Resources2.StringTable.GetString2(261540)) = Resources2.StringTable.GetString2(261544) And (.Rows(j)(Resources2.StringTable.GetString2(261548)) = productType Or productType = "") Then
                            updatePrice = True
                            ' All matching rows are summed, with + applied to the raw cell values
                            ' rather than through Val.
                            nr(Resources2.StringTable.GetString2(261552)) = nr(Resources2.StringTable.GetString2(261556)) + .Rows(j)(Resources2.StringTable.GetString2(261560))
                        End If
                    Next
                End With
                ' Combines the dt_QueriesB quantity sum with two columns already on the row; for
                ' example, a sum of 10 with values 2 and 3 gives 15.
                nr(Resources2.StringTable.GetString2(261564)) = sumQtyProduct + Val(nr(Resources2.StringTable.GetString2(261568))) + Val(nr(Resources2.StringTable.GetString2(261572)))
                nr(Resources2.StringTable.GetString2(261576)) = 0
                nr(Resources2.StringTable.GetString2(261580)) = 0
                nr(Resources2.StringTable.GetString2(261584)) = 0
                nr(Resources2.StringTable.GetString2(261588)) = 0
                nr(Resources2.StringTable.GetString2(261592)) = 0
                nr(Resources2.StringTable.GetString2(261596)) = 0
                nr(Resources2.StringTable.GetString2(261600)) = 0
                ' The key is stored on the row as well.
                nr(Resources2.StringTable.GetString2(261604)) = tipoHorizonte
                ' Only the first dt_QueriesCAPBIO row matching the key and product filter is used.
                ' The two formatted amounts are stored as text built with AppState.AmountFormat;
                ' the second one is the sum of three source columns.
                With dt_QueriesCAPBIO
                    For j As Integer = 0 To .Rows.Count - 1
                        If .Rows(j)(Resources2.StringTable.GetString2(261608)) = tipoHorizonte And (.Rows(j)(Resources2.StringTable.GetString2(261612)) = productType Or productType = "") Then
                            updatePrice = True
                            nr(Resources2.StringTable.GetString2(261616)) = Format(Val(.Rows(j)(Resources2.StringTable.GetString2(261620))), AppState.AmountFormat)
                            nr(Resources2.StringTable.GetString2(261624)) = Format(Val(.Rows(j)(Resources2.StringTable.GetString2(261628))) + Val(.Rows(j)(Resources2.StringTable.GetString2(261632))) + Val(.Rows(j)(Resources2.StringTable.GetString2(261636))), AppState.AmountFormat)
                            nr(Resources2.StringTable.GetString2(261640)) = .Rows(j)(Resources2.StringTable.GetString2(261644))
                            nr(Resources2.StringTable.GetString2(261648)) = .Rows(j)(Resources2.StringTable.GetString2(261652))
                            nr(Resources2.StringTable.GetString2(261656)) = .Rows(j)(Resources2.StringTable.GetString2(261660))
                            nr(Resources2.StringTable.GetString2(261664)) = .Rows(j)(Resources2.StringTable.GetString2(261668))
                            nr(Resources2.StringTable.GetString2(261672)) = .Rows(j)(Resources2.StringTable.GetString2(261676))
                            Exit For
                        End If
                    Next
                End With
                ' A CSP row for which no lookup found anything adds no row, so dt_QueriesTotals
                ' can hold fewer rows than dt_QueriesCSP.
                If updatePrice Then
                    dt_QueriesTotals.Rows.Add(nr)
                End If
            Next

            ' Second pass: only dt_QueriesC rows left after the removals above remain, and each is
            ' paired with every dt_QueriesCSP row whose column equals its value.
            For i As Integer = 0 To dt_QueriesC.Rows.Count - 1
                For j As Integer = 0 To dt_QueriesCSP.Rows.Count - 1
                    ' If several CSP rows share the value, one totals row is added for each of
                    ' them; if none match, the dt_QueriesC row produces nothing.
                    If dt_QueriesCSP.Rows(j)(Resources2.StringTable.GetString2(261680)) = dt_QueriesC.Rows(i)(Resources2.StringTable.GetString2(261684)) Then
                        nr = dt_QueriesTotals.NewRow
                        ' Here the key and product type come from the paired rows rather than from
                        ' the dt_QueriesB lookup.
                        tipoHorizonte = dt_QueriesCSP.Rows(j)(Resources2.StringTable.GetString2(261688))
                        productType = dt_QueriesC.Rows(i)(Resources2.StringTable.GetString2(261692))
                        nr = dt_QueriesTotals.NewRow
                        nr(Resources2.StringTable.GetString2(261696)) = dt_QueriesCSP.Rows(j)(Resources2.StringTable.GetString2(261700))
                        nr(Resources2.StringTable.GetString2(261704)) = dt_QueriesCSP.Rows(j)(Resources2.StringTable.GetString2(261708))
                        nr(Resources2.StringTable.GetString2(261712)) = dt_QueriesCSP.Rows(j)(Resources2.StringTable.GetString2(261716))
                        nr(Resources2.StringTable.GetString2(261720)) = dt_QueriesCSP.Rows(j)(Resources2.StringTable.GetString2(261724))
                        nr(Resources2.StringTable.GetString2(261728)) = dt_QueriesCSP.Rows(j)(Resources2.StringTable.GetString2(261732))
                        nr(Resources2.StringTable.GetString2(261736)) = dt_QueriesCSP.Rows(j)(Resources2.StringTable.GetString2(261740))
                        nr(Resources2.StringTable.GetString2(261744)) = dt_QueriesCSP.Rows(j)(Resources2.StringTable.GetString2(261748))
                        nr(Resources2.StringTable.GetString2(261752)) = dt_QueriesCSP.Rows(j)(Resources2.StringTable.GetString2(261756))
                        ' Apart from the copied CSP fields, the key and one dt_QueriesC value,
                        ' every column is set to 0, because no other table is consulted in this
                        ' pass.
                        nr(Resources2.StringTable.GetString2(261760)) = 0
                        nr(Resources2.StringTable.GetString2(261764)) = 0
                        nr(Resources2.StringTable.GetString2(261768)) = 0
                        nr(Resources2.StringTable.GetString2(261772)) = 0
                        nr(Resources2.StringTable.GetString2(261776)) = 0
                        nr(Resources2.StringTable.GetString2(261780)) = 0
                        nr(Resources2.StringTable.GetString2(261784)) = 0
                        nr(Resources2.StringTable.GetString2(261788)) = 0
                        nr(Resources2.StringTable.GetString2(261792)) = 0
                        nr(Resources2.StringTable.GetString2(261796)) = 0
                        nr(Resources2.StringTable.GetString2(261800)) = 0
                        nr(Resources2.StringTable.GetString2(261804)) = 0
                        nr(Resources2.StringTable.GetString2(261808)) = tipoHorizonte
                        nr(Resources2.StringTable.GetString2(261812)) = dt_QueriesCSP.Rows(j)(Resources2.StringTable.GetString2(261816))
                        nr(Resources2.StringTable.GetString2(261820)) = 0
                        nr(Resources2.StringTable.GetString2(261824)) = 0
                        nr(Resources2.StringTable.GetString2(261828)) = 0
                        nr(Resources2.StringTable.GetString2(261832)) = 0
                        nr(Resources2.StringTable.GetString2(261836)) = 0
                        nr(Resources2.StringTable.GetString2(261840)) = 0
                        nr(Resources2.StringTable.GetString2(261844)) = dt_QueriesC.Rows(i)(Resources2.StringTable.GetString2(261848))
                        nr(Resources2.StringTable.GetString2(261852)) = 0
                        nr(Resources2.StringTable.GetString2(261856)) = 0
                        nr(Resources2.StringTable.GetString2(261860)) = 0
                        ' Unlike the first pass, rows here are added unconditionally.
                        dt_QueriesTotals.Rows.Add(nr)
                    End If
                Next
            Next
        Catch ex As Exception
            ' Any exception ends the whole build. Rows already added to dt_QueriesTotals stay
            ' there, so the table can be left partly filled. The error text is a looked-up prefix
            ' plus the exception source.
            AppState.HandleError(Resources2.StringTable.GetString2(261864) & ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Adds one row to dt_QueriesTotals for each dt_QueriesCS row with no lookups into other
    ''' tables; text columns that have no source are set to empty strings and numeric ones to 0.
    ''' </summary>
    Private Sub BuildSummaryReport()
        Dim tipoHorizonte As Integer = 0
        Dim productType As String = ""
        Dim sumQtyProduct As Double = 0
        Dim nr As DataRow = Nothing
        Try
            With dt_QueriesCS
                For i As Integer = 0 To .Rows.Count - 1
                    productType = .Rows(i)(Resources2.StringTable.GetString2(261868))
                    nr = dt_QueriesTotals.NewRow
                    nr(Resources2.StringTable.GetString2(261872)) = ""
                    nr(Resources2.StringTable.GetString2(261876)) = ""
                    nr(Resources2.StringTable.GetString2(261880)) = ""
                    nr(Resources2.StringTable.GetString2(261884)) = .Rows(i)(Resources2.StringTable.GetString2(261888))
                    nr(Resources2.StringTable.GetString2(261892)) = ""
                    nr(Resources2.StringTable.GetString2(261896)) = .Rows(i)(Resources2.StringTable.GetString2(261900))
                    nr(Resources2.StringTable.GetString2(261904)) = 0
                    nr(Resources2.StringTable.GetString2(261908)) = 0
                    nr(Resources2.StringTable.GetString2(261912)) = 0
                    nr(Resources2.StringTable.GetString2(261916)) = 0
                    nr(Resources2.StringTable.GetString2(261920)) = 0
                    nr(Resources2.StringTable.GetString2(261924)) = 0
                    nr(Resources2.StringTable.GetString2(261928)) = 0
                    nr(Resources2.StringTable.GetString2(261932)) = 0
                    nr(Resources2.StringTable.GetString2(261936)) = 0
                    ' tipoHorizonte is never assigned in this method, so every summary row stores
                    ' 0 here.
                    nr(Resources2.StringTable.GetString2(261940)) = tipoHorizonte
                    ' Every row produced by this method carries the constant 6 in this column.
                    nr(Resources2.StringTable.GetString2(261944)) = 6
                    ' For example, source values 1, 2 and 3 give 6. Because Val is used,
                    ' non-numeric text adds 0 instead of failing.
                    sumQtyProduct = Val(.Rows(i)(Resources2.StringTable.GetString2(261948))) + Val(.Rows(i)(Resources2.StringTable.GetString2(261952))) + Val(.Rows(i)(Resources2.StringTable.GetString2(261956)))
                    nr(Resources2.StringTable.GetString2(261960)) = .Rows(i)(Resources2.StringTable.GetString2(261964))
                    nr(Resources2.StringTable.GetString2(261968)) = .Rows(i)(Resources2.StringTable.GetString2(261972))
                    nr(Resources2.StringTable.GetString2(261976)) = .Rows(i)(Resources2.StringTable.GetString2(261980))
                    nr(Resources2.StringTable.GetString2(261984)) = 0
                    nr(Resources2.StringTable.GetString2(261988)) = sumQtyProduct
                    nr(Resources2.StringTable.GetString2(261992)) = 0
                    nr(Resources2.StringTable.GetString2(261996)) = 0
                    ' The same quantity sum is written to a second column, with the two columns in
                    ' between set to 0.
                    nr(Resources2.StringTable.GetString2(262000)) = sumQtyProduct
                    nr(Resources2.StringTable.GetString2(262004)) = .Rows(i)(Resources2.StringTable.GetString2(262008))
                    nr(Resources2.StringTable.GetString2(262012)) = .Rows(i)(Resources2.StringTable.GetString2(262016))
                    nr(Resources2.StringTable.GetString2(262020)) = .Rows(i)(Resources2.StringTable.GetString2(262024))
                    dt_QueriesTotals.Rows.Add(nr)
                Next
            End With
        Catch ex As Exception
            ' An exception stops the loop but keeps the rows added so far, the same as in
            ' BuildReport.
            AppState.HandleError(Resources2.StringTable.GetString2(262028) & ex.Source, ex.Message, "")
        End Try

    End Sub

#End Region


End Class
