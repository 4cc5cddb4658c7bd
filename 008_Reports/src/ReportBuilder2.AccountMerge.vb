' Builds the rows of ResultTable by merging three in-memory tables with details queried from the
' database for each link id. A first pass walks SourceTable. For each row it refills a shared
' lookup table through LoadRows and skips the row when the query returns nothing. Otherwise it
' joins the first lookup row with the first matching MatchTable and KindTable rows, removing those
' so each is used once. Two later passes turn what is left in MatchTable, and the filtered part of
' KindTable, into rows of their own, again only when the lookup finds data.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class ReportBuilder2
    ''' <summary>
    ''' Input rows for the first pass; RebuildTables reads it and leaves it unchanged, and it must
    ''' be assigned before RebuildTables runs.
    ''' </summary>
    Dim SourceTable As DataTable
    ''' <summary>
    ''' Target of every row RebuildTables builds. Rows are only added here, never cleared, so a
    ''' second call appends to earlier output, and the table must already have all the columns the
    ''' code writes.
    ''' </summary>
    Dim ResultTable As DataTable
    ''' <summary>
    ''' Rows keyed by name and link id plus a kind column. Rows paired in the first pass are
    ''' removed, so after RebuildTables only unpaired rows remain.
    ''' </summary>
    Dim KindTable As DataTable
    ''' <summary>
    ''' Rows keyed by name and link id. Like KindTable, it loses each row that the first pass pairs
    ''' with a SourceTable row.
    ''' </summary>
    Dim MatchTable As DataTable
    ''' <summary>
    ''' Runs three passes in a fixed order: SourceTable, then leftover MatchTable rows, then
    ''' leftover KindTable rows. The removals in the first pass are what keep the later passes from
    ''' emitting a row twice.
    ''' </summary>
    Private Sub RebuildTables()
        Dim linkId As Integer
        Dim objName As String
        Dim lookupTable As DataTable
        Dim j As Integer
        Dim newRow As DataRow
        Dim amount As Double
        Dim matchIndex, idx As Integer
        Dim kindIndex As Integer
        linkId = 0
        objName = "" : amount = 0
        newRow = Nothing
        matchIndex = -1
        kindIndex = -1
        ' A single handler covers all three passes, so one exception ends the rebuild and keeps
        ' whatever rows were already added to ResultTable.
        Try
            ' One lookup table is reused by every LoadRows call; its columns come from the first
            ' Fill, and each call replaces its rows.
            lookupTable = New DataTable
            For idx = 0 To SourceTable.Rows.Count - 1
                ' With Option Strict Off these Object cells are converted implicitly to Integer
                ' and String; a value that cannot convert throws and ends the rebuild.
                linkId = SourceTable.Rows(idx)(Resources2.StringTable.GetString2(260004))
                objName = SourceTable.Rows(idx)(Resources2.StringTable.GetString2(260008))

                LoadRows(lookupTable, linkId, objName)
                ' A source row whose link id returns no database rows produces no output row at
                ' all.
                If lookupTable.Rows.Count = 0 Then Continue For
                newRow = ResultTable.NewRow
                With lookupTable
                    ' Only the first row of the lookup result is used, here and in both later
                    ' passes; any further rows the query returns are ignored.
                    newRow(Resources2.StringTable.GetString2(260012)) = .Rows(0)(Resources2.StringTable.GetString2(260016))
                    newRow(Resources2.StringTable.GetString2(260020)) = .Rows(0)(Resources2.StringTable.GetString2(260024))
                    newRow(Resources2.StringTable.GetString2(260028)) = .Rows(0)(Resources2.StringTable.GetString2(260032))
                    newRow(Resources2.StringTable.GetString2(260036)) = .Rows(0)(Resources2.StringTable.GetString2(260040))
                    newRow(Resources2.StringTable.GetString2(260044)) = .Rows(0)(Resources2.StringTable.GetString2(260048))
                    newRow(Resources2.StringTable.GetString2(260052)) = .Rows(0)(Resources2.StringTable.GetString2(260056))
                    newRow(Resources2.StringTable.GetString2(260060)) = .Rows(0)(Resources2.StringTable.GetString2(260064))
                    newRow(Resources2.StringTable.GetString2(260068)) = .Rows(0)(Resources2.StringTable.GetString2(260072))
                    newRow(Resources2.StringTable.GetString2(260076)) = 0
                    newRow(Resources2.StringTable.GetString2(260080)) = 0
                End With

                ' Finds the first MatchTable row with the same name and link id. If SourceTable
                ' holds two rows with equal keys, the second one pairs with the next such
                ' MatchTable row, if there is one.
                With MatchTable
                    matchIndex = -1
                    For j = 0 To .Rows.Count - 1
                        ' VB's And evaluates both comparisons, with late binding because the cells
                        ' are Object.
                        If objName = .Rows(j)(Resources2.StringTable.GetString2(260084)) _
                            And linkId = .Rows(j)(Resources2.StringTable.GetString2(260088)) Then
                            newRow(Resources2.StringTable.GetString2(260092)) = .Rows(j)(Resources2.StringTable.GetString2(260096))
                            newRow(Resources2.StringTable.GetString2(260100)) = .Rows(j)(Resources2.StringTable.GetString2(260104))
                            matchIndex = j
                            Exit For
                        End If
                    Next
                End With
                ' Removal waits until after the loop, which has already stopped at the hit, so
                ' deleting the row cannot shift indexes the loop still needs. The removed row is
                ' then left out of the MatchTable pass further down.
                If matchIndex <> -1 Then
                    MatchTable.Rows.RemoveAt(matchIndex)
                    matchIndex = -1
                End If


                newRow(Resources2.StringTable.GetString2(260108)) = 0

                ' Same pairing as for MatchTable, but a KindTable row also has to carry the kind
                ' value compared below before it can be paired.
                With KindTable
                    kindIndex = -1
                    For j = 0 To .Rows.Count - 1
                        If objName = .Rows(j)(Resources2.StringTable.GetString2(260112)) _
                        And linkId = .Rows(j)(Resources2.StringTable.GetString2(260116)) _
                        And .Rows(j)(Resources2.StringTable.GetString2(260120)) = Resources2.StringTable.GetString2(260124) Then
                            newRow(Resources2.StringTable.GetString2(260128)) = .Rows(j)(Resources2.StringTable.GetString2(260132))
                            kindIndex = j
                            Exit For
                        End If
                    Next
                End With
                ' The removal keeps this KindTable row out of the final pass, so its value reaches
                ' ResultTable only once.
                If kindIndex <> -1 Then
                    KindTable.Rows.RemoveAt(kindIndex)
                    kindIndex = -1
                End If
                newRow(Resources2.StringTable.GetString2(260136)) = 0
                newRow(Resources2.StringTable.GetString2(260140)) = 0
                newRow(Resources2.StringTable.GetString2(260144)) = 0
                newRow(Resources2.StringTable.GetString2(260148)) = 0
                newRow(Resources2.StringTable.GetString2(260152)) = 0
                newRow(Resources2.StringTable.GetString2(260156)) = 0
                newRow(Resources2.StringTable.GetString2(260160)) = 0
                newRow(Resources2.StringTable.GetString2(260164)) = linkId
                newRow(Resources2.StringTable.GetString2(260168)) = 1
                newRow(Resources2.StringTable.GetString2(260172)) = 0

                With SourceTable
                    ' Val reads the leading number of each value's text and gives 0 when there is
                    ' none. For example, "10", "2.5" and "" give 10 + 2.5 + 0 = 12.5.
                    amount = Val(.Rows(idx)(Resources2.StringTable.GetString2(260176))) + Val(.Rows(idx)(Resources2.StringTable.GetString2(260180))) + Val(.Rows(idx)(Resources2.StringTable.GetString2(260184)))
                    newRow(Resources2.StringTable.GetString2(260188)) = .Rows(idx)(Resources2.StringTable.GetString2(260192))
                    newRow(Resources2.StringTable.GetString2(260196)) = .Rows(idx)(Resources2.StringTable.GetString2(260200))
                    newRow(Resources2.StringTable.GetString2(260204)) = .Rows(idx)(Resources2.StringTable.GetString2(260208))
                    newRow(Resources2.StringTable.GetString2(260212)) = .Rows(idx)(Resources2.StringTable.GetString2(260216))
                    newRow(Resources2.StringTable.GetString2(260220)) = amount
                    newRow(Resources2.StringTable.GetString2(260224)) = 0
                    newRow(Resources2.StringTable.GetString2(260228)) = 0
                    newRow(Resources2.StringTable.GetString2(260232)) = .Rows(idx)(Resources2.StringTable.GetString2(260236))
                    newRow(Resources2.StringTable.GetString2(260240)) = .Rows(idx)(Resources2.StringTable.GetString2(260244))
                    newRow(Resources2.StringTable.GetString2(260248)) = .Rows(idx)(Resources2.StringTable.GetString2(260252))
                End With
                ' The row is added only after every column is set; rows skipped earlier never
                ' reach ResultTable.
                ResultTable.Rows.Add(newRow)
            Next

            ' Only MatchTable rows that no SourceTable row claimed are still here. Each becomes a
            ' row whose two matched columns come from the MatchTable row and whose other numeric
            ' columns are 0 or the link id.
            With MatchTable
                For idx = 0 To .Rows.Count - 1
                    newRow = ResultTable.NewRow
                    linkId = .Rows(idx)(Resources2.StringTable.GetString2(260256))
                    objName = .Rows(idx)(Resources2.StringTable.GetString2(260260))
                    LoadRows(lookupTable, linkId, objName)
                    ' As in the first pass, a leftover row whose link id yields no lookup data is
                    ' dropped without output.
                    If lookupTable.Rows.Count <> 0 Then
                        newRow = ResultTable.NewRow
                        With lookupTable
                            newRow(Resources2.StringTable.GetString2(260264)) = .Rows(0)(Resources2.StringTable.GetString2(260268))
                            newRow(Resources2.StringTable.GetString2(260272)) = .Rows(0)(Resources2.StringTable.GetString2(260276))
                            newRow(Resources2.StringTable.GetString2(260280)) = .Rows(0)(Resources2.StringTable.GetString2(260284))
                            newRow(Resources2.StringTable.GetString2(260288)) = .Rows(0)(Resources2.StringTable.GetString2(260292))
                            newRow(Resources2.StringTable.GetString2(260296)) = .Rows(0)(Resources2.StringTable.GetString2(260300))
                            newRow(Resources2.StringTable.GetString2(260304)) = .Rows(0)(Resources2.StringTable.GetString2(260308))
                            newRow(Resources2.StringTable.GetString2(260312)) = .Rows(0)(Resources2.StringTable.GetString2(260316))
                            newRow(Resources2.StringTable.GetString2(260320)) = .Rows(0)(Resources2.StringTable.GetString2(260324))
                            newRow(Resources2.StringTable.GetString2(260328)) = 0
                            newRow(Resources2.StringTable.GetString2(260332)) = 0
                            newRow(Resources2.StringTable.GetString2(260336)) = 0
                        End With
                        newRow(Resources2.StringTable.GetString2(260340)) = .Rows(idx)(Resources2.StringTable.GetString2(260344))
                        newRow(Resources2.StringTable.GetString2(260348)) = .Rows(idx)(Resources2.StringTable.GetString2(260352))

                        newRow(Resources2.StringTable.GetString2(260356)) = 0
                        newRow(Resources2.StringTable.GetString2(260360)) = 0
                        newRow(Resources2.StringTable.GetString2(260364)) = 0
                        newRow(Resources2.StringTable.GetString2(260368)) = 0
                        newRow(Resources2.StringTable.GetString2(260372)) = 0
                        newRow(Resources2.StringTable.GetString2(260376)) = 0
                        newRow(Resources2.StringTable.GetString2(260380)) = 0
                        newRow(Resources2.StringTable.GetString2(260384)) = linkId
                        newRow(Resources2.StringTable.GetString2(260388)) = 1
                        newRow(Resources2.StringTable.GetString2(260392)) = 0
                        newRow(Resources2.StringTable.GetString2(260396)) = 0
                        newRow(Resources2.StringTable.GetString2(260400)) = 0
                        newRow(Resources2.StringTable.GetString2(260404)) = 0
                        newRow(Resources2.StringTable.GetString2(260408)) = 0
                        newRow(Resources2.StringTable.GetString2(260412)) = 0
                        newRow(Resources2.StringTable.GetString2(260416)) = 0
                        newRow(Resources2.StringTable.GetString2(260420)) = 0
                        newRow(Resources2.StringTable.GetString2(260424)) = 0
                        newRow(Resources2.StringTable.GetString2(260428)) = 0
                        ResultTable.Rows.Add(newRow)
                    End If
                Next
            End With

            ' Only KindTable rows that were not consumed by the first pass are still here.
            With KindTable
                For idx = 0 To .Rows.Count - 1
                    newRow = ResultTable.NewRow
                    ' This applies the same kind test as the first-pass search, so KindTable rows
                    ' with any other kind value are never emitted by either pass.
                    If KindTable.Rows(idx)(Resources2.StringTable.GetString2(260432)) = Resources2.StringTable.GetString2(260436) Then
                        linkId = .Rows(idx)(Resources2.StringTable.GetString2(260440))
                        objName = .Rows(idx)(Resources2.StringTable.GetString2(260444))
                        LoadRows(lookupTable, linkId, objName)
                        If lookupTable.Rows.Count <> 0 Then
                            newRow = ResultTable.NewRow

                            With lookupTable
                                newRow(Resources2.StringTable.GetString2(260448)) = .Rows(0)(Resources2.StringTable.GetString2(260452))
                                newRow(Resources2.StringTable.GetString2(260456)) = .Rows(0)(Resources2.StringTable.GetString2(260460))
                                newRow(Resources2.StringTable.GetString2(260464)) = .Rows(0)(Resources2.StringTable.GetString2(260468))
                                newRow(Resources2.StringTable.GetString2(260472)) = .Rows(0)(Resources2.StringTable.GetString2(260476))
                                newRow(Resources2.StringTable.GetString2(260480)) = .Rows(0)(Resources2.StringTable.GetString2(260484))
                                newRow(Resources2.StringTable.GetString2(260488)) = .Rows(0)(Resources2.StringTable.GetString2(260492))
                                newRow(Resources2.StringTable.GetString2(260496)) = .Rows(0)(Resources2.StringTable.GetString2(260500))
                                newRow(Resources2.StringTable.GetString2(260504)) = .Rows(0)(Resources2.StringTable.GetString2(260508))
                                newRow(Resources2.StringTable.GetString2(260512)) = 0
                                newRow(Resources2.StringTable.GetString2(260516)) = 0
                                newRow(Resources2.StringTable.GetString2(260520)) = 0
                            End With
                            newRow(Resources2.StringTable.GetString2(260524)) = 0
                            newRow(Resources2.StringTable.GetString2(260528)) = 0
                            newRow(Resources2.StringTable.GetString2(260532)) = 0
                            newRow(Resources2.StringTable.GetString2(260536)) = 0
                            newRow(Resources2.StringTable.GetString2(260540)) = 0
                            newRow(Resources2.StringTable.GetString2(260544)) = 0
                            newRow(Resources2.StringTable.GetString2(260548)) = 0
                            newRow(Resources2.StringTable.GetString2(260552)) = 0
                            newRow(Resources2.StringTable.GetString2(260556)) = 0
                            newRow(Resources2.StringTable.GetString2(260560)) = linkId
                            newRow(Resources2.StringTable.GetString2(260564)) = 1
                            newRow(Resources2.StringTable.GetString2(260568)) = 0
                            newRow(Resources2.StringTable.GetString2(260572)) = 0
                            newRow(Resources2.StringTable.GetString2(260576)) = 0
                            newRow(Resources2.StringTable.GetString2(260580)) = 0
                            newRow(Resources2.StringTable.GetString2(260584)) = 0
                            ' The two values taken from the KindTable row are the only data from
                            ' this pass not copied from the lookup row or set to a constant.
                            newRow(Resources2.StringTable.GetString2(260588)) = .Rows(idx)(Resources2.StringTable.GetString2(260592))
                            newRow(Resources2.StringTable.GetString2(260596)) = 0
                            newRow(Resources2.StringTable.GetString2(260600)) = .Rows(idx)(Resources2.StringTable.GetString2(260604))
                            newRow(Resources2.StringTable.GetString2(260608)) = 0
                            newRow(Resources2.StringTable.GetString2(260612)) = 0
                            ResultTable.Rows.Add(newRow)
                        End If
                    End If
                Next
            End With

        Catch ex As Exception
            ' Reports the failure through AppState with a resource prefix and the exception's
            ' source, and does not rethrow, so the caller gets no signal that ResultTable is
            ' incomplete.
            AppState.HandleError(Resources2.StringTable.GetString2(260616) & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Refills the caller's table with the result of a query for one link id. Callers then read the
    ''' first row, or skip the entry when Rows.Count is 0.
    ''' </summary>
    Private Sub LoadRows(ByRef table As DataTable, ByVal linkId As Integer, ByVal objName As String)
        Dim adapter As SqlDataAdapter
        Dim sql As String = ""
        adapter = Nothing

        Try

            ' The SQL text is the link id, as text, placed between two resource strings.
            sql = Resources2.StringTable.GetString2(260620) & CStr(linkId) & Resources2.StringTable.GetString2(260624)
            adapter = New SqlDataAdapter(sql, AppState.DbConnection)
            ' Clearing first stops Fill from adding these rows to those left by the previous call
            ' on the shared table.
            table.Rows.Clear()
            ' SqlDataAdapter.Fill opens AppState.DbConnection when it is closed and closes it
            ' again afterwards, and leaves an already open connection open.
            adapter.Fill(table)
        Catch ex As Exception
            ' Errors are reported here and not passed on, so RebuildTables goes on with whatever
            ' rows the table holds after the failure.
            AppState.HandleError(Resources2.StringTable.GetString2(260628) & ex.Source, ex.Message, "")
        Finally
            ' Only drops the local reference to the adapter; the table keeps the rows that were
            ' filled.
            adapter = Nothing
        End Try
    End Sub
End Class
