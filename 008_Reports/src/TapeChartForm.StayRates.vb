' Handles the stay-date picker and the payment, other-charges and discount links of the tape chart
' grid. RefreshRates reloads and re-renders the grid for the picked date, sets the navigation
' buttons from the closed, reference and backup dates, and clears the active cell. Each link
' handler runs the same guard chain on the lock button, _bookingStatus, the active cell and access
' rights, then opens a dialog on the current record's _fieldValues. When AppState.IsAutoNumber is
' not True, the payment and charges handlers set AppState.ReservationUnitTypes and re-render
' through RefreshRates. The discount handler calls RenderGrid directly, after RecalculateTotals
' has filled ReservationForm with the last discount.
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Class-level Declarations "

#End Region

#Region " Form/Toolbar Events "

    Private Sub RefreshRates(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpStay.ValueChanged
        ' ValueChanged can fire before the form has finished loading, so nothing is done until
        ' _isLoaded is True.
        If Not _isLoaded Then Exit Sub
        AppState.EnforceLicense(0)

        Try

            ' Dates before ReferenceDate are refused only when AccessPastDatesRight is 0. The picker
            ' keeps the refused value, but the AppState dates and the grid stay as they were.
            If dtpStay.Value < AppState.ReferenceDate And AppState.AccessPastDatesRight = 0 Then
                Call zaldetiaMsgBox.Show(MessageCatalog.LangFileText(1029, "You cannot select a stay date beyond the maximum date allowed."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                AppState.LastBusinessDate = dtpStay.Value
                AppState.BaseDate = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
            End If

            ' Only rows and columns from index 2 are unlocked, so rows and columns 0 and 1 stay
            ' locked. The link handlers likewise refuse any active cell with a row or column of 1
            ' or less.
            _flexGrid.Range(2, 2, _flexGrid.Rows - 1, _flexGrid.Cols - 1).Locked = False
            ' _isDirty stays True for the whole reload and is cleared after the refresh, and
            ' UpdateControlStates runs at each change so the controls show both states.
            _isDirty = True
            UpdateControlStates()

            Me.Cursor = Cursors.WaitCursor
            _flexGrid.Cell(0, 0).SetFocus()
            ' The floor grid is built only while the availability table is empty, so later date
            ' changes reuse the loaded rows.
            If _availabilityTable.Rows.Count = 0 Then
                LoadFloorGrid()
            End If

            ' The data for the new date must be loaded before RenderGrid, which still receives the
            ' old active row and column, because these are reset only further down.
            _flashUnitService.LoadDateRange(_flashData, dtpStay.Value.Date)
            _flashUnitService.RenderGrid(_flexGrid, dtpStay.Value, _cellValues, _cellKeys, _availabilityTable, _gridSortField, chkShowRate.Checked, _activeRow, _activeCol)
            _flexGrid.Cell(0, 0).SetFocus()
            Me.Cursor = Cursors.Default

            _flexGrid.Refresh()
            _isDirty = False
            UpdateControlStates()

            SetGuestInfoVisibility(False)
            GetActiveCellBounds()

            ' Branches are tried in order, and when none matches the first and previous buttons
            ' keep their earlier state. For example, a stay date equal to LastClosedDate disables
            ' both buttons. A stay date within seven days after ReferenceDate enables them.
            If dtpStay.Value = AppState.LastClosedDate Then
                tsbMoveFirst.Enabled = False
                tsbMovePrevious.Enabled = False
            ElseIf AppState.ReferenceDate.AddDays(7) > dtpStay.Value Then
                tsbMoveFirst.Enabled = True
                tsbMovePrevious.Enabled = True
                btnGoMaxDate.Enabled = True
            ElseIf DateFormatting.FormatDate(CStr(dtpStay.Value), False, True, True) > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                tsbMoveFirst.Enabled = True
                tsbMovePrevious.Enabled = True
                btnGoMaxDate.Enabled = True
            End If

            ' This check runs after the branches above and overrides them. With LastClosedDate on
            ' the 1st and a stay date on the 5th, the first button ends up disabled even if a
            ' branch above enabled it.
            If dtpStay.Value < (AppState.LastClosedDate.AddDays(7)) Then
                tsbMoveFirst.Enabled = False
            End If

            lnkOtherCharges.Enabled = SalesHelpers.ValidateAccessDate()
            ' Resetting the active cell makes the link handlers reject input until a new cell is
            ' selected. Callers that set ReservationUnitTypes before calling this method lose it
            ' here, after rendering.
            _activeRow = 0
            _activeCol = 0
            AppState.ReservationUnitTypes = ""

            If ViewMode = 1 Then
                StopFlicker()
            End If

            ' With LastBackupDate on the 20th and a stay date on the 15th, the 22nd is later than
            ' the 20th, so last is disabled and next stays enabled. A stay date on the 10th
            ' enables both.
            If dtpStay.Value = AppState.LastBackupDate Then
                tsbMoveNext.Enabled = False
                tsbMoveLast.Enabled = False
            ElseIf dtpStay.Value.AddDays(7) > AppState.LastBackupDate Then
                tsbMoveLast.Enabled = False
                tsbMoveNext.Enabled = True
            Else
                tsbMoveNext.Enabled = True
                tsbMoveLast.Enabled = True
            End If

            _selectedCell = Nothing

            LoadFloorStatusCounts()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "ms_Form1_DateChanged", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Both unit links share one path, and their validation and saving are left to
    ''' ValidateAndCommitCell.
    ''' </summary>
    Private Sub lnkOpenUnit_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkOpenUnit.LinkClicked, lnkOpenUnitData.LinkClicked
        Try
            ValidateAndCommitCell(sender, e)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "ms_lnkOpenUnit_LinkClicked", ex.Message, "")
        End Try
    End Sub

    Private Sub lnkAmountPaid_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAmountPaid.LinkClicked
        Dim amountPaid As Double
        Dim message As String = ""
        Dim reason As String = ""
        Dim detailId As Integer
        Dim cellTag As Integer
        Dim ex As Exception
        Try
            ' The guards are checked in order and the first match ends the handler. Statuses 0 and
            ' 6 fall into an empty branch and return with no message.
            If btnLock.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                message = MessageCatalog.LangFileText(1019, "To") + " " + AppState.ContactState + " " + MessageCatalog.LangFileText(1020, "you are not allowed to make changes to") + " " + AppState.AppName + " " + MessageCatalog.LangFileText(1953, "or call log inquiries when it is locked. If you need to make changes please unlock this LMRM.")
                message = Replace(message, "/r/n/r/n", LCase(AppState.MessageTokenOne))
                zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf _bookingStatus = 1 Then
                message = MessageCatalog.LangFileText(1027, "You may not make changes to this /res_desc_short.")
                message = Replace(message, "/res_desc_short", AppState.AppName)
                zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf (_activeCol <= 1 Or _activeRow <= 1) Then
                message = MessageCatalog.LangFileText(1028, "You may not make changes to this call log inquiry.")
                message = Replace(message, "/res_desc_short", AppState.AppName)
                zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf _flexGrid.Cell(_activeRow, _activeCol).Text = "" Then
                message = MessageCatalog.LangFileText(1027, "You may not make changes to this /res_desc_short.")
                message = Replace(message, "/res_desc_short", AppState.AppName)
                zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf CBool(_fieldValues(114)) And AppState.IndentLevel = 0 Then
                zaldetiaMsgBox.Show("You do not have proper access rights to make changes to this page.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf _bookingStatus = 0 Or _bookingStatus = 6 Then
            Else
                ' The result of Format is converted back to Double, so the paid amount is rounded
                ' to AmountFormat. For example, keys 107 to 110 holding 100, 20, 5 and 0, with 112
                ' holding 10, give 115.
                amountPaid = Format(Val(_fieldValues(107)) + Val(_fieldValues(108)) + Val(_fieldValues(109)) + Val(_fieldValues(110)) - Val(_fieldValues(112)), AppState.AmountFormat)
                If ActiveDay <= 0 Then
                Else
                    ' Index 1 works on key 1 and checks for duplicates first, index 2 works on key
                    ' 89, and index 3 works on key 90 without logging. Only indexes 0, 1 and 2
                    ' reach the payment dialog below.
                    If _currentIndex = 1 Then
                        If Val(_fieldValues(1)) > 0 Then
                            cellTag = 0
                            cellTag = _flexGrid.Cell(_activeRow, 1).Tag
                            ' A duplicate found through the tag of column 1 in the active row ends
                            ' the handler before any status change or dialog.
                            If AppState.CheckDuplicateEntry(cellTag, Val(_fieldValues(1)), _groupId) Then Exit Sub
                            _bookingService.UpdateStatus(Val(_fieldValues(1)), _currentIndex, _fieldValues(175))
                        End If
                        _bookingService.LogEvent(_fieldValues(175), _fieldValues(1), _currentIndex)
                    ElseIf _currentIndex = 2 Then ' Non-primary guest
                        If Val(_fieldValues(89)) > 0 Then
                            _bookingService.UpdateStatus(Val(_fieldValues(89)), _currentIndex, _fieldValues(175))
                        End If
                        _bookingService.LogEvent(_fieldValues(175), _fieldValues(89), _currentIndex)
                    ElseIf _currentIndex = 3 Then
                        If Val(_fieldValues(90)) > 0 Then
                            _bookingService.UpdateStatus(Val(_fieldValues(90)), _currentIndex, _fieldValues(175))
                        End If
                    End If

                    Dim paymentForm As PaymentEntryForm3 = My.Forms.PaymentEntryForm3
                    reason = _bookingService.BuildNameList(Val(_fieldValues(89)), Val(_fieldValues(1)), "")
                    paymentForm._guestName = "Schedule"
                    paymentForm.SetCodeMap(_fieldValues)
                    paymentForm.SetAmountPaid(Val(amountPaid))
                    paymentForm.SetReservationId(Val(_fieldValues(91)))
                    ' When key 190 converts to True, key 190 decides the first-load flag.
                    ' Otherwise key 216 decides it, and in both cases the flag is True only for a
                    ' value of 1.
                    If _fieldValues(190) Then paymentForm.SetFirstLoad(IIf(_fieldValues(190) = 1, True, False)) Else paymentForm.SetFirstLoad(IIf(_fieldValues(216) = 1, True, False))
                    If _currentIndex = 1 Or _currentIndex = 0 Then
                        detailId = 0
                        detailId = Val(_fieldValues(211))
                        paymentForm.ShowPaymentDialog(_fieldValues(175), _currentIndex, _fieldValues(1), _fieldValues(2), detailId, -1, _fieldValues(4) + " " + _fieldValues(6), _fieldValues(98), False, 0, _fieldValues(96), Date.MinValue, Date.MinValue)
                    ElseIf _currentIndex = 2 Then ' Non-primary guest
                        Dim guestDetailId As Integer = 0
                        guestDetailId = Val(_fieldValues(211))
                        paymentForm.ShowPaymentDialog(_fieldValues(175), 2, _fieldValues(89), _fieldValues(2), guestDetailId, -1, _fieldValues(4) + " " + _fieldValues(6), _fieldValues(98), False, 0, CDate(_fieldValues(96)).Date, DateFormatting.FormatDate(_fieldValues(136), True, True, True), Date.MinValue)
                    End If
                    _bookingService.RunStatement(_fieldValues(175))
                    ' Assigning Nothing to the My.Forms entry disposes the default instance, so
                    ' the next use builds a fresh form without leftover fields.
                    My.Forms.PaymentEntryForm3 = Nothing
                    ' Usage is submitted only while pricing is active and the discount is
                    ' positive.
                    If AppState.PricingActive And DiscountAmount > 0 Then
                        AppState.SubmitUsage(DiscountAmount)
                    End If
                    paymentForm = Nothing
                    _bookingService.RunStatement(_fieldValues(175))
                    ' ReservationUnitTypes is set before RefreshRates so that it is present while
                    ' the grid renders. RefreshRates clears it after rendering.
                    If AppState.IsAutoNumber <> True Then
                        ' An empty name list from BuildNameList falls back to ActiveDay.
                        If reason = "" Then
                            AppState.ReservationUnitTypes = ActiveDay
                        Else : AppState.ReservationUnitTypes = reason
                        End If
                        _flashUnitService.FilteredView(True) ' Call here so the setting of the record on save does not trigger the status screen to be displayed.
                        ' RefreshRates resets _activeRow, _activeCol and _selectedCell.
                        ' LoadGuestBilling below therefore runs with no active cell.
                        RefreshRates(sender, e)
                        _flashUnitService.FilteredView(False)
                        ' The value is cleared again because RefreshRates returns early on its
                        ' past-date guard, or on an error, without reaching its own reset.
                        AppState.ReservationUnitTypes = ""
                    End If

                    LoadGuestBilling()
                End If
            End If
        Catch ex
            AppState.HandleError(_errorPrefix + "ms_lnkPayDeposit_LinkClicked", ex.Message, "")
        End Try
    End Sub

    Private Sub lnkOtherCharges_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkOtherCharges.LinkClicked
        Dim message As String = ""
        Dim reason As String = ""
        Dim cellTag, detailId As Integer
        Dim ex As Exception
        Try
            Dim chargesForm As OtherChargesForm
            If btnLock.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                message = MessageCatalog.LangFileText(1019, "To") + " " + AppState.ContactState + " " + MessageCatalog.LangFileText(1020, "you are not allowed to make changes to") + " " + AppState.AppName + " " + MessageCatalog.LangFileText(1983, "or call log inquiries when it is locked. If you need to make changes please unlock this LMRM.")
                message = Replace(message, "/r/n/r/n", LCase(AppState.MessageTokenOne))
                zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf (_activeCol <= 1 Or _activeRow <= 1) Then
                message = MessageCatalog.LangFileText(1028, "You may not make changes to this call log inquiry.")
                message = Replace(message, "/res_desc_short", AppState.AppName)
                zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf (_bookingStatus = 1 Or _bookingStatus = 5) Or (_bookingStatus = 4 And Val(_fieldValues(1)) <= 0) Then
                message = MessageCatalog.LangFileText(1971, "You may not add other charges to this /res_desc_short.")
                message = Replace(message, "/res_desc_short", AppState.AppName)
                zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf CBool(_fieldValues(114)) And AppState.IndentLevel = 0 Then
                zaldetiaMsgBox.Show("You do not have proper access rights to make changes to this page.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf (_bookingStatus = 0 Or _bookingStatus = 6) Then
            ElseIf CDbl(_fieldValues(101)) <= 0 Then
            Else
                If _currentIndex = 1 Then
                    cellTag = 0
                    cellTag = _flexGrid.Cell(_activeRow, 1).Tag
                    If AppState.CheckDuplicateEntry(cellTag, Val(_fieldValues(1)), _groupId) Then Exit Sub
                    _bookingService.UpdateRecordStatus(_fieldValues(175), _fieldValues(1), _currentIndex)
                ElseIf _currentIndex = 2 Then
                    _bookingService.UpdateRecordStatus(_fieldValues(175), _fieldValues(89), _currentIndex)
                End If
                chargesForm = My.Forms.OtherChargesForm
                reason = _bookingService.BuildNameList(Val(_fieldValues(89)), _fieldValues(1), "")
                chargesForm.ClosingAction = "Schedule"
                If _fieldValues(191) Then chargesForm.SetHideOnFolio(IIf(_fieldValues(191) = 1, True, False)) Else chargesForm.SetHideOnFolio(IIf(_fieldValues(216) = 1, True, False))
                If _currentIndex = 1 Or _currentIndex = 0 Then
                    detailId = 0
                    detailId = Val(_fieldValues(211))
                    chargesForm.OpenForCharge(_fieldValues(175), _currentIndex, _fieldValues(1), _fieldValues(2), detailId, -1, _fieldValues(4) + " " + _fieldValues(6), _fieldValues(96), _fieldValues(98), _fieldValues(163))
                ElseIf _currentIndex = 2 Then
                    ' When there are extra days and _reservationId is negative, the dialog is
                    ' opened with scope 3 and key 101 as the detail id, instead of scope 2 and key
                    ' 211.
                    If _extraDays > 0 And _reservationId < 0 Then
                        chargesForm.OpenForCharge(_fieldValues(175), 3, _fieldValues(89), _fieldValues(2), _fieldValues(101), -1, _fieldValues(4) + " " + _fieldValues(6), _fieldValues(96), _fieldValues(98), _fieldValues(163))
                    Else
                        Dim guestDetailId As Integer = 0
                        guestDetailId = Val(_fieldValues(211))
                        chargesForm.OpenForCharge(_fieldValues(175), 2, _fieldValues(89), _fieldValues(2), guestDetailId, -1, _fieldValues(4) + " " + _fieldValues(6), _fieldValues(96), _fieldValues(98), _fieldValues(163))
                    End If
                End If
                ' DeleteByCode with key 175 runs after the dialog closes, whatever the user did in
                ' it.
                _bookingService.DeleteByCode(_fieldValues(175))
                My.Forms.OtherChargesForm = Nothing
                chargesForm = Nothing
                _bookingService.DeleteByCode(_fieldValues(175))
                If AppState.IsAutoNumber <> True Then
                    If reason = "" Then
                        AppState.ReservationUnitTypes = ActiveDay
                    Else : AppState.ReservationUnitTypes = reason
                    End If
                    _flashUnitService.FilteredView(True) ' Call here so the setting of the record on save does not trigger the status screen to be displayed.
                    RefreshRates(sender, e)
                    _flashUnitService.FilteredView(False)
                    AppState.ReservationUnitTypes = ""
                End If

                LoadGuestBilling()
            End If
        Catch ex
            AppState.HandleError(_errorPrefix + "ms_lnkAddCharges_LinkClicked", ex.Message, "")
        End Try

    End Sub

    Private Sub lnkDiscount_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDiscount.LinkClicked
        Dim message As String = ""
        Dim reason As String = ""
        Dim cellTag As Integer
        Dim ex As Exception
        Try
            If btnLock.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                message = MessageCatalog.LangFileText(1019, "To") + " " + AppState.ContactState + " " + MessageCatalog.LangFileText(1020, "you are not allowed to make changes to") + " " + AppState.AppName + " " + MessageCatalog.LangFileText(1953, "when it is locked. If you need to make changes please unlock this LMRM.")
                message = Replace(message, "/r/n/r/n", LCase(AppState.MessageTokenOne))
                zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf (_activeCol <= 1 Or _activeRow <= 1) Then
                message = MessageCatalog.LangFileText(1028, "You may not make changes to this call log inquiry.")
                message = Replace(message, "/res_desc_short", AppState.AppName)
                zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf (_bookingStatus = 1 Or _bookingStatus = 5) Or (_bookingStatus = 4 And Val(_fieldValues(1)) <= 0) Then
                message = MessageCatalog.LangFileText(1027, "You may not make changes to this /res_desc_short.")
                message = Replace(message, "/res_desc_short", AppState.AppName)
                zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf CBool(_fieldValues(114)) And AppState.IndentLevel = 0 Then
                zaldetiaMsgBox.Show("You do not have proper access rights to make changes to this page.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf (_bookingStatus = 0 Or _bookingStatus = 6) Then
            Else
                ' RecalculateTotals runs first so that the discount dialog opens with the last
                ' discount already in ReservationForm.
                RecalculateTotals()
                _isAutoRefresh = True
                If _currentIndex = 1 Then
                    _bookingService.UpdateRecordStatus(_fieldValues(175), _fieldValues(1), _currentIndex)
                ElseIf _currentIndex = 2 Then
                    _bookingService.UpdateRecordStatus(_fieldValues(175), _fieldValues(89), _currentIndex)
                End If
                Dim discountForm As DiscountDialog = My.Forms.DiscountDialog

                reason = _bookingService.BuildNameList(Val(_fieldValues(89)), Val(_fieldValues(1)), "")

                discountForm.DiscountType = "Schedule"

                If _currentIndex = 1 Then
                    cellTag = 0
                    cellTag = _flexGrid.Cell(_activeRow, 1).Tag
                    ' The duplicate check for index 1 comes after UpdateRecordStatus has already
                    ' run. Exiting here also skips the DeleteByCode cleanup at the end.
                    If AppState.CheckDuplicateEntry(cellTag, Val(_fieldValues(1)), _groupId) Then Exit Sub
                    discountForm.PeriodId = _fieldValues(1)
                ElseIf _currentIndex = 2 Then ' Non-primary guest
                    discountForm.PeriodId = _fieldValues(89)
                End If
                discountForm.DiscountScope = _currentIndex
                discountForm.LineNumber = _fieldValues(2)
                discountForm.EntryDate = _fieldValues(96)

                ' The dialog receives key 107, key 108 and their sum, then key 109, key 110 and
                ' their sum, then key 112. For example, 100 and 20 give 120 as the third argument.
                ' The grid is redrawn only when the dialog returns True.
                If discountForm.ShowTotals(Val(_fieldValues(107)), Val(_fieldValues(108)), Val(_fieldValues(107)) + Val(_fieldValues(108)), Val(_fieldValues(109)), _fieldValues(110), Val(_fieldValues(109)) + Val(_fieldValues(110)), Val(_fieldValues(112))) Then
                    _flashUnitService.FilteredView(True) ' Call here so the setting of the record on save does not trigger the status screen to be displayed.
                    Me.Cursor = Cursors.WaitCursor
                    If AppState.IsAutoNumber <> True Then
                        If reason = "" Then
                            AppState.ReservationUnitTypes = ActiveDay
                        Else : AppState.ReservationUnitTypes = reason
                        End If
                    End If
                    ' RenderGrid is called directly instead of RefreshRates, so the active cell,
                    ' the navigation buttons and the floor counts keep their current state.
                    _flashUnitService.RenderGrid(_flexGrid, dtpStay.Value, _cellValues, _cellKeys, _availabilityTable, _gridSortField, chkShowRate.Checked, _activeRow, _activeCol)
                    Me.Cursor = Cursors.Default
                    AppState.ReservationUnitTypes = ""
                    LoadGuestBilling()
                    _flashUnitService.FilteredView(False)
                End If

                discountForm = Nothing
                ' The cleanup runs whether or not the discount was confirmed, but it is skipped
                ' when an exception is thrown above it.
                _bookingService.DeleteByCode(_fieldValues(175))
            End If

        Catch ex
            AppState.HandleError(_errorPrefix + "ms_lnkDiscount_LinkClicked", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Copies the stored discount to ReservationForm and then recomputes either the discount
    ''' amount in key 112 or the percentage in key 111.
    ''' </summary>
    Private Sub RecalculateTotals()
        ' This subroutine preserves the last discount entered and allows it to populate the screen when the Add Discount link is clicked.
        Dim discountBase As Double
        ' A failure while filling ReservationForm is logged with the four source values, and the
        ' recalculation below still runs.
        Try
            My.Forms.ReservationForm.SetText1(_fieldValues(156))
            My.Forms.ReservationForm.SetAmount1(Val(_fieldValues(111)))
            If _fieldValues(157) <> "" Then
                My.Forms.ReservationForm.SetFlag2(CBool(_fieldValues(157)))
            Else : My.Forms.ReservationForm.SetFlag2(False)
            End If
            My.Forms.ReservationForm.SetText2(_fieldValues(158))
        Catch ex As Exception
            Dim errorLocation As String = _errorPrefix + "ms_Preserve_Last_Discount_Entered"
            Dim errorDescription As String = ex.Message
            AppState.HandleError(errorLocation, errorDescription, _fieldValues(156) + ", " + _fieldValues(111) + ", " + _fieldValues(157) + ", " + _fieldValues(158))
        End Try
        Try
            discountBase = 0
            ' Each position of key 156 selects one amount: R in position 1 adds key 107, U in
            ' position 2 adds key 109, V in position 3 adds key 108, and X in position 4 adds key
            ' 110. A shorter string adds nothing for the missing positions.
            If Mid(_fieldValues(156), 1, 1) = "R" Then
                discountBase = discountBase + Val(_fieldValues(107))
            End If
            If Mid(_fieldValues(156), 2, 1) = "U" Then
                discountBase = discountBase + Val(_fieldValues(109))
            End If
            If Mid(_fieldValues(156), 3, 1) = "V" Then
                discountBase = discountBase + Val(_fieldValues(108))
            End If
            If Mid(_fieldValues(156), 4, 1) = "X" Then
                discountBase = discountBase + Val(_fieldValues(110))
            End If
            ' An empty key 157 leaves both keys 111 and 112 unchanged. For example, with a code of
            ' "R-V-", key 107 at 200 and key 108 at 50, the base is 250. If key 157 is True, a key
            ' 111 of 10 makes key 112 equal 25. Otherwise, a key 112 of 25 makes key 111 equal 10.
            If _fieldValues(157) <> "" Then
                If CBool(_fieldValues(157)) Then
                    _fieldValues(112) = Format(discountBase * Val(_fieldValues(111)) / 100, AppState.AmountFormat)
                Else
                    ' When no letter matches, the base is 0, and this Double division gives a
                    ' non-finite result rather than raising an exception.
                    _fieldValues(111) = Format(100 * Val(_fieldValues(112)) / discountBase, AppState.AmountFormat)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "ms_Preserve_Last_Discount_Entered", ex.Message, "")
        Finally
        End Try
    End Sub

#End Region

End Class
