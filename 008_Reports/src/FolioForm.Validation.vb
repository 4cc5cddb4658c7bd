' Loads, validates and tracks edits to a guest folio form with three checkable grids for rental
' charges, other charges and payments. On load and on each guest change, LoadGuestFolio fills the
' fields and grids from _currentFolio, the five address boxes get defaults and colours, and
' SnapshotFolioState stores the current values in Tag properties. HasUnsavedChanges compares
' against those Tags when the form closes, and a Yes answer runs ValidateFolio before SaveFolio.
' The _calculationEnabled flag blocks guest-change handling while the form is being built, and one
' KeyPress handler filters typing in every grid's editing control.
Imports System.Drawing.Color

Partial Public Class FolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Private Methods"

    ''' <summary>
    ''' Returns True only when every rule passes. Each failure shows one error box and returns at
    ''' the first broken rule. An exception is reported through AppState.HandleError and also yields
    ''' False, which OnFormClosing treats as a reason to keep the form open.
    ''' </summary>
    Private Function ValidateFolio() As Boolean

        Try

            If Not IsDate(txtDateIn.Text) Then
                zaldetiaMsgBox.Show("Invalid check in date.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            If Not IsDate(txtDateOut.Text) Then
                zaldetiaMsgBox.Show("Invalid check out date.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' The entered check-in may not be earlier than the stored check-in date joined to
            ' _checkInDateTime, which is formatted with the AppState.ShortTimePattern pattern. An equal
            ' value passes.
            If CDate(txtDateIn.Text) < CDate(_checkInDate & " " & Format(_checkInDateTime, AppState.ShortTimePattern)) Then
                zaldetiaMsgBox.Show("Invalid date and time in.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' Mirrors the check-in rule: the entered check-out may not be later than the stored
            ' check-out date joined to its formatted time, and an equal value passes.
            If CDate(txtDateOut.Text) > CDate(_checkOutDate & " " & Format(_checkOutDateTime, AppState.ShortTimePattern)) Then
                zaldetiaMsgBox.Show("Invalid date and time out.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' Fails only when none of the three grids has a checked row; one checked row in any
            ' grid is enough to continue.
            If (SalesHelpers.CountCheckedRows(dgRentalCharges) = 0) And (SalesHelpers.CountCheckedRows(dgOtherCharges) = 0) And (SalesHelpers.CountCheckedRows(dgAmountPaid) = 0) Then
                zaldetiaMsgBox.Show("An accountability cannot be saved without any details.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' Collects every offending checked row of a grid before reporting. Each loop returns
            ' when message is non-empty, so the variable is always empty when the next loop
            ' starts.
            Dim message As String = ""
            Dim rentalIndex As Integer

            ' Compares the amount in cell 9 of each checked rental row with CalculateVariance of
            ' cells 4 and 1 for this folio, and Val turns blank or non-numeric text into 0. For
            ' example, 150 against a result of 100 fails and adds "Line ", the 150 formatted with
            ' AmountFormat, " - " and the cell 2 text. A second failing row is appended after " |
            ' ".
            For rentalIndex = 0 To dgRentalCharges.RowCount - 1
                If dgRentalCharges.Rows(rentalIndex).Cells(0).Value = True Then
                    If Val(dgRentalCharges.Rows(rentalIndex).Cells(9).Value) > _currentFolio.CalculateVariance(Val(dgRentalCharges.Rows(rentalIndex).Cells(4).Value), Val(dgRentalCharges.Rows(rentalIndex).Cells(1).Value), _folioId) Then
                        If message = "" Then
                            message = "Line " & Format(Val(dgRentalCharges.Rows(rentalIndex).Cells(9).Value), AppState.AmountFormat).ToString & " - " & _
                                dgRentalCharges.Rows(rentalIndex).Cells(2).Value
                        Else
                            message = message & " | " & "Line " & Format(Val(dgRentalCharges.Rows(rentalIndex).Cells(9).Value), AppState.AmountFormat).ToString & " - " & _
                                dgRentalCharges.Rows(rentalIndex).Cells(2).Value
                        End If
                    End If
                End If
            Next

            If message <> "" Then
                zaldetiaMsgBox.Show("Amount paid cannot be blank on the charge(s): " & message & ".", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            Dim otherIndex As Integer

            ' Applies the same rule to other charges, using the amount in cell 8,
            ' CalculateShortfall of cells 5 and 1, and the description in cell 4.
            For otherIndex = 0 To dgOtherCharges.RowCount - 1
                If dgOtherCharges.Rows(otherIndex).Cells(0).Value = True Then
                    If Val(dgOtherCharges.Rows(otherIndex).Cells(8).Value) > _currentFolio.CalculateShortfall(Val(dgOtherCharges.Rows(otherIndex).Cells(5).Value), Val(dgOtherCharges.Rows(otherIndex).Cells(1).Value), _folioId) Then
                        If message = "" Then
                            message = "Line " & Format(Val(dgOtherCharges.Rows(otherIndex).Cells(8).Value), AppState.AmountFormat).ToString & " - " & _
                                dgOtherCharges.Rows(otherIndex).Cells(4).Value
                        Else
                            message = message & " | " & "Line " & Format(Val(dgOtherCharges.Rows(otherIndex).Cells(8).Value), AppState.AmountFormat).ToString & " - " & _
                                dgOtherCharges.Rows(otherIndex).Cells(4).Value
                        End If
                    End If
                End If
            Next

            If message <> "" Then
                zaldetiaMsgBox.Show("Amount paid cannot be blank on the charge(s): " & message & ".", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            Dim paidIndex As Integer

            ' Applies the same rule to payments, using the amount in cell 10, CalculateSurplus of
            ' cells 5 and 1, and the description in cell 4.
            For paidIndex = 0 To dgAmountPaid.RowCount - 1
                If dgAmountPaid.Rows(paidIndex).Cells(0).Value = True Then
                    If Val(dgAmountPaid.Rows(paidIndex).Cells(10).Value) > _currentFolio.CalculateSurplus(Val(dgAmountPaid.Rows(paidIndex).Cells(5).Value), Val(dgAmountPaid.Rows(paidIndex).Cells(1).Value), _folioId) Then
                        If message = "" Then
                            message = "Line " & Format(Val(dgAmountPaid.Rows(paidIndex).Cells(10).Value), AppState.AmountFormat).ToString & " - " & _
                                dgAmountPaid.Rows(paidIndex).Cells(4).Value
                        Else
                            message = message & " | " & "Line " & Format(Val(dgAmountPaid.Rows(paidIndex).Cells(10).Value), AppState.AmountFormat).ToString & " - " & _
                                dgAmountPaid.Rows(paidIndex).Cells(4).Value
                        End If
                    End If
                End If
            Next

            If message <> "" Then
                zaldetiaMsgBox.Show("Amount paid cannot be blank on the charge(s): " & message & ".", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            Return True

        Catch ex As Exception
            AppState.HandleError(_errorCaption & "ValidateFolio: ", ex.Message, "")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns whether a record exists for the folio and the selected guest. The three grids are
    ''' passed to LoadRecordAndGrids so it fills them together with the record fields.
    ''' </summary>
    Private Function LoadGuestFolio() As Boolean

        Try

            ' Takes the record from _currentFolio, which OnFormLoad creates, so this method cannot
            ' run before the form has loaded.
            Dim record As TransactionRecord2 = _currentFolio

            If record.LoadRecordAndGrids(_folioId, cboGuestName.SelectedValue, dgRentalCharges, dgOtherCharges, dgAmountPaid) Then

                ' Sets _chargeCount, which UpdateActionButtons later reads to enable or disable
                ' Delete and Print.
                _chargeCount = record.GetId()

                txtStreet.Text = record.GetFirstName()
                txtCity.Text = record.GetLastName()
                txtState.Text = record.GetAddress()
                txtZipCode.Text = record.GetCity()
                txtCountry.Text = record.GetZip()
                txtIDType.Tag = record.GetQuantity()
                txtIDType.Text = record.GetMemo()
                txtIDNo.Text = record.GetCardNumber()
                txtIDState.Text = record.GetState()
                txtIDCountry.Text = record.GetCountry()
                _discountPercent = record.GetPriority()
                txtFolioNumber.Text = record.GetCurrency()
                txtUnitName.Tag = record.GetVersion()
                txtUnitName.Text = record.GetLabel()
                txtNoOfGuest.Text = record.GetComment()
                txtDateIn.Text = record.GetStartDate()
                txtDateOut.Text = record.GetEndDate()
                txtDiscount.Text = Format(record.GetTotal(), AppState.AmountFormat)
                txtBalanceAmount.Text = Format(record.GetBalance(), AppState.AmountFormat)
                _idCount = record.GetPaymentId()

                ' Recomputes the totals after the grids are filled, so the total fields match the
                ' loaded rows.
                CalculateRentalTotals()
                CalculateOtherChargesTotals()
                CalculateAmountPaidTotals()

                Return True

            Else

                ' Zero means no saved folio exists for this guest, which leaves Delete and Print
                ' disabled.
                _chargeCount = 0
                record = Nothing
                Return False

            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & "LoadGuestFolio: ", ex.Message, "")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Delete and Print stay disabled for any count of zero or less.
    ''' </summary>
    Private Sub UpdateActionButtons()

        If _chargeCount <= 0 Then
            btnDelete.Enabled = False
            btnPrint.Enabled = False
        Else
            btnDelete.Enabled = True
            btnPrint.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Records the baseline that HasUnsavedChanges compares against. Each address box, the folio
    ''' number and both dates keep their text in Tag, and each grid row keeps its column 0 check
    ''' value in its own Tag. Other fields are not tracked. This must run after loading and
    ''' defaulting, otherwise those changes would count as unsaved.
    ''' </summary>
    Private Sub SnapshotFolioState()

        txtStreet.Tag = txtStreet.Text
        txtCity.Tag = txtCity.Text
        txtState.Tag = txtState.Text
        txtZipCode.Tag = txtZipCode.Text
        txtCountry.Tag = txtCountry.Text
        txtFolioNumber.Tag = txtFolioNumber.Text
        txtDateIn.Tag = txtDateIn.Text
        txtDateOut.Tag = txtDateOut.Text

        Dim rentalIndex As Integer
        For rentalIndex = 0 To dgRentalCharges.RowCount - 1
            dgRentalCharges.Rows(rentalIndex).Tag = dgRentalCharges.Rows(rentalIndex).Cells(0).Value
        Next

        Dim otherIndex As Integer
        For otherIndex = 0 To dgOtherCharges.RowCount - 1
            dgOtherCharges.Rows(otherIndex).Tag = dgOtherCharges.Rows(otherIndex).Cells(0).Value
        Next

        Dim paidIndex As Integer
        For paidIndex = 0 To dgAmountPaid.RowCount - 1
            dgAmountPaid.Rows(paidIndex).Tag = dgAmountPaid.Rows(paidIndex).Cells(0).Value
        Next

        mnuFolio1.Visible = False
        mnuFolio2.Visible = False

    End Sub
    ''' <summary>
    ''' Returns True at the first tracked value that differs from its snapshot. Only the check
    ''' column of each row is compared, so editing an amount alone does not count as a change.
    ''' </summary>
    Private Function HasUnsavedChanges() As Boolean

        If (txtStreet.Tag <> txtStreet.Text) Or (txtCity.Tag <> txtCity.Text) Or (txtState.Tag <> txtState.Text) Or _
            (txtZipCode.Tag <> txtZipCode.Text) Or (txtCountry.Tag <> txtCountry.Text) Or (txtFolioNumber.Tag <> txtFolioNumber.Text) Or _
            (txtDateIn.Tag <> txtDateIn.Text) Or (txtDateOut.Tag <> txtDateOut.Text) Then Return True

        Dim rentalIndex As Integer
        For rentalIndex = 0 To dgRentalCharges.RowCount - 1
            If dgRentalCharges.Rows(rentalIndex).Tag <> dgRentalCharges.Rows(rentalIndex).Cells(0).Value Then Return True
        Next

        Dim otherIndex As Integer
        For otherIndex = 0 To dgOtherCharges.RowCount - 1
            If dgOtherCharges.Rows(otherIndex).Tag <> dgOtherCharges.Rows(otherIndex).Cells(0).Value Then Return True
        Next

        Dim paidIndex As Integer
        For paidIndex = 0 To dgAmountPaid.RowCount - 1
            If dgAmountPaid.Rows(paidIndex).Tag <> dgAmountPaid.Rows(paidIndex).Cells(0).Value Then Return True
        Next

        Return False

    End Function
    ''' <summary>
    ''' Writes the AppState value into each address box that is empty or already holds that value in
    ''' another letter case, so the text ends up in the AppState spelling. Boxes with any other text
    ''' are left unchanged.
    ''' </summary>
    Private Sub FillDefaultAddress()

        Try

            If txtStreet.Text = "" Or UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then
                txtStreet.Text = AppState.DevicePort
            End If

            If txtCity.Text = "" Or UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then
                txtCity.Text = AppState.DeviceModel
            End If

            If txtState.Text = "" Or UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                txtState.Text = AppState.DeviceSerial
            End If

            If txtZipCode.Text = "" Or UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then
                txtZipCode.Text = AppState.DeviceFirmware
            End If

            If txtCountry.Text = "" Or UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then
                txtCountry.Text = AppState.DeviceStatus
            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & "FillDefaultAddress: ", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Shows a box in silver when its text matches the AppState default, ignoring case, and in
    ''' black otherwise. It runs after FillDefaultAddress so that freshly defaulted boxes are
    ''' coloured as placeholders.
    ''' </summary>
    Private Sub ApplyAddressPlaceholderColors()

        Try

            If UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then
                txtStreet.StateCommon.Content.Color1 = Silver
            Else
                txtStreet.StateCommon.Content.Color1 = Black
            End If

            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then
                txtCity.StateCommon.Content.Color1 = Silver
            Else
                txtCity.StateCommon.Content.Color1 = Black
            End If

            If UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                txtState.StateCommon.Content.Color1 = Silver
            Else
                txtState.StateCommon.Content.Color1 = Black
            End If

            If UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then
                txtZipCode.StateCommon.Content.Color1 = Silver
            Else
                txtZipCode.StateCommon.Content.Color1 = Black
            End If

            If UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then
                txtCountry.StateCommon.Content.Color1 = Silver
            Else
                txtCountry.StateCommon.Content.Color1 = Black
            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & "ApplyAddressPlaceholderColors: ", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' All three grids share one handler, so the key filter applies to the editable cells of each
    ''' grid.
    ''' </summary>
    Private Sub HookGridEditing()

        AddHandler dgRentalCharges.EditingControlShowing, New DataGridViewEditingControlShowingEventHandler(AddressOf OnGridEditingControlShowing)
        AddHandler dgOtherCharges.EditingControlShowing, New DataGridViewEditingControlShowingEventHandler(AddressOf OnGridEditingControlShowing)
        AddHandler dgAmountPaid.EditingControlShowing, New DataGridViewEditingControlShowingEventHandler(AddressOf OnGridEditingControlShowing)

    End Sub
    Private Sub OnGridEditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)

        ' Attach the KeyPress event handler to the editing control
        RemoveHandler e.Control.KeyPress, New KeyPressEventHandler(AddressOf OnGridKeyPress)
        ' The DataGridView reuses its editing control between edits, so the handler is removed
        ' before it is added. This keeps a single subscription instead of adding one more on every
        ' edit, and VB matches the removed delegate by its target and method.
        AddHandler e.Control.KeyPress, New KeyPressEventHandler(AddressOf OnGridKeyPress)

    End Sub
    Private Sub OnGridKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)

        ' The key has been pressed, so evaluate the currently selected cell
        ' and validate its content.
        e.Handled = SalesHelpers.IsKeyAllowedForText(e.KeyChar, sender.EditingControlFormattedValue, True, False, False)

    End Sub
    ''' <summary>
    ''' Asks only when HasUnsavedChanges reports a difference. Yes validates and then saves, and the
    ''' form stays open if either step returns False. No closes without saving, and any other answer
    ''' cancels the close. If an exception occurs, it is reported and the close goes ahead, because
    ''' Cancel is left unchanged.
    ''' </summary>
    Private Sub OnFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        Dim result As DialogResult
        Dim message As String = ""

        Try

            If HasUnsavedChanges() = True Then

                message = "You have unsaved data. Would you like to save?"
                result = zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If result = Windows.Forms.DialogResult.Yes Then
                    If ValidateFolio() = True Then
                        If SaveFolio() = False Then
                            e.Cancel = True
                        End If
                    Else
                        e.Cancel = True
                    End If
                ElseIf result = Windows.Forms.DialogResult.No Then
                    'user does not want to save their changes, discard them and exits
                Else
                    e.Cancel = True
                End If

            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & "OnFormClosing: ", ex.Message, "")
        End Try

    End Sub

