' Receives a folio's stay details through ShowFolio and keeps them in form fields, then shows the
' form modally. FillFields copies those fields into the detail textboxes and zeroes the total
' labels. It then loads address, identity and vehicle data for the guest selected in cboGuestName
' through _currentFolio. Because those three helpers read cboGuestName.SelectedValue, the combo
' needs a selection, as LoadGuests sets, before FillFields runs. LoadCharges fills and formats the
' rental-charge grid, places the select-all checkbox and total labels, and hides the amount and
' tax columns when their totals are not positive.
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator


Partial Public Class FolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


    ''' <summary>
    ''' Every argument is stored before ShowDialog, so any code that runs while the dialog opens
    ''' already sees this folio's values; the call does not return until the dialog closes.
    ''' </summary>
    Public Sub ShowFolio(ByVal iFolioID As Int32, ByVal iStayID As Int32, ByVal sLicense As String, ByVal iGuestCount As Int32, _
                         ByVal sGuestName As String, ByVal sUnitName As String, _
                         ByVal iGuestCount2 As Int32, ByVal dCheckInDate As Date, _
                         ByVal dCheckInTime As Date, ByVal dCheckOutDate As Date, ByVal dCheckOutTime As Date)
        Try
            'fill the variable
            _folioId = iFolioID
            _stayId = iStayID
            _currentLicense = sLicense
            _guestCount = iGuestCount
            _currentGuestName = sGuestName
            _currentUnitName = sUnitName
            _guestCount2 = iGuestCount2
            _checkInDate = dCheckInDate
            _checkInDateTime = dCheckInTime
            _checkOutDate = dCheckOutDate
            _checkOutDateTime = dCheckOutTime
            Me.ShowDialog()
        Catch ex As Exception
            ' Failures are reported through AppState.HandleError and not rethrown, so the caller
            ' continues as if the dialog had closed.
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(345636), ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Sets the open folio that the form loads; the caller shows the form.
    ''' </summary>
    Public Sub OpenFolio(ByVal iFolioID As Int32)
        ' Only the folio id changes; the stay, guest and date fields keep whatever an earlier
        ' ShowFolio stored.
        _folioId = iFolioID
    End Sub


    Private Sub FillFields()
        'clear the variable first
        _chargeCount = 0
        _idCount = 0
        _discountPercent = 0
        txtUnitName.Tag = ""
        txtIDType.Tag = ""
        txtUnitName.ReadOnly = True

        'Fill the Folio Details
        txtFolioNumber.Text = _currentUnitName & Resources2.StringTable.GetString2(345640)
        ' The textbox receives the guest name, and its Tag keeps _guestCount for later use.
        txtUnitName.Text = _currentGuestName        'Shows the unit name on the textbox
        txtUnitName.Tag = _guestCount
        txtNoOfGuest.Text = _guestCount2    'Shows the no. of guest
        ' .Date drops the time of _checkInDate; the time shown comes from _checkInDateTime,
        ' formatted with AppState.ShortTimePattern.
        txtDateIn.Text = _checkInDate.Date + Resources2.StringTable.GetString2(345644) + Format(_checkInDateTime, AppState.ShortTimePattern)
        txtDateOut.Text = _checkOutDate.Date + Resources2.StringTable.GetString2(345648) + Format(_checkOutDateTime, AppState.ShortTimePattern)

        'resets all the values.
        lblTotalRent.Text = Format(0, AppState.AmountFormat)
        lblTotalRentalTax.Text = Format(0, AppState.AmountFormat)
        lblTotalChargeAmount.Text = Format(0, AppState.AmountFormat)
        lblTotalAmountPaid.Text = Format(0, AppState.AmountFormat)
        txtDiscount.Text = Format(0, AppState.AmountFormat)
        txtBalanceAmount.Text = Format(0, AppState.AmountFormat)

        'Populate the label on the window.
        lblUnitName.Text = Replace(lblUnitName.Text, Resources2.StringTable.GetString2(345652), AppState.AppName, 1, -1, CompareMethod.Binary)
        lblNoOfGuest.Text = Replace(lblNoOfGuest.Text, Resources2.StringTable.GetString2(345656), AppState.MessageTokenOne, 1, -1, CompareMethod.Binary)

        'Fill guest detail and address
        FillAddress()
        FillIdentity()
        FillVehicle()
    End Sub
    Private Sub LoadGuests()
        _currentFolio.FillComboBox(_folioId, _stayId, _currentLicense, cboGuestName)
        ' Selects the first guest so SelectedValue is set; if the combo is left empty, this
        ' assignment throws.
        cboGuestName.SelectedIndex = 0
    End Sub
    Private Sub FillAddress()
        _currentFolio.LoadRecordFields(cboGuestName.SelectedValue, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
    End Sub
    Private Sub FillIdentity()
        _currentFolio.LoadRecordWithPayment(cboGuestName.SelectedValue, txtIDType, txtIDNo, txtIDState, txtIDCountry)
        ' _idCount and _discountPercent are read from _currentFolio immediately after the identity
        ' fields are loaded.
        _idCount = _currentFolio.GetPaymentId()
        _discountPercent = _currentFolio.GetPriority()
    End Sub
    Private Sub FillVehicle()
        _currentFolio.LoadCardDetails(cboGuestName.SelectedValue, txtVehicleMake, txtModelAndYear, txtLicense, txtCompany)
    End Sub

    Private Sub LoadCharges()


        ' Both totals are Doubles that start at 0 and are summed from grid columns 6 and 7 below.
        Dim iRentalChargeTotalAmount As Double
        Dim iRentalChargeTotalTax As Double

        'Fill the rental charges of the room
        Try
            _currentFolio.LoadGridRows(_folioId, dgRentalCharges)

            'disable or hide the fields that should not be shown to the user.
            With dgRentalCharges
                ' Formatting relies on LoadGridRows producing columns 0 through 10 in a fixed
                ' order; a missing column throws and is handled by the Catch below.
                .Columns(8).Visible = False 'ID column is always hidden from the user

                'resize the columns
                .Columns(2).Width = 80
                .Columns(6).Width = 85
                .Columns(7).Width = 85
                .Columns(3).Width = 80
                .Columns(5).Width = 80
                .Columns(9).Width = 110
                .Columns(10).Width = 85
            End With

            With dgRentalCharges
                'Arrange the text of the caption
                .Columns(2).HeaderText = Resources2.StringTable.GetString2(345660)
                .Columns(3).HeaderText = Resources2.StringTable.GetString2(345664)
                .Columns(4).HeaderText = Resources2.StringTable.GetString2(345668)
                .Columns(5).HeaderText = Resources2.StringTable.GetString2(345672)
                .Columns(6).HeaderText = AppState.CodeTitle
                .Columns(7).HeaderText = AppState.CodeKey
                .Columns(9).HeaderText = Resources2.StringTable.GetString2(345676)
                .Columns(10).HeaderText = Resources2.StringTable.GetString2(345680)

                'Properly align the caption of the cells and all of my cells
                With .Columns(2)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Format = AppState.dateFormat
                End With

                With .Columns(3)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Format = AppState.dateFormat
                End With

                With .Columns(4)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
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

                With .Columns(7)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(9)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(10)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                ' Column 9 is the only column this code makes editable, and its LightCyan
                ' background marks it as such.
                .Columns(9).ReadOnly = False
                .Columns(9).DefaultCellStyle.BackColor = Color.LightCyan

            End With

            With chkAllRental
                ' Places the checkbox over the header of the first column. For example, with the
                ' grid at Y 100 and a header height of 30, Top becomes 100 + 15 - 5 = 110.
                .Top = dgRentalCharges.Location.Y + dgRentalCharges.ColumnHeadersHeight / 2 - 5
                .Left = dgRentalCharges.Location.X + 3
                .Checked = False
            End With
            ' With no rows, the select-all checkbox has nothing to act on, so it stays disabled.
            chkAllRental.Enabled = dgRentalCharges.RowCount <> 0

            lblTotalRentalTax.Width = dgRentalCharges.Columns(10).Width
            lblTotalRent.Width = dgRentalCharges.Columns(9).Width
            ' Right-aligns the two total labels under columns 9 and 10. For example, with a grid
            ' width of 900, Left is 900 - 110 - 85 - 5 = 700 for rent and 900 - 85 - 5 = 810 for
            ' tax.
            lblTotalRent.Left = dgRentalCharges.Width - dgRentalCharges.Columns(9).Width - dgRentalCharges.Columns(10).Width - 5
            lblTotalRentalTax.Left = dgRentalCharges.Width - dgRentalCharges.Columns(10).Width - 5

            'un-select all the rows.
            For i As Integer = 0 To dgRentalCharges.RowCount - 1
                For j As Integer = 0 To dgRentalCharges.ColumnCount - 1
                    dgRentalCharges.Item(j, i).Selected = False
                Next
            Next


            For iCount As Integer = 0 To dgRentalCharges.RowCount - 1
                ' Val reads only a leading number, using '.' as the decimal point whatever the
                ' culture, so an empty or non-numeric cell adds 0.
                iRentalChargeTotalAmount = iRentalChargeTotalAmount + Val(dgRentalCharges.Rows(iCount).Cells(6).Value)
                iRentalChargeTotalTax = iRentalChargeTotalTax + Val(dgRentalCharges.Rows(iCount).Cells(7).Value)
                ' Clears the selection checkbox of the row.
                dgRentalCharges.Rows(iCount).Cells(0).Value = False
            Next

            ' A column whose total is zero or negative is hidden, and this also applies when the
            ' grid has no rows.
            If iRentalChargeTotalAmount <= 0 Then
                dgRentalCharges.Columns(6).Visible = False
            End If

            If iRentalChargeTotalTax <= 0 Then
                dgRentalCharges.Columns(7).Visible = False
            End If

            ' Column 4's width is set last, after the other widths and column visibility have been
            ' settled.
            dgRentalCharges.Columns(4).Width = SalesHelpers.CalculateGridRemainingWidth(dgRentalCharges, 4, 6)
        Catch ex As Exception
            ' Any failure, including a missing column index, is shown through HandleError, and the
            ' grid may be left only partly formatted.
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(345684), ex.Message, "")
        End Try
    End Sub
End Class
