' Handles reservation-form events for editing guest documents, deleting checked documents,
' checking the e-mail box and, mostly, recalculating a stay when the plan type changes. The
' plan-type handler reloads stay records and has _bookingService calculate the plan for the chosen
' rooms and date. It then fits the nights spinner to the plan length or reverts the plan, and
' picks the rate. After that it rewrites the room plan, roster, check-ins, daily housekeeping
' rows, charges and taxes, in that order, before updating on-screen totals. _isLoaded is cleared
' while the code sets controls itself, and this handler's own guard exits while it is False. Each
' handler reports exceptions through AppState.HandleError with _errorPrefix.
Imports ZALDETIA.Controls
Imports zaldetiaMessageBox
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace

Partial Public Class ReservationForm
    Inherits KryptonForm

    ''' <summary>
    ''' Counts the checked document rows for GuestDocumentForm.SetCardMode, then opens that form's
    ''' payment dialog for the selected row. The key and booking-type arguments depend on
    ''' _bookingType. A True dialog result refreshes the list without a full reload and sets
    ''' IsComplimentary.
    ''' </summary>
    Private Sub btnDocumentEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocumentEdit.Click

        Try

            ' The checkbox column is found by a resource-string name, and a row counts only when
            ' its value equals 1.
            Dim count As Integer = 0
            For i As Integer = 0 To dgDocumentType.RowCount - 1
                If dgDocumentType.Item(ResourceStrings.StringTable.GetString(215096), i).Value = 1 Then
                    count = count + 1
                End If
            Next
            My.Forms.GuestDocumentForm.SetCardMode(count)

            ' The selected index is kept so the same row can be reselected at the end, after
            ' RefreshDocumentList has rebuilt the grid. The branches below read SelectedRows(0)
            ' directly, so with no selection they raise an exception that the Catch reports.
            If dgDocumentType.SelectedRows.Count > 0 Then
                _confirmId = dgDocumentType.SelectedRows(0).Index
            End If

            ' Types 0 and 1 pass _primaryRateId as the key and _bookingType unchanged. Cells(6)
            ' supplies the document type id, and Cells(1) and Cells(4) are read through Val.
            If _bookingType = 0 Or _bookingType = 1 Then
                Dim LID As Integer
                LID = _primaryRateId
                My.Forms.GuestDocumentForm.SetDocumentTypeId(Val(dgDocumentType.SelectedRows(0).Cells(6).Value))
                If My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, ResourceStrings.StringTable.GetString(215100), Val(dgDocumentType.SelectedRows(0).Cells(1).Value.ToString), Val(dgDocumentType.SelectedRows(0).Cells(4).Value.ToString), LID, _bookingType, GuestCount2, Nothing, Nothing, Nothing, 0) = True Then
                    RefreshDocumentList(False)
                    IsComplimentary = True
                End If
            ElseIf _bookingType = 2 Then
                ' A type-2 record with a tertiary id but no reservation id is sent as type 3 keyed
                ' by _tertiaryRateId. For example, _tertiaryRateId 5 with _reservationId -1 gives
                ' key 5 and type 3. Every other type-2 case is sent as type 2 keyed by
                ' _reservationId.
                If _tertiaryRateId > 0 And _reservationId < 0 Then
                    Dim LID As Integer
                    LID = _tertiaryRateId
                    My.Forms.GuestDocumentForm.SetDocumentTypeId(Val(dgDocumentType.SelectedRows(0).Cells(6).Value))
                    If My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, ResourceStrings.StringTable.GetString(215104), Val(dgDocumentType.SelectedRows(0).Cells(1).Value.ToString), Val(dgDocumentType.SelectedRows(0).Cells(4).Value.ToString), LID, 3, GuestCount2, Nothing, Nothing, Nothing, 0) = True Then
                        RefreshDocumentList(False)
                        IsComplimentary = True
                    End If
                Else
                    My.Forms.GuestDocumentForm.SetDocumentTypeId(Val(dgDocumentType.SelectedRows(0).Cells(6).Value))
                    Dim LID As Integer
                    LID = _reservationId
                    If My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, ResourceStrings.StringTable.GetString(215108), Val(dgDocumentType.SelectedRows(0).Cells(1).Value.ToString), Val(dgDocumentType.SelectedRows(0).Cells(4).Value.ToString), LID, 2, GuestCount2, Nothing, Nothing, Nothing, 0) = True Then
                        RefreshDocumentList(False)
                        IsComplimentary = True
                    End If
                End If
            ElseIf _bookingType = 3 Then
                ' Type 3 is keyed by _tertiaryRateId and passes its own type through.
                Dim LID As Integer = _tertiaryRateId
                My.Forms.GuestDocumentForm.SetDocumentTypeId(Val(dgDocumentType.SelectedRows(0).Cells(6).Value))
                If My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, ResourceStrings.StringTable.GetString(215112), Val(dgDocumentType.SelectedRows(0).Cells(1).Value.ToString), Val(dgDocumentType.SelectedRows(0).Cells(4).Value.ToString), LID, _bookingType, GuestCount2, Nothing, Nothing, Nothing, 0) = True Then
                    RefreshDocumentList(False)
                    IsComplimentary = True
                End If
            End If
            ' This restores the row remembered in _confirmId, but only when the refreshed grid
            ' still has rows.
            If dgDocumentType.RowCount > 0 Then
                SalesHelpers.SelectRowAndCell(dgDocumentType, _confirmId)
            End If

            ' Setting the My.Forms default instance to Nothing disposes it, so the next use gets a
            ' new GuestDocumentForm with no card mode or document type left over.
            My.Forms.GuestDocumentForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215116), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every checked document row after a confirmation. Each row's id goes through one
    ''' PaymentRecord2 object, and the list is refreshed once at the end.
    ''' </summary>
    Private Sub btnDocumentDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocumentDelete.Click

        ' Focus leaves the grid and pending messages are processed, so that a checkbox edit still
        ' open in the grid is ended before the checked rows are counted and read.
        chkAll.Focus()
        Application.DoEvents()
        Try
            ' With nothing checked the user gets a stop message and nothing is sent. Answering No
            ' to the next prompt also leaves everything unchanged.
            If SalesHelpers.CountCheckedRows(dgDocumentType) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(107, ResourceStrings.StringTable.GetString(215120)), AppState.AppTitle, MessageBoxIcon.Stop)
                Exit Sub
            End If
            If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(215124), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If
            ' The transaction type is set once, and the same object then handles every checked
            ' row.
            Dim colD As New PaymentRecord2
            colD.SetTransactionType(ResourceStrings.StringTable.GetString(215128))
            Dim i As Integer
            For i = 0 To dgDocumentType.RowCount - 1
                ' Column 0 is the check state and column 1 holds the id, which is converted with
                ' Val before it is passed on.
                If dgDocumentType.Item(0, i).Value = True Then
                    colD.SendTemplateMail(Val(dgDocumentType.Item(1, i).Value.ToString))
                End If
            Next
            RefreshDocumentList(False)
            IsComplimentary = True
            colD = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215132), ex.Message, "")
        End Try

    End Sub


    ''' <summary>
    ''' Runs on leaving the e-mail box. An empty or all-blank entry passes. An address the Email
    ''' library rejects shows a message and sets e.Cancel, which keeps focus in the box until it is
    ''' corrected or cleared.
    ''' </summary>
    Private Sub ValidateEmail(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEmail.Validating
        Dim mailvalid As ELTETIX.Libraries.Email
        Try
            If Len(Trim(txtEmail.Text)) = 0 Then
                Exit Sub
            End If
            mailvalid = New ELTETIX.Libraries.Email

            If mailvalid.isEmailAddressValid(txtEmail.Text.ToString.Trim()) = False Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(225, ResourceStrings.StringTable.GetString(215136)), AppState.AppTitle, MessageBoxIcon.Stop)
                e.Cancel = True
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215140), ex.Message, "")
        Finally
            mailvalid = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Recalculates the whole stay after a plan change. It gets the plan length, makes the nights a
    ''' valid multiple of it or reverts the plan, and settles the rate. It then writes room plan,
    ''' roster, check-in and housekeeping rows, and finally posts charges, taxes and totals.
    ''' </summary>
    Private Sub RecalculateStay(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPlanType.SelectedIndexChanged

        Dim minOrMaxdays As Integer = 0
        Dim noOfDays As Double = 0
        Dim alertChanged As Boolean = False
        Dim isHourly As Boolean = False
        Dim planR As Double
        Dim baseR As Double

        Try
            ' Nothing runs before the form has loaded, in read-only mode, while the combo is
            ' disabled, during another calculation, or when no plan is selected.
            If _isLoaded = False Or AppState.IsReadOnly = True Or cboPlanType.Enabled = False Or IsCalculating = True Or cboPlanType.SelectedValue Is Nothing Then Exit Sub

            ' _isTwins stays True while the recalculation runs. It is set back to False on the
            ' hourly-plan exit, the mismatch exit and the normal end.
            _isTwins = True

            ' Stay records are reloaded before CalculateTotal, and CountryCode is read only after
            ' that call. It carries the plan value that ResolveDateRangeDays turns into a day
            ' count, and -3 and -4 get their own spinner rules below.
            LoadStayRecords(False)
            _bookingService.CalculateTotal(cboPlanType.SelectedValue, SelectedRoomIds, dtpInDate.Value)

            minOrMaxdays = _bookingService.CountryCode
            If _primaryRateId = -1 And _reservationId = -1 And _tertiaryRateId = -1 Then
                lblPlanDays.Text = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value, minOrMaxdays)
            Else
                lblPlanDays.Text = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value, minOrMaxdays)
            End If


            ' Hourly rental accepts only plans of at most one day. A longer plan shows a message,
            ' sends keys and puts the combo back to DefaultPlanType.
            If btnHourlyRental.Checked = ButtonCheckState.Checked And Val(lblPlanDays.Text) > 1 Then
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(215144) & AppState.ContactEmail & ResourceStrings.StringTable.GetString(215148) & AppState.AppName & ResourceStrings.StringTable.GetString(215152), AppState.AppTitle, MessageBoxIcon.Stop)
                SendKeys.Send(ResourceStrings.StringTable.GetString(215156))
                cboPlanType.Text = DefaultPlanType
                _isTwins = False

                Exit Sub
            End If

            If _isFirstLoad = True Then Exit Sub
            ' The remainder of nights divided by plan days tests whether the stay is whole plan
            ' periods. For example, 10 nights on a 7-day plan leaves 3, which is a mismatch, while
            ' 14 nights leaves 0.
            noOfDays = Val(nduNoOfDays.Value) Mod Val(lblPlanDays.Text)
            If noOfDays <> 0 And DefaultPlanType <> "" Then
                ' A record with any positive id is never resized here. It gets message 1106 when
                ' the plan is longer than the stay, or 1107 otherwise, and the previous plan is
                ' restored.
                If _primaryRateId > 0 Or _reservationId > 0 Or _tertiaryRateId > 0 Then
                    If Val(lblPlanDays.Text) > Convert.ToDouble(nduNoOfDays.Value) Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1106, ResourceStrings.StringTable.GetString(215160)), AppState.AppTitle, MessageBoxIcon.Stop)
                    Else
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1107, ResourceStrings.StringTable.GetString(215164)), AppState.AppTitle, MessageBoxIcon.Stop)
                    End If
                    ' _isFirstLoad is raised around the revert so that the SelectedIndexChanged it
                    ' causes stops at the _isFirstLoad check instead of running the rest.
                    _isFirstLoad = True
                    cboPlanType.Text = DefaultPlanType
                    _isTwins = False
                    _isFirstLoad = False
                    Exit Sub
                Else
                    ' A new record is resized to one plan period. _isLoaded is cleared meanwhile
                    ' so that the spinner changes do not trigger this handler's work.
                    _isLoaded = False
                    If minOrMaxdays = -3 Then
                        ' For -3 the minimum is the number of days from check-in to the same date
                        ' next month. For example, 15 Jan to 15 Feb gives 31.
                        nduNoOfDays.Minimum = DateDiff(DateInterval.Day, dtpInDate.Value, dtpInDate.Value.AddMonths(1))
                        nduNoOfDays.Increment = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.AddMonths(1), minOrMaxdays)
                    ElseIf minOrMaxdays = -4 Then
                        ' For -4 the minimum is the number of days to the same date next year,
                        ' which is 365 or 366 depending on a 29 Feb in between.
                        nduNoOfDays.Minimum = DateDiff(DateInterval.Day, dtpInDate.Value, dtpInDate.Value.AddYears(1))
                        nduNoOfDays.Increment = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.AddYears(1), minOrMaxdays)
                    Else
                        ' Otherwise both minimum and step equal the plan days, so a 7-day plan
                        ' allows 7, 14, 21 and so on.
                        nduNoOfDays.Minimum = Val(lblPlanDays.Text)
                        nduNoOfDays.Increment = Val(lblPlanDays.Text)
                    End If

                    _originalDays = Val(lblPlanDays.Text)
                    nduNoOfDays.Value = Val(lblPlanDays.Text)
                    _isLoaded = True
                End If
            End If

            ' These statuses, or booking type 3, reapply the spinner limits without changing its
            ' value. When IsFlagged is set, any whole number of days from 1 is allowed instead.
            If _bookingStatus = 1 Or _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 7 Or _bookingType = 3 Then
                _isLoaded = False

                If IsFlagged = True Then
                    nduNoOfDays.Minimum = 1
                    nduNoOfDays.Increment = 1
                Else
                    If minOrMaxdays = -3 Then
                        nduNoOfDays.Minimum = DateDiff(DateInterval.Day, dtpInDate.Value, dtpInDate.Value.AddMonths(1))
                        nduNoOfDays.Increment = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.AddMonths(1), minOrMaxdays)
                    ElseIf minOrMaxdays = -4 Then
                        nduNoOfDays.Minimum = DateDiff(DateInterval.Day, dtpInDate.Value, dtpInDate.Value.AddYears(1))
                        nduNoOfDays.Increment = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.AddYears(1), minOrMaxdays)
                    Else

                        nduNoOfDays.Minimum = Val(lblPlanDays.Text)
                        nduNoOfDays.Increment = Val(lblPlanDays.Text)
                    End If

                    _originalDays = Val(lblPlanDays.Text)
                End If
                _isLoaded = True
            End If

            ' _mothersRow holds the plan days saved at the end of the last run. When the plan id
            ' is set and the length is unchanged, RateChanged decides between the plan rate in
            ' Discount and the rate typed in txtRatePeriod. Keeping the typed rate sets
            ' SuppressRecalc and alertChanged, and alertChanged is later passed to ProcessCheckIns
            ' and ProcessBookings.
            If _primaryRateId <> -1 And Me.DefaultPlanType = "" Then
                SuppressRecalc = False
                If PlanTypeId > 0 And Val(lblPlanDays.Text) = _mothersRow Then
                    baseR = Val(txtRatePeriod.Text)
                    planR = _bookingService.Discount
                    If RateChanged(-1, _newsPaperCount, PlanTypeId, _parentRecordId, baseR) = False Then
                        txtRatePeriod.Text = Format(planR, AppState.AmountFormat)
                        _bookingService.Discount = planR
                    Else
                        SuppressRecalc = True
                        txtRatePeriod.Text = Format(baseR, AppState.AmountFormat)
                        alertChanged = True
                    End If
                Else
                    txtRatePeriod.Text = Format(_bookingService.Discount, AppState.AmountFormat)
                End If
            Else
                ' A positive RateAmount is kept, and only a zero or negative one takes the
                ' calculated Discount.
                RateAmount = IIf(RateAmount > 0, RateAmount, _bookingService.Discount)
                SuppressRecalc = False

                If PlanTypeId > 0 And Val(lblPlanDays.Text) = _mothersRow Then

                    baseR = Val(txtRatePeriod.Text)
                    planR = _bookingService.Discount
                    ' When ConfirmationNo equals this resource string, the typed rate is always
                    ' kept and flagged as changed, without asking RateChanged.
                    If Me.ConfirmationNo <> ResourceStrings.StringTable.GetString(215168) Then
                        If RateChanged(-1, _newsPaperCount, PlanTypeId, _parentRecordId, baseR) = False Then
                            txtRatePeriod.Text = Format(planR, AppState.AmountFormat)
                            _bookingService.Discount = planR
                        Else
                            SuppressRecalc = True
                            txtRatePeriod.Text = Format(baseR, AppState.AmountFormat)
                            alertChanged = True
                        End If
                    Else
                        SuppressRecalc = True
                        txtRatePeriod.Text = Format(baseR, AppState.AmountFormat)
                        alertChanged = True
                    End If

                Else
                    ' On the same ConfirmationNo value, the rate box is left as it is when the
                    ' plan length changed.
                    If Me.ConfirmationNo <> ResourceStrings.StringTable.GetString(215172) Then
                        txtRatePeriod.Text = Format(_bookingService.Discount, AppState.AmountFormat)
                    End If
                End If
                ' The nights and check-out are recomputed only with no pending insert and no
                ' active swipe. A new record snaps mismatched nights back to one plan period, and
                ' a linked record restores _nightCount.
                If _hasPendingInsert = False And _isSwipeActive = False Then
                    _isLoaded = False

                    If _primaryRateId = -1 And _reservationId = -1 And _tertiaryRateId = -1 Then

                        If _isVehicleRequired = False And _isVehicleChecked = False And _isNewsPaperChecked = False And _isPictureLoaded = False Then
                            If noOfDays <> 0 Then
                                nduNoOfDays.Value = Val(lblPlanDays.Text)
                            End If
                        End If
                        If _isPictureLoaded Then
                            noOfDays = Val(nduNoOfDays.Value) Mod Val(lblPlanDays.Text)
                            If noOfDays <> 0 Then
                                nduNoOfDays.Value = Val(lblPlanDays.Text)
                            End If
                        End If


                    Else
                        nduNoOfDays.Value = _nightCount
                    End If
                    ' Check-out is check-in plus nights, date only. For example, 1 Mar plus 7
                    ' nights gives 8 Mar, and that night count is then saved to _nightCount.
                    dtpOutDate.Value = dtpInDate.Value.AddDays(nduNoOfDays.Value).Date
                    _nightCount = CInt(nduNoOfDays.Value)
                    _isLoaded = True
                ElseIf _isPictureLoaded = True And _isSwipeActive = True Then

                    noOfDays = Val(nduNoOfDays.Value) Mod Val(lblPlanDays.Text)
                    If noOfDays <> 0 Then
                        nduNoOfDays.Value = Val(lblPlanDays.Text)
                    End If
                    dtpOutDate.Value = dtpInDate.Value.AddDays(nduNoOfDays.Value).Date
                End If

            End If

            Me.DefaultPlanType = cboPlanType.Text
            PlanTypeId = cboPlanType.SelectedValue
            _mothersRow = Val(lblPlanDays.Text)
            GuestCount = Val(lblPlanDays.Text)

            ' Check-out is derived from hours before the room plan is saved. An indeterminate
            ' button state leaves isHourly False.
            If btnHourlyRental.Checked = ButtonCheckState.Checked Then
                isHourly = True
                UpdateCheckOutFromHours()
            ElseIf btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                isHourly = False
            End If

            ' The room plan is reset, and exactly one of the three branches below writes it again.
            _bookingService.ResetRoomPlan(_reservationNo)
            'CHECK AVAILABILITY AND UPDATE ROOMARRAYLIST WITH UPDATED PLANDATES
            If _primaryRateId <= 0 And _reservationId <= 0 And _tertiaryRateId <= 0 And _isVehicleChecked = True Or _isDirtyForm = True Then 'if main record

                If (btnHourlyRental.Checked = ButtonCheckState.Checked) Then isHourly = True
                _bookingService.SortOrder = ChargeCodeA
                _bookingService.SaveRoomRecord(-1, _reservationNo, _bookingType, isHourly, dtpInDate.Value, dtpOutDate.Value, False, dtpInTime.Value, dtpOutTime.Value, True)
            ElseIf _primaryRateId > 0 Then 'if transfer record
                ' The third argument passes _nightCount for a transfer. The guest branch below
                ' passes 1 or _deliveryType, depending on ConfirmationNo.
                _bookingService.ApplyRoster(_reservationNo, nduNoOfDays.Value, _nightCount, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, _bookingType, isHourly, _primaryRateId, ChargeCodeA, False, 0, 0)
            Else 'if guest record
                If btnHourlyRental.Checked = ButtonCheckState.Checked Then isHourly = True
                If Me.ConfirmationNo = ResourceStrings.StringTable.GetString(215176) Then
                    _bookingService.ApplyRoster(_reservationNo, nduNoOfDays.Value, 1, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, _bookingType, isHourly, -1, ChargeCodeA, False, 0, 0)
                Else
                    _bookingService.ApplyRoster(_reservationNo, nduNoOfDays.Value, _deliveryType, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, _bookingType, isHourly, -1, ChargeCodeA, False, 0, 0)
                End If

            End If

            If IsFlagged = True And _primaryRateId > 0 Then
                _bookingService.UpdateStatus(_primaryRateId, _reservationNo, _bookingType, btnHourlyRental.Checked = ButtonCheckState.Checked) 'nag ddagdag mga plandates sa roomoccupancy ng conjoined rms
            Else
                ' BuildReservationValues must run first because ProcessCheckIns and the
                ' FieldValues(180) test below read the array it fills.
                BuildReservationValues()
                _bookingService.ProcessCheckIns(_reservationNo, FieldValues, _primaryRateId, nduNoOfDays.Value, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, chkOccupancyTaxCount.Checked, _bookingType, (btnHourlyRental.Checked = ButtonCheckState.Checked), cboPlanType.SelectedValue, _isBreakfastIncluded, alertChanged, (btnPrepaid.Checked = ButtonCheckState.Checked))
            End If

            If Val(FieldValues(180)) = 0 Then
                ' The check-in moment is built as text from the in date, a separator and the
                ' formatted in time, and then parsed back with CDate.
                Me.SaveRentalDetails(Val(txtPINnumberUsed.Text), CDate(CStr((dtpInDate.Value.Date)) & ResourceStrings.StringTable.GetString(215180) & Format((dtpInTime.Value), ResourceStrings.StringTable.GetString(215184))), ChargeCodeC, ChargeCodeA, ChargeCodeB, _bookingType, _reservationNo, True)
            End If

            ' A fresh PageRecord is used for the housekeeping rows and released right after.
            _dataRepository = New PageRecord

            ' Only a main record rebuilds its housekeeping days. The old rows are deleted first,
            ' so that each run leaves one row per night.
            If _primaryRateId < 0 And _tertiaryRateId < 0 And _reservationId < 0 Then 'if main record only
                _bookingService.DeleteByKey(_reservationNo)
                Dim loopDate As Date = dtpInDate.Value
                Dim filterDate As Date = dtpOutDate.Value

                ' The first housekeeping day falls frequency minus one days after check-in, and
                ' each marked day moves the next one a full frequency ahead. For example, with
                ' frequency 3 from 1 Mar the marked days are 3, 6, 9 and so on.
                Dim hkstartDate As Date = dtpInDate.Value.Date.AddDays(nduHouseKeepingfrequency.Value - 1)
                Dim housekeptState As Integer 'kung unang araw sa 5 days na interval ay 1 ang value nito
                If isHourly = False Then
                    ' One row is written for each night from check-in up to, but not including,
                    ' the check-out date. For example, 1 to 4 Mar writes rows for 1, 2 and 3 Mar.
                    While loopDate.Date < filterDate.Date
                        If loopDate.Date >= hkstartDate.Date Then
                            housekeptState = 1 'naka set ng may house keeping ang araw na ito
                            hkstartDate = loopDate.Date.AddDays(nduHouseKeepingfrequency.Value) 'prepare ng uulitin na araw sa date
                        Else
                            housekeptState = 0 'naka set nh walang house keeping ang araw na ito
                        End If

                        ' In mode 2 the character for the weekday in _messageText, Sunday first,
                        ' replaces the interval result. The interval's next date has already moved
                        ' on by then. The two comparisons skip this override for those two
                        ' _messageText values.
                        If _housekeepingMode = 2 Then
                            If _messageText = AppState.MapFilePath Then GoTo day1
                            If _messageText = ResourceStrings.StringTable.GetString(215188) Then GoTo day1
                            If loopDate.Date.DayOfWeek = DayOfWeek.Sunday Then housekeptState = Mid(_messageText, 1, 1)
                            If loopDate.Date.DayOfWeek = DayOfWeek.Monday Then housekeptState = Mid(_messageText, 2, 1)
                            If loopDate.Date.DayOfWeek = DayOfWeek.Tuesday Then housekeptState = Mid(_messageText, 3, 1)
                            If loopDate.Date.DayOfWeek = DayOfWeek.Wednesday Then housekeptState = Mid(_messageText, 4, 1)
                            If loopDate.Date.DayOfWeek = DayOfWeek.Thursday Then housekeptState = Mid(_messageText, 5, 1)
                            If loopDate.Date.DayOfWeek = DayOfWeek.Friday Then housekeptState = Mid(_messageText, 6, 1)
                            If loopDate.Date.DayOfWeek = DayOfWeek.Saturday Then housekeptState = Mid(_messageText, 7, 1)
                        End If
