' Builds and shows a read-only payments summary grid for the report selected in
' AppState.reportNumber, and puts running totals in the header group text. On Load the form first
' reads the sub-system fee from the database (loadVariables), then builds the grid with its labels
' and zero defaults (loadPayments). It then calls a PaymentTotalsReader once per count/total pair,
' writes each pair into a fixed grid row, derives the cash and net-proceeds totals from those same
' fields, and finally colours the rows (formatPayments). The order matters: rows must exist before
' values are written, and totalSubSysFees must be loaded before the proceeds sum uses it.
Imports System.Data.SqlClient

Public Class PaymentsForm

    ''' <summary>
    ''' Set to False at the start of Load and to True only as its last step, so it stays False if
    ''' any step of Load throws.
    ''' </summary>
    Dim formLoading As Boolean = False
    ''' <summary>
    ''' Each count/total pair is handed to one PaymentTotalsReader Read method and then read back,
    ''' so the form relies on those methods filling them; totalSubSysFees comes from loadVariables
    ''' and totalNetProceeds is derived in Load.
    ''' </summary>
    Dim totalSubSysFees, totalNetProceeds, _
        category1Count, category1Total, category3Count, category3Total, _
        category2Count, category2Total, category1SummaryCount, category1SummaryTotal, _
        category3SummaryCount, category3SummaryTotal, category2SummaryCount, category2SummaryTotal, _
        category1DetailsCount, category1DetailsTotal, category3DetailsCount, category3DetailsTotal, _
        category2DetailsCount, category2DetailsTotal, unfilteredCount, unfilteredTotal, _
        unfilteredSwappedCount, unfilteredSwappedTotal, rangeCount, rangeTotal, _
        rangeSwappedCount, rangeSwappedTotal, category6Count, category6Total As Double
    ''' <summary>
    ''' Prefix for the source text passed to AppState.HandleError, followed by the method name, e.g.
    ''' "Forms.pg loadPayments: ".
    ''' </summary>
    Dim vPrjNo As String = "Forms.pg "
    ''' <summary>
    ''' Created at the start of Load and released when the form closes; only Load calls its Read
    ''' methods.
    ''' </summary>
    Dim myPayment As PaymentTotalsReader = Nothing
    '
    ' This form loads summaries of payments information.
    '
    Private Sub loadPayments()
        ' Loop index over every grid row when seeding the zero defaults.
        Dim r As Integer
        Try
            With dgPayment
                ' Clearing first lets the grid be rebuilt from scratch, with three plain text
                ' columns at indexes 0 (label), 1 (count) and 2 (amount).
                .Columns.Clear()
                .Columns.Insert(0, New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewTextBoxColumn())
                .Columns.Insert(1, New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewTextBoxColumn())
                .Columns.Insert(2, New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewTextBoxColumn())
                ' Row indexes 0 to 16 are addressed below, one more than the 16 added here; the
                ' extra index is the grid's new-row line, which AllowUserToAddRows keeps in place.
                .Rows.Add(16)
                .AllowUserToAddRows = True
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .RowHeadersVisible = False
                .MultiSelect = False
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.List
                ' Labels go into fixed row indexes that Load and formatPayments also hard-code, so
                ' moving a label means changing the matching indexes in both methods.
                .Item(0, 1).Value = MessageCatalog.GetText(847, "Club Dues")
                .Item(0, 2).Value = MessageCatalog.GetText(848, "Program Advertising")
                .Item(0, 3).Value = MessageCatalog.GetText(849, "Assn's Owed")
                .Item(0, 7).Value = MessageCatalog.GetText(850, "Proc Fees EOS")
                .Item(0, 8).Value = MessageCatalog.GetText(851, "Proc Fees Regular")
                .Item(0, 9).Value = MessageCatalog.GetText(852, "Proc Fees McD")
                .Item(0, 10).Value = MessageCatalog.GetText(853, "Proc Fees WI")
                .Item(0, 11).Value = MessageCatalog.GetText(847, "Club Dues") & " " & MessageCatalog.GetText(209, "(PG)")
                .Item(0, 12).Value = MessageCatalog.GetText(848, "Program Advertising") & " " & MessageCatalog.GetText(209, "(PG)")
                .Item(0, 13).Value = MessageCatalog.GetText(849, "Assn's Owed") & " " & MessageCatalog.GetText(209, "(PG)")
                .Item(0, 14).Value = MessageCatalog.GetText(854, "Exp Confirmations")
                .Item(0, 15).Value = MessageCatalog.GetText(855, "Exp Stg Areas")
                .Item(0, 16).Value = MessageCatalog.GetText(856, "Voids")
                ' Row 6 gets this label, but Load fills its count and amount from the category6
                ' pair.
                .Item(0, 6).Value = MessageCatalog.GetText(857, "Total Net Proceeds")

                ' Seeds every row, hidden ones included, so rows that Load never fills still show
                ' 0 rather than blank cells.
                For r = 0 To .Rows.Count - 1
                    .Item(1, r).Value = 0
                    ' The amount is stored as already formatted text, while Load later writes
                    ' Double values that the column's DefaultCellStyle.Format then formats for
                    ' display.
                    .Item(2, r).Value = Format(0, AppState.numberFormat)
                Next r

                With .Columns(0)
                    .ReadOnly = True
                    .HeaderText = MessageCatalog.GetText(467, "Description")
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(1)
                    .ReadOnly = True
                    .HeaderText = MessageCatalog.GetText(858, "# Transactions")
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.numberFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(2)
                    .ReadOnly = True
                    .HeaderText = MessageCatalog.GetText(31, "Amount")
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.numberFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                ' Rows 0, 4 and 5 get no label or data and are hidden, which leaves a gap between
                ' the dues rows (1–3) and the fee rows (6–16).
                .Rows(0).Visible = False
                .Rows(4).Visible = False
                .Rows(5).Visible = False

                .Columns(1).Width = 60
                .Columns(2).Width = 100
                ' Runs after columns 1 and 2 get their fixed widths of 60 and 100.
                .Columns(0).Width = SalesHelpers.CalculateGridRemainingWidth(dgPayment, 0, 13)
            End With
        Catch ex As Exception
            ' The error is reported and not rethrown, so Load carries on with the next step.
            AppState.HandleError(vPrjNo & "loadPayments: ", ex.Message, "")
        End Try
    End Sub
    '
    '
    '
    Private Sub loadVariables()
        ' Kept outside the Try so the SqlException handler can include the query text in its
        ' report.
        Dim sqlstr As String = ""
        Dim sqlcmd As SqlCommand = Nothing
        Dim sqlReader As SqlDataReader = Nothing

        Try
            '-------------------------------------------------------
            sqlstr = "SELECT dbo.ScoutingFunds.TotalSubSystemFees FROM dbo.ScoutingFunds " & _
                     "WHERE dbo.ScoutingFunds.ScoutingFundsID = @ScoutingFundsID"

            sqlcmd = New SqlCommand
            With sqlcmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sqlstr
                .Parameters.Clear()
                ' The report number selects the single ScoutingFunds row whose fee total is read.
                .Parameters.AddWithValue("@ScoutingFundsID", AppState.reportNumber)
                sqlReader = .ExecuteReader
            End With
            ' With no matching row, totalSubSysFees keeps its current value, which is 0 on a first
            ' load, and the header still shows it.
            If sqlReader.HasRows Then
                sqlReader.Read()
                ' Val turns the column value into a Double for the proceeds sum in Load.
                totalSubSysFees = Val(sqlReader("TotalSubSystemFees"))
            End If
            ' The label and the formatted number are joined with no separator, so any spacing has
            ' to come from the catalog text.
            hgPayments.ValuesPrimary.Description = MessageCatalog.GetText(862, "Sub-System Fees") & _
                    Format(totalSubSysFees, AppState.numberFormat)
            '
        Catch ex As SqlException
            ' SQL errors report the query text and the parameter value; other errors report only
            ' the parameter.
            AppState.HandleError(vPrjNo & "loadVariables: ", ex.Message, sqlstr & _
                vbCrLf & "ScoutingFundsID = " & CStr(AppState.reportNumber))
        Catch ex As Exception
            AppState.HandleError(vPrjNo & "loadVariables: ", ex.Message, "ScoutingFundsID = " & CStr(AppState.reportNumber))
        Finally
            ' The reader runs on the shared AppState.DbConnection, which is left open here. The
            ' reader must be closed before that connection can run another command.
            If sqlReader IsNot Nothing Then
                If Not sqlReader.IsClosed Then
                    sqlReader.Close()
                End If
                sqlReader = Nothing
            End If
            ' Only the parameters are cleared here; the connection belongs to AppState and stays
            ' open.
            If sqlcmd IsNot Nothing Then
                sqlcmd.Parameters.Clear()
                sqlcmd = Nothing
            End If
        End Try
    End Sub
    '
    '
    '
    Private Sub formatPayments()
        Try
            With dgPayment
                ' SelectionForeColor is set along with ForeColor because the grid uses full-row
                ' selection, and without it a selected row would lose its colour.
                .Item(1, 1).Style.ForeColor = Color.Green
                .Item(2, 1).Style.ForeColor = Color.Green
                .Item(1, 1).Style.SelectionForeColor = Color.Green
                .Item(2, 1).Style.SelectionForeColor = Color.Green
                '
                .Item(1, 2).Style.ForeColor = Color.Green
                .Item(2, 2).Style.ForeColor = Color.Green
                .Item(1, 2).Style.SelectionForeColor = Color.Green
                .Item(2, 2).Style.SelectionForeColor = Color.Green
                '
                .Item(1, 3).Style.ForeColor = Color.Green
                .Item(2, 3).Style.ForeColor = Color.Green
                .Item(1, 3).Style.SelectionForeColor = Color.Green
                .Item(2, 3).Style.SelectionForeColor = Color.Green
                '
                .Item(1, 6).Style.ForeColor = Color.Green
                .Item(2, 6).Style.ForeColor = Color.Green
                .Item(1, 6).Style.SelectionForeColor = Color.Green
                .Item(2, 6).Style.SelectionForeColor = Color.Green
                '
                .Item(1, 7).Style.ForeColor = Color.Green
                .Item(2, 7).Style.ForeColor = Color.Green
                .Item(1, 7).Style.SelectionForeColor = Color.Green
                .Item(2, 7).Style.SelectionForeColor = Color.Green
                '
                .Item(1, 8).Style.ForeColor = Color.Red
                .Item(2, 8).Style.ForeColor = Color.Red
                .Item(1, 8).Style.SelectionForeColor = Color.Red
                .Item(2, 8).Style.SelectionForeColor = Color.Red
                '
                .Item(1, 9).Style.ForeColor = Color.Red
                .Item(2, 9).Style.ForeColor = Color.Red
                .Item(1, 9).Style.SelectionForeColor = Color.Red
                .Item(2, 9).Style.SelectionForeColor = Color.Red
                '
                .Item(1, 10).Style.ForeColor = Color.Red
                .Item(2, 10).Style.ForeColor = Color.Red
                .Item(1, 10).Style.SelectionForeColor = Color.Red
                .Item(2, 10).Style.SelectionForeColor = Color.Red
                '
                .Item(1, 11).Style.ForeColor = Color.Red
                .Item(2, 11).Style.ForeColor = Color.Red
                .Item(1, 11).Style.SelectionForeColor = Color.Red
                .Item(2, 11).Style.SelectionForeColor = Color.Red
                '
                .Item(1, 12).Style.ForeColor = Color.Red
                .Item(2, 12).Style.ForeColor = Color.Red
                .Item(1, 12).Style.SelectionForeColor = Color.Red
                .Item(2, 12).Style.SelectionForeColor = Color.Red
                '
                .Item(1, 13).Style.ForeColor = Color.Red
                .Item(2, 13).Style.ForeColor = Color.Red
                .Item(1, 13).Style.SelectionForeColor = Color.Red
                .Item(2, 13).Style.SelectionForeColor = Color.Red
                '
                .Item(1, 14).Style.ForeColor = Color.Green
                .Item(2, 14).Style.ForeColor = Color.Green
                .Item(1, 14).Style.SelectionForeColor = Color.Green
                .Item(2, 14).Style.SelectionForeColor = Color.Green
                '
                .Item(1, 15).Style.ForeColor = Color.Red
                .Item(2, 15).Style.ForeColor = Color.Red
                .Item(1, 15).Style.SelectionForeColor = Color.Red
                .Item(2, 15).Style.SelectionForeColor = Color.Red
                '
                .Item(1, 16).Style.ForeColor = Color.Red
                .Item(2, 16).Style.ForeColor = Color.Red
                .Item(1, 16).Style.SelectionForeColor = Color.Red
                .Item(2, 16).Style.SelectionForeColor = Color.Red
            End With

        Catch ex As Exception
            ' Formatting errors are reported only, and Load still sets formLoading afterwards.
            AppState.HandleError(vPrjNo & "formatPayments: ", ex.Message, "")
        End Try
    End Sub
    '
    '
    Private Sub PaymentsForm_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' Bring the focus to the top-most application, don't mess with the Always On Top property
        Me.BringToFront()
    End Sub
    '
    '
    '
    Private Sub PaymentsForm_Closing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Drops the reader reference so a later Load of this form starts with a new
        ' PaymentTotalsReader.
        myPayment = Nothing
    End Sub
    '
    '
    '
    Private Sub PaymentsForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' -----------------------------------------------------
        ' this form needs to use the parent icon for the
        ' main application, not itself.
        ' -----------------------------------------------------
        Dim tmpLngTotalCash As Double = 0.0
        ' Local working sums; only the net total is kept in a field afterwards.
        Dim tmpLngTotalProceeds As Double = 0.0
        Dim tmpLngTotalFees As Double = 0.0

        Try
            ' My.Forms returns the application's default TapeChartForm instance, whose icon is
            ' copied here.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon

            Me.AllowFormChrome = AppState.allowFormChrome
            formLoading = False

            ' The reader has to exist before the Read calls below, and loadVariables has to run
            ' before tmpLngTotalProceeds uses totalSubSysFees.
            myPayment = New PaymentTotalsReader
            Call loadVariables()
            Call loadPayments()
            '
            myPayment.ReadCategory1Totals(category1Count, category1Total)
            With dgPayment
                .Item(1, 1).Value = category1Count
                .Item(2, 1).Value = category1Total
            End With
            '
            myPayment.ReadCategory3Totals(category3Count, category3Total)
            With dgPayment
                .Item(1, 3).Value = category3Count
                .Item(2, 3).Value = category3Total
            End With
            '
            myPayment.ReadCategory2Totals(category2Count, category2Total)
            With dgPayment
                .Item(1, 2).Value = category2Count
                .Item(2, 2).Value = category2Total
            End With
            '
            myPayment.ReadCategory1Summary(category1SummaryCount, category1SummaryTotal)
            With dgPayment
                .Item(1, 8).Value = category1SummaryCount
                .Item(2, 8).Value = category1SummaryTotal
            End With
            '
            myPayment.ReadCategory3Summary(category3SummaryCount, category3SummaryTotal)
            With dgPayment
                .Item(1, 10).Value = category3SummaryCount
                .Item(2, 10).Value = category3SummaryTotal
            End With
            '
            myPayment.ReadCategory2Summary(category2SummaryCount, category2SummaryTotal)
            With dgPayment
                .Item(1, 9).Value = category2SummaryCount
                .Item(2, 9).Value = category2SummaryTotal
            End With
            '
            myPayment.ReadCategory1Details(category1DetailsCount, category1DetailsTotal)
            With dgPayment
                .Item(1, 11).Value = category1DetailsCount
                ' Detail totals are shown negated (a total of 40 displays as -40), but the raw
                ' positive values are what the sums below use.
                .Item(2, 11).Value = category1DetailsTotal * -1
            End With
            '
            myPayment.ReadCategory3Details(category3DetailsCount, category3DetailsTotal)
            With dgPayment
                .Item(1, 13).Value = category3DetailsCount
                .Item(2, 13).Value = category3DetailsTotal * -1
            End With
            '
            myPayment.ReadCategory2Details(category2DetailsCount, category2DetailsTotal)
            With dgPayment
                .Item(1, 12).Value = category2DetailsCount
                .Item(2, 12).Value = category2DetailsTotal * -1
            End With
            '
            myPayment.ReadUnfilteredTotals(unfilteredCount, unfilteredTotal)
            With dgPayment
                .Item(1, 14).Value = unfilteredCount
                .Item(2, 14).Value = unfilteredTotal
            End With

            myPayment.ReadUnfilteredTotalsSwapped(unfilteredSwappedCount, unfilteredSwappedTotal)
            With dgPayment
                .Item(1, 15).Value = unfilteredSwappedCount
                .Item(2, 15).Value = unfilteredSwappedTotal
            End With
            '
            myPayment.ReadRangeTotals(rangeCount, rangeTotal)
            With dgPayment
                .Item(1, 7).Value = rangeCount
                .Item(2, 7).Value = rangeTotal
            End With

            myPayment.ReadRangeTotalsSwapped(rangeSwappedCount, rangeSwappedTotal)
            With dgPayment
                .Item(1, 16).Value = rangeSwappedCount
                .Item(2, 16).Value = rangeSwappedTotal
            End With

            '--------------------------------------------------------------------
            myPayment.ReadCategory6Totals(category6Count, category6Total)
            With dgPayment
                .Item(1, 6).Value = category6Count
                .Item(2, 6).Value = category6Total
            End With
            '
            tmpLngTotalCash = category1Total + category3Total + category2Total + _
                category1SummaryTotal + category3SummaryTotal + category2SummaryTotal + _
                category6Total + rangeTotal + rangeSwappedTotal + _
                unfilteredTotal + unfilteredSwappedTotal + _
                category1DetailsTotal + category3DetailsTotal + category2DetailsTotal

            ' Proceeds are the sub-system fee plus the dues, unfiltered, range and category6
            ' totals.
            tmpLngTotalProceeds = totalSubSysFees + category1Total + category3Total + category2Total + _
                unfilteredTotal + rangeTotal + category6Total

            ' Fees add the three summary totals and subtract the swapped totals and the three
            ' detail totals. Example: subSys 10, category1Total 100, category1SummaryTotal -5,
            ' category1DetailsTotal 3 and all else 0 give proceeds 110, fees -5 - 3 = -8, net 102,
            ' and cash 100 - 5 + 3 = 98.
            tmpLngTotalFees = category1SummaryTotal + category3SummaryTotal + category2SummaryTotal - _
                unfilteredSwappedTotal - rangeSwappedTotal - _
                (category1DetailsTotal + category3DetailsTotal + category2DetailsTotal)

            totalNetProceeds = tmpLngTotalProceeds + tmpLngTotalFees
            '
            '--------------------------------------------------------------------
            '
            hgPayments.ValuesSecondary.Heading = MessageCatalog.GetText(863, "Total Value Collected") & _
                Format(tmpLngTotalCash, AppState.numberFormat)
            ' As with the sub-system fee text, the label and the formatted amount are joined with
            ' no separator.
            hgPayments.ValuesSecondary.Description = MessageCatalog.GetText(246, "Sub-Total Net Proceeds") & _
                Format(totalNetProceeds, AppState.numberFormat)
            '
            Call formatPayments()
            '
            formLoading = True
        Catch ex As Exception
            ' Any failure stops the remaining reads; rows not yet filled keep the zeros from
            ' loadPayments, and formLoading stays False.
            AppState.HandleError(vPrjNo & "pg_Load: ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' Closing raises FormClosing, which releases myPayment.
        Me.Close()
    End Sub

    Private Sub dgPayment_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgPayment.CellClick
        ' RowIndex is -1 for a click on the column header row; clicks on any other row do nothing
        ' further.
        If e.RowIndex = -1 Then
            Exit Sub
        End If
    End Sub
End Class
