' Handles user input on the folio form's three charge grids, the discount box, the address boxes
' and the save, delete, print and preview commands. A click on a grid's checkbox column, or on
' that grid's "all" checkbox, goes through a per-row toggle (CalculateRentalRow,
' CalculateOtherRow, CalculateAmountPaidRow), which fills the row's amount cells from
' _currentFolio; the grid's totals are recalculated afterwards. Two flags coordinate the handlers.
' _clickRowActive makes the "all" checkbox handlers exit while a cell click is being processed.
' _calculationEnabled is cleared around the code's own cell writes, so the CellValueChanged
' handlers do not recompute from those values. Empty address boxes show an AppState value in
' silver as a placeholder, which is cleared when the box gets focus.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class FolioForm
    Inherits KryptonForm

#Region "Class Variables"

    ''' <summary>
    ''' True only between the start and end of a cell-click handler; the three "all" checkbox
    ''' handlers check it and skip their whole loop while it is set.
    ''' </summary>
    Private _clickRowActive As Boolean
#End Region

    ''' <summary>
    ''' A click on the header row arrives with RowIndex -1 and is ignored. Only column 0 (the
    ''' checkbox column) toggles the row, and the totals are recomputed after the toggle, not
    ''' before.
    ''' </summary>
    Private Sub OnOtherChargesCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgOtherCharges.CellClick
        'If CellClick occurred on the CheckBoxColumn, compute corresponding row
        If e.RowIndex = -1 Then Exit Sub
        Try
            _clickRowActive = True
            ' Clicks on any other column still raise and lower the flag but change nothing.
            If e.ColumnIndex = 0 Then
                CalculateOtherRow(e.RowIndex)
                CalculateOtherChargesTotals()
            End If
            _clickRowActive = False
        Catch ex As Exception
            AppState.HandleError(_errorCaption & "", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as the other-charges click handler, for the amount-paid grid. Here the
    ''' header-row guard sits inside the Try block.
    ''' </summary>
    Private Sub OnAmountPaidCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAmountPaid.CellClick
        'If CellClick occured on CheckBoxColumn compute corresponding rows
        Try
            If e.RowIndex <= -1 Then Exit Sub
            _clickRowActive = True
            If e.ColumnIndex = 0 Then
                CalculateAmountPaidRow(e.RowIndex)
                CalculateAmountPaidTotals()
            End If
            _clickRowActive = False
        Catch ex As Exception
            AppState.HandleError(_errorCaption & "", ex.Message, "")
        End Try
    End Sub

    Private Sub OnAllRentalCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllRental.CheckedChanged
        Try
            'Prevents the method from running if the checkbox is triggered by pogramming rather than a user click. _clickRowActive is always false except when the user clicks a checkbox. 
            If _clickRowActive = True Then Exit Sub
            Dim cnt As Integer = 0
            ' Only a row whose check differs from the header goes through its toggle. Column 0 is
            ' then set from the header's CheckState, and totals are recomputed last.
            For cnt = 0 To dgRentalCharges.RowCount - 1
                ' Example: the header has just been checked, row 2 is unchecked and row 3 is
                ' checked. Row 2 gives (False = False) = True, which matches Checked, so it is
                ' toggled on; row 3 gives False, so it is skipped.
                If (dgRentalCharges.Item(0, cnt).Value = False) = chkAllRental.Checked Then Call CalculateRentalRow(cnt)
            Next
            ' Forces column 0 of every row to the header's state. This still runs when a toggle
            ' inside the loop failed and only reported its error.
            Call SalesHelpers.SetColumnChecked(dgRentalCharges, chkAllRental.CheckState, 0)
            Call CalculateRentalTotals()
        Catch ex As Exception
            AppState.HandleError(_errorCaption & "Security Deposit", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as the rental "all" handler, for the other-charges grid, so each mismatched
    ''' row is priced through CalculateOtherRow.
    ''' </summary>
    Private Sub OnAllOtherCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllOther.CheckedChanged
        Try
            If _clickRowActive = True Then Exit Sub

            Dim cnt As Integer = 0
            For cnt = 0 To dgOtherCharges.RowCount - 1
                ' When the header is unchecked, only rows that are currently checked match here,
                ' and toggling them resets their amount cells to zero.
                If (dgOtherCharges.Item(0, cnt).Value = False) = chkAllOther.Checked Then Call CalculateOtherRow(cnt)
            Next
            Call SalesHelpers.SetColumnChecked(dgOtherCharges, chkAllOther.CheckState, 0)
            Call CalculateOtherChargesTotals()
        Catch ex As Exception
            AppState.HandleError(_errorCaption & "Other Charges", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as the rental "all" handler, for the amount-paid grid. Each toggled row is
    ''' priced through CalculateAmountPaidRow before the column is forced and the totals are
    ''' recalculated.
    ''' </summary>
    Private Sub OnAllAmountCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllAmount.CheckedChanged
        Try
            If _clickRowActive = True Then Exit Sub

            Dim cnt As Integer = 0
            For cnt = 0 To dgAmountPaid.RowCount - 1
                If (dgAmountPaid.Item(0, cnt).Value = False) = chkAllAmount.Checked Then Call CalculateAmountPaidRow(cnt)
            Next
            Call SalesHelpers.SetColumnChecked(dgAmountPaid, chkAllAmount.CheckState, 0)
            Call CalculateAmountPaidTotals()
        Catch ex As Exception
            AppState.HandleError(_errorCaption & "Amount Paid", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The save runs only when ValidateFolio passes. After a successful SaveFolio, the saved
    ''' folio's id becomes _chargeCount, which the delete and print paths pass on. The state
    ''' snapshot is then retaken, so HasUnsavedChanges measures against what was just saved.
    ''' </summary>
    Private Sub OnSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If Not ValidateFolio() Then
                Exit Sub
            End If

            If SaveFolio() Then
                zaldetiaMsgBox.Show("The entry has been successfully saved in the database.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                _chargeCount = _currentFolio.GetId()
                SnapshotFolioState()
                UpdateActionButtons()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorCaption & "Save modification", ex.Message, "")
        End Try
    End Sub

    Private Sub OnDiscountKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDiscount.KeyPress
        ' Setting Handled to True discards the keystroke, so each key for which the helper returns
        ' True never reaches the box.
        e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtDiscount, True, False, False)
    End Sub

    Private Sub OnDiscountLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDiscount.LostFocus
        ' Val turns unparsable text into 0, so leaving the box always leaves a number formatted
        ' with AppState.AmountFormat as the format string.
        txtDiscount.Text = Format(Val(txtDiscount.Text), AppState.AmountFormat)
    End Sub

    ''' <summary>
    ''' Runs on every text change, including the reformatting done when the box loses focus, so the
    ''' balance is updated twice after an edit.
    ''' </summary>
    Private Sub OnTotalsRefresh(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDiscount.TextChanged
        UpdateBalance()
    End Sub

    ''' <summary>
    ''' Entering the amount column (9) sends a keystroke to the focused control: F4 if the cell
    ''' already holds text, otherwise the character "0", so an empty cell starts off being typed as
    ''' zero.
    ''' </summary>
    Private Sub OnRentalChargesCellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRentalCharges.CellEnter
        If e.ColumnIndex = 9 Then
            If dgRentalCharges.Item(9, e.RowIndex).Value <> "" Then
                SendKeys.Send("{F4}")
            Else
                SendKeys.Send("0")
            End If
        End If
    End Sub

    ''' <summary>
    ''' After the amount cell is validated, its text is rewritten through Val and AmountFormat; for
    ''' example "12.5" becomes 12.5 formatted. The calculation flag is cleared during the rewrite so
    ''' that OnRentalChargesCellValueChanged does not recompute the row from its own formatting.
    ''' </summary>
    Private Sub OnRentalChargesCellFormat(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRentalCharges.CellValidated
        If e.ColumnIndex = 9 Then
            If dgRentalCharges.Item(9, e.RowIndex).Value <> "" Then
                _calculationEnabled = False
                dgRentalCharges.Item(9, e.RowIndex).Value = Format(Val(dgRentalCharges.Item(9, e.RowIndex).Value), AppState.AmountFormat)
                _calculationEnabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recalculates column 10 from a typed amount as (amount × quantity) / days, reading days from
    ''' column 4 and quantity from column 5. Example: amount 10, qty 2, days 4 gives 5. When days is
    ''' 0, rent stays at its default of 0.
    ''' </summary>
    Private Sub OnRentalChargesCellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRentalCharges.CellValueChanged
        If _calculationEnabled = False Then Exit Sub
        Try
            If e.ColumnIndex = 9 Then
                If dgRentalCharges.Item(9, e.RowIndex).Value IsNot DBNull.Value Then
                    Dim days As Double = Val(dgRentalCharges.Item(4, e.RowIndex).Value)
                    Dim qty As Double = Val(dgRentalCharges.Item(5, e.RowIndex).Value)
                    Dim amount As Double = Val(dgRentalCharges.Item(9, e.RowIndex).Value)
                    Dim rent As Double
                    If days <> 0 Then rent = (amount * qty) / days
                    dgRentalCharges.Item(10, e.RowIndex).Value = Format(rent, AppState.AmountFormat)
                Else
                    ' These writes happen while the flag is still set, so the handler re-enters
                    ' once with the new non-null zero and recalculates through the first branch.
                    dgRentalCharges.Item(9, e.RowIndex).Value = Format(0, AppState.AmountFormat)
                    dgRentalCharges.Item(10, e.RowIndex).Value = Format(0, AppState.AmountFormat)
                End If
                ' Totals are recomputed on every edit of column 9, whichever branch ran.
                CalculateRentalTotals()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorCaption & "Tank Charge", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same keystroke trick as the rental grid, but for column 8, which is the amount
    ''' column in this grid.
    ''' </summary>
    Private Sub OnOtherChargesCellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgOtherCharges.CellEnter
        If e.ColumnIndex = 8 Then
            If dgOtherCharges.Item(8, e.RowIndex).Value <> "" Then
                SendKeys.Send("{F4}")
            Else
                SendKeys.Send("0")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reformats column 8 with the calculation flag cleared, as the rental grid does for column 9.
    ''' </summary>
    Private Sub OnOtherChargesCellFormat(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgOtherCharges.CellValidated
        If e.ColumnIndex = 8 Then
            If dgOtherCharges.Item(8, e.RowIndex).Value <> "" Then
                _calculationEnabled = False
                dgOtherCharges.Item(8, e.RowIndex).Value = Format(Val(dgOtherCharges.Item(8, e.RowIndex).Value), AppState.AmountFormat)
                _calculationEnabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Here days come from column 5, quantity from column 6 and the amount from column 8, and the
    ''' result goes to column 9. Example: amount 30, qty 1, days 3 gives 10.00 formatted; days 0
    ''' leaves it at 0.
    ''' </summary>
    Private Sub OnOtherChargesCellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgOtherCharges.CellValueChanged
        If _calculationEnabled = False Then Exit Sub
        Try
            If e.ColumnIndex = 8 Then
                If dgOtherCharges.Item(8, e.RowIndex).Value IsNot DBNull.Value Then
                    Dim days As Double = Val(dgOtherCharges.Item(5, e.RowIndex).Value)
                    Dim qty As Double = Val(dgOtherCharges.Item(6, e.RowIndex).Value)
                    Dim amount As Double = Val(dgOtherCharges.Item(8, e.RowIndex).Value)
                    Dim rent As Double
                    If days <> 0 Then rent = (amount * qty) / days
                    dgOtherCharges.Item(9, e.RowIndex).Value = Format(rent, AppState.AmountFormat)
                Else
                    dgOtherCharges.Item(8, e.RowIndex).Value = Format(0, AppState.AmountFormat)
                    dgOtherCharges.Item(9, e.RowIndex).Value = Format(0, AppState.AmountFormat)
                End If
                CalculateOtherChargesTotals()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorCaption & "A Tank Charges Error", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' For the amount-paid grid, the editable amount sits in column 10.
    ''' </summary>
    Private Sub OnAmountPaidCellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAmountPaid.CellEnter

        If e.ColumnIndex = 10 Then
            If dgAmountPaid.Item(10, e.RowIndex).Value <> "" Then
                SendKeys.Send("{F4}")
            Else
                SendKeys.Send("0")
            End If
        End If
    End Sub

    Private Sub OnAmountPaidCellFormat(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAmountPaid.CellValidated
        If e.ColumnIndex = 10 Then
            If dgAmountPaid.Item(10, e.RowIndex).Value <> "" Then
                _calculationEnabled = False
                dgAmountPaid.Item(10, e.RowIndex).Value = Format(Val(dgAmountPaid.Item(10, e.RowIndex).Value), AppState.AmountFormat)
                _calculationEnabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' This grid has no derived column. A null amount is replaced with a formatted zero, and that
    ''' write re-raises this event, so the totals are computed once for the zero and once more here.
    ''' </summary>
    Private Sub OnAmountPaidCellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAmountPaid.CellValueChanged
        If _calculationEnabled = False Then Exit Sub
        If e.ColumnIndex = 10 Then

            If dgAmountPaid.Item(10, e.RowIndex).Value Is DBNull.Value Then
                dgAmountPaid.Item(10, e.RowIndex).Value = Format(0, AppState.AmountFormat)
            End If
            CalculateAmountPaidTotals()
        End If
    End Sub

    ''' <summary>
    ''' The user must answer Yes first. Deletion goes through WriteLogEntry with the current
    ''' _chargeCount, and only a True result resets the folio id and _chargeCount to 0, reloads
    ''' through OnGuestChanged and retakes the snapshot.
    ''' </summary>
    Private Sub OnDeleteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            If zaldetiaMsgBox.Show("Are you sure you want to delete this entry?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            If _currentFolio.WriteLogEntry(_chargeCount) Then
                zaldetiaMsgBox.Show("The entry has been successfully deleted in the database.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                _currentFolio.SetId(0)
                _chargeCount = 0
                OnGuestChanged(sender, e)
                SnapshotFolioState()
            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & "Delete Modification", ex.Message, "")
        End Try
    End Sub

    Private Sub OnPrintClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        'Check if there is a pending data entry.
        Dim answer As DialogResult
        Dim msg As String = ""
        Try
            ' Answering No, or saving unsuccessfully, still lets printing go ahead; the save only
            ' gets a chance to run first.
            If HasUnsavedChanges() Then
                msg = "Changes were done on the current entry. Do you want to save these modifications before printing this record. Press Yes to save changes. Press No to continue."
                answer = zaldetiaMsgBox.Show(msg, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If answer = Windows.Forms.DialogResult.Yes Then
                    OnSaveClick(sender, e)
                ElseIf answer = Windows.Forms.DialogResult.No Then
                End If
            End If
            ' A new SchedulerHost is built for each request and released afterwards. Its time
            ' window comes from the check-in and check-out date/time pairs, combined by
            ' FormatDateRange and parsed with CDate; a string CDate cannot parse throws and goes
            ' to the error handler.
            _folioRepository = New SchedulerHost
            _folioRepository.SetStartTime(CDate(DateFormatting.FormatDateRange(_checkInDate, _checkInDateTime)))
            _folioRepository.SetEndTime(CDate(DateFormatting.FormatDateRange(_checkOutDate, _checkOutDateTime)))
            ' This is the same call as the preview menu makes, except that the third argument is
            ' True here.
            _folioRepository.PublishStatusSnapshot(_chargeCount, _folioId, True, False, 1)
            _folioRepository = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorCaption & "Generate Report", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Preview has no unsaved-changes check and no Try block, so a failure here propagates to the
    ''' caller. It differs from the print paths only in passing False as the third argument.
    ''' </summary>
    Private Sub OnPreviewClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreviewFolio.Click
        _folioRepository = New SchedulerHost
        _folioRepository.SetStartTime(CDate(DateFormatting.FormatDateRange(_checkInDate, _checkInDateTime)))
        _folioRepository.SetEndTime(CDate(DateFormatting.FormatDateRange(_checkOutDate, _checkOutDateTime)))
        _folioRepository.PublishStatusSnapshot(_chargeCount, _folioId, False, False, 1)
        _folioRepository = Nothing
    End Sub

    ''' <summary>
    ''' Matches the print button's publish step but skips the unsaved-changes prompt and has no
    ''' error handling of its own.
    ''' </summary>
    Private Sub OnPrintRequested(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintFolio.Click
        _folioRepository = New SchedulerHost
        _folioRepository.SetStartTime(CDate(DateFormatting.FormatDateRange(_checkInDate, _checkInDateTime)))
        _folioRepository.SetEndTime(CDate(DateFormatting.FormatDateRange(_checkOutDate, _checkOutDateTime)))
        _folioRepository.PublishStatusSnapshot(_chargeCount, _folioId, True, False, 1)
        _folioRepository = Nothing
    End Sub

    ''' <summary>
    ''' If the box still shows its placeholder (AppState.DevicePort, compared case-insensitively),
    ''' it is emptied before typing. Text the user typed that happens to equal the placeholder is
    ''' cleared as well.
    ''' </summary>
    Private Sub OnStreetEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStreet.GotFocus
        If UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then
            txtStreet.Text = ""
        End If
        txtStreet.StateCommon.Content.Color1 = Color.Black
    End Sub

    ''' <summary>
    ''' Applies the same placeholder rule to the state box, with AppState.DeviceSerial as its
    ''' placeholder.
    ''' </summary>
    Private Sub OnStateEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtState.GotFocus
        If UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
            txtState.Text = ""
        End If
        txtState.StateCommon.Content.Color1 = Color.Black
    End Sub

    ''' <summary>
    ''' Applies the same placeholder rule to the city box, with AppState.DeviceModel.
    ''' </summary>
    Private Sub OnCityEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCity.GotFocus
        If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then
            txtCity.Text = ""
        End If
        txtCity.StateCommon.Content.Color1 = Color.Black
    End Sub

    ''' <summary>
    ''' Applies the same placeholder rule to the zip code box, with AppState.DeviceFirmware.
    ''' </summary>
    Private Sub OnZipCodeEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZipCode.GotFocus
        If UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then
            txtZipCode.Text = ""
        End If
        txtZipCode.StateCommon.Content.Color1 = Color.Black
    End Sub

    ''' <summary>
    ''' Applies the same placeholder rule to the country box, with AppState.DeviceStatus.
    ''' </summary>
    Private Sub OnCountryEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCountry.GotFocus
        If UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then
            txtCountry.Text = ""
        End If
        txtCountry.StateCommon.Content.Color1 = Color.Black
    End Sub

    ''' <summary>
    ''' Validating never cancels. An empty box gets the placeholder back in silver, and any other
    ''' text stays black; the matching GotFocus handler clears the placeholder again on the next
    ''' visit.
    ''' </summary>
    Private Sub OnStreetLeave(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStreet.Validating
        If txtStreet.Text = "" Then
            txtStreet.Text = AppState.DevicePort
            txtStreet.StateCommon.Content.Color1 = Color.Silver
        Else
            txtStreet.StateCommon.Content.Color1 = Color.Black
        End If
    End Sub

    Private Sub OnCityLeave(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCity.Validating
        If txtCity.Text = "" Then
            txtCity.Text = AppState.DeviceModel
            txtCity.StateCommon.Content.Color1 = Color.Silver
        Else
            txtCity.StateCommon.Content.Color1 = Color.Black
        End If
    End Sub

    Private Sub OnStateLeave(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtState.Validating
        If txtState.Text = "" Then
            txtState.Text = AppState.DeviceSerial
            txtState.StateCommon.Content.Color1 = Color.Silver
        Else
            txtState.StateCommon.Content.Color1 = Color.Black
        End If
    End Sub

    Private Sub OnZipCodeLeave(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtZipCode.Validating
        If txtZipCode.Text = "" Then
            txtZipCode.Text = AppState.DeviceFirmware
            txtZipCode.StateCommon.Content.Color1 = Color.Silver
        Else
            txtZipCode.StateCommon.Content.Color1 = Color.Black
        End If
    End Sub

    Private Sub OnCountryLeave(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCountry.Validating
        If txtCountry.Text = "" Then
            txtCountry.Text = AppState.DeviceStatus
            txtCountry.StateCommon.Content.Color1 = Color.Silver
        Else
            txtCountry.StateCommon.Content.Color1 = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Flips the row's column 0. When the row becomes checked, it prices it: quantity from column
    ''' 1, rate from column 4 and days from column 5 go into CalculateVariance, and the amount per
    ''' day is amt × days / rate. Example: amt 100, days 3, rate 50 gives 6. When the row becomes
    ''' unchecked, both amount cells are reset to zero, because amt and amt_pd keep their initial 0.
    ''' </summary>
    Private Sub CalculateRentalRow(ByVal rIdx As Integer)
        Dim amt, amt_pd, rate, days As Double
        Dim qty As Integer
        rate = 0
        days = 0
        amt_pd = 0
        amt = 0
        qty = 0

        Try
            'Toggle checked value
            If dgRentalCharges.Item(0, rIdx).Value = False Then
                dgRentalCharges.Item(0, rIdx).Value = True

                qty = Val(dgRentalCharges.Item(1, rIdx).Value)
                rate = Val(dgRentalCharges.Item(4, rIdx).Value)
                days = Val(dgRentalCharges.Item(5, rIdx).Value)

                amt = _currentFolio.CalculateVariance(rate, qty, _folioId)

                ' A zero rate leaves amt_pd at 0 and avoids the division.
                If rate <> 0 Then amt_pd = (amt * days) / rate

                ' Cleared so that writing columns 9 and 10 does not re-enter
                ' OnRentalChargesCellValueChanged and overwrite the value just computed.
                _calculationEnabled = False

                dgRentalCharges.Item(9, rIdx).Value = Format(amt, AppState.AmountFormat)
                dgRentalCharges.Item(10, rIdx).Value = Format(amt_pd, AppState.AmountFormat)

                _calculationEnabled = True
            Else
                dgRentalCharges.Item(0, rIdx).Value = False
                _calculationEnabled = False

                dgRentalCharges.Item(9, rIdx).Value = Format(amt, AppState.AmountFormat)
                dgRentalCharges.Item(10, rIdx).Value = Format(amt_pd, AppState.AmountFormat)

                _calculationEnabled = True
            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & "Rental Charge", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same toggle as CalculateRentalRow, for the other-charges grid. Rate comes from
    ''' column 5 and days from column 6, the amount from CalculateShortfall, and the results go to
    ''' columns 8 and 9.
    ''' </summary>
    Private Sub CalculateOtherRow(ByVal rIdx As Integer)
        Dim amount As Double
        Dim amount_paid As Double
        Dim rate As Double
        Dim days As Double
        Dim qty As Integer

        rate = 0
        days = 0
        amount_paid = 0
        amount = 0
        qty = 0

        Try
            If dgOtherCharges.Item(0, rIdx).Value = False Then

                dgOtherCharges.Item(0, rIdx).Value = True

                qty = Val(dgOtherCharges.Item(1, rIdx).Value)
                rate = Val(dgOtherCharges.Item(5, rIdx).Value)
                days = Val(dgOtherCharges.Item(6, rIdx).Value)

                amount = _currentFolio.CalculateShortfall(rate, qty, _folioId)

                ' Example: amount 40, days 2, rate 20 gives 4. A rate of 0 leaves the value at
                ' zero.
                If rate <> 0 Then amount_paid = (amount * days) / rate

                _calculationEnabled = False

                dgOtherCharges.Item(8, rIdx).Value = Format(amount, AppState.AmountFormat)
                dgOtherCharges.Item(9, rIdx).Value = Format(amount_paid, AppState.AmountFormat)

                _calculationEnabled = True
            Else
                dgOtherCharges.Item(0, rIdx).Value = False

                _calculationEnabled = False

                dgOtherCharges.Item(8, rIdx).Value = Format(amount, AppState.AmountFormat)
                dgOtherCharges.Item(9, rIdx).Value = Format(amount_paid, AppState.AmountFormat)

                _calculationEnabled = True
            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & "Other Charge", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Checking a row passes the column 5 amount and the column 1 quantity to CalculateSurplus and
    ''' writes the result to column 10. Unchecking writes a formatted zero there. The write is
    ''' guarded by the flag, so OnAmountPaidCellValidated does not recompute the totals; the caller
    ''' does that.
    ''' </summary>
    Private Sub CalculateAmountPaidRow(ByVal rIdx As Integer)
        Dim amount As Double = 0
        Dim amount_paid As Double = 0
        Dim qty As Integer = 0

        Try
            If dgAmountPaid.Item(0, rIdx).Value = False Then
                dgAmountPaid.Item(0, rIdx).Value = True
                qty = Val(dgAmountPaid.Item(1, rIdx).Value)
                amount = Val(dgAmountPaid.Item(5, rIdx).Value)

                amount_paid = _currentFolio.CalculateSurplus(amount, qty, _folioId)

                _calculationEnabled = False

                dgAmountPaid.Item(10, rIdx).Value = Format(amount_paid, AppState.AmountFormat)

                _calculationEnabled = True
            Else
                dgAmountPaid.Item(0, rIdx).Value = False
                _calculationEnabled = False

                dgAmountPaid.Item(10, rIdx).Value = Format(amount_paid, AppState.AmountFormat)

                _calculationEnabled = True
            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & "Amount Paid", ex.Message, "")
        End Try
    End Sub
End Class
