' Lays out the other-charges and amount-paid grids of the folio form and keeps the total labels,
' tab captions and balance box in step with the rows ticked in column 0 of each grid. Each Format
' method loads its grid through _currentFolio, then hides, sizes, captions and right-aligns the
' amount columns by position. It also places a select-all checkbox over the header, lines the
' total labels up under the amount columns, and unticks every row. Each Calculate method sums the
' ticked rows into labels and a tab caption, then calls UpdateBalance, which parses those label
' texts back rather than keeping totals in fields. SaveFolio copies form fields into _currentFolio
' and saves all three grids, and every method here reports exceptions through AppState.HandleError
' instead of letting them propagate.
Partial Public Class FolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Private Sub"
    ''' <summary>
    ''' Columns are addressed only by index, so every index below assumes the column order that
    ''' LoadGridFlag gives dgOtherCharges; columns 8 and 9 are the amounts that
    ''' CalculateOtherChargesTotals sums.
    ''' </summary>
    Private Sub FormatOtherChargesGrid()
        Try
            'Other Charges
            _currentFolio.LoadGridFlag(_folioId, dgOtherCharges)
            ' The load must come first, because the With block styles the columns that the load
            ' creates.
            With dgOtherCharges
                .Columns(2).Visible = False
                .Columns(7).Visible = False

                .Columns(5).Width = 110
                .Columns(6).Width = 80
                .Columns(4).Width = 125
                .Columns(8).Width = 110
                .Columns(9).Width = 85
                .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(dgOtherCharges, 3, 6)

                .Columns(5).HeaderText = Resources2.StringTable.GetString2(345688)
                .Columns(3).HeaderText = Resources2.StringTable.GetString2(345692)
                .Columns(4).HeaderText = Resources2.StringTable.GetString2(345696)
                .Columns(8).HeaderText = Resources2.StringTable.GetString2(345700)
                .Columns(6).HeaderText = Resources2.StringTable.GetString2(345704)
                .Columns(9).HeaderText = Resources2.StringTable.GetString2(345708)

                With .Columns(3)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(5)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(6)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(4)
                End With

                With .Columns(8)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(9)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                ' Column 8 is the only column made editable and tinted, so it is the amount the
                ' user can change before the totals are recalculated from cell 8.
                .Columns(8).ReadOnly = False
                .Columns(8).DefaultCellStyle.BackColor = Color.LightCyan

            End With

            ' ColumnHeadersHeight / 2 is a Double that rounds when assigned to Top, e.g. Y 40 with
            ' header height 23 gives 40 + 11.5 - 5 = 46.5, which becomes 46.
            chkAllOther.Top = dgOtherCharges.Location.Y + (dgOtherCharges.ColumnHeadersHeight / 2) - 5
            chkAllOther.Left = dgOtherCharges.Location.X + 3
            chkAllOther.Checked = False
            ' An empty grid leaves the select-all box disabled, since there are no rows to tick.
            chkAllOther.Enabled = Not dgOtherCharges.RowCount = 0

            lblTotalChargeAmount.Width = dgOtherCharges.Columns(8).Width
            lblOtherChargeTax.Width = dgOtherCharges.Columns(9).Width
            ' Both labels are measured back from the grid's right edge: with width 800, column 8
            ' at 110 and column 9 at 85, the charge label starts at 600 and the tax label at 710,
            ' so they sit side by side 5 pixels from the edge.
            lblTotalChargeAmount.Left = dgOtherCharges.Width - dgOtherCharges.Columns(8).Width - dgOtherCharges.Columns(9).Width - 5
            lblOtherChargeTax.Left = dgOtherCharges.Width - dgOtherCharges.Columns(9).Width - 5

            Dim row, col As Integer
            'For selection
            For row = 0 To dgOtherCharges.RowCount - 1
                For col = 0 To dgOtherCharges.ColumnCount - 1
                    dgOtherCharges.Item(col, row).Selected = False
                Next
                ' Every row is unticked, so the totals start from no selection; when RowCount is 0
                ' the loop does not run.
                dgOtherCharges.Item(0, row).Value = False
            Next

        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(345712), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as FormatOtherChargesGrid, but for dgAmountPaid after LoadGridByRange, where
    ''' column 10 is both the paid amount summed by CalculateAmountPaidTotals and the only editable
    ''' column.
    ''' </summary>
    Private Sub FormatAmountPaidGrid()
        Try
            'Amount Paid
            _currentFolio.LoadGridByRange(_folioId, dgAmountPaid)
            With dgAmountPaid
                .Columns(2).Visible = False
                .Columns(6).Visible = False
                .Columns(7).Visible = False
                .Columns(8).Visible = False
                .Columns(9).Visible = False

                .Columns(5).Width = 100
                .Columns(4).Width = 125
                .Columns(10).Width = 100
                .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(dgAmountPaid, 3, 6)

                .Columns(5).HeaderText = Resources2.StringTable.GetString2(345716)
                .Columns(4).HeaderText = Resources2.StringTable.GetString2(345720)
                .Columns(3).HeaderText = Resources2.StringTable.GetString2(345724)
                .Columns(10).HeaderText = Resources2.StringTable.GetString2(345728)

                With .Columns(3)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(4)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(5)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(10)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                .Columns(10).ReadOnly = False
                .Columns(10).DefaultCellStyle.BackColor = Color.LightCyan

            End With

            chkAllAmount.Top = dgAmountPaid.Location.Y + (dgAmountPaid.ColumnHeadersHeight / 2) - 5
            chkAllAmount.Left = dgAmountPaid.Location.X + 3
            chkAllAmount.Checked = False
            chkAllAmount.Enabled = Not dgAmountPaid.RowCount = 0

            lblTotalAmountPaid.Width = dgAmountPaid.Columns(10).Width
            ' Row -1 asks for the header cell of column 10, so the total label follows that
            ' column's on-screen position, including scrolling. If the column is not displayed,
            ' the rectangle is empty and X is 0.
            Dim rect As Rectangle = dgAmountPaid.GetCellDisplayRectangle(10, -1, False)
            lblTotalAmountPaid.Left = dgAmountPaid.Left + rect.X
            ' The caption label is kept 5 pixels to the left of the paid-total label, whatever its
            ' own width.
            lblTotalAmount.Left = lblTotalAmountPaid.Left - lblTotalAmount.Width - 5

            Dim row, col As Integer
            'For selection
            For row = 0 To dgAmountPaid.RowCount - 1
                For col = 0 To dgAmountPaid.ColumnCount - 1
                    dgAmountPaid.Item(col, row).Selected = False
                Next
                dgAmountPaid.Item(0, row).Value = False
            Next

        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(345732), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only rows with a true tick in cell 0 count; CBool of an unset cell (Nothing) is False. Val
    ''' turns blank or non-numeric cells into 0 instead of throwing.
    ''' </summary>
    Private Sub CalculateRentalTotals()
        Try
            Dim totalAmount, totalTax As Double
            totalAmount = 0
            totalTax = 0

            Dim rowCount As Integer = 0
            For rowCount = 0 To dgRentalCharges.RowCount - 1
                If CBool(dgRentalCharges.Rows(rowCount).Cells(0).Value) Then
                    totalAmount = totalAmount + Val(dgRentalCharges.Rows(rowCount).Cells(9).Value)
                    ' Rental tax is the sum of cells 10, 6 and 7, while cell 9 alone is the rent
                    ' amount. For example, 100 rent with 8, 2 and 1 in those cells adds 100 to the
                    ' amount and 11 to the tax.
                    totalTax = totalTax + Val(dgRentalCharges.Rows(rowCount).Cells(10).Value) + Val(dgRentalCharges.Rows(rowCount).Cells(6).Value) + Val(dgRentalCharges.Rows(rowCount).Cells(7).Value)
                End If
            Next

            lblTotalRent.Text = Format(totalAmount, AppState.AmountFormat)
            lblTotalRentalTax.Text = Format(totalTax, AppState.AmountFormat)
            ' The tab caption shows rent plus tax wrapped between two table strings, e.g.
            ' Format(111, AmountFormat) for the example above.
            tbpRental.Text = Resources2.StringTable.GetString2(345736) & Format(totalAmount + totalTax, AppState.AmountFormat) & Resources2.StringTable.GetString2(345740)

            ' Must run after the two labels are set, because UpdateBalance reads their text and
            ' not these locals.
            UpdateBalance()
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(345744), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Sums cell 8 (amount) and cell 9 (tax) of ticked other-charge rows, the same columns
    ''' FormatOtherChargesGrid formats and places the total labels under.
    ''' </summary>
    Private Sub CalculateOtherChargesTotals()
        Dim totalAmount As Double = 0
        Dim totalTax As Double = 0
        Try
            totalAmount = 0
            totalTax = 0

            Dim rowCount As Integer = 0
            For rowCount = 0 To dgOtherCharges.RowCount - 1
                If CBool(dgOtherCharges.Rows(rowCount).Cells(0).Value) Then
                    totalAmount = totalAmount + Val(dgOtherCharges.Rows(rowCount).Cells(8).Value)
                    totalTax = totalTax + Val(dgOtherCharges.Rows(rowCount).Cells(9).Value)
                End If
            Next

            lblTotalChargeAmount.Text = Format(totalAmount, AppState.AmountFormat)
            lblOtherChargeTax.Text = Format(totalTax, AppState.AmountFormat)
            tbpOtherCharges.Text = Resources2.StringTable.GetString2(345748) & Format(totalAmount + totalTax, AppState.AmountFormat) & Resources2.StringTable.GetString2(345752)

            UpdateBalance()
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(345756), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Payments have no tax part, so the label and the tab caption both show the same single sum of
    ''' cell 10 over ticked rows.
    ''' </summary>
    Private Sub CalculateAmountPaidTotals()
        Try
            Dim totalPayment As Double
            totalPayment = 0

            Dim rowCount As Integer = 0
            For rowCount = 0 To dgAmountPaid.RowCount - 1
                If CBool(dgAmountPaid.Rows(rowCount).Cells(0).Value) Then
                    totalPayment = totalPayment + Val(dgAmountPaid.Rows(rowCount).Cells(10).Value)
                End If
            Next

            lblTotalAmountPaid.Text = Format(totalPayment, AppState.AmountFormat)
            tbpAmountPaid.Text = Resources2.StringTable.GetString2(345760) & Format(totalPayment, AppState.AmountFormat) & Resources2.StringTable.GetString2(345764)

            UpdateBalance()
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(345768), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Balance = rent + rent tax + charges + charge tax - (paid + discount), e.g. 300 + 30 + 50 + 5
    ''' - (200 + 10) = 175. The labels of the grids not just recalculated keep their last values, so
    ''' all three groups always take part.
    ''' </summary>
    Private Sub UpdateBalance()
        Try
            Dim totalBalance As Double
            ' The totals are parsed back from formatted label text, so the result depends on what
            ' AppState.AmountFormat writes and on Val reading only the leading number in each
            ' text.
            totalBalance = Val(lblTotalRent.Text) + Val(lblTotalRentalTax.Text) + Val(lblTotalChargeAmount.Text) + Val(lblOtherChargeTax.Text)
            ' The discount is raw user text; Val makes a blank or non-numeric entry count as 0.
            totalBalance = totalBalance - (Val(lblTotalAmountPaid.Text) + Val(txtDiscount.Text))
            txtBalanceAmount.Text = Format(totalBalance, AppState.AmountFormat)

        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(345772), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Private Function"
    ''' <summary>
    ''' Returns whatever SaveAllGridRows returns, or False after reporting an exception. All setters
    ''' run first, so the grids are saved with these values already in place.
    ''' </summary>
    Private Function SaveFolio() As Boolean
        Try
            With _currentFolio
                .SetId(_chargeCount)
                .SetGroupCode(_folioId)
                .SetTypeCode(cboGuestName.SelectedValue)
                .SetTitle(cboGuestName.Text)
                ' Each of these five texts is saved only when it differs, ignoring case, from the
                ' paired AppState value; a match is stored as an empty string.
                .SetFirstName(IIf(Not UCase(txtStreet.Text) = UCase(AppState.DevicePort), txtStreet.Text, ""))
                .SetLastName(IIf(Not UCase(txtCity.Text) = UCase(AppState.DeviceModel), txtCity.Text, ""))
                .SetAddress(IIf(Not UCase(txtState.Text) = UCase(AppState.DeviceSerial), txtState.Text, ""))
                .SetCity(IIf(Not UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware), txtZipCode.Text, ""))
                .SetZip(IIf(Not UCase(txtCountry.Text) = UCase(AppState.DeviceStatus), txtCountry.Text, ""))
                .SetQuantity(Val(txtIDType.Tag))
                ' When _idCount is above 0, the card number, state and country are saved empty and
                ' the ID text boxes are ignored.
                If _idCount > 0 Then
                    .SetCardNumber("")
                    .SetState("")
                    .SetCountry("")
                Else
                    .SetCardNumber(txtIDNo.Text)
                    .SetState(txtIDState.Text)
                    .SetCountry(txtIDCountry.Text)
                End If
                .SetPaymentId(_idCount)
                .SetPriority(_discountPercent)
                .SetReference(txtVehicleMake.Text)
                .SetDescription(txtModelAndYear.Text)
                .SetStatus(txtLicense.Text)
                .SetChannel(txtCompany.Text)
                .SetCurrency(txtFolioNumber.Text)
                .SetVersion(Val(txtUnitName.Tag))
                .SetComment(Val(txtNoOfGuest.Text))
                .SetStartDate(txtDateIn.Text)
                .SetEndDate(txtDateOut.Text)
                .SetTotal(Val(txtDiscount.Text))
                ' The balance is read back from the formatted text box, so it is only as current
                ' as the last UpdateBalance call.
                .SetBalance(Val(txtBalanceAmount.Text))

                Return .SaveAllGridRows(dgRentalCharges, dgOtherCharges, dgAmountPaid)
            End With
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(345776), ex.Message, "")
            Return False
        End Try
    End Function
#End Region

End Class
