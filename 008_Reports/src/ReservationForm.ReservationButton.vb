' Handles the reservation button on this Krypton form: the drop-down menu it shows, the save run
' when it or a menu item is clicked, and the layout change when the unit check-in box is toggled.
' Every menu item, and the button itself, ends in SubmitBooking, which runs a fixed chain of guard
' checks, any of which can stop it. When none does, it saves either a reservation (booking type 2
' or 0, with a unit selected) or a booking (type 3, with no unit), then refreshes the tape chart
' and closes the form. UpdateFormLayout sets _bookingType from the check-in box, and that value
' decides which branch SubmitBooking takes. Each method catches its own exceptions and passes them
' to AppState.HandleError with its own message prefix.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm

#Region " Form Events - Button Click "

    ''' <summary>
    ''' Chooses and prepares the menu when the button's drop-down opens. If the button text matches
    ''' one of the three reservation items, the reservation menu is used; any other text gets the
    ''' booking menu.
    ''' </summary>
    Private Sub ShowReservationContextMenu(ByVal sender As Object, ByVal e As ContextPositionMenuArgs) Handles btnReservation.DropDown

        Try

            ' Or is not short-circuit in VB, so all three text comparisons are evaluated. This is
            ' harmless because they are plain string reads.
            If btnReservation.Text = tsReservation.Text Or btnReservation.Text = tsExpressReservation.Text Or _
                                                                btnReservation.Text = tsComplimentryReservation.Text Then

                btnReservation.ContextMenuStrip = cmsReservation
                ' The express item is visible only when the booking module is on. The
                ' complimentary item copies both its enabled and visible state from the express
                ' item a few lines below, so the two always appear and enable together.
                tsExpressReservation.Visible = AppState.IsBookingModuleEnabled

                ' Val reads the paid box as a number. Express and complimentary options are
                ' offered only while nothing has been paid; any non-zero amount disables them.
                If Val(txtTotalAmtPaid.Text) = 0 Then
                    tsExpressReservation.Enabled = True

                Else
                    tsExpressReservation.Enabled = False

                End If
                tsComplimentryReservation.Enabled = tsExpressReservation.Enabled

                ' The visibility check runs after the module check and overrides it. For example,
                ' with the module on and _tertiaryRateId = 5, both the express and complimentary
                ' items end up hidden.
                If _tertiaryRateId > 0 Then
                    tsExpressReservation.Visible = False
                End If

                tsComplimentryReservation.Visible = tsExpressReservation.Visible

            Else
                btnReservation.ContextMenuStrip = cmsBooking
                tsExpressBooking.Visible = AppState.IsBookingModuleEnabled

                If Val(txtTotalAmtPaid.Text) = 0 Then
                    tsExpressBooking.Enabled = True
                Else
                    tsExpressBooking.Enabled = False
                End If

                ' In the booking menu, only the enabled state of the complimentary item follows
                ' the express item; its visibility is left as it was.
                tsComplimentaryBooking.Enabled = tsExpressBooking.Enabled

            End If

            ' The refresh is needed so the visibility and enabled changes just made show on the
            ' menu that is about to open.
            btnReservation.ContextMenuStrip.Refresh()

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(215456), ex.Message, "")

        End Try

    End Sub


    ''' <summary>
    ''' A plain confirm submits the booking without setting the option flags that SubmitBooking's
    ''' helpers may read.
    ''' </summary>
    Private Sub tsReservation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsReservation.Click

        Try

            SubmitBooking(sender, e)

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(215460), ex.Message, "")

        End Try

    End Sub

    Private Sub tsExpressReservation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsExpressReservation.Click

        Try

            ' tsReservation_Click does not touch these flags, so a plain confirm keeps whatever the
            ' last express or complimentary click left.
            _isOptionE = True
            _isMainGuest = False
            SubmitBooking(sender, e)

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(215464), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' This sets the flag pair opposite to the express item, with _isOptionE False and _isMainGuest
    ''' True, before the same submit path.
    ''' </summary>
    Private Sub tsComplimentryReservation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsComplimentryReservation.Click

        Try

            _isOptionE = False
            _isMainGuest = True
            SubmitBooking(sender, e)

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(215468), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' visible check if unit is available in selected date or not
    ''' </summary>
    ''' <returns>boolen</returns>
    Private Function CheckRoomAvailability() As Object

        ' The function is typed Object but returns only True or False. SubmitBooking compares the
        ' result with False.
        Try

            ' The date-based checks run only once loading has finished. Only one of the three
            ' applies, chosen in order: rates applied, then an existing reservation id, then a
            ' tertiary rate id. A True answer from the service blocks the save.
            If _isLoading = False Then
                If RatesApplied = True Then
                    If _bookingService.ShowDueReminder(_reservationNo, dtpInDate.Value.Date) Then
                        CheckRoomAvailability = False
                        Exit Function
                    End If

                ElseIf (_reservationId > 0) Then
                    ' The 2 and 3 passed here tell AvailabilityStatusInDates which kind of id
                    ' follows: the reservation id or the tertiary rate id.
                    If _bookingService.AvailabilityStatusInDates(_reservationId, 2, dtpInDate.Value.Date) Then
                        CheckRoomAvailability = False
                        Exit Function
                    End If

                ElseIf (_tertiaryRateId > 0) Then
                    If _bookingService.AvailabilityStatusInDates(_tertiaryRateId, 3, dtpInDate.Value.Date) Then
                        CheckRoomAvailability = False
                        Exit Function
                    End If
                End If

            End If

            ' This check and the stay-limit check below run whether or not the form is loading.
            ' Either one returning its blocking value stops the save.
            If _bookingService.ShowPendingPaymentWarning(_reservationNo, -1) Then
                CheckRoomAvailability = False
                Exit Function
            End If

            If IsStayWithinLimit() = False Then
                CheckRoomAvailability = False
                Exit Function
            End If

            CheckRoomAvailability = True

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(215472), ex.Message, "")
            ' After an exception is reported, the function returns True, so SubmitBooking carries
            ' on as if the room were available.
            CheckRoomAvailability = True

        End Try

    End Function

    ''' <summary>
    ''' checking if detail is confirmed or not
    ''' </summary>
    ''' <returns>boolen</returns>
    Private Function ValidateInDate() As Boolean

        ' Only booking types 2 and 0 with an in-date after the reference date are tested. Both
        ' dates are formatted the same way and compared as the resulting strings.
        Try

            'Date Checking
            If (_bookingType = 2 Or _bookingType = 0) And (DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True) > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                'Confirm Verification
                If cboConfirm.SelectedIndex = 2 Then 'Tentative 2
                    ' After the warning, returning False makes SubmitBooking stop before any
                    ' availability check or save.
                    zaldetiaMsgBox.Show(MessageCatalog.Translate(1113, " Cannot proceed with Reservation, since Reservation Status selected is ""Tentative"", Please change the Reservation status to ""Provisional"" or ""Confirmed"" " & vbNewLine & "And proceed."), AppState.AppTitle, MessageBoxIcon.Warning)
                    Return False
                End If  'Confirm Verification 
            End If 'Date Checking

            Return True

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(215480), ex.Message, "")
            ' Unlike CheckRoomAvailability, an exception here blocks the save.
            Return False

        End Try

    End Function

    ''' <summary>
    ''' This handles the button click and is also called directly by the three menu items. Guards
    ''' run in order and each one exits silently or after a message, so later checks and the save
    ''' only run when every earlier one passes.
    ''' </summary>
    Private Sub SubmitBooking(ByVal sender As Object, ByVal e As EventArgs) Handles btnReservation.Click

        Dim Message As String = ""
        Dim isBookingCheckInAvailable As Boolean = False
        Dim Availability As BookingChart
        Dim isValid As Integer
        Try

            ' A new record under an existing tertiary rate is checked for duplicates first. When
            ' CheckDuplicateRecord reports one, nothing else runs.
            If (_tertiaryRateId > 0 And _reservationId <= 0) Then
                If SalesHelpers.CheckDuplicateRecord(_reservationId, _tertiaryRateId, True, "") Then Exit Sub
            End If

            ' For a type 3 booking on a CRS licence, not checked in, with a blank franchise folio
            ' box, a positive FieldValues(201) makes the folio number required. The message
            ' replaces a placeholder with AppState.FolioTitle, and the folio box gets focus.
            If _bookingType = 3 And AppState.IsCrsLicensed And chkUnitCheckIn.Checked = False And Trim(txtFranchiesFolioNo.Text) = "" Then
                If Val(FieldValues(201)) > 0 Then
                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(215484).Replace(ResourceStrings.StringTable.GetString2(215488), AppState.FolioTitle), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtFranchiesFolioNo.Focus()
                    Exit Sub
                End If
            End If

            ' If no row exists for the reservation number, the save stops. The message includes
            ' AppState.ContactEmail.
            If DatabaseModule.ExistsForKey(_reservationNo) = False Then
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(215492) & AppState.ContactEmail & ResourceStrings.StringTable.GetString2(215496), AppState.AppTitle, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The floor, building and unit type come from the combo values through Val, with both
            ' dates formatted as in ValidateInDate. A False result ends the save.
            If SalesHelpers.CheckRecordCount(CInt(Val(cboFloor.SelectedValue)), CInt(Val(cboBuilding.SelectedValue)), _
                CInt(Val(cboUnitType.SelectedValue)), DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True), DateFormatting.FormatDate(CStr(dtpOutDate.Value), False, True, True)) = False Then
                Exit Sub
            End If

            ' The key check applies only to the two reservation booking types, the same types the
            ' unit branch below handles.
            If _bookingType = 2 Or _bookingType = 0 Then
                If Not AppState.ValidateKey(_reservationNo) Then
                    Exit Sub
                End If
            End If

            If ValidateInDate() = False Then Exit Sub

            If CheckRoomAvailability() = False Then Exit Sub

            ' The warning text fills its placeholders with the selected plan name and the contact
            ' e-mail.
            If IsPlanAvailable() = False Then
                Message = MessageCatalog.Translate(1081, ResourceStrings.StringTable.GetString2(215500))
                Message = Replace(Message, ResourceStrings.StringTable.GetString2(215504), cboPlanType.Text)
                Message = Replace(Message, ResourceStrings.StringTable.GetString2(215508), AppState.ContactEmail)
                zaldetiaMsgBox.Show(Message, AppState.AppTitle, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If _bookingType = 2 Then
                ' Back-dated new records under a tertiary rate must not overlap an existing stay.
                ' The dates are compared as numbers with Val after formatting, and the overlap
                ' check uses charge codes A and B.
                If Val(DateFormatting.FormatDate(CStr(dtpInDate.Value.Date), False, True, True)) < Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) And _tertiaryRateId > 0 And _reservationId <= 0 Then
                    If _bookingService.ValidateNoOverlap(ChargeCodeA, ChargeCodeB, dtpInDate.Value, dtpOutDate.Value) = False Then
                        Exit Sub
                    End If
                End If
            End If

            ' FieldValues is passed to ValidateGuestInfo and ValidateBookingConflict below only
            ' after BuildReservationValues has run. Controls are repopulated from the fields only
            ' when ConfirmationNo equals the stored string.
            BuildReservationValues()
            If ConfirmationNo = ResourceStrings.StringTable.GetString2(215512) Then
                PopulateControlsFromFields()
            End If

            ' The empty branch is intentional: a positive FieldValues(91) skips guest validation.
            ' Otherwise guest info is validated unless the stay carries no room charge.
            If Val(FieldValues(91)) > 0 Then
            ElseIf _isNoRoomCharge = False Then
                If ValidateGuestInfo(FieldValues) = False Then Exit Sub
            End If

            If _isNoRoomCharge = False Then
                If ValidateStartDate() = False Then Exit Sub
            End If

            ' The card check runs only when the code-changed flag is set and the in-date is the
            ' reference date. A query result of 4 or 5 asks the user, and answering No stops the
            ' save.
            If AppState.IsCodeChanged And DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then

                isValid = My.Forms.TapeChartForm.QueryReportValue(ChargeCodeA, 2)

                If isValid = 4 Or isValid = 5 Then
                    Message = MessageCatalog.Translate(1978, " The secure credit card on file is due for deletion as old card has been used for purchases. Kindly collect new credit card details from the claim")
                    Message = Replace(Message, ResourceStrings.StringTable.GetString2(215520), AppState.AppName)
                    Message = Replace(Message, ResourceStrings.StringTable.GetString2(215524), AppState.ContactAddress)
                    Message = Replace(Message, ResourceStrings.StringTable.GetString2(215528), AppState.ContactPhone)

                    If zaldetiaMsgBox.Show(Message, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If
            End If

            If _isNoRoomCharge = False Then
                If ValidateCheckIn() = False Then Exit Sub
            End If

            ' On a conflict, the full name box is cleared before exiting.
            If ValidateBookingConflict(FieldValues(4), FieldValues(5), FieldValues(6)) = False Then
                txtFullName.Text = ""
                Exit Sub
            End If

            Availability = New BookingChart

            ' CheckBookingRule returning True blocks the save. When the date pickers carry a Tag,
            ' that formatted date is passed as the earlier value; otherwise the current date is
            ' used, so unchanged dates pass the same value twice. Mode 2 is passed when checked
            ' in, 3 when not.
            If Availability.CheckBookingRule(_primaryRateId, _reservationId, _tertiaryRateId, dtpInDate.Value.Date, dtpOutDate.Value.Date, _
                CDate(IIf(Not IsNothing(dtpInDate.Tag), DateFormatting.FormatDate(CStr(dtpInDate.Tag), True, True, True), dtpInDate.Value.Date)), _
                CDate(IIf(Not IsNothing(dtpOutDate.Tag), DateFormatting.FormatDate(CStr(dtpOutDate.Tag), True, True, True), dtpOutDate.Value.Date)), _
                CInt(cboUnitType.SelectedValue), _endStep, _reservationNo, CInt(IIf(chkUnitCheckIn.Checked, 2, 3)), 1) Then
                Availability = Nothing
                Exit Sub
            Else
                Availability = Nothing
                ' The SIF confirmation step runs only when the rule check passed and the setting
                ' is on.
                If AppState.SifConfirmation = True Then
                    If ShowSIFInfoByUnitWithInDates() = False Then Exit Sub
                End If
            End If

            If _bookingType = 2 Or _bookingType = 0 Then

                If IsUnitSelectionRequired() Then

                    ' (ConfigValue34 = 0 And FieldValues(217) = 0) is evaluated first. The
                    ' database query runs only if that is True, because of AndAlso, and a count of
                    ' 0 from it blocks the save.
                    If AppState.ConfigValue34 = 0 And Val(FieldValues(217)) = 0 AndAlso DatabaseModule.QueryInt(ResourceStrings.StringTable.GetString2(215532), ResourceStrings.StringTable.GetString2(215536) & _reservationNo & ResourceStrings.StringTable.GetString2(215540)) = 0 Then
                        zaldetiaMsgBox.Show(MessageCatalog.Translate(1114, ResourceStrings.StringTable.GetString2(215544)), AppState.AppTitle, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    If ValidateBooking(False, DateTime.MinValue) = False Then Exit Sub

                    If cboUnit.SelectedValue <> Nothing Then

                        ' The test is strictly negative here, while the duplicate check at the top
                        ' uses <= 0. A zero _reservationId skips btnUpdate_Click and the
                        ' document copy.
                        If _tertiaryRateId > 0 And _reservationId < 0 Then
                            _isDelivered = False
                            ' _isClosing2 is True only for the duration of the
                            ' btnUpdate_Click call.
                            _isClosing2 = True
                            btnUpdate_Click(sender, e)
                            _isClosing2 = False
                            ' With a pending note and shifting mode active, stop after
                            ' btnUpdate_Click, and the reservation save below is skipped.
                            If Not _pendingNote = "" And _bookingService.CheckShiftingMode(GetText12()) Then
                                Exit Sub
                            End If
                        End If

                        ' _dayCount is reset to 1 before the document copy, which is given that
                        ' count.
                        _dayCount = 1
                        If _tertiaryRateId > 0 And _reservationId < 0 Then
                            CopyDocumentFiles(_dayCount)
                        End If

                        ' For a new record under a tertiary rate with no room charge, the stay id
                        ' is looked up from the tertiary rate id and set on the service.
                        If _tertiaryRateId > 0 And _reservationId < 0 And _isNoRoomCharge Then
                            _bookingService.SetStayId(CInt(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(215548) & CStr(_tertiaryRateId) & ResourceStrings.StringTable.GetString2(215552))))
                        End If

                        ' The reservation is saved only when IsUnitBusy returns True. On a False
                        ' result, control falls through to the tape chart refresh and form close
                        ' without saving.
                        If _bookingService.IsUnitBusy(_reservationNo, _reservationId, _tertiaryRateId) Then

                            If TrySaveReservation() Then
                                ' The new reservation id is read from HoverIndex right after the
                                ' save. The same value appears in the confirmation message, and
                                ' ApplyRentalCharges runs after it is stored.
                                _reservationId = _bookingService.HoverIndex
                                ApplyRentalCharges(False)

                                ' The e-mail goes out when either setting is 1. With a pending
                                ' note it also needs OnlineReservation = 1. The second argument is True only
                                ' when PrintConfirmation = 1.
                                If AppState.MailOnReservationAdd = 1 Or AppState.PrintConfirmation = 1 Then
                                    If _pendingNote <> "" Then
                                        If AppState.OnlineReservation = 1 Then
                                            SendReservationEmail(AppState.ReservationMailFolio, CBool(IIf(AppState.PrintConfirmation = 1, True, False)))
                                        End If
                                    Else
                                        SendReservationEmail(AppState.ReservationMailFolio, CBool(IIf(AppState.PrintConfirmation = 1, True, False)))
                                    End If
                                End If

                                zaldetiaMsgBox.Show(MessageCatalog.Translate(1115, ResourceStrings.StringTable.GetString2(215556)) & CStr(_bookingService.HoverIndex) & "", AppState.AppTitle, MessageBoxIcon.Warning)

                                ' A second warning is shown only when AppState.CodeStatus holds
                                ' text.
                                If AppState.CodeStatus <> "" Then
                                    zaldetiaMsgBox.Show(AppState.CodeStatus, AppState.AppTitle, MessageBoxIcon.Warning)
                                End If
                            End If

                        End If
                    Else
                        ' Reservation types need a unit. With none selected, the message names the
                        ' application and the save stops with the form still open.
                        Message = MessageCatalog.Translate(1116, ResourceStrings.StringTable.GetString2(215560))
                        Message = Replace(Message, ResourceStrings.StringTable.GetString2(215564), AppState.AppName)
                        zaldetiaMsgBox.Show(Message, AppState.AppTitle, MessageBoxIcon.Warning)
                        Exit Sub

                    End If

                Else
                    zaldetiaMsgBox.Show(MessageCatalog.Translate(1117, ResourceStrings.StringTable.GetString2(215568)), AppState.AppTitle, MessageBoxIcon.Warning)
                    Exit Sub

                End If

            ElseIf _bookingType = 3 Then

                ' Type 3 bookings are saved only when no unit is selected. With a unit selected,
                ' this branch saves nothing and goes on to refresh and close.
                _dayCount = 1

                If cboUnit.SelectedValue = Nothing Then

                    ' A False result from IsQuotaExceeded allows the save; True shows the quota
                    ' message and stops with the form open.
                    If _bookingService.IsQuotaExceeded(dtpInDate.Value.Date, dtpOutDate.Value.Date, ChargeCodeC, _primaryRateId, _reservationId, _tertiaryRateId, dtpInTime.Value, dtpOutTime.Value, _reservationNo, 0, ChargeCodeB, False) = False Then

                        If TrySaveGuestInfo() Then
                            ' The new booking's id comes from FocusIndex and replaces
                            ' _tertiaryRateId. This id is what the planning form loads and what
                            ' the closing message shows.
                            _tertiaryRateId = _bookingService.FocusIndex

                            If ConfirmationNo = ResourceStrings.StringTable.GetString2(215572) Then
                                My.Forms.GetPlanningForm().LoadBooking(_tertiaryRateId)
                            End If

                            ' The booking e-mail is sent when either setting is 1. The second
                            ' argument is True only when the confirmation letter setting is 1.
                            If AppState.MailOnBookingAdd = 1 Or AppState.ConfirmationBookingLetter = 1 Then
                                SendReservationEmail(AppState.BookingMailFolio, CBool(IIf(AppState.ConfirmationBookingLetter = 1, True, False)))
                            End If

                            ApplyRentalCharges(False)
                            zaldetiaMsgBox.Show(MessageCatalog.Translate(1090, ResourceStrings.StringTable.GetString2(215576)) & CStr(_bookingService.FocusIndex), AppState.AppTitle, MessageBoxIcon.Warning)
                        End If

                    Else
                        zaldetiaMsgBox.Show(MessageCatalog.Translate(1014, ResourceStrings.StringTable.GetString2(215580)), AppState.AppTitle, MessageBoxIcon.Warning)
                        Exit Sub

                    End If

                End If

            End If

            ' The tape chart is refreshed before the form closes, so it shows the new record.
            My.Forms.TapeChartForm.RefreshByViewMode(sender, e)
            Me.Close()

            ' Close does not end this method, so usage is still submitted afterwards. It runs only
            ' when tracking is on, rates were applied and the exchange rate is positive.
            If AppState.IsUsageTracking And RatesApplied And ExchangeRate > 0 Then
                AppState.SubmitUsage(ExchangeRate)
            End If

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(215584), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Runs when the unit check-in box changes and does nothing until _isLoaded is set. Checking
    ''' the box sets up a reservation (type 2 or 0) with a unit. Unchecking it sets up a type 3
    ''' booking with the unit cleared and locked.
    ''' </summary>
    Private Sub UpdateFormLayout(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUnitCheckIn.CheckedChanged

        Dim isMicroUnitAvailable As Boolean = False
        Dim sqlText As String

        Try

            If _isLoaded = False Then Exit Sub

            Me.Text = GetTitleText()

            UpdateActionButtons()

            ' When FieldValues(91) is positive, the title gets a suffix whose placeholder is
            ' replaced by a value queried for that id.
            If Val(FieldValues(91)) > 0 Then
                sqlText = ResourceStrings.StringTable.GetString2(215588) & CStr(Val(FieldValues(91))) & ResourceStrings.StringTable.GetString2(215592)
                Me.Text = Me.Text & MessageCatalog.Translate(1169, ResourceStrings.StringTable.GetString2(215596))
                Me.Text = Replace(Me.Text, ResourceStrings.StringTable.GetString2(215600), DatabaseModule.QueryString(sqlText))
            End If

            ' These two flags are True only while the layout is being rebuilt and are set back to
            ' False after both branches. An exception skips that reset.
            _isTurnDownSet = True
            _isDirtyForm = True

            If chkUnitCheckIn.Checked = True Then

                ' And binds tighter than Or, so this means tertiary > 0, or (reservation > 0 and
                ' primary <= 0). For example, reservation 7 with primary 3 does not match here and
                ' moves on to the next test.
                If _tertiaryRateId > 0 Or _reservationId > 0 And _primaryRateId <= 0 Then
                    _bookingType = 2
                ElseIf My.Forms.TapeChartForm.IsReservationMode Or AppState.ActiveRequestCount = 7 Or AppState.ActiveRequestCount = 10 Or _bookingStatus = 1 And dtpInDate.Value > AppState.LastBusinessDate Then
                    _bookingType = 2
                ElseIf _primaryRateId > 0 Or _reservationId > 0 Or _tertiaryRateId > 0 Then
                Else
                    _bookingType = 0
                End If

                If _primaryRateId <= 0 Then
                    cboUnit.Enabled = True
                End If

                ' A unit is auto-selected only when no charge code A is set. It picks the stored
                ' _babyOrder unit if the list has it, otherwise the first item; an empty list
                ' clears the selection.
                If ChargeCodeA <= 0 Then
                    If cboUnit.Items.Count > 0 Then
                        If _babyOrder <= 0 Then
                            cboUnit.SelectedIndex = 0
                        Else
                            cboUnit.SelectedValue = _babyOrder
                            If cboUnit.SelectedValue Is Nothing AndAlso cboUnit.Items.Count > 0 Then
                                cboUnit.SelectedIndex = 0
                            End If
                        End If
                    Else
                        cboUnit.SelectedIndex = -1
                    End If
                End If

                ' The first unit chosen becomes _babyOrder, so later toggles reselect it.
                ' _defaultUnitId is updated on every checked toggle.
                If _babyOrder <= 0 Then
                    _babyOrder = CInt(cboUnit.SelectedValue)
                End If

                _defaultUnitId = CInt(cboUnit.SelectedValue)

                lnkNoOfDays.Visible = False

                If _isSwipeActive = False Then
                    _bookingService.SortOrder = ChargeCodeA
                    ' The entry is logged unless swipe mode is active. The fourth argument is True
                    ' when the hourly rental button is unchecked.
                    _bookingService.LogEntry(GetText12(), _reservationId, _tertiaryRateId, CBool(IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)), dtpInDate.Value, dtpOutDate.Value, dtpInTime.Value, dtpOutTime.Value)
                End If

                ' A non-empty FieldValues(163) that reads as True hides the unit link. False, or
                ' an empty value, shows the link when logging is enabled. A value CBool cannot
                ' read raises an error that the handler below reports.
                If FieldValues(163) <> "" Then
                    If CBool(FieldValues(163)) Then
                        lnkUnit.Visible = False
                    Else
                        lnkUnit.Visible = AppState.IsLogEnabled
                    End If
                Else
                    lnkUnit.Visible = AppState.IsLogEnabled
                End If

                lnkFranchiseFolioNo.Visible = False

            Else

                lnkUnit.Visible = False

                ' The micro-unit flag passed to CopyRows is True only when the box is ticked and
                ' charge code B is positive.
                If chkIsMicroUnitAvailable.Checked And ChargeCodeB > 0 Then
                    isMicroUnitAvailable = True
                Else
                    isMicroUnitAvailable = False
                End If

                _bookingType = 3

                ' The unit type becomes charge code C and the service's status code before the
                ' rows are copied, so CopyRows sees the new type.
                ChargeCodeC = CInt(cboUnitType.SelectedValue)

                _bookingService.StatusCode = ChargeCodeC

                cboUnit.Enabled = False
                chkIsMicroUnitAvailable.Enabled = False

                _bookingService.SetPlanFranchiseId(_reservationNo)

                _bookingService.CopyRows(isMicroUnitAvailable, False, ChargeCodeC, _reservationNo, -1)

                ' Under a tertiary rate, only the unit and charge code A are cleared. Otherwise,
                ' unless swipe mode is active, charge codes A and B are both reset to -1 and
                ' copied to the service.
                If _tertiaryRateId > 0 Then

                    cboUnit.Enabled = False
                    cboUnit.SelectedIndex = -1
                    ChargeCodeA = -1
                    _bookingService.SortOrder = ChargeCodeA

                Else
                    If _isSwipeActive = False Then
                        ChargeCodeA = -1
                        _bookingService.SortOrder = ChargeCodeA
                        ChargeCodeB = -1
                        _bookingService.GroupId = ChargeCodeB

                        ' _isLoaded is cleared while the combos are emptied, so handlers that test
                        ' it, such as this one, do nothing. It is then restored.
                        _isLoaded = False
                        cboUnit.SelectedIndex = -1
                        cboMicroUnit.SelectedIndex = -1
                        _isLoaded = True

                        If _bookingStatus = 1 Then
                            If AppState.EditRateRight = 1 Then
                                lnkRatePeriod.Enabled = True 'Rate Period
                                txtRatePeriod.Enabled = True 'Rate Period
                                txtTotalRentAmt.Enabled = True 'Rate 
                            Else
                                lnkRatePeriod.Enabled = False 'Rate Period
                                txtRatePeriod.Enabled = False 'Rate Period
                                txtTotalRentAmt.Enabled = False 'Rate 
                            End If

                            If AppState.ChangePlanTypeRight = 0 Then
                                cboPlanType.Enabled = False
                            End If

                            ' This and the next two tests refine the rate rights for past dates.
                            ' With the reference date as today, in-date yesterday and out-date
                            ' tomorrow, the first test does not apply, the second locks the total
                            ' rent, and the third leaves the period editable.
                            If AppState.EditPastRateRight = 0 And AppState.EditRateRight = 1 And dtpOutDate.Value.AddDays(-1).Date < AppState.ReferenceDate And txtRatePeriod.Enabled Then
                                lnkRatePeriod.Enabled = False 'Rate Period
                                txtRatePeriod.Enabled = False 'Rate Period
                                txtTotalRentAmt.Enabled = False 'Rate 
                            End If

                            If AppState.EditPastRateRight = 0 And AppState.EditRateRight = 1 And dtpInDate.Value.Date < AppState.ReferenceDate And txtTotalRentAmt.Enabled Then
                                txtTotalRentAmt.Enabled = False 'Rate 
                            End If

                            If AppState.EditPastRateRight = 0 And AppState.EditRateRight = 1 And dtpOutDate.Value.Date > AppState.ReferenceDate And Not txtRatePeriod.Enabled Then
                                lnkRatePeriod.Enabled = True 'Rate Period
                                txtRatePeriod.Enabled = True 'Rate Period
                            End If

                            IsFlagged = False

                            ' Hourly rental is forced on and its handler is called directly before
                            ' the button is hidden, so the rest of the form matches the new state.
                            If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                                btnHourlyRental.Checked = ButtonCheckState.Checked
                                OnHourlyRentalChanged(sender, New EventArgs)
                            End If

                            btnHourlyRental.Visible = False

                            OnUnitTypeChanged(sender, e)

                            'load total other charges
                            _bookingService.LoadChargeTotals(_reservationNo)
                            ' The amount is formatted with AppState.AmountFormat as the format
                            ' pattern.
                            txtTotalOtherChargesAmt.Text = Format(_bookingService.Latitude, AppState.AmountFormat)

                        Else
                            _isLoaded = False
                            ' For other statuses, the plan type is reset to the default with
                            ' _isLoaded cleared, so the change does not trigger handlers.
                            cboPlanType.Text = DefaultPlanType
                            _isLoaded = True
                        End If

                        cboUnit.Enabled = False
                        cboMicroUnit.Enabled = False
                        chkIsMicroUnitAvailable.Checked = False
                        chkIsMicroUnitAvailable.Enabled = False
                    End If

                    ' _newsPaperCount stores the selected unit type id in both the tertiary and
                    ' non-tertiary cases.
                    _newsPaperCount = CInt(cboUnitType.SelectedValue)

                End If

                ApplyUnitRecord()

                If _isEnabledDefault Then
                    lnkFranchiseFolioNo.Visible = AppState.IsCrsLicensed
                Else
                    lnkFranchiseFolioNo.Visible = False
                End If

                HandleConfirmChanged(sender, e)

            End If

            _isTurnDownSet = False
            _isDirtyForm = False

            ' The days link and label swap visibility: a checked box shows the label, an unchecked
            ' box shows the link.
            If chkUnitCheckIn.CheckState = CheckState.Checked Then
                lnkNoOfDays.Visible = False
                lblNoofDays.Visible = True
            Else
                lnkNoOfDays.Visible = True
                lblNoofDays.Visible = False
            End If

            ' The receipt boxes follow the check-in box only for in-dates on or before the
            ' reference date. For later dates, their visibility is left unchanged.
            If dtpInDate.Value.Date <= AppState.ReferenceDate Then
                chkIssueReceipt.Visible = chkUnitCheckIn.Checked
                chkIssueReceiptSeparator.Visible = chkUnitCheckIn.Checked
            End If

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(215604), ex.Message, "")

        End Try

    End Sub

#End Region

End Class
