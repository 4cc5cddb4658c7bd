' Fills the dgMain grid with one folio's ledger rows from ReportBuilder, groups them into
' collapsible sections, then appends a spacer row, a grand-total row, an optional adjustment row
' and an ending-balance row. Cell 2's Tag gives each row its role: 1 marks a group header or a
' hidden row, 0 a grouped child, and -1 a summary row. ToggleGroupRows reads these tags to hide or
' show a header's children. It also swaps the header's amounts between its own values (cells 8 and
' 9) and the group totals (cells 10 and 11). LoadImages must run before either method, because
' both place _collapseImage and _expandImage into cells.
Partial Public Class CheckOutFolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private Sub RefreshReport(ByVal pintFolioId As Integer)

        Dim objReport As ReportBuilder
        Dim DtReport As DataTable
        Dim DrRow As DataRow
        ' Rows whose kind value is at most 1 and whose date is on or after this cutoff are hidden
        ' in the first pass.
        Dim strCutOff As String = ""
        Dim dtpMin As String = ""
        Dim dtpMax As String = ""
        Dim intCount As Integer = 0
        Dim dblOpening As Double = 0
        Dim dblTaxes As Double = 0
        Dim dblCharges As Double = 0
        Dim dblServices As Double = 0
        Dim dblPayments As Double = 0
        Dim dblGroupDebit As Double = 0
        Dim dblGroupCredit As Double = 0
        Dim dblTotalDebit As Double = 0
        Dim dblTotalCredit As Double = 0
        Dim dblBalance As Double = 0
        Dim dblAdjustAmount As Double = 0
        Dim dblDiscount As Double = 0
        ' Running sums of charge and service amounts, keyed by the value in cell 4; both are
        ' emptied and released in Finally.
        Dim dicDateWithCreditLedger As Dictionary(Of String, Double) = Nothing
        Dim dicDateWithDebitLedger As Dictionary(Of String, Double) = Nothing

        Try
            lblNotification.Visible = False
            dicDateWithCreditLedger = New Dictionary(Of String, Double)
            dicDateWithCreditLedger.Clear()
            dicDateWithDebitLedger = New Dictionary(Of String, Double)
            dicDateWithDebitLedger.Clear()

            ' When check-in and check-out fall on the same day, the cutoff moves to the day after
            ' check-out; otherwise it is the check-out date itself.
            If dtpInDate.Value.Date = dtpOutDate.Value.Date Then
                strCutOff = DateFormatting.FormatDate(dtpOutDate.Value.Date.AddDays(1), False, True, True)
            Else
                strCutOff = DateFormatting.FormatDate(dtpOutDate.Value.Date, False, True, True)
            End If
            ' Date mode replaces the cutoff with a combined date-and-time string from the out date
            ' and out time. The first pass then compares it with CDate instead of Val.
            If _isDateMode = True Then
                strCutOff = DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)
            End If

            ' BuildReport returns the rows to show. The other builder calls store results in form
            ' fields; _adjustment is later subtracted from taxes before ApplyRateAdjustments.
            objReport = New ReportBuilder
            objReport.PrimaryId = pintFolioId
            DtReport = objReport.BuildReport()
            _filterTable = objReport.AuxiliaryTable()
            _hasOverrides = objReport.HasPercentRows()
            _hasDeposits = objReport.HasFlatRows()
            _adjustment = objReport.AdjustmentTotal()
            If Not IsNothing(DtReport) Then
                ' Clearing first keeps intIndex equal to the new grid row's index. If the builder
                ' returns Nothing, the old rows stay on screen.
                dgMain.Rows.Clear()
                For intIndex As Integer = 0 To DtReport.Rows.Count - 1
                    DrRow = DtReport.Rows(intIndex)
                    With dgMain
                        .Rows.Add()
                        With .Rows(intIndex)
                            ' In non-date mode, cell 3 shows a single formatted date when the two
                            ' compared fields are equal, otherwise two formatted dates joined by a
                            ' separator string.
                            If _isDateMode = False Then
                                .Cells(0).Value = DrRow(Resources2.StringTable.GetString2(127792))
                                .Cells(1).Value = DrRow(Resources2.StringTable.GetString2(127796))
                                If DrRow(Resources2.StringTable.GetString2(127800)) = DrRow(Resources2.StringTable.GetString2(127804)) Then
                                    .Cells(3).Value = DateFormatting.FormatDate(DrRow(Resources2.StringTable.GetString2(127808)), True, True, True)
                                Else
                                    .Cells(3).Value = DateFormatting.FormatDate(DrRow(Resources2.StringTable.GetString2(127812)), True, True, True) + Resources2.StringTable.GetString2(127816) + DateFormatting.FormatDate(DrRow(Resources2.StringTable.GetString2(127820)), True, True, True)
                                End If
                                .Cells(4).Value = DrRow(Resources2.StringTable.GetString2(127824))
                                .Cells(5).Value = DrRow(Resources2.StringTable.GetString2(127828))
                                .Cells(6).Value = DrRow(Resources2.StringTable.GetString2(127832))
                                .Cells(7).Value = DrRow(Resources2.StringTable.GetString2(127836))
                                ' The cutoff test uses Val on both sides. It therefore depends on
                                ' the formatted date strings sorting numerically in date order.
                                If Val(DrRow(Resources2.StringTable.GetString2(127840))) <= 1 And Val(DrRow(Resources2.StringTable.GetString2(127844))) >= Val(strCutOff) Then
                                    .Visible = False
                                End If
                            Else
                                ' In date mode, rows with kind value 1 or less keep real Date
                                ' values in cells 0 and 1, so the grouping pass can compare them
                                ' with CDate.
                                If Val(DrRow(Resources2.StringTable.GetString2(127848))) <= 1 Then
                                    .Cells(0).Value = CDate(DrRow(Resources2.StringTable.GetString2(127852)))
                                    .Cells(1).Value = CDate(DrRow(Resources2.StringTable.GetString2(127856)))
                                    .Cells(3).Value = DrRow(Resources2.StringTable.GetString2(127860)) & Resources2.StringTable.GetString2(127864) & DrRow(Resources2.StringTable.GetString2(127868))
                                Else
                                    .Cells(0).Value = DateFormatting.FormatDate(DrRow(Resources2.StringTable.GetString2(127872)), True, True, True)
                                    .Cells(1).Value = DateFormatting.FormatDate(DrRow(Resources2.StringTable.GetString2(127876)), True, True, True)
                                    .Cells(3).Value = DateFormatting.FormatDate(DrRow(Resources2.StringTable.GetString2(127880)), True, True, True)
                                End If
                                .Cells(4).Value = DrRow(Resources2.StringTable.GetString2(127884))
                                .Cells(5).Value = DrRow(Resources2.StringTable.GetString2(127888))
                                .Cells(6).Value = DrRow(Resources2.StringTable.GetString2(127892))
                                .Cells(7).Value = DrRow(Resources2.StringTable.GetString2(127896))
                                ' Same hiding rule as in non-date mode, but compared as dates;
                                ' AndAlso skips the CDate conversion when the kind test already
                                ' fails.
                                If Val(DrRow(Resources2.StringTable.GetString2(127900))) <= 1 AndAlso CDate(DrRow(Resources2.StringTable.GetString2(127904))) >= CDate(strCutOff) Then
                                    .Visible = False
                                End If
                            End If
                            ' ToggleGroupRows copies cells 8 and 9 back into cells 5 and 6 when a
                            ' collapsed header is expanded again.
                            .Cells(8).Value = DrRow(Resources2.StringTable.GetString2(127908))
                            .Cells(9).Value = DrRow(Resources2.StringTable.GetString2(127912))
                        End With
                    End With
                Next

                With dgMain
                    ' The second pass builds all totals and groups from visible rows only.
                    For intRow As Integer = 0 To .RowCount - 1
                        With .Rows(intRow)
                            ' A hidden row gets Tag 1, so it adds to no total. It also ends a
                            ' toggle scan, because that scan continues only through Tag 0 rows.
                            If .Visible = False Then
                                .Cells(2).Tag = 1
                            Else
                                ' Cell 7 holds the row kind. Charge, service, opening and tax
                                ' amounts come from debit cell 5; payments come from credit cell
                                ' 6. Each partial sum is passed through Format with AmountFormat,
                                ' so it is rounded to that format at every step.
                                If .Cells(7).Value = RowKind.Charge Then
                                    If dicDateWithCreditLedger.ContainsKey(.Cells(4).Value) = False Then
                                        dicDateWithCreditLedger.Add(.Cells(4).Value, 0)
                                    End If
                                    dicDateWithCreditLedger(.Cells(4).Value) = Format(dicDateWithCreditLedger(.Cells(4).Value) + Val(.Cells(5).Value), AppState.AmountFormat)

                                    dblCharges = Format(dblCharges + Val(.Cells(5).Value), AppState.AmountFormat)
                                ElseIf .Cells(7).Value = RowKind.Service Then
                                    If dicDateWithDebitLedger.ContainsKey(.Cells(4).Value) = False Then
                                        dicDateWithDebitLedger.Add(.Cells(4).Value, 0)
                                    End If
                                    dicDateWithDebitLedger(.Cells(4).Value) = Format(dicDateWithDebitLedger(.Cells(4).Value) + Val(.Cells(5).Value), AppState.AmountFormat)

                                    dblServices = Format(dblServices + Val(.Cells(5).Value), AppState.AmountFormat)
                                ElseIf .Cells(7).Value = RowKind.Opening Then
                                    dblOpening = Format(dblOpening + Val(.Cells(5).Value), AppState.AmountFormat)
                                ElseIf .Cells(7).Value = RowKind.Tax Then
                                    dblTaxes = Format(dblTaxes + Val(.Cells(5).Value), AppState.AmountFormat)
                                ElseIf .Cells(7).Value = RowKind.Payment Then
                                    dblPayments = Format(dblPayments + Val(.Cells(6).Value), AppState.AmountFormat)
                                ' Any visible Closing row shows the notification label; the flag
                                ' test lets only the first such row set it.
                                ElseIf .Cells(7).Value = RowKind.Closing And lblNotification.Visible = False Then
                                    lblNotification.Visible = True
                                End If

                                ' A row joins the current group when its start (cell 0) is not
                                ' before the header's start and its end (cell 1) is not after the
                                ' header's end. For example, with a header spanning 100 to 105, a
                                ' row spanning 101 to 103 joins the group, while a row spanning
                                ' 104 to 107 starts a new one. Date mode compares these values
                                ' with CDate; non-date mode uses Val.
                                If _isDateMode = True Then
                                    If intRow = 0 Then
                                        dtpMin = .Cells(0).Value
                                        dtpMax = .Cells(1).Value
                                        ' The first row becomes a header. Its cell 2 is replaced
                                        ' by an image cell so it can display the collapse image,
                                        ' and the group sums restart with intCount pointing at it.
                                        .Cells(2) = New DataGridViewImageCell
                                        .Cells(2).Value = _collapseImage
                                        .Cells(2).Tag = 1
                                        dblGroupDebit = 0
                                        dblGroupCredit = 0
                                        intCount = intRow
                                    ElseIf (CDate(dtpMin) <= CDate(.Cells(0).Value)) And (CDate(dtpMax) >= CDate(.Cells(1).Value)) Then
                                        ' A grouped child's description is blanked, and Tag 0 lets
                                        ' the header's toggle reach it.
                                        .Cells(3).Value = ""
                                        .Cells(2).Tag = 0
                                    Else
                                        ' A row outside the current span starts a new group and
                                        ' its span becomes the reference for the rows after it.
                                        dtpMin = .Cells(0).Value
                                        dtpMax = .Cells(1).Value
                                        .Cells(2) = New DataGridViewImageCell
                                        .Cells(2).Value = _collapseImage
                                        .Cells(2).Tag = 1
                                        dblGroupDebit = 0
                                        dblGroupCredit = 0
                                        intCount = intRow
                                    End If
                                Else
                                    If intRow = 0 Then
                                        dtpMin = .Cells(0).Value
                                        dtpMax = .Cells(1).Value
                                        .Cells(2) = New DataGridViewImageCell
                                        .Cells(2).Value = _collapseImage
                                        .Cells(2).Tag = 1
                                        dblGroupDebit = 0
                                        dblGroupCredit = 0
                                        intCount = intRow
                                    ElseIf (Val(dtpMin) <= Val(.Cells(0).Value)) And (Val(dtpMax) >= .Cells(1).Value) Then
                                        .Cells(3).Value = ""
                                        .Cells(2).Tag = 0
                                    Else
                                        dtpMin = .Cells(0).Value
                                        dtpMax = .Cells(1).Value
                                        .Cells(2) = New DataGridViewImageCell
                                        .Cells(2).Value = _collapseImage
                                        .Cells(2).Tag = 1
                                        dblGroupDebit = 0
                                        dblGroupCredit = 0
                                        intCount = intRow
                                    End If
                                End If
                                ' Debits from every visible row are added to both the group sum
                                ' and the grand sum. Credits skip rows whose kind value is 5.
                                dblGroupDebit = dblGroupDebit + Val(.Cells(5).Value)
                                If Val(.Cells(7).Value) <> 5 Then
                                    dblGroupCredit = dblGroupCredit + Val(.Cells(6).Value)
                                End If
                                dblTotalDebit = dblTotalDebit + Val(.Cells(5).Value)
                                If Val(.Cells(7).Value) <> 5 Then
                                    dblTotalCredit = dblTotalCredit + Val(.Cells(6).Value)
                                End If

                                ' The header's cells 10 and 11 are rewritten after each row in its
                                ' group. When the next header starts, they hold the whole group's
                                ' totals.
                                With dgMain.Rows(intCount)
                                    .Cells(10).Value = Format(dblGroupDebit, AppState.AmountFormat)
                                    .Cells(11).Value = Format(dblGroupCredit, AppState.AmountFormat)
                                End With
                            End If

                        End With
                    Next
                    ' intCount now indexes the newly added blank spacer row; Tag -1 stops a toggle
                    ' scan from the last group.
                    intCount = dgMain.RowCount
                    .Rows.Add()
                    With .Rows(intCount)
                        .Cells(2).Tag = -1
                        .Cells(3).Value = ""
                        .Cells(4).Value = ""
                        .Cells(5).Value = ""
                        .Cells(6).Value = ""
                    End With

                    ' The bold grand-total row shows the summed debits and credits of all visible
                    ' rows.
                    intCount += 1
                    .Rows.Add()
                    'Grand Total
                    With .Rows(intCount)
                        .DefaultCellStyle.Font = New Font(dgMain.Font, FontStyle.Bold)
                        .Cells(2).Tag = -1
                        .Cells(3).Value = Resources2.StringTable.GetString2(127916)
                        .Cells(4).Value = ""
                        .Cells(5).Value = Format(dblTotalDebit, AppState.AmountFormat)
                        .Cells(6).Value = Format(dblTotalCredit, AppState.AmountFormat)
                    End With

                    ' Taxes are passed minus _adjustment. The _adjustmentAmount and
                    ' _discountAmount fields are read back right after this call to build the
                    ' adjustment row.
                    DatabaseModule.ApplyRateAdjustments(_discountAmount, _adjustmentAmount, dblOpening, dblCharges, _
                            dblTaxes - _adjustment, dblServices, _currencySymbol, _isPaymentDue)
                    dblAdjustAmount = _adjustmentAmount
                    dblDiscount = _discountAmount

                    ' An adjustment row is added only for a positive amount. Its label embeds the
                    ' discount as plain CStr text, and the amount goes in credit cell 6.
                    If dblAdjustAmount > 0 Then
                        intCount = intCount + 1
                        .Rows.Add()
                        With .Rows(intCount)
                            .Cells(2).Tag = 0
                            .Cells(3).Value = Resources2.StringTable.GetString2(127920) + CStr(dblDiscount) + Resources2.StringTable.GetString2(127924)
                            .Cells(4).Value = ""
                            .Cells(5).Value = ""
                            .Cells(6).Value = Format(dblAdjustAmount, AppState.AmountFormat)
                        End With
                    End If
                    ' For example, opening 0, charges 200, taxes 20, services 30, adjustment 10
                    ' and payments 100 give a balance of 140. _balanceDue leaves payments out and
                    ' is 240. Both use the full taxes, not taxes minus _adjustment.
                    dblBalance = dblOpening + dblCharges + dblTaxes + dblServices - (dblAdjustAmount + dblPayments)
                    _balanceDue = dblOpening + dblCharges + dblTaxes + dblServices - dblAdjustAmount
                    _grandTotal = Format(dblBalance, AppState.AmountFormat)

                    'EndingBalance
                    intCount = intCount + 1
                    .Rows.Add()
                    With .Rows(intCount)
                        .DefaultCellStyle.Font = New Font(dgMain.Font, FontStyle.Bold)
                        .Cells(2).Tag = 0
                        .Cells(3).Value = Resources2.StringTable.GetString2(127928)
                        .Cells(4).Value = ""
                        .Cells(5).Value = ""
                        .Cells(6).Value = Format(dblBalance, AppState.AmountFormat)
                        ' The test reads the formatted amount, so a residue smaller than
                        ' AmountFormat's precision counts as zero and is not shown in red.
                        If Val(Format(dblBalance, AppState.AmountFormat)) <> 0 Then
                            .Cells(6).Style.ForeColor = Color.Red
                        End If
                    End With

                End With
            End If
            ' Column 4 is resized to take the width the other columns leave over.
            dgMain.Columns(4).Width = SalesHelpers.CalculateGridRemainingWidth(dgMain, 4, 7)

            ' Selecting cell 2 of the last row puts focus on the ending-balance row when the
            ' report was built.
            If dgMain.RowCount > 0 Then
                dgMain.Rows(dgMain.RowCount - 1).Cells(2).Selected = True
            End If
            InitializeSummaryGrid()
        Catch ex As Exception
            ' The folio id is appended to the error details.
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(127932), ex.Message, Resources2.StringTable.GetString2(127936) & CStr(pintFolioId))
        Finally
            ' Locals are cleared and released here whether the refresh succeeded or failed.
            If dicDateWithCreditLedger IsNot Nothing Then
                dicDateWithCreditLedger.Clear()
                dicDateWithCreditLedger = Nothing
            End If
            If dicDateWithDebitLedger IsNot Nothing Then
                dicDateWithDebitLedger.Clear()
                dicDateWithDebitLedger = Nothing
            End If

            If DtReport IsNot Nothing Then
                DtReport = Nothing
            End If
            If DrRow IsNot Nothing Then
                DrRow = Nothing
            End If
            If objReport IsNot Nothing Then
                objReport = Nothing
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Builds both toggle bitmaps from resource streams embedded in this form's assembly.
    ''' RefreshReport and ToggleGroupRows assign them into cells, so this must run before either.
    ''' </summary>
    Private Sub LoadImages()

        _expandImage = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(127940)))
        _collapseImage = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(127944)))

    End Sub
    ''' <summary>
    ''' Acts on the currently selected cell, not on e's row and column. It runs only when that cell
    ''' is cell 2 of a header row (Tag 1).
    ''' </summary>
    Private Sub ToggleGroupRows(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMain.CellContentClick

        Dim intSelRow As Integer = 0
        Dim blnShow As Boolean = False
        Dim blnToggled As Boolean = False
        Try

            If dgMain.SelectedCells(0).RowIndex > -1 Then
                intSelRow = dgMain.SelectedCells(0).RowIndex
                If intSelRow > -1 Then
                    If dgMain.Rows(intSelRow).Cells(2).Selected = True AndAlso dgMain.Rows(intSelRow).Cells(2).Tag = 1 Then

                        Dim intNext As Integer
                        ' Walks down through consecutive Tag 0 children, flipping each one's
                        ' visibility. It stops at the first row with any other tag: the next
                        ' header, a hidden row, or a summary row.
                        For intNext = intSelRow + 1 To dgMain.RowCount - 1
                            If dgMain.Rows(intNext).Cells(2).Tag = 0 Then
                                ' blnShow ends as the last child's new state, and the header's
                                ' display below follows that value.
                                blnShow = (Not dgMain.Rows(intNext).Visible)
                                dgMain.Rows(intNext).Visible = blnShow
                                blnToggled = True
                            Else
                                Exit For
                            End If
                        Next
                    End If
                    If blnToggled = True Then
                        ' Expanding restores the header's own text and amounts: cell 4 from the
                        ' Tag saved on collapse, and cells 5 and 6 from cells 8 and 9.
                        If blnShow = True Then
                            dgMain.Rows(intSelRow).Cells(4).Value = dgMain.Rows(intSelRow).Cells(4).Tag
                            dgMain.Rows(intSelRow).Cells(5).Value = dgMain.Rows(intSelRow).Cells(8).Value
                            dgMain.Rows(intSelRow).Cells(6).Value = dgMain.Rows(intSelRow).Cells(9).Value
                            dgMain.Rows(intSelRow).Cells(2).Value = _collapseImage
                        Else
                            ' Collapsing saves the header's cell 4 text in its Tag, replaces it
                            ' with a fixed string, and shows the group totals from cells 10 and
                            ' 11.
                            dgMain.Rows(intSelRow).Cells(2).Value = _expandImage
                            dgMain.Rows(intSelRow).Cells(4).Tag = dgMain.Rows(intSelRow).Cells(4).Value
                            dgMain.Rows(intSelRow).Cells(4).Value = Resources2.StringTable.GetString2(127948)
                            dgMain.Rows(intSelRow).Cells(5).Value = dgMain.Rows(intSelRow).Cells(10).Value
                            dgMain.Rows(intSelRow).Cells(6).Value = dgMain.Rows(intSelRow).Cells(11).Value
                        End If
                        ' Column 4 is refit, because the header's text in that column has changed.
                        dgMain.Columns(4).Width = SalesHelpers.CalculateGridRemainingWidth(dgMain, 4, 7)
                    End If
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(127952), ex.Message, "")
        End Try
    End Sub

End Class
