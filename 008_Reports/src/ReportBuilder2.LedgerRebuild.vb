' Builds the final summary report table by merging three in-memory tables with per-client
' allocation data read from the database. RebuildLedger walks each temporary summary row, fetches
' allocation data through FillFromDatabase, and attaches at most one matching advisor-notes row
' and one matching debtor row, deleting each match from its source table. The notes and debtor
' rows still left after that pass had no summary counterpart, so they get standalone final rows
' with most numeric columns zeroed. The four table fields must hold data with the expected columns
' before RebuildLedger runs, and one scratch table is refilled for every lookup.
Imports Resources2

Partial Public Class ReportBuilder2

#Region "Variable Declarations"

    ''' <summary>
    ''' Input rows, one per client and fund; the shown code only reads this table.
    ''' </summary>
    Private tblTmpSummaryReport As DataTable
    ''' <summary>
    ''' Output table; rows are made with its own NewRow and appended, so it must already define
    ''' every column assigned below or Item throws.
    ''' </summary>
    Private tblFinalSummaryReport As DataTable
    ''' <summary>
    ''' Debtor rows; merged rows are deleted during a run, so afterwards the table holds only rows
    ''' that were not merged into a summary row.
    ''' </summary>
    Private tblTmpDebtorSummaryReportData As DataTable
    ''' <summary>
    ''' Advisor notes rows; like the debtor table, rows merged into a summary row are deleted,
    ''' leaving the leftovers for the second pass.
    ''' </summary>
    Private tblTmpAdvisorNotesReportData As DataTable

#End Region

#Region "Assign External Data"

    ''' <summary>
    ''' Fills tblFinalSummaryReport in three passes: summary rows enriched with notes and debtor
    ''' data, then leftover notes rows, then leftover debtor rows that pass a flag check. Rows are
    ''' appended, so anything already in the final table stays.
    ''' </summary>
    Private Sub RebuildLedger()
        ' tblNotesNotIn and tblNotesNotIin hold the index of the matched notes or debtor row, with
        ' -1 meaning no match; removal waits until the search loop has exited, so no loop walks a
        ' shrinking collection.
        Dim dTotalInvestment As Double = 0, drSummaryReportData As DataRow = Nothing, tblNotesNotIn As Integer = -1, tblNotesNotIin As Integer = -1
        ' The client code is an Integer, so each cell read into it is converted implicitly; a
        ' non-numeric value throws and ends the whole rebuild in the Catch.
        Dim sClientCode As Integer = 0, sFund As String = ""
        Dim i As Integer, j As Integer, k As Integer, n As Integer, m As Integer
        Try
            ' Scratch table reused for every lookup in all three passes; FillFromDatabase clears
            ' its rows first so the previous client's data cannot carry over.
            Dim tblTmpTmpAllocHor As New DataTable
            For i = 0 To tblTmpSummaryReport.Rows.Count() - 1
                sClientCode = tblTmpSummaryReport.Rows(i).Item(StringTable.GetString2(260632))
                sFund = tblTmpSummaryReport.Rows(i).Item(StringTable.GetString2(260636))

                ' Only row 0 of the lookup result is used; a client with no rows produces no final
                ' row in this pass.
                FillFromDatabase(tblTmpTmpAllocHor, sClientCode, sFund)
                If tblTmpTmpAllocHor.Rows.Count() <> 0 Then
                    'Set the pieces of data needed for this record.
                    drSummaryReportData = tblFinalSummaryReport.NewRow()
                    With tblTmpTmpAllocHor
                        ' Copies eight columns from the first lookup row and zeroes two more.
                        drSummaryReportData.Item(StringTable.GetString2(260640)) = .Rows(0).Item(StringTable.GetString2(260644))
                        drSummaryReportData.Item(StringTable.GetString2(260648)) = .Rows(0).Item(StringTable.GetString2(260652))
                        drSummaryReportData.Item(StringTable.GetString2(260656)) = .Rows(0).Item(StringTable.GetString2(260660))
                        drSummaryReportData.Item(StringTable.GetString2(260664)) = .Rows(0).Item(StringTable.GetString2(260668))
                        drSummaryReportData.Item(StringTable.GetString2(260672)) = .Rows(0).Item(StringTable.GetString2(260676))
                        drSummaryReportData.Item(StringTable.GetString2(260680)) = .Rows(0).Item(StringTable.GetString2(260684))
                        drSummaryReportData.Item(StringTable.GetString2(260688)) = .Rows(0).Item(StringTable.GetString2(260692))
                        drSummaryReportData.Item(StringTable.GetString2(260696)) = .Rows(0).Item(StringTable.GetString2(260700))
                        drSummaryReportData.Item(StringTable.GetString2(260704)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(260708)) = 0
                    End With

                    With tblTmpAdvisorNotesReportData
                        tblNotesNotIn = -1
                        For j = 0 To .Rows.Count() - 1
                            ' A match needs both fund and client code; And evaluates both sides
                            ' every time, and the first matching row wins, so later rows with the
                            ' same pair stay for the leftover pass.
                            If sFund = .Rows(j).Item(StringTable.GetString2(260712)) And sClientCode = .Rows(j).Item(StringTable.GetString2(260716)) Then
                                drSummaryReportData.Item(StringTable.GetString2(260720)) = .Rows(j).Item(StringTable.GetString2(260724))
                                drSummaryReportData.Item(StringTable.GetString2(260728)) = .Rows(j).Item(StringTable.GetString2(260732))
                                tblNotesNotIn = j
                                Exit For
                            End If
                        Next
                    End With
                    If tblNotesNotIn <> -1 Then
                        ' Deleting the matched notes row keeps it from being added again as a
                        ' standalone row in the second pass.
                        tblTmpAdvisorNotesReportData.Rows.RemoveAt(tblNotesNotIn)
                        tblNotesNotIn = -1
                    End If

                    ' Set to 0 ahead of the debtor search, so the column holds a number whether or
                    ' not a debtor row matches.
                    drSummaryReportData.Item(StringTable.GetString2(260736)) = 0
                    With tblTmpDebtorSummaryReportData
                        tblNotesNotIin = -1
                        For k = 0 To .Rows.Count() - 1
                            ' A debtor row matches only on the same fund and client code and when
                            ' its flag column equals a fixed string; rows failing the flag test
                            ' are never removed here.
                            If sFund = .Rows(k).Item(StringTable.GetString2(260740)) And sClientCode = .Rows(k).Item(StringTable.GetString2(260744)) And .Rows(k).Item(StringTable.GetString2(260748)) = StringTable.GetString2(260752) Then
                                drSummaryReportData.Item(StringTable.GetString2(260756)) = .Rows(k).Item(StringTable.GetString2(260760))
                                tblNotesNotIin = k
                                Exit For
                            End If
                        Next
                    End With
                    If tblNotesNotIin <> -1 Then
                        ' Removed so the third pass does not emit this debtor row a second time.
                        tblTmpDebtorSummaryReportData.Rows.RemoveAt(tblNotesNotIin)
                        tblNotesNotIin = -1
                    End If

                    ' Zero-fills the remaining numeric columns and stamps the client code, so
                    ' these columns are not DBNull in the report.
                    With drSummaryReportData
                        .Item(StringTable.GetString2(260764)) = 0
                        .Item(StringTable.GetString2(260768)) = 0
                        .Item(StringTable.GetString2(260772)) = 0
                        .Item(StringTable.GetString2(260776)) = 0
                        .Item(StringTable.GetString2(260780)) = 0
                        .Item(StringTable.GetString2(260784)) = 0
                        .Item(StringTable.GetString2(260788)) = 0
                        .Item(StringTable.GetString2(260792)) = sClientCode
                        .Item(StringTable.GetString2(260796)) = 2
                        .Item(StringTable.GetString2(260800)) = 0
                    End With

                    'Now get the other data from the temporary summary report.
                    With tblTmpSummaryReport
                        ' Val parses each of the three cells as a number, and text that does not
                        ' begin with a number yields 0; for cells 100, 250 and 0 the total is 350.
                        dTotalInvestment = Val(.Rows(i).Item(StringTable.GetString2(260804))) + Val(.Rows(i).Item(StringTable.GetString2(260808))) + Val(.Rows(i).Item(StringTable.GetString2(260812)))
                        drSummaryReportData.Item(StringTable.GetString2(260816)) = .Rows(i).Item(StringTable.GetString2(260820))
                        drSummaryReportData.Item(StringTable.GetString2(260824)) = .Rows(i).Item(StringTable.GetString2(260828))
                        drSummaryReportData.Item(StringTable.GetString2(260832)) = .Rows(i).Item(StringTable.GetString2(260836))
                        drSummaryReportData.Item(StringTable.GetString2(260840)) = .Rows(i).Item(StringTable.GetString2(260844))
                        drSummaryReportData.Item(StringTable.GetString2(260848)) = dTotalInvestment
                        drSummaryReportData.Item(StringTable.GetString2(260852)) = 0
                        ' Adds to the total a value read from the new row itself, using 0 when the
                        ' checked cell is DBNull; a total of 350 plus a value of 50 gives 400, and
                        ' with DBNull it stays 350.
                        drSummaryReportData.Item(StringTable.GetString2(260856)) = dTotalInvestment + IIf(IsDBNull(drSummaryReportData.Item(StringTable.GetString2(260860))), 0, drSummaryReportData.Item(StringTable.GetString2(260864)))
                        drSummaryReportData.Item(StringTable.GetString2(260868)) = .Rows(i).Item(StringTable.GetString2(260872))
                        drSummaryReportData.Item(StringTable.GetString2(260876)) = .Rows(i).Item(StringTable.GetString2(260880))
                        drSummaryReportData.Item(StringTable.GetString2(260884)) = .Rows(i).Item(StringTable.GetString2(260888))
                    End With

                    'Now add the record to the final summary report table.
                    tblFinalSummaryReport.Rows.Add(drSummaryReportData)
                End If
            Next

            ' Second pass: every notes row still here found no summary match in the first pass.
            With tblTmpAdvisorNotesReportData
                For n = 0 To .Rows.Count() - 1
                    ' A row is created before the lookup and again inside the If; when data is
                    ' found the second one replaces the first.
                    drSummaryReportData = tblFinalSummaryReport.NewRow()
                    sClientCode = .Rows(n).Item(StringTable.GetString2(260892))
                    sFund = .Rows(n).Item(StringTable.GetString2(260896))
                    ' Reuses the same scratch table, now keyed by the leftover notes row's client.
                    FillFromDatabase(tblTmpTmpAllocHor, sClientCode, sFund)
                    If tblTmpTmpAllocHor.Rows.Count() <> 0 Then
                        drSummaryReportData = tblFinalSummaryReport.NewRow()
                        With tblTmpTmpAllocHor
                            drSummaryReportData.Item(StringTable.GetString2(260900)) = .Rows(0).Item(StringTable.GetString2(260904))
                            drSummaryReportData.Item(StringTable.GetString2(260908)) = .Rows(0).Item(StringTable.GetString2(260912))
                            drSummaryReportData.Item(StringTable.GetString2(260916)) = .Rows(0).Item(StringTable.GetString2(260920))
                            drSummaryReportData.Item(StringTable.GetString2(260924)) = .Rows(0).Item(StringTable.GetString2(260928))
                            drSummaryReportData.Item(StringTable.GetString2(260932)) = .Rows(0).Item(StringTable.GetString2(260936))
                            drSummaryReportData.Item(StringTable.GetString2(260940)) = .Rows(0).Item(StringTable.GetString2(260944))
                            drSummaryReportData.Item(StringTable.GetString2(260948)) = .Rows(0).Item(StringTable.GetString2(260952))
                            drSummaryReportData.Item(StringTable.GetString2(260956)) = .Rows(0).Item(StringTable.GetString2(260960))
                            drSummaryReportData.Item(StringTable.GetString2(260964)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(260968)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(260972)) = 0
                        End With
                        ' The inner With on the scratch table has closed, so .Rows(n) here reads
                        ' the notes row again, copying two of its columns.
                        drSummaryReportData.Item(StringTable.GetString2(260976)) = .Rows(n).Item(StringTable.GetString2(260980))
                        drSummaryReportData.Item(StringTable.GetString2(260984)) = .Rows(n).Item(StringTable.GetString2(260988))
                        drSummaryReportData.Item(StringTable.GetString2(260992)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(260996)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261000)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261004)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261008)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261012)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261016)) = 0
                        ' Zeroes every other numeric column and stamps the client code, matching
                        ' the layout the first pass produces.
                        drSummaryReportData.Item(StringTable.GetString2(261020)) = sClientCode
                        drSummaryReportData.Item(StringTable.GetString2(261024)) = 2
                        drSummaryReportData.Item(StringTable.GetString2(261028)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261032)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261036)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261040)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261044)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261048)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261052)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261056)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261060)) = 0
                        drSummaryReportData.Item(StringTable.GetString2(261064)) = 0
                    End If
                    tblFinalSummaryReport.Rows.Add(drSummaryReportData)
                Next
            End With

            ' Third pass: debtor rows left after the first pass; only those whose flag column
            ' equals a fixed string produce a row.
            With tblTmpDebtorSummaryReportData
                For m = 0 To .Rows.Count() - 1
                    drSummaryReportData = tblFinalSummaryReport.NewRow()
                    ' Rows failing this flag test are skipped entirely, so no row is added for
                    ' them.
                    If tblTmpDebtorSummaryReportData.Rows(m).Item(StringTable.GetString2(261068)) = StringTable.GetString2(261072) Then
                        sClientCode = .Rows(m).Item(StringTable.GetString2(261076))
                        sFund = .Rows(m).Item(StringTable.GetString2(261080))
                        ' Looks up allocation data for this debtor row's client using the shared
                        ' scratch table.
                        FillFromDatabase(tblTmpTmpAllocHor, sClientCode, sFund)
                        If tblTmpTmpAllocHor.Rows.Count() <> 0 Then
                            drSummaryReportData = tblFinalSummaryReport.NewRow()
                            With tblTmpTmpAllocHor
                                drSummaryReportData.Item(StringTable.GetString2(261084)) = .Rows(0).Item(StringTable.GetString2(261088))
                                drSummaryReportData.Item(StringTable.GetString2(261092)) = .Rows(0).Item(StringTable.GetString2(261096))
                                drSummaryReportData.Item(StringTable.GetString2(261100)) = .Rows(0).Item(StringTable.GetString2(261104))
                                drSummaryReportData.Item(StringTable.GetString2(261108)) = .Rows(0).Item(StringTable.GetString2(261112))
                                drSummaryReportData.Item(StringTable.GetString2(261116)) = .Rows(0).Item(StringTable.GetString2(261120))
                                drSummaryReportData.Item(StringTable.GetString2(261124)) = .Rows(0).Item(StringTable.GetString2(261128))
                                drSummaryReportData.Item(StringTable.GetString2(261132)) = .Rows(0).Item(StringTable.GetString2(261136))
                                drSummaryReportData.Item(StringTable.GetString2(261140)) = .Rows(0).Item(StringTable.GetString2(261144))
                                drSummaryReportData.Item(StringTable.GetString2(261148)) = 0
                                drSummaryReportData.Item(StringTable.GetString2(261152)) = 0
                                drSummaryReportData.Item(StringTable.GetString2(261156)) = 0
                            End With
                            drSummaryReportData.Item(StringTable.GetString2(261160)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261164)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261168)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261172)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261176)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261180)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261184)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261188)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261192)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261196)) = sClientCode
                            drSummaryReportData.Item(StringTable.GetString2(261200)) = 2
                            drSummaryReportData.Item(StringTable.GetString2(261204)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261208)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261212)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261216)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261220)) = 0
                            ' As in the notes pass, .Rows(m) refers to the debtor row, because the
                            ' inner With block has closed; two debtor columns are copied and the
                            ' rest zeroed.
                            drSummaryReportData.Item(StringTable.GetString2(261224)) = .Rows(m).Item(StringTable.GetString2(261228))
                            drSummaryReportData.Item(StringTable.GetString2(261232)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261236)) = .Rows(m).Item(StringTable.GetString2(261240))
                            drSummaryReportData.Item(StringTable.GetString2(261244)) = 0
                            drSummaryReportData.Item(StringTable.GetString2(261248)) = 0
                        End If
                        tblFinalSummaryReport.Rows.Add(drSummaryReportData)
                    End If
                Next
            End With
        Catch ex As Exception
            ' Any exception stops the remaining passes; rows already appended to
            ' tblFinalSummaryReport stay, and the handler receives a fixed prefix joined to the
            ' exception source, plus the message.
            AppState.HandleError(StringTable.GetString2(261252) & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills dtResult in place with the allocation rows for one client; the caller's table object
    ''' is reused, so columns created by the first fill persist across calls.
    ''' </summary>
    Private Sub FillFromDatabase(ByRef dtResult As DataTable, _
                                 ByVal iClientCode As Integer, _
                                 ByVal sFund As String)
        Dim sqlStr As String = "", sqlDA As SqlClient.SqlDataAdapter = Nothing
        Try
            ' The query text is built from the client code alone, converted with CStr and placed
            ' between two fixed string pieces; sFund is not part of it.
            sqlStr = StringTable.GetString2(261256) & CStr(iClientCode) & StringTable.GetString2(261260)
            ' The adapter uses the shared connection; Fill opens and closes it itself when it is
            ' closed, and leaves it open if it already was.
            sqlDA = New SqlClient.SqlDataAdapter(sqlStr, AppState.DbConnection)
            ' Clearing first matters because Fill appends rows; without it the caller's Rows(0)
            ' would still be the previous client's data.
            dtResult.Rows.Clear()
            sqlDA.Fill(dtResult)
        Catch ex As Exception
            ' On failure the error is reported and the table may be left empty, which the caller
            ' treats as no data and skips.
            AppState.HandleError(StringTable.GetString2(261264) & ex.Source, ex.Message, "")
        Finally
            sqlDA = Nothing
        End Try
    End Sub

#End Region

End Class