#End Region

#Region "Base Form Events"

    ''' <summary>
    ''' Runs setup in a required order. The grids are built and the guests loaded before
    ''' LoadGuestFolio fills them. Defaults and colours are applied before the snapshot so they do
    ''' not count as edits. The buttons are set once _chargeCount is known.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Try

            Icon = CType(CType(My.Forms.TapeChartForm, Form).Icon, Icon)
            AllowFormChrome = AppState.allowFormChrome

            ' Stays False while the guest list and grids are filled, so SelectedIndexChanged
            ' events raised during setup do not run OnGuestChanged.
            _calculationEnabled = False

            _currentFolio = New TransactionRecord2

            HookGridEditing()
            LoadGuests()
            FillFields()
            LoadCharges()
            FormatOtherChargesGrid()
            FormatAmountPaidGrid()

            LoadGuestFolio()

            FillDefaultAddress()
            ApplyAddressPlaceholderColors()
            SnapshotFolioState()
            UpdateActionButtons()

            _calculationEnabled = True

        Catch ex As Exception
            AppState.HandleError(_errorCaption & "OnFormLoad: ", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Builds the folio number from _currentUnitName and the guest's one-based position, so "A"
    ''' with the third guest selected gives "A - 3". The grids are then reset and the guest's folio
    ''' is loaded, and FillFields is called when no folio exists.
    ''' </summary>
    Private Sub OnGuestChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboGuestName.SelectedIndexChanged

        If _calculationEnabled = False Then Exit Sub

        txtFolioNumber.Text = _currentUnitName & " - " & (cboGuestName.SelectedIndex + 1).ToString

        Dim rentalIndex As Integer
        For rentalIndex = 0 To dgRentalCharges.RowCount - 1
            ' Clears the checks and amounts first so that the previous guest's selections do not
            ' carry over to rows that LoadGuestFolio does not restore.
            dgRentalCharges.Rows(rentalIndex).Cells(0).Value = False
            dgRentalCharges.Rows(rentalIndex).Cells(9).Value = ""
            dgRentalCharges.Rows(rentalIndex).Cells(10).Value = ""
        Next

        Dim otherIndex As Integer
        For otherIndex = 0 To dgOtherCharges.RowCount - 1
            dgOtherCharges.Rows(otherIndex).Cells(0).Value = False
            dgOtherCharges.Rows(otherIndex).Cells(8).Value = ""
        Next

        Dim paidIndex As Integer
        For paidIndex = 0 To dgAmountPaid.RowCount - 1
            dgAmountPaid.Rows(paidIndex).Cells(0).Value = False
            dgAmountPaid.Rows(paidIndex).Cells(10).Value = ""
        Next

        CalculateRentalTotals()
        CalculateOtherChargesTotals()
        CalculateAmountPaidTotals()

        If LoadGuestFolio() = False Then

            FillFields()

        End If

        FillDefaultAddress()
        ApplyAddressPlaceholderColors()
        UpdateActionButtons()
        ' Takes the snapshot last so that the loaded or reset state becomes the baseline for the
        ' close prompt.
        SnapshotFolioState()

    End Sub
    Private Sub OnCloseClicked(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

#End Region

#Region "Datagrid Events"

    ''' <summary>
    ''' Handles only the rental grid and ignores clicks on the header row, whose index is -1. A
    ''' click in the check column recalculates that row and then the rental totals, and
    ''' _isCellClickProcessing stays True while this runs.
    ''' </summary>
    Private Sub OnGridCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgRentalCharges.CellClick

        Try

            If e.RowIndex <= -1 Then Exit Sub

            _isCellClickProcessing = True

            If e.ColumnIndex = 0 Then
                CalculateRentalRow(e.RowIndex)
                CalculateRentalTotals()
            End If

            _isCellClickProcessing = False

        Catch ex As Exception
            AppState.HandleError(_errorCaption & "OnGridCellClick: ", ex.Message, "")
        End Try

    End Sub

#End Region

End Class