day1:
                        ' Each row stores the three record ids, the housekeeping flag, the night's
                        ' date and GetText12(), and is saved at once.
                        With _dataRepository
                            .SetWidth(_tertiaryRateId)
                            .SetDepth(_primaryRateId)
                            .SetHeight(_reservationId)
                            .SetTop(housekeptState)
                            .SetLastUpdated(loopDate)
                            .SetUserName(GetText12())
                            .Save()
                        End With
                        loopDate = loopDate.AddDays(1)
                    End While
                Else
                    ' An hourly stay writes a single row for the check-in date, using the same
                    ' interval test.
                    If loopDate.Date >= hkstartDate.Date Then
                        housekeptState = 1 'naka set ng may house keeping ang araw na ito
                        hkstartDate = loopDate.Date.AddDays(nduHouseKeepingfrequency.Value) 'prepare ng uulitin na araw sa date
                    Else
                        housekeptState = 0 'naka set nh walang house keeping ang araw na ito
                    End If


                    With _dataRepository
                        .SetWidth(_tertiaryRateId)
                        .SetDepth(_primaryRateId)
                        .SetHeight(_reservationId)
                        .SetTop(housekeptState)
                        .SetLastUpdated(loopDate)
                        .SetUserName(GetText12())
                        .Save()
                    End With
                End If

            End If

            _dataRepository = Nothing


            SaveReservationType(False)

            ' A non-empty result from this ApplyRoster call shows the check-out in a message, and
            ' Exit Try skips posting charges, taxes and totals for this run.
            If _bookingService.ApplyRoster(GetText12(), nduNoOfDays.Value, _nightCount, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, _bookingType, isHourly, -1, ChargeCodeA, False, 0, 0) <> "" Then
                zaldetiaMsgBox.Show(AppState.AppName & ResourceStrings.StringTable.GetString(215192) & dtpOutDate.Value.ToString, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Try
            End If
            Dim planSdate As Date
            planSdate = dtpInDate.Value

            ' Single quotes in the reservation number are doubled before it goes into the query
            ' text. Daily entries are generated only when the query returns rows and the saved
            ' nights do not exceed the spinner.
            If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString(215196) & Replace(_reservationNo, "'", "''") & ResourceStrings.StringTable.GetString(215200)) = True Then
                If _nightCount <= nduNoOfDays.Value Then
                    _bookingService.GenerateDailyEntries(_reservationNo, DateFormatting.FormatDate(dtpOutDate.Value, False, True, True), planSdate, 0, "", -1)
                End If
            End If


            ' Taxes are recalculated before the charge summary and monthly entries are posted. The
            ' totals are then reloaded, and Latitude is shown as the other-charges amount.
            _bookingService.RecalculateTaxes(_reservationNo)

            _bookingService.PostChargeSummary(_reservationNo, _bookingType, cboPlanType.SelectedValue, dtpInDate.Value)
            _bookingService.GenerateMonthlyEntries(_reservationNo, DateFormatting.FormatDate(dtpOutDate.Value, False, True, True), planSdate, cboPlanType.SelectedValue, 0, "", -1)
            ChargesPosted = True
            _bookingService.LoadChargeTotals(_reservationNo)
            txtTotalOtherChargesAmt.Text = Format(_bookingService.Latitude, AppState.AmountFormat)
            'code to compute total rental if hourly rate


            If btnHourlyRental.Checked = ButtonCheckState.Checked Then
                UpdateCheckOutFromHours()
                _bookingService.ProcessBookings(_reservationNo, nduNoOfHours.Value, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, chkOccupancyTaxCount.Checked, Val(txtRatePeriod.Text), _bookingType, True, cboPlanType.SelectedValue, _isBreakfastIncluded, alertChanged, (btnPrepaid.Checked = ButtonCheckState.Checked))
            End If
            UpdateOccupancyAmounts()
            RecalculateDiscount(True)
            _isTwins = False
            UpdateStayHeader("")
            nduHouseKeepingfrequency.Maximum = nduNoOfDays.Value

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(215204), ex.Message, "")
        End Try

    End Sub

End Class
