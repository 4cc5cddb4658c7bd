' Builds the summary section of a report by loading one master list and three detail sets from the
' database, then summing, for each master row, the detail rows that match it into three amounts.
' The master query takes no parameters. Each detail query binds _branchCode, and the second and
' third also bind a lower bound (_branchCode2 or _middleBound) that the loops reuse for numeric
' range checks. Rows go into _reportData.SummaryTable, followed by a grand-total row. All queries
' share AppState.SqlAdapter and AppState.DbConnection, and any failure is passed to
' AppState.HandleError.
Imports System.Data.SqlClient
Imports Resources2

Partial Public Class SummaryReportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Adds nothing to SummaryTable when the master query returns no rows, or when all three detail
    ''' queries return no rows.
    ''' </summary>
    Private Sub BuildReport2()
        ' The three amounts hold the sums for the current master row and are reset after each one.
        ' The totals add up across all master rows. All six start at zero as Double defaults.
        Dim firstAmount, secondAmount, thirdAmount, firstTotal, secondTotal, thirdTotal As Double
        Dim newRow As DataRow
        Dim mainTable As DataTable
        Dim secondTable As DataTable
        Dim firstTable As DataTable
        Dim thirdTable As DataTable
        Dim sql As String = ""
        Try
            ' The literal numbers 5, 4 and 6 are joined into the SQL text as digits between fixed
            ' string-table pieces. Each detail query below repeats this pattern four times.
            sql = StringTable.GetString2(317888) & 5 & StringTable.GetString2(317892) & 4 &
                StringTable.GetString2(317896) & 6 & StringTable.GetString2(317900)

            mainTable = New DataTable
            ' AppState.SqlAdapter is replaced before every query and disposed after Fill, so each
            ' query needs a fresh adapter assigned before use.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            ' Fill opens and closes the connection itself when it is closed, so no explicit Open
            ' is needed here.
            AppState.SqlAdapter.Fill(mainTable)
            AppState.SqlAdapter.Dispose()

            ' With no master rows there is nothing to group detail rows under, so neither per-row
            ' rows nor the total row are added.
            If mainTable.Rows.Count = 0 Then
                Exit Sub
            End If

            sql = StringTable.GetString2(317904) & 5 & StringTable.GetString2(317908) & 4 &
                StringTable.GetString2(317912) & 6 & StringTable.GetString2(317916)
            sql &= StringTable.GetString2(317920)
            sql &= StringTable.GetString2(317924) & 5 & StringTable.GetString2(317928) & 4 &
                StringTable.GetString2(317932) & 6 & StringTable.GetString2(317936)
            sql &= StringTable.GetString2(317940)
            sql &= StringTable.GetString2(317944) & 5 & StringTable.GetString2(317948) & 4 &
                StringTable.GetString2(317952) & 6 & StringTable.GetString2(317956)
            sql &= StringTable.GetString2(317960)
            sql &= StringTable.GetString2(317964) & 5 & StringTable.GetString2(317968) & 4 &
                StringTable.GetString2(317972) & 6 & StringTable.GetString2(317976)
            sql &= StringTable.GetString2(317980)
            firstTable = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                ' The first detail query binds only _branchCode. The parameter name comes from the
                ' string table and must match a name in the SQL text.
                .AddWithValue(StringTable.GetString2(317984), Me._branchCode)
            End With
            AppState.SqlAdapter.Fill(firstTable)
            AppState.SqlAdapter.Dispose()

            sql = StringTable.GetString2(317988) & 5 & StringTable.GetString2(317992) & 4 &
                StringTable.GetString2(317996) & 6 & StringTable.GetString2(318000)
            sql &= StringTable.GetString2(318004)
            sql &= StringTable.GetString2(318008) & 5 & StringTable.GetString2(318012) & 4 &
                StringTable.GetString2(318016) & 6 & StringTable.GetString2(318020)
            sql &= StringTable.GetString2(318024)
            sql &= StringTable.GetString2(318028) & 5 & StringTable.GetString2(318032) & 4 &
                StringTable.GetString2(318036) & 6 & StringTable.GetString2(318040)
            sql &= StringTable.GetString2(318044)
            sql &= StringTable.GetString2(318048) & 5 & StringTable.GetString2(318052) & 4 &
                StringTable.GetString2(318056) & 6 & StringTable.GetString2(318060)
            sql &= StringTable.GetString2(318064)
            secondTable = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                ' The second query binds _branchCode2 and _branchCode, the same pair the second
                ' loop uses as the low and high ends of its range check.
                .AddWithValue(StringTable.GetString2(318068), Me._branchCode2)
                .AddWithValue(StringTable.GetString2(318072), Me._branchCode)
            End With
            AppState.SqlAdapter.Fill(secondTable)
            AppState.SqlAdapter.Dispose()

            sql = StringTable.GetString2(318076) & 5 & StringTable.GetString2(318080) & 4 &
                StringTable.GetString2(318084) & 6 & StringTable.GetString2(318088)
            sql &= StringTable.GetString2(318092)
            sql &= StringTable.GetString2(318096) & 5 & StringTable.GetString2(318100) & 4 &
                StringTable.GetString2(318104) & 6 & StringTable.GetString2(318108)
            sql &= StringTable.GetString2(318112)
            sql &= StringTable.GetString2(318116) & 5 & StringTable.GetString2(318120) & 4 &
                StringTable.GetString2(318124) & 6 & StringTable.GetString2(318128)
            sql &= StringTable.GetString2(318132)
            sql &= StringTable.GetString2(318136) & 5 & StringTable.GetString2(318140) & 4 &
                StringTable.GetString2(318144) & 6 & StringTable.GetString2(318148)
            sql &= StringTable.GetString2(318152)
            thirdTable = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                ' The third query binds _middleBound in the position where the second query used
                ' _branchCode2. The third loop uses it as its lower bound.
                .AddWithValue(StringTable.GetString2(318156), Me._middleBound)
                .AddWithValue(StringTable.GetString2(318160), Me._branchCode)
            End With
            AppState.SqlAdapter.Fill(thirdTable)
            AppState.SqlAdapter.Dispose()
            ' The conditions are joined with And, so the method stops only when all three are
            ' empty. If any table has rows, the loop runs and the empty tables add zero.
            If firstTable.Rows.Count = 0 And secondTable.Rows.Count = 0 And thirdTable.Rows.Count = 0 Then
                Exit Sub
            End If
            ' Each master row scans every row of all three detail tables, so the work grows as
            ' master rows times detail rows.
            For rowIndex = 0 To mainTable.Rows.Count - 1
                For firstIndex = 0 To firstTable.Rows.Count - 1
                    ' The Object items are compared with late-bound VB equality, so values of
                    ' different types are converted before comparing.
                    If mainTable.Rows(rowIndex).Item(StringTable.GetString2(318164)) = firstTable.Rows(firstIndex).Item(StringTable.GetString2(318168)) Then
                        ' A flagged row adds one column's value when one code column equals
                        ' _branchCode, and subtracts another column's value when a second code
                        ' column equals it. Both can apply to the same row. An unflagged row adds
                        ' its amount with no code check.
                        If firstTable.Rows(firstIndex).Item(StringTable.GetString2(318172)) = True Then
                            If firstTable.Rows(firstIndex).Item(StringTable.GetString2(318176)) = Me._branchCode Then
                                ' Val reads leading numeric text and gives 0 when there is none,
                                ' so a blank or non-numeric cell adds nothing.
                                firstAmount += Val(firstTable.Rows(firstIndex).Item(StringTable.GetString2(318180)))
                            End If
                            If firstTable.Rows(firstIndex).Item(StringTable.GetString2(318184)) = Me._branchCode Then
                                firstAmount -= Val(firstTable.Rows(firstIndex).Item(StringTable.GetString2(318188)))
                            End If
                        Else
                            firstAmount += Val(firstTable.Rows(firstIndex).Item(StringTable.GetString2(318192)))
                        End If
                    End If
                Next
                For secondIndex = 0 To secondTable.Rows.Count - 1
                    If mainTable.Rows(rowIndex).Item(StringTable.GetString2(318196)) = secondTable.Rows(secondIndex).Item(StringTable.GetString2(318200)) Then
                        If secondTable.Rows(secondIndex).Item(StringTable.GetString2(318204)) = True Then
                            ' Codes are compared as numbers, not equality. For example, with
                            ' _branchCode2 "10" and _branchCode "20", a row with 12 in the first
                            ' column and 15 in the second passes (12 >= 10, 15 <= 20). A code of
                            ' "9" fails even though it sorts after "10" as text.
                            If Val(secondTable.Rows(secondIndex).Item(StringTable.GetString2(318208))) >= Val(Me._branchCode2) And Val(secondTable.Rows(secondIndex).Item(StringTable.GetString2(318212))) <= Val(Me._branchCode) Then
                                secondAmount += Val(secondTable.Rows(secondIndex).Item(StringTable.GetString2(318216)))
                            End If
                            If Val(secondTable.Rows(secondIndex).Item(StringTable.GetString2(318220))) >= Val(Me._branchCode2) And Val(secondTable.Rows(secondIndex).Item(StringTable.GetString2(318224))) <= Val(Me._branchCode) Then
                                secondAmount -= Val(secondTable.Rows(secondIndex).Item(StringTable.GetString2(318228)))
                            End If
                        Else
                            secondAmount += Val(secondTable.Rows(secondIndex).Item(StringTable.GetString2(318232)))
                        End If
                    End If
                Next
                For thirdIndex = 0 To thirdTable.Rows.Count - 1
                    If mainTable.Rows(rowIndex).Item(StringTable.GetString2(318236)) = thirdTable.Rows(thirdIndex).Item(StringTable.GetString2(318240)) Then
                        If thirdTable.Rows(thirdIndex).Item(StringTable.GetString2(318244)) = True Then
                            ' This uses the same range rule as the second loop, but with
                            ' _middleBound as the lower bound.
                            If Val(thirdTable.Rows(thirdIndex).Item(StringTable.GetString2(318248))) >= Val(Me._middleBound) And Val(thirdTable.Rows(thirdIndex).Item(StringTable.GetString2(318252))) <= Val(Me._branchCode) Then
                                thirdAmount += Val(thirdTable.Rows(thirdIndex).Item(StringTable.GetString2(318256)))
                            End If
                            If Val(thirdTable.Rows(thirdIndex).Item(StringTable.GetString2(318260))) >= Val(Me._middleBound) And Val(thirdTable.Rows(thirdIndex).Item(StringTable.GetString2(318264))) <= Val(Me._branchCode) Then
                                thirdAmount -= Val(thirdTable.Rows(thirdIndex).Item(StringTable.GetString2(318268)))
                            End If
                        Else
                            thirdAmount += Val(thirdTable.Rows(thirdIndex).Item(StringTable.GetString2(318272)))
                        End If
                    End If
                Next
                ' Totals are added before the display check below, so the grand total includes
                ' master rows that get no row of their own.
                firstTotal += firstAmount
                secondTotal += secondAmount
                thirdTotal += thirdAmount
                ' A master row is listed only when its third amount is above zero. Zero or
                ' negative third amounts are skipped even when the first or second amount is
                ' non-zero.
                If thirdAmount > 0 Then
                    newRow = Me._reportData.SummaryTable.NewRow
                    newRow(StringTable.GetString2(318276)) = mainTable.Rows(rowIndex).Item(StringTable.GetString2(318280)).ToString
                    ' The amounts are stored as text formatted with the pattern in
                    ' AppState.AmountFormat, not as numbers.
                    newRow(StringTable.GetString2(318284)) = Format(firstAmount, AppState.AmountFormat)
                    newRow(StringTable.GetString2(318288)) = Format(secondAmount, AppState.AmountFormat)
                    newRow(StringTable.GetString2(318292)) = Format(thirdAmount, AppState.AmountFormat)
                    ' Every row added here and the total row below are tagged RowKind.Summary.
                    newRow(StringTable.GetString2(318296)) = RowKind.Summary
                    Me._reportData.SummaryTable.Rows.Add(newRow)
                End If
                ' The reset must come after the row is written because the row reads these
                ' amounts. Without it, each master row would carry the sums of all earlier rows.
                firstAmount = 0
                secondAmount = 0
                thirdAmount = 0
            Next
            ' The total row is added after all per-row rows, under the same "above zero" rule,
            ' this time applied to thirdTotal.
            If thirdTotal > 0 Then
                newRow = Me._reportData.SummaryTable.NewRow
                ' The first column of the total row holds fixed label text instead of a value
                ' copied from a master row.
                newRow(StringTable.GetString2(318300)) = StringTable.GetString2(318304)
                newRow(StringTable.GetString2(318308)) = Format(firstTotal, AppState.AmountFormat)
                newRow(StringTable.GetString2(318312)) = Format(secondTotal, AppState.AmountFormat)
                newRow(StringTable.GetString2(318316)) = Format(thirdTotal, AppState.AmountFormat)
                newRow(StringTable.GetString2(318320)) = RowKind.Summary
                Me._reportData.SummaryTable.Rows.Add(newRow)
            End If
        Catch ex As Exception
            ' The message joins the form's error caption with a fixed suffix. Rows added to
            ' SummaryTable before the failure stay there.
            AppState.HandleError(Me._errorCaption & StringTable.GetString2(318324), ex.Message, "")
        Finally
            ' Only the local references are cleared here. The tables are not disposed, and the
            ' rows already added to SummaryTable are kept.
            newRow = Nothing
            mainTable = Nothing
            secondTable = Nothing
            firstTable = Nothing
            thirdTable = Nothing
        End Try
    End Sub
End Class
