' Lists payments in a grid, filtered by month and year, by a single date or by a category, shows
' their totals, and lets the user add, edit, remove or archive payments and open two reports. On
' load the form creates ctrl, fills the filter controls in Setup and only then calls
' RefreshPaymentList, which reads those controls. Every action that changes data ends by calling
' RefreshPaymentList again. btnEditEnable stays False until loading ends, so grid events during
' the first fill do nothing. synchChkHeader stops the header checkbox and the row checkboxes from
' triggering each other, and sortColumn and sortOrder keep the user's sort across reloads.
Imports zaldetiaMessageBox

Public Class AccountsPayableForm
    Dim formCaption As String = ResourceStrings.StringTable.GetString(104024)
    ''' <summary>
    ''' Created in Load before Setup, because Setup and RefreshPaymentList both call it; released
    ''' when the form closes.
    ''' </summary>
    Private ctrl As PaymentRecord4
    Private synchChkHeader As Boolean
    Private btnEditEnable As Boolean
    Private sortOrder As Integer
    Private sortColumn As Integer

    Public Sub RefreshPaymentList()
        Dim strFilter As String = ""
        Try
            chkAll.Checked = False
            If chkbtnMonthYear.Checked = True Then
                ' cboMonth holds one leading entry and then the twelve months, so SelectedIndex
                ' equals the month number, e.g. March gives 3.
                strFilter = String.Concat(ResourceStrings.StringTable.GetString(104336), Me.cboYear.Text, ResourceStrings.StringTable.GetString(104340), CStr(Me.cboMonth.SelectedIndex), ResourceStrings.StringTable.GetString(104344))
            ElseIf chkbtnDate.Checked = True Then
                strFilter = ResourceStrings.StringTable.GetString(104348) & DateFormatting.FormatDate(CStr(Me.dtpDate.Value.Date), False, True, True) & ResourceStrings.StringTable.GetString(104352)
            ElseIf chkbtnAccountsCategory.Checked = True Then
                strFilter = ResourceStrings.StringTable.GetString(104356) & Me.cboAccountsCategory.SelectedValue & ResourceStrings.StringTable.GetString(104360)
            End If

            ' When the box is unchecked, this extra clause is appended to whichever filter was
            ' built above, or added alone when no filter button is checked.
            If chkShowDelPayment.Checked = False Then
                strFilter += ResourceStrings.StringTable.GetString(104364)
            End If

            ctrl.FillGrid(dgList, strFilter)
            ' A stored column of 0 also means nothing was sorted yet, so a sort on the checkbox
            ' column is never restored. sortOrder already holds the ListSortDirection value worked
            ' out in dgList_Sorted.
            If sortColumn > 0 Then
                dgList.Sort(dgList.Columns.Item(sortColumn), CType(sortOrder, System.ComponentModel.ListSortDirection))
            End If

            With dgList
                ' Each header text comes from MessageCatalog.GetText with a number and a resource
                ' string, so headers are set again after every fill.
                .Columns(2).HeaderText = MessageCatalog.GetText(97, ResourceStrings.StringTable.GetString(104368))
                .Columns(3).HeaderText = MessageCatalog.GetText(5, ResourceStrings.StringTable.GetString(104372))
                .Columns(4).HeaderText = MessageCatalog.GetText(98, ResourceStrings.StringTable.GetString(104376))
                .Columns(5).HeaderText = MessageCatalog.GetText(99, ResourceStrings.StringTable.GetString(104380))
                .Columns(6).HeaderText = MessageCatalog.GetText(100, ResourceStrings.StringTable.GetString(104384))
                .Columns(7).HeaderText = MessageCatalog.GetText(101, ResourceStrings.StringTable.GetString(104388))
                .Columns(8).HeaderText = MessageCatalog.GetText(102, ResourceStrings.StringTable.GetString(104392))
                .Columns(9).HeaderText = MessageCatalog.GetText(103, ResourceStrings.StringTable.GetString(104396))
                .Columns(10).HeaderText = MessageCatalog.GetText(26, ResourceStrings.StringTable.GetString(104400))
                .Columns(11).HeaderText = MessageCatalog.GetText(104, ResourceStrings.StringTable.GetString(104404))
                .Columns(12).HeaderText = MessageCatalog.GetText(1204, ResourceStrings.StringTable.GetString(104408))

                ' Columns 10 to 12 hold the three amounts that RecalcAmounts adds up, so they are
                ' right-aligned and use the application number format.
                With .Columns(10)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.numberFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(11)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.numberFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(12)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.numberFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                .Columns(1).Visible = False
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(14).Visible = False
                .Columns(13).Visible = False
                .Columns(15).Visible = False
                .Columns(16).Visible = False
                .Columns(17).Visible = False
                .Columns(19).Visible = False
                .Columns(18).Visible = False
                .Columns(20).Visible = False
                .Columns(21).Visible = False


                .Columns(2).Width = 80
                .Columns(3).Width = 67
                .Columns(4).Width = 70
                .Columns(5).Width = 75
                .Columns(6).Width = 70
                .Columns(7).Width = 70
                .Columns(9).Width = 50
                .Columns(10).Width = 60
                .Columns(11).Width = 50
                .Columns(12).Width = 50
                ' Set after all the fixed widths above, because the helper is given the whole
                ' grid.
                .Columns(8).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 8, 14)
            End With

            ' Keeps the select-all box centred on the header of column 0, e.g. grid Y 40 and
            ' header height 24 give 40 + 12 - 5 = 47.
            chkAll.Top = CInt(dgList.Location.Y + dgList.ColumnHeadersHeight / 2 - 5)
            chkAll.Left = dgList.Location.X + 3

            btnEdit.Enabled = (dgList.RowCount <> 0)
            btnDelete.Enabled = btnEdit.Enabled
            ' Totals are worked out here, before the card columns are overwritten below; columns 4
            ' to 6 are not part of any total.
            RecalcAmounts()

            ' A new gateway object is built on every refresh from the connection settings held in
            ' AppState.
            Dim paygate As New ZALDETIAPaymentGateway.ASIPG(AppState.PaymentGatewayId, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
            Dim payment As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
            For x As Integer = 0 To dgList.Rows.Count - 1
                ' Val gives 0 for an empty or non-numeric cell, so only rows that hold a positive
                ' gateway payment number are looked up.
                If Val(dgList.Rows(x).Cells(13).Value) > 0 Then
                    payment = paygate.GetPaymentID(CInt(Val(dgList.Rows(x).Cells(13).Value)))
                    ' Overwrites the displayed columns 4, 5 and 6 with the card's trailing code,
                    ' the expiry as month, separator and year, and the authentication code.
                    dgList(4, x).Value = SalesHelpers.GetTrailingCode(payment.CardNumber)
                    dgList(5, x).Value = payment.ExpMonth & ResourceStrings.StringTable.GetString(104412) & payment.ExpYear
                    dgList(6, x).Value = payment.AuthenticationCode
                End If
            Next
        Catch ex As Exception
            ' Any failure stops the rest of the refresh and is reported with the form caption; the
            ' grid keeps whatever was already applied.
            AppState.HandleError(formCaption & ResourceStrings.StringTable.GetString(104416), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Updates the group footer with the row count, the total of the ticked rows and the grand
    ''' total, counting only rows whose column 20 is False.
    ''' </summary>
    Private Sub RecalcAmounts()
        Dim dblTotalCashPayments As Double = 0
        Dim dblTotalCheckPayments As Double = 0
        Dim dblTotalCIPS As Double = 0
        Dim dblTotalChecked As Double = 0

        Try
            gbMiddle.ValuesSecondary.Heading = dgList.Rows.Count & MessageCatalog.GetText(105, ResourceStrings.StringTable.GetString(104420))

            For i = 0 To dgList.Rows.Count - 1
                If CBool(dgList.Item(20, i).Value) = False Then
                    ' Cell values are added through late binding, so a cell that can't be turned
                    ' into a number throws, and the catch keeps the old description.
                    dblTotalCashPayments += dgList.Item(10, i).Value
                    dblTotalCheckPayments += dgList.Item(11, i).Value
                    dblTotalCIPS += dgList.Item(12, i).Value
                End If
            Next

            For i = 0 To dgList.Rows.Count - 1
                ' EditedFormattedValue is read so that a checkbox still being edited counts at
                ' once. For example, a ticked row with 100 in cash and an unticked row with 50 in
                ' check and 25 in the third column give a ticked total of 100 and a grand total of
                ' 175.
                If CBool(dgList.Item(0, i).EditedFormattedValue) = True Then
                    If CBool(dgList.Item(20, i).Value) = False Then
                        dblTotalChecked += (dgList.Item(10, i).Value + dgList.Item(11, i).Value + dgList.Item(12, i).Value)
                    End If
                End If
            Next

            gbMiddle.ValuesSecondary.Description = ResourceStrings.StringTable.GetString(104424) & Format(dblTotalChecked, AppState.numberFormat) & ResourceStrings.StringTable.GetString(104428) & MessageCatalog.GetText(106, ResourceStrings.StringTable.GetString(104432)) & Format(dblTotalCashPayments + dblTotalCheckPayments + dblTotalCIPS, AppState.numberFormat)
        Catch ex As Exception
            AppState.HandleError(formCaption & ResourceStrings.StringTable.GetString(104436), ex.Message, "")
        End Try
    End Sub

    Private Sub AccountsPayableForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub AccountsPayableForm_Closed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Me.ctrl = Nothing
    End Sub

    Private Sub AccountsPayableForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Kept False while loading so that SelectionChanged and CellContentClick ignore the events
        ' raised by the first fill.
        btnEditEnable = False
        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome

        ' On screens above 96 DPI the header padding of these group boxes is reduced.
        If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
            gbTop.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            gbTop.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
            hgMonthYear.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
        End If


        ctrl = New PaymentRecord4
        Setup()

        ' Get data
        RefreshPaymentList()
        ' Called directly so that the visible filter panel matches the checked filter button at
        ' start.
        HeaderGroupsVisibilityHandler(sender, e)

        'Set flag to avoid repeated recalculations of grid amounts when only header 
        synchChkHeader = False

        'set flag to pass filters only when filters are properly initialized 
        '(avoid first formload events to trigger premature filetering data)
        btnEditEnable = True
    End Sub

    Private Sub dgList_DoubleClick(sender As Object, e As EventArgs) Handles dgList.DoubleClick
        If dgList.Rows.Count = 0 Then Exit Sub
        btnEdit_Click(sender, e)
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' Passing 0 instead of a payment number to LoadPayment. Setting the My.Forms default
        ' instance to Nothing disposes it, so the next use builds a fresh entry form.
        My.Forms.APPaymentEntry.LoadPayment(0)
        My.Forms.APPaymentEntry = Nothing
        RefreshPaymentList()
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If (dgList.SelectedRows.Count > 0) Then
            Try
                Dim ColumnID As Integer = 1
                Dim RowID As Integer = dgList.SelectedRows(0).Index
                ' Rows whose column 20 is True can't be edited, and the same column keeps them out
                ' of the totals.
                If dgList.Rows(RowID).Cells(20).Value = True Then Exit Sub

                ' Column 1 is the hidden payment number that is passed to the entry form.
                My.Forms.APPaymentEntry.LoadPayment(CInt(dgList.Item(ColumnID, RowID).Value.ToString))
                My.Forms.APPaymentEntry = Nothing
                RefreshPaymentList()
                ' The row is selected again by its position, so after a reload it selects whatever
                ' row now sits at that index.
                SalesHelpers.SelectRowAndCell(dgList, RowID)
            Catch ex As Exception
                AppState.HandleError(formCaption & ResourceStrings.StringTable.GetString(104440), ex.Message, "")
            End Try
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim db As String = ""
        Dim selectedTransactions As String = ""
        Dim cardNumber As Integer = 0
        Dim targetCardSwipeID As Integer = 0
        Dim targetCardTopUpID As Integer = 0
        Dim IsAccount As Boolean = False
        Dim isCash As Boolean = False

        Try
            ' At least one row must be ticked in column 0, and the user must confirm, before
            ' anything is changed.
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(107, ResourceStrings.StringTable.GetString(104444)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(104448), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

            For i = 0 To dgList.Rows.Count - 1
                If dgList.Item(0, i).Value = True Then
                    ' Rows flagged in column 20 are only removed when column 21 is False;
                    ' otherwise they are left as they are.
                    If dgList.Item(20, i).Value = True Then
                        'transfer cash payment
                        If dgList.Item(21, i).Value = False Then
                            With ctrl
                                .PaymentId = CInt(dgList.Rows(i).Cells(1).Value)
                                .Remove()
                            End With
                        End If
                    Else
                        ' Reset for each row, so a row with no gateway number passes 0 as both
                        ' IssuerId and CardTypeId to Archive.
                        cardNumber = 0
                        targetCardSwipeID = 0
                        If Val(dgList.Item(13, i).Value) > 0 Then
                            targetCardTopUpID = CInt(Val(dgList.Rows(i).Cells(13).Value))
                            targetCardSwipeID = CInt(Val(dgList.Rows(i).Cells(15).Value))
                            ' For a gateway payment, a batch is opened and a charge is recorded
                            ' against the number in column 13 for the amount in column 10, passing
                            ' the earlier id from column 15.
                            cardNumber = PaymentOperations.OpenBatch()

                            targetCardSwipeID = PaymentOperations.RecordRoomCharge(cardNumber, targetCardTopUpID, Val(dgList.Rows(i).Cells(10).Value), 1, "", "", 0, "", 0, 0, 0, 0, "", "", 0, False, targetCardSwipeID, False)
                            ' If recording or queueing fails, the whole handler returns: rows
                            ' after this one are skipped, no message is shown and the list is not
                            ' reloaded.
                            If targetCardSwipeID <= 0 Then Exit Sub
                            If Not PaymentOperations.QueueBatchProcess(cardNumber, targetCardSwipeID, False, Nothing) Then Exit Sub
                        End If
                        db = dgList.Item(7, i).Value.ToString

                        With ctrl
                            .PaymentId = CInt(dgList.Item(1, i).Value.ToString)
                            .IssuerId = cardNumber
                            .CardTypeId = targetCardSwipeID
                            ' Only rows whose Archive call returns True have their column 7 value
                            ' collected, joined by a resource-string separator.
                            If .Archive() = True Then
                                If selectedTransactions <> "" Then selectedTransactions += ResourceStrings.StringTable.GetString(104452)
                                selectedTransactions += db
                            End If
                        End With
                    End If
                End If
            Next
            ' The collected values are wrapped in resource strings and shown in one message after
            ' the loop.
            If selectedTransactions <> "" Then
                selectedTransactions = ResourceStrings.StringTable.GetString(104456) & selectedTransactions + ResourceStrings.StringTable.GetString(104460)
                zaldetiaMsgBox.Show(MessageCatalog.GetText(109, ResourceStrings.StringTable.GetString(104464)) & selectedTransactions & MessageCatalog.GetText(110, ResourceStrings.StringTable.GetString(104468)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            RefreshPaymentList()
        Catch ex As Exception
            AppState.HandleError(formCaption & ResourceStrings.StringTable.GetString(104472), ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub dgList_SelectionChanged(sender As Object, e As EventArgs) Handles dgList.SelectionChanged
        ' Once loading is done, any change of selection turns both buttons on, whatever the row
        ' count.
        If btnEditEnable Then
            btnEdit.Enabled = True
            btnDelete.Enabled = True
        End If
    End Sub

    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Set by dgList_CellContentClick while it moves the header box, so that ticking a
            ' single row does not tick or untick every row.
            If synchChkHeader = True Then Exit Sub
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
            RecalcAmounts()
        Catch ex As Exception
            AppState.HandleError(formCaption & ResourceStrings.StringTable.GetString(104476), ex.Message, "")
        End Try
    End Sub

    Private Sub Setup()
        Dim years As ComboBoxFiller = Nothing
        Dim i As Integer
        Try
            With dtpDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' The date picker only allows days from AppState.LastClosedDate up to
                ' AppState.ReferenceDate, and starts at the reference date.
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
            End With

            With cboMonth
                .Items.Clear()
                .Items.Add(ResourceStrings.StringTable.GetString(104480))
                For i = 1 To 12
                    .Items.Add(MonthName(i, False))
                Next
                ' Because of the leading entry, the index of a month equals its number, e.g. a
                ' reference date in July selects index 7.
                .SelectedIndex = Month(AppState.ReferenceDate)
            End With

            cboYear.Items.Clear()
            years = New ComboBoxFiller
            years.FillComboBox(cboYear)

            ' The working year is selected only when the filler has added items.
            If cboYear.Items.Count > 0 Then
                cboYear.SelectedItem = AppState.WorkingYear
            End If

            With cboAccountsCategory
                ' The category list is filled through ctrl, which is why Load creates ctrl before
                ' calling Setup.
                ctrl.PopulateLookupCombo(cboAccountsCategory)
                If .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(formCaption & ResourceStrings.StringTable.GetString(104484), ex.Message, "")
        Finally
            If Not years Is Nothing Then years = Nothing
        End Try
    End Sub

    Private Sub btnGo_Click(sender As Object, e As EventArgs) Handles btnGo.Click
        RefreshPaymentList()
    End Sub

    ''' <summary>
    ''' allows only one of the header group panels to be visible at a time
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HeaderGroupsVisibilityHandler(sender As Object, e As EventArgs) Handles chksetFiltration.CheckedButtonChanged
        ' When no filter button is checked, visibility stays as it is and only the refreshes run.
        ' Application.DoEvents after each step lets queued messages, repaints among them, be
        ' processed between the changes.
        If chkbtnMonthYear.Checked Then
            hgMonthYear.Visible = True
            Application.DoEvents()
            hgDate.Visible = False
            Application.DoEvents()
            hgCategory.Visible = False
            Application.DoEvents()
        ElseIf chkbtnDate.Checked Then
            hgMonthYear.Visible = False
            Application.DoEvents()
            hgDate.Visible = True
            Application.DoEvents()
            hgCategory.Visible = False
            Application.DoEvents()
        ElseIf chkbtnAccountsCategory.Checked Then
            hgMonthYear.Visible = False
            Application.DoEvents()
            hgDate.Visible = False
            Application.DoEvents()
            hgCategory.Visible = True
            Application.DoEvents()
        End If
        gbTop.Refresh()
        Application.DoEvents()
        hgMonthYear.Refresh()
        Application.DoEvents()
        hgDate.Refresh()
        Application.DoEvents()
        hgCategory.Refresh()
        Application.DoEvents()
    End Sub

    Private Sub dgList_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgList.CellContentClick
        Try
            ' Ignored while loading and for header clicks, which have row index -1.
            If btnEditEnable = False Or e.RowIndex = -1 Then Exit Sub

            Select Case e.ColumnIndex
                Case 0
                    synchChkHeader = True
                    ' EditedFormattedValue holds the state the click has just set, before it is
                    ' committed.
                    If dgList.Item(0, e.RowIndex).EditedFormattedValue = False Then
                        chkAll.Checked = False
                    Else
                        ' One is added for the clicked row, e.g. with 5 rows and 4 counted by the
                        ' helper, 4 + 1 >= 5 ticks the header box.
                        If SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    synchChkHeader = False
                    RecalcAmounts()
            End Select
        Catch ex As Exception
            AppState.HandleError(formCaption & ResourceStrings.StringTable.GetString(104488), ex.Message, "")
        End Try
    End Sub


    Private Sub mnuAccountPayableByCategoryReport_Click(sender As Object, e As EventArgs) Handles mnuAccountPayableByCategoryReport.Click
        Try
            If dgList.RowCount = 0 Then Exit Sub
            ' The two report menus differ only in the number passed to ShowReport (1 here, 0
            ' below). An empty grid opens no report, and the report form is disposed afterwards.
            My.Forms.APPaymentReport.ShowReport(1)
            My.Forms.APPaymentReport = Nothing
        Catch ex As Exception
            AppState.HandleError(formCaption & ResourceStrings.StringTable.GetString(104492), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuAccountPayableByPaymentTypeReport_Click(sender As Object, e As EventArgs) Handles mnuAccountPayableByPaymentTypeReport.Click
        Try
            If dgList.RowCount = 0 Then Exit Sub
            My.Forms.APPaymentReport.ShowReport(0)
            My.Forms.APPaymentReport = Nothing
        Catch ex As Exception
            AppState.HandleError(formCaption & ResourceStrings.StringTable.GetString(104496), ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_Sorted(sender As Object, e As EventArgs) Handles dgList.Sorted
        Try
            ' SortOrder Ascending (1) and Descending (2) minus one give ListSortDirection
            ' Ascending (0) and Descending (1), which RefreshPaymentList uses to restore the sort.
            sortOrder = dgList.SortOrder - 1
            sortColumn = dgList.SortedColumn.Index
        Catch ex As Exception
            AppState.HandleError(formCaption & ResourceStrings.StringTable.GetString(104500), ex.Message, "")
        End Try
    End Sub

    Private Sub chkShowDelPayment_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowDelPayment.CheckedChanged
        ' Reloads at once so that rows hidden by the extra filter clause appear or disappear.
        RefreshPaymentList()
    End Sub

End Class
