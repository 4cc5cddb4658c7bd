' Builds the five-row totals grid on the check-out folio form, runs the dialogs its link cells
' open, and handles the report menus beside it. InitializeSummaryGrid fills the rows from the
' form's amount fields and marks which link cells are read-only. OnSummaryGridCellClick reads
' those flags and the selected row index to pick the rate, rental-charge or payment routine. Each
' routine calls _authorizer methods first, shows a My.Forms default instance, releases it and then
' calls OnTabSelected. ConfigureContextMenus gives ten menus the same three-item icon range, and
' the menu handlers read ids from _fieldValues keys 1, 89 and 90 to print through _reportPrinter
' or fill a ReservationForm, then reset the selection to -1.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class CheckOutFolioForm
    Inherits KryptonForm

    ''' <summary>
    ''' Rebuilds the grid from scratch on every call, so it can be re-run after any amount field
    ''' changes. The row positions it sets up (0 rate, 1 rental, 2 paid, 3 daily, 4 total) are the
    ''' indexes OnSummaryGridCellClick dispatches on, so reordering rows here means changing that
    ''' Select Case too.
    ''' </summary>
    Public Sub InitializeSummaryGrid()

        Try
            With dgSummaryGrid
                ' The data source is cleared before the columns so that the grid holds only the
                ' unbound columns and rows added below.
                .DataSource = Nothing
                .Columns.Clear()
                .RowHeadersVisible = False
                .ColumnHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .ScrollBars = ScrollBars.None
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AllowUserToResizeColumns = False

                ' Columns must exist before RowCount is set further down, because each new row
                ' gets one cell per existing column.
                .Columns.Add(Resources2.StringTable.GetString2(127956), Resources2.StringTable.GetString2(127960))
                .Columns.Add(Resources2.StringTable.GetString2(127964), Resources2.StringTable.GetString2(127968))
                .Columns.Add(Resources2.StringTable.GetString2(127972), Resources2.StringTable.GetString2(127976))
                ' Column 0 is sized from dgMain, a different grid, rather than this one: with
                ' dgMain 640 wide it gets 400, and column 1 is fixed at 120.
                .Columns.Item(0).Width = dgMain.Width - 240
                .Columns.Item(1).Width = 120

                .Columns.Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns.Item(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgSummaryGrid, 2, 5)
                .Columns.Item(2).ReadOnly = True
                .Columns.Item(0).ReadOnly = True

                .BackgroundColor = Color.White
                .MultiSelect = False
                ' StyleColumn is set again to Sheet a few lines below, and that later value is the
                ' one left in place.
                .GridStyles.StyleColumn = GridStyle.List
                .StateCommon.DataCell.Border.DrawBorders = PaletteDrawBorders.None
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' Creates exactly rows 0 to 4; every With .Rows(n) block below depends on this
                ' count, and an index of 5 or more would throw.
                .RowCount = 5
                .GridStyles.StyleColumn = GridStyle.Sheet
                ' A white selection background keeps the full-row selection from showing as a
                ' highlight on this summary grid.
                .RowsDefaultCellStyle.SelectionBackColor = Color.White

                With .Rows(0)
                    ' Replacing the default text cell with a link cell gives row 0 clickable
                    ' content, which is what raises CellContentClick for the click handler.
                    .Cells(1) = New DataGridViewLinkCell
                    .Cells(1).Value = Resources2.StringTable.GetString2(127980)
                    ' Amounts use the format string held in AppState.AmountFormat, the same one the
                    ' rate dialog result is formatted with.
                    .Cells(2).Value = Format(_otherAmount, AppState.AmountFormat)

                    ' The rate link is locked when EditPastRateRight is 0 and the day before
                    ' check-out falls before ReferenceDate. It is also locked whenever EditRateRight
                    ' is 0. And evaluates both sides every time.
                    If AppState.EditPastRateRight = 0 And dtpOutDate.Value.AddDays(-1).Date < AppState.ReferenceDate Then
                        .Cells(1).ReadOnly = True
                    End If

                    If AppState.EditRateRight = 0 Then
                        .Cells(1).ReadOnly = True
                    End If
                End With

                With .Rows(1)
                    ' Row 1's link is clickable only while _isLoading is True, which matches the
                    ' click handler calling ApplyRentalCharge only in that same state.
                    .Cells(1) = New DataGridViewLinkCell
                    .Cells(1).Value = Resources2.StringTable.GetString2(127984)
                    .Cells(2).Value = Format(_serviceCharge, AppState.AmountFormat)
                    .Cells(1).ReadOnly = Not _isLoading
                End With

                With .Rows(2)
                    ' Row 2 keeps a plain text cell and is read-only, so the click handler never
                    ' acts on it.
                    .Cells(1).ReadOnly = True
                    .Cells(1).Value = Resources2.StringTable.GetString2(127988)
                    .Cells(2).Value = Format(_amountPaid, AppState.AmountFormat)
                    ' The row is shown only when the paid amount is positive; a zero or negative
                    ' _amountPaid hides it.
                    .Visible = IIf(_amountPaid > 0, True, False)
                End With

                With .Rows(3)
                    ' Row 3 gets a link cell with no ReadOnly setting, so it stays clickable and
                    ' leads to ApplyDailyCharge.
                    .Cells(1) = New DataGridViewLinkCell
                    .Cells(1).Value = Resources2.StringTable.GetString2(127992)
                    .Cells(2).Value = Format(_chargeTotal, AppState.AmountFormat)
                End With

                With .Rows(4)
                    .Cells(1).ReadOnly = True
                    ' The bold font is built from the grid's own font, so it follows any font
                    ' change made to dgSummaryGrid before this call.
                    .DefaultCellStyle.Font = New Font(dgSummaryGrid.Font, FontStyle.Bold)
                    .Cells(1).Value = Resources2.StringTable.GetString2(127996)
                    .Cells(2).Value = Format(_grandTotal, AppState.AmountFormat)

                    ' Any nonzero grand total, positive or negative, is shown in red; only an
                    ' exact zero keeps the default colour.
                    If Not _grandTotal = 0 Then
                        .Cells(2).Style.ForeColor = Color.Red
                        ' The selection colour is set too, so the red stays visible when the user
                        ' selects the row.
                        .Cells(2).Style.SelectionForeColor = Color.Red
                    End If
                End With

            End With
        Catch ex As Exception
            ' The error is reported and not rethrown, so a failure partway through can leave the
            ' grid with only some rows filled.
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128000), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when link content is clicked. It checks the selected-row count, the column and the
    ''' ReadOnly flag set in InitializeSummaryGrid, then picks the action from the selected row's
    ''' index, not from e.RowIndex.
    ''' </summary>
    Private Sub OnSummaryGridCellClick(ByVal sender As System.Object, ByVal e As DataGridViewCellEventArgs) Handles dgSummaryGrid.CellContentClick
        Try
            ' Exits when no row is selected, and also when the count of selected rows is exactly 2
            ' or 4.
            If dgSummaryGrid.SelectedRows.Count <= 0 Then Exit Sub
            If dgSummaryGrid.SelectedRows.Count = 2 Then Exit Sub
            If dgSummaryGrid.SelectedRows.Count = 4 Then Exit Sub

            ' Only clicks on the link column (index 1) continue.
            If e.ColumnIndex <> 1 Then Exit Sub
            If dgSummaryGrid.SelectedRows.Item(0).Cells.Item(1).ReadOnly = True Then Exit Sub
            Select Case dgSummaryGrid.SelectedRows.Item(0).Index
                Case 0
                    RecalculateRoomRate()
                Case 1
                    If _isLoading = True Then
                        ApplyRentalCharge()
                    End If
                Case 3
                    ApplyDailyCharge()
                ' Rows 2 and 4 fall through here and do nothing.
                Case Else
            End Select

            ' The rental grid is refreshed after the action only when a tab other than the first
            ' one is showing.
            If tbMain.SelectedIndex <> 0 Then
                RefreshRentalGrid()
            End If

        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128004), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the rate-entry dialog for this folio and, when it reports a change, stores the new
    ''' charge plus tax in _otherAmount; it then calls OnTabSelected so the tab handler runs again.
    ''' </summary>
    Private Sub RecalculateRoomRate()
        Dim e As New EventArgs

        Dim o As Object
        Try
            ' When the payment status equals this resource string, the _authorizer calls below run
            ' in a fixed order before the dialog opens: failure notice, optional success notice,
            ' status update, log entry, then room record save.
            If _paymentStatus = Resources2.StringTable.GetString2(128008) Then
                _authorizer.SendFailureNotice(_folioNumber)
                ' The empty check comes first because CBool on an empty string throws; any nonzero
                ' numeric string then counts as True.
                If _fieldValues(163) <> "" AndAlso CBool(_fieldValues(163)) Then
                    _authorizer.SendSuccessNotice(_folioNumber)
                End If
                _authorizer.UpdateStatus(CInt(_fieldValues(1)), _folioNumber, CStr(1), _fieldValues(163) <> "" AndAlso CBool(_fieldValues(163)))
                _authorizer.WriteLogEntry(CInt(_fieldValues(1)), -1, -1, dtpInDate.Value.Date, _folioNumber, False)
                ' Fields 96, 98, 161 and 162 are converted with CDate, so a blank or non-date
                ' value throws here and the error goes to the Catch.
                _authorizer.SaveRoomRecord(CInt(_fieldValues(1)), _folioNumber, CStr(1), _isDateMode, CDate(_fieldValues(96)), CDate(_fieldValues(98)), False, CDate(_fieldValues(161)), CDate(_fieldValues(162)), True)
            End If

            With My.Forms.RateEntryDialog
                ' The selected-row flag goes in as a Boolean that is True only when _selectedRow
                ' is 1. _otherAmount changes only when EditRates returns True, so cancelling the
                ' dialog keeps the old amount.
                If .EditRates(_folioNumber, 4, _fieldValues, _isDirty, IIf(_selectedRow = 1, True, False), _isDateMode, _isPrintPending, _rowCounts, _paymentStatus) Then
                    _otherAmount = Format(.GetTotalCharge() + .GetTotalTax(), AppState.AmountFormat)
                End If
            End With
            ' Assigning Nothing to a My.Forms default instance disposes it, so the next access to
            ' RateEntryDialog creates a fresh form instead of reusing the closed one.
            My.Forms.RateEntryDialog = Nothing

            o = New Object
            ' OnTabSelected is called directly with a placeholder sender and empty EventArgs, so
            ' its handler runs as if the tab had been selected.
            OnTabSelected(o, e)
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128012), ex.Message, "")
        Finally
            o = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reached only while _isLoading is True. It calls _authorizer to delete by folio code and
    ''' update the record status, then opens the other-charges form for this folio.
    ''' </summary>
    Private Sub ApplyRentalCharge()
        Dim e As New EventArgs

        Dim o As Object
        Try
            _authorizer.DeleteByCode(_folioNumber)
            _authorizer.UpdateRecordStatus(_folioNumber, CInt(_fieldValues(1)), 4)

            ' Keeps a local reference to the default instance so that the My.Forms property can be
            ' cleared later while the form is still being used.
            Dim frmOtherCharges As OtherChargesForm = My.Forms.OtherChargesForm

            frmOtherCharges.ClosingAction = Resources2.StringTable.GetString2(128016)

            ' CBool treats any nonzero numeric string as True. Field 191 is used whenever it is
            ' nonzero, but hiding applies only when it equals exactly 1. For example, "2" selects
            ' 191 and does not hide, while "0" falls back to field 216. An empty value also
            ' falls back to field 216.
            If _fieldValues(191) <> "" AndAlso CBool(_fieldValues(191)) Then
                frmOtherCharges.SetHideOnFolio(IIf(CDbl(_fieldValues(191)) = 1, True, False))
            Else
                ' The fallback field 216 is converted with CDbl without an empty check, so an
                ' empty value there throws and is reported by the Catch.
                frmOtherCharges.SetHideOnFolio(IIf(CDbl(_fieldValues(216)) = 1, True, False))
            End If

            frmOtherCharges.OpenForCharge(_folioNumber, 4, CInt(_fieldValues(1)), CInt(_fieldValues(2)), CInt(_fieldValues(211)), CInt(_fieldValues(159)), _currencyCode, dtpInDate.Value, _checkInStamp.Date, _isDateMode)

            ' The default instance is released on the normal path here, and again in Finally so
            ' that an exception also leaves it cleared.
            My.Forms.OtherChargesForm = Nothing
            frmOtherCharges = Nothing
            o = New Object
            OnTabSelected(o, e)
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128020), ex.Message, "")
        Finally
            My.Forms.OtherChargesForm = Nothing
            o = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opens the payment-entry form for row 3 of the grid. It first runs the _authorizer statement
    ''' and event log, then copies the field dictionary, balance and reservation id into the form
    ''' before showing it.
    ''' </summary>
    Private Sub ApplyDailyCharge()
        Dim e As New EventArgs

        Dim o As Object
        Try
            _authorizer.RunStatement(_folioNumber)
            _authorizer.LogEvent(_folioNumber, CInt(_fieldValues(1)), 4)

            Dim frmPaymentEntry As PaymentEntryForm3 = My.Forms.PaymentEntryForm3

            frmPaymentEntry._guestName = Resources2.StringTable.GetString2(128024)
            frmPaymentEntry.SetCodeMap(_fieldValues)
            ' Val reads only the leading number in the string and returns 0 when there is none, so
            ' a non-numeric _balanceDue passes 0 and does not throw.
            frmPaymentEntry.SetAmountPaid(Val(_balanceDue))
            frmPaymentEntry.SetReservationId(CInt(Val(_fieldValues(91))))

            ' There is no empty-string guard here, unlike the field-191 check: an empty or
            ' non-numeric field 190 makes CBool throw, and the Catch reports it. A nonzero value
            ' selects field 190, and the flag is True only for exactly 1.
            If CBool(_fieldValues(190)) Then
                frmPaymentEntry.SetFirstLoad(IIf(CDbl(_fieldValues(190)) = 1, True, False))
            Else
                frmPaymentEntry.SetFirstLoad(IIf(CDbl(_fieldValues(216)) = 1, True, False))
            End If

            ' The check-out date keeps its time of day, the check-in date is cut to its date part,
            ' and Date.MinValue fills the two trailing date arguments.
            frmPaymentEntry.ShowPaymentDialog(_folioNumber, 4, CInt(_fieldValues(1)), CInt(_fieldValues(2)), CInt(_fieldValues(211)), CInt(Val(_fieldValues(159))), _currencyCode, dtpOutDate.Value, False, 0, dtpInDate.Value.Date, Date.MinValue, Date.MinValue)

            My.Forms.PaymentEntryForm3 = Nothing
            frmPaymentEntry = Nothing
            o = New Object
            OnTabSelected(o, e)
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128028), ex.Message, "")
        Finally
            ' Clears the default instance on both the success and the error path, so the next
            ' click builds a new payment form.
            My.Forms.PaymentEntryForm3 = Nothing
            o = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Gives ten context menus the same image list, image range 0 to 2 and three line items. This
    ''' matches the menu handlers below, which act only on indexes 0, 1 and 2.
    ''' </summary>
    Private Sub ConfigureContextMenus()
        Try

            With kcmFolio
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmFolio1
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmFolio2
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmFolioRegistrationForm
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmPaymentReport
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmOtherChargesReport
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmRentalChargesReport
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmBusinessSourceFolio
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmBusinessSourceFolio1
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmBusinessSourceFolio2
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128032), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Indexes 0 and 1 both print through InvokeExternalSecondary and differ only in the fourth
    ''' argument, True for 0 and False for 1. Index 2 loads the check-in data into a new
    ''' ReservationForm dictionary and sends with mode 0.
    ''' </summary>
    Private Sub OnFolioMenuItemSelected(ByVal e As Object, ByVal s As EventArgs) Handles kcmFolio.SelectedIndexChanged
        Dim checkInLoader As CheckInInfoLoader = Nothing

        Try
            If kcmFolio.SelectedIndex = 0 Then
                _reportPrinter.InvokeExternalSecondary(CInt(_fieldValues(1)), CInt(_fieldValues(89)), CInt(_fieldValues(90)), True, False, 1)
            ElseIf kcmFolio.SelectedIndex = 1 Then
                _reportPrinter.InvokeExternalSecondary(CInt(_fieldValues(1)), CInt(_fieldValues(89)), CInt(_fieldValues(90)), False, False, 1)
            ElseIf kcmFolio.SelectedIndex = 2 Then
                checkInLoader = New CheckInInfoLoader
                Dim bookingForm As ReservationForm = My.Forms.ReservationForm
                ' A new dictionary is assigned every time, so no values from an earlier use of the
                ' ReservationForm default instance carry over.
                bookingForm.FieldValues = New Dictionary(Of Integer, String)

                ' Check-in data is loaded only for a positive record id; for 0 the form gets an
                ' empty dictionary but still receives the id and sends.
                If CDbl(_fieldValues(1)) > 0 Then
                    checkInLoader.LoadCheckInInfo(CInt(_fieldValues(1)), bookingForm.FieldValues)
                End If

                bookingForm.SetSelectedRow(CInt(_fieldValues(1)))
                bookingForm.SetInt3(CInt(_fieldValues(89)))
                bookingForm.SetInt5(CInt(_fieldValues(90)))
                bookingForm.SendReservationEmail(0, False)

                bookingForm = Nothing
            End If

            ' The selection is reset so the same item can be picked again. At -1 none of the
            ' branches above match, so if the reset raises this event again, nothing runs.
            kcmFolio.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128036), ex.Message, "")
        Finally
            checkInLoader = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the kcmFolio handler, except it prints with InvokeExternalPrimary and sends
    ''' with mode 1.
    ''' </summary>
    Private Sub OnFolioMenu1ItemSelected(ByVal e As Object, ByVal s As EventArgs) Handles kcmFolio1.SelectedIndexChanged
        Dim checkInLoader As CheckInInfoLoader = Nothing

        Try
            If kcmFolio1.SelectedIndex = 0 Then
                _reportPrinter.InvokeExternalPrimary(CInt(_fieldValues(1)), CInt(_fieldValues(89)), CInt(_fieldValues(90)), True, False, 1)
            ElseIf kcmFolio1.SelectedIndex = 1 Then
                _reportPrinter.InvokeExternalPrimary(CInt(_fieldValues(1)), CInt(_fieldValues(89)), CInt(_fieldValues(90)), False, False, 1)
            ElseIf kcmFolio1.SelectedIndex = 2 Then
                checkInLoader = New CheckInInfoLoader

                Dim bookingForm As ReservationForm = My.Forms.ReservationForm
                bookingForm.FieldValues = New Dictionary(Of Integer, String)

                If CDbl(_fieldValues(1)) > 0 Then
                    checkInLoader.LoadCheckInInfo(CInt(_fieldValues(1)), bookingForm.FieldValues)
                End If

                bookingForm.SetSelectedRow(CInt(_fieldValues(1)))
                bookingForm.SetInt3(CInt(_fieldValues(89)))
                bookingForm.SetInt5(CInt(_fieldValues(90)))
                bookingForm.SendReservationEmail(1, False)
                bookingForm = Nothing
            End If

            kcmFolio1.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128040), ex.Message, "")
        Finally
            checkInLoader = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The tape chart's status text is set before the index is checked, so it happens for every
    ''' selection, including -1.
    ''' </summary>
    Private Sub OnFolioMenu2ItemSelected(ByVal e As Object, ByVal s As EventArgs) Handles kcmFolio2.SelectedIndexChanged
        Dim checkInLoader As CheckInInfoLoader = Nothing

        Try
            My.Forms.TapeChartForm.SetStatusText(_paymentStatus)
            If kcmFolio2.SelectedIndex = 0 Then

                ' Outside date mode only the date parts are passed. In date mode each date is
                ' combined with its time picker through FormatDateRange and then converted back
                ' with CDate.
                If _isDateMode = False Then
                    _reportPrinter.InvokeExternalWithDates(CInt(_fieldValues(1)), CInt(_fieldValues(89)), CInt(_fieldValues(90)), dtpInDate.Value.Date, dtpOutDate.Value.Date, _discountRate, Val(_fieldValues(112)), Val(_fieldValues(111)), _isDateMode, _includeEmpty, CBool(_fieldValues(157)), True, False, 1)
                Else
                    _reportPrinter.InvokeExternalWithDates(CInt(_fieldValues(1)), CInt(_fieldValues(89)), CInt(_fieldValues(90)), CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), _discountRate, Val(_fieldValues(112)), Val(_fieldValues(111)), _isDateMode, _includeEmpty, CBool(_fieldValues(157)), True, False, 1)
                End If

            ElseIf kcmFolio2.SelectedIndex = 1 Then

                If _isDateMode = False Then
                    _reportPrinter.InvokeExternalWithDates(CInt(_fieldValues(1)), CInt(_fieldValues(89)), CInt(_fieldValues(90)), dtpInDate.Value.Date, dtpOutDate.Value.Date, _discountRate, Val(_fieldValues(112)), Val(_fieldValues(111)), _isDateMode, _includeEmpty, CBool(_fieldValues(157)), False, False, 1)
                Else
                    _reportPrinter.InvokeExternalWithDates(CInt(_fieldValues(1)), CInt(_fieldValues(89)), CInt(_fieldValues(90)), CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), _discountRate, Val(_fieldValues(112)), Val(_fieldValues(111)), _isDateMode, _includeEmpty, CBool(_fieldValues(157)), False, False, 1)
                End If

            ElseIf kcmFolio2.SelectedIndex = 2 Then
                checkInLoader = New CheckInInfoLoader
                Dim bookingForm As ReservationForm = My.Forms.ReservationForm

                With bookingForm
                    .FieldValues = New Dictionary(Of Integer, String)

                    ' Val is used here in place of CDbl or CInt, so a non-numeric id becomes 0 and
                    ' skips the load rather than throwing.
                    If Val(_fieldValues(1)) > 0 Then
                        checkInLoader.LoadCheckInInfo(CInt(Val(_fieldValues(1))), .FieldValues)
                    End If

                    .SetSelectedRow(CInt(Val(_fieldValues(1))))
                    .SetInt3(CInt(Val(_fieldValues(89))))
                    .SetInt5(CInt(Val(_fieldValues(90))))
                    ' The stay dates, rate period (field 172) and hourly-rental button are copied
                    ' onto the reservation form before it sends with mode 2.
                    .dtpInDate.Value = CDate(_fieldValues(96))
                    .dtpOutDate.Value = CDate(_fieldValues(98))
                    .txtRatePeriod.Text = CStr(Val(_fieldValues(172)))
                    .btnHourlyRental.Checked = ButtonCheckState.Checked
                    .SendReservationEmail(2, False)
                End With

                bookingForm = Nothing
            End If
            ' _includeEmpty goes back to False after every selection, so it applies to one print
            ' only and has to be set again before the next.
            _includeEmpty = False
            kcmFolio2.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128044), ex.Message, "")
        Finally
            ' The Finally block clears the FolioViewerForm default instance whether or not the
            ' call succeeded.
            My.Forms.FolioViewerForm = Nothing
            checkInLoader = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other menu handlers, this one uses only the record id and passes zeros for the
    ''' two other ids. It also sends with mode 3 without loading check-in data into the form.
    ''' </summary>
    Private Sub OnBusinessSourceMenuItemSelected(ByVal e As Object, ByVal s As EventArgs) Handles kcmBusinessSourceFolio.SelectedIndexChanged

        Try
            ' Or evaluates both sides. Either a record id of 0 or below, or no selection, resets
            ' the menu and exits before any print or send.
            If Val(_fieldValues(1)) <= 0 Or kcmBusinessSourceFolio.SelectedIndex = -1 Then
                kcmBusinessSourceFolio.SelectedIndex = -1
                Exit Sub
            End If

            If kcmBusinessSourceFolio.SelectedIndex = 0 Then
                _reportPrinter.SubmitSingleItem(CInt(_fieldValues(1)), 0, 0, True, False, 1)
            ElseIf kcmBusinessSourceFolio.SelectedIndex = 1 Then
                _reportPrinter.SubmitSingleItem(CInt(_fieldValues(1)), 0, 0, False, False, 1)
            ElseIf kcmBusinessSourceFolio.SelectedIndex = 2 Then
                Dim bookingForm As ReservationForm = My.Forms.ReservationForm

                With bookingForm
                    .SetSelectedRow(CInt(_fieldValues(1)))
                    .SetInt3(0)
                    .SetInt5(0)
                    .SendReservationEmail(3, False)
                End With
                bookingForm = Nothing
            End If

            kcmBusinessSourceFolio.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128048), ex.Message, "")
        Finally
            ' Clears the BusinessSourceFolioForm default instance on every exit path, including
            ' the early Exit Sub above.
            My.Forms.BusinessSourceFolioForm = Nothing
        End Try

    End Sub

End Class
