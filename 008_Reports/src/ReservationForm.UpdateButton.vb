' Validates and saves the reservation form when its update button is clicked, then refreshes the
' data around it. The click handler first runs a chain of guard checks in a fixed order; any
' failure leaves the handler before anything is written, sometimes with a message and sometimes
' silently. It then branches on the shared AppState.ActiveRequestCount mode. Modes 0, 3 and 7 save
' according to _bookingType, while modes 1, 2, 4, 5, 6 and 8 each run one dedicated action and
' usually close the form. Afterwards it resets the shared state flags. When the save succeeded, it
' also updates record statuses per booking type, reloads related lists and refreshes the tape
' chart form. Any exception goes to AppState.HandleError and leaves the form open.
Imports ZALDETIA.Services.ServiceRequest
Imports System.Runtime.InteropServices
Imports ZALDETIA.Controls
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Events Handlers"

#Region "Main Button Event Handlers"
    ''' <summary>
    ''' Handles the Click event of the btnUpdate control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub btnUpdate_Click(sender As Object, e As System.EventArgs) Handles btnUpdate.Click
        ' Collects validation text across several checks, so an empty string means no error has
        ' been found yet; it is also reused as scratch for prompt text.
        Dim strMessage As String = ""
        ' Starts True so request modes that never attempt a save are treated as saved and still
        ' run the status updates at the end.
        Dim vSaved As Boolean = True
        ' Despite its name, this holds the confirmation text passed to ShowConfirmDialog after a
        ' successful save.
        Dim vErr As String = ""
        ' Set from ShowConfirmDialog's result; it decides whether the form closes once the
        ' post-save refresh has run.
        Dim vClose As Boolean = False
        ' Created only for the single booking-rule check and released right after it.
        Dim oBookingChart As BookingChart = Nothing

        ' The Catch at the end handles every failure in this block, including invalid-cast errors
        ' from CBool on query results, and reports it without closing the form.
        Try

            ' For booking types 2 and 3 only, the update is blocked when MarginRight is 0, the
            ' mode is 5 or 1, the system is licensed and FieldValues(201) is positive; all four
            ' conditions must hold.
            If _bookingType = 3 Or _bookingType = 2 Then
                ' VB's And does not short-circuit, so every part of this condition is evaluated
                ' even when an earlier one is already False.
                If AppState.MarginRight = 0 And (AppState.ActiveRequestCount = 5 Or AppState.ActiveRequestCount = 1) And AppState.IsCrsLicensed And Val(FieldValues(201)) > 0 Then
                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(214176), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

            'Checking the franchise folio number
            If _bookingType = 3 And AppState.IsCrsLicensed And Not chkUnitCheckIn.Checked And Trim(txtFranchiesFolioNo.Text) = "" Then
                ' The folio number is required only when FieldValues(201) is positive. The message
                ' swaps a placeholder resource string for AppState.FolioLabel, so the wording
                ' follows the configured label.
                If Val(FieldValues(201)) > 0 Then
                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(214180).Replace(ResourceStrings.StringTable.GetString2(214184), AppState.FolioLabel), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtFranchiesFolioNo.Focus()
                    Exit Sub
                End If
            End If

            ' Stops when no record exists for _reservationNo, so every later step can assume the
            ' reservation is present.
            If Not DatabaseModule.ExistsForKey(_reservationNo) Then
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(214188) + AppState.ContactEmail + ResourceStrings.StringTable.GetString2(214192), AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Comparison binds tighter than Not in VB, so this reads Not (_pendingNote = ""). It
            ' blocks only when a note is pending, the table has records and no primary rate id is
            ' set.
            If Not _pendingNote = "" And _bookingService.HasRecords(GetText12()) And _primaryRateId <= 0 Then
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(214196), AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The duplicate check runs only for a secondary booking with no primary id.
            ' CheckDuplicateRecord returning True aborts without a message here.
            If (_tertiaryRateId > 0 Or _reservationId > 0) And _primaryRateId <= 0 Then
                If SalesHelpers.CheckDuplicateRecord(_reservationId, _tertiaryRateId, True, "") = True Then
                    Exit Sub
                End If
            End If

            ' Marks guest details as changed only once per edit cycle and only when a picture is
            ' loaded. The flag is sticky until the reset block near the end clears it.
            If Not IsNothing(picGuestPicture.Image) And Not _guestDetailsChanged Then
                ' Each field is compared trimmed against its Tag; the name is also upper-cased
                ' first. So "john " against a Tag of "JOHN" counts as unchanged, while a new city
                ' value counts as changed. DataChanged alone is also enough.
                If UCase(Trim(txtFullName.Text)) <> Trim(txtFullName.Tag) _
                        Or Trim(txtStreet.Text) <> txtStreet.Tag _
                        Or Trim(txtCity.Text) <> txtCity.Tag _
                        Or Trim(txtState.Text) <> txtState.Tag _
                        Or Trim(txtZipCode.Text) <> txtZipCode.Tag _
                        Or Trim(txtCountry.Text) <> txtCountry.Tag _
                        Or Trim(txtPhoneNumber.Text) <> txtPhoneNumber.Tag _
                        Or Trim(txtCompanyName.Text) <> txtCompanyName.Tag _
                        Or Trim(txtEmail.Text) <> txtEmail.Tag _
                        Or Trim(cboBusinessSourceCategory.Text) <> cboBusinessSourceCategory.Tag _
                        Or DataChanged Then
                    _guestDetailsChanged = True
                End If
            End If

            ' Silent exit: a positive GetInt9 combined with a negative primary id stops the update
            ' without any message.
            If GetInt9() > 0 And _primaryRateId < 0 Then
                Exit Sub
            End If

            ' The key check runs only when a unit charge code is set; if ValidateKey fails, the
            ' handler exits without its own message.
            If ChargeCodeA > 0 Then
                If Not AppState.ValidateKey(_reservationNo) Then
                    Exit Sub
                End If
            End If

            ' The empty Then branch skips guest-info validation when FieldValues(91) is positive
            ' or the mode is 1, 2, 4, 5, 6 or 8. Otherwise ValidateGuestInfo runs unless the
            ' booking has no room charge.
            If Val(FieldValues(91)) > 0 Or AppState.ActiveRequestCount = 6 Or AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 5 Or AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 8 Or AppState.ActiveRequestCount = 4 Then
            ElseIf Not _isNoRoomCharge AndAlso Not ValidateGuestInfo(FieldValues) Then
                Exit Sub
            End If

            ' Runs for every mode and booking type; a False result ends the update.
            If Not ValidateInDate() Then
                Exit Sub
            End If

            ' And binds tighter than AndAlso, so this is (mode is neither 8 nor 4) AndAlso (no
            ' unit type selected). Modes 8 and 4 may proceed without a unit type.
            If Not AppState.ActiveRequestCount = 8 And Not AppState.ActiveRequestCount = 4 AndAlso cboUnitType.SelectedValue Is Nothing Then
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(214204) + AppState.AppName + ResourceStrings.StringTable.GetString2(214208), AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            If AppState.ActiveRequestCount = 5 Or AppState.ActiveRequestCount = 8 Or AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 4 Or AppState.ActiveRequestCount = 6 Or AppState.ActiveRequestCount = 2 Then
            ElseIf btnLock.Checked = ButtonCheckState.Checked Then
                ' And binds tighter than Or, so this is true when the unit or room changed from
                ' its original, or exactly one of _tertiaryRateId and _reservationId is positive.
                ' For example, tertiary 5 with reservation 0 triggers validation.
                If Not ChargeCodeA = _originalRoomCount Or Not ChargeCodeC = _originalRoomId Or _tertiaryRateId > 0 And _reservationId <= 0 Or _tertiaryRateId <= 0 And _reservationId > 0 Then
                    If _bookingService.ValidateInput(ChargeCodeA, _originalRoomCount, ChargeCodeC, _originalRoomId, CInt(Val(FieldValues(202)))) = False Then
                        Exit Sub
                    End If
                End If
            End If

            ' Start-date validation is skipped for bookings with no room charge.
            If Not _isNoRoomCharge AndAlso Not ValidateStartDate() Then
                Exit Sub
            End If

            'Checks for units and plan types if required
            If Not IsPlanAvailable() Then
                ' Replace with start 1 and count -1 replaces every occurrence, and
                ' CompareMethod.Binary makes the match case-sensitive. The plan type text and
                ' contact email are then substituted into the catalog message.
                strMessage = MessageCatalog.GetMessage(1977, ResourceStrings.StringTable.GetString2(214212))
                strMessage = Replace(strMessage, ResourceStrings.StringTable.GetString2(214216), cboPlanType.Text, 1, -1, CompareMethod.Binary)
                strMessage = Replace(strMessage, ResourceStrings.StringTable.GetString2(214220), AppState.ContactEmail, 1, -1, CompareMethod.Binary)
                zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            'Checks for unit check in and plan type fields
            Dim vCFocus As String = ""
            ' Missing fields are gathered into one message. vCFocus remembers the first missing
            ' field, so only one control receives focus.
            If chkUnitCheckIn.CheckState = CheckState.Checked And Trim(cboUnit.Text) = "" Then
                strMessage = AppState.AppName
                vCFocus = ResourceStrings.StringTable.GetString2(214224)
            End If

            If Trim(cboPlanType.Text) = "" Then 'Ensuring that a plan type has been selected
                ' When the unit was also missing, the separator resource string and the contact
                ' email are appended to the existing text rather than replacing it.
                strMessage = IIf(strMessage = "", AppState.ContactEmail, strMessage + ResourceStrings.StringTable.GetString2(214228) + AppState.ContactEmail)
                If vCFocus = "" Then vCFocus = ResourceStrings.StringTable.GetString2(214232)
            End If

            'Displays the error message.
            If strMessage <> "" Then
                ' The Select below moves focus by comparing vCFocus with resource strings. When no
                ' case matches, the message still shows but no control is focused.
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(643, ResourceStrings.StringTable.GetString2(214236)) + ResourceStrings.StringTable.GetString2(214240) + strMessage, AppState.AppTitle, MessageBoxIcon.Error)
                Select Case vCFocus
                    Case ResourceStrings.StringTable.GetString2(214244)
                        cboUnit.Focus()
                    Case ResourceStrings.StringTable.GetString2(214248)
                        cboPlanType.Focus()
                End Select
                Exit Sub
            End If

            'Initializing the class object
            oBookingChart = New BookingChart

            If oBookingChart.CheckBookingRule(_primaryRateId, _reservationId, _tertiaryRateId, dtpInDate.Value.Date, dtpOutDate.Value.Date, DateFormatting.FormatDate(CStr(dtpInDate.Tag), True, True, True), DateFormatting.FormatDate(CStr(dtpOutDate.Tag), True, True, True), CInt(cboUnitType.SelectedValue), _endStep, _reservationNo, _bookingType, 1) Then
                'Releasing memory resources
                oBookingChart = Nothing
                Exit Sub
            Else
                'Releasing memory resources
                oBookingChart = Nothing
            End If

            ' Defaults to False so an empty FieldValues(114) never reaches CBool, which would
            ' throw on an empty string.
            Dim bIsConferenceProperty As Boolean = False

            If FieldValues(114) = "" Then
                bIsConferenceProperty = False
            Else
                bIsConferenceProperty = CBool(FieldValues(114))
            End If

            ' Runs the stored procedure check only when ProgressLabel is numerically positive, a
            ' primary id exists and the property is not a conference property.
            If Val(AppState.ProgressLabel) > 0 And _primaryRateId > 0 And Not bIsConferenceProperty Then
                If Not _bookingService.RunStoredProcedure(_reservationNo) Then

                    strMessage = ResourceStrings.StringTable.GetString2(214252)
                    ' Answering Yes continues the update despite the failed check. Answering No
                    ' opens the guest document dialog instead and ends the handler without saving.
                    Dim vDialogResult As Windows.Forms.DialogResult = zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If vDialogResult = Windows.Forms.DialogResult.No Then
                        Dim vDocTypeID As Integer = 0
                        ' Val turns a non-numeric or empty query result into 0, so CInt never
                        ' fails here.
                        vDocTypeID = CInt(Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(214256))))

                        My.Forms.GuestDocumentForm.SetDocumentTypeId(vDocTypeID)
                        My.Forms.GuestDocumentForm.ShowPaymentDialog(_reservationNo, ResourceStrings.StringTable.GetString2(214260), 0, -1, _primaryRateId, _bookingType, 0, Nothing, Nothing, Nothing, 0)
                        RefreshDocumentList(False)
                        ' Selects the last row, taken as the most recently added document, so the
                        ' user sees it right after the dialog closes.
                        If dgDocumentType.RowCount > 0 Then
                            SalesHelpers.SelectRowAndCell(dgDocumentType, dgDocumentType.RowCount - 1)
                        End If

                        IsComplimentary = True
                        ' Clears the default form instance so the next use of
                        ' My.Forms.GuestDocumentForm creates a fresh one.
                        My.Forms.GuestDocumentForm = Nothing
                        Exit Sub
                    End If
                End If
            End If

            'checks if the reservation is a current reservation and whether the unit is available
            If (_bookingType = 1 Or _reservationId > 0) And Not bIsConferenceProperty Then
                ' Room availability is checked only when there is no primary id.
                If _primaryRateId <= 0 Then
                    If CheckRoomAvailability() = False Then
                        Exit Sub
                    End If
                End If

                ' Both dates go through the same FormatDate call, so the comparison checks that
                ' the arrival date is the reference date in that format. The block runs only when
                ' the code has changed and the form is not loading.
                If AppState.IsCodeChanged And Not _isLoading And DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                    Dim vStatus As Integer = 0
                    Dim vUnitID As Integer = 0

                    ' Picks the unit to check. While a unit update is in progress the form's
                    ' ChargeCodeA is used; otherwise the unit is looked up by primary id for type
                    ' 1 or by reservation id. Any other case falls back to ChargeCodeA.
                    If _bookingType = 1 Then
                        If IsUnitUpdating Then
                            vUnitID = ChargeCodeA
                        Else
                            vUnitID = AppState.GetNumericLookup(_primaryRateId, -1)
                        End If
                    ElseIf _reservationId > 0 Then
                        If IsUnitUpdating Then
                            vUnitID = ChargeCodeA
                        Else
                            vUnitID = AppState.GetNumericLookup(-1, _reservationId)
                        End If
                    Else
                        vUnitID = ChargeCodeA
                    End If

                    ' The status comes from a database query for type 1 and from the tape chart
                    ' form for type 2. For any other type vStatus stays 0, so no prompt appears.
                    If _bookingType = 1 Then
                        vStatus = CInt(Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(214264) + CStr(vUnitID) + ResourceStrings.StringTable.GetString2(214268) + DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) + ResourceStrings.StringTable.GetString2(214272))))
                    ElseIf _bookingType = 2 Then
                        vStatus = My.Forms.TapeChartForm.QueryReportValue(vUnitID, 2)
                    End If

                    ' Statuses 4 and 5 require confirmation; answering No abandons the update.
                    If vStatus = 4 Or vStatus = 5 Then
                        strMessage = MessageCatalog.GetMessage(1978, ResourceStrings.StringTable.GetString2(214276))
                        strMessage = Replace(strMessage, ResourceStrings.StringTable.GetString2(214280), AppState.AppName, 1, -1, CompareMethod.Binary)
                        strMessage = Replace(strMessage, ResourceStrings.StringTable.GetString2(214284), AppState.ContactAddress, 1, -1, CompareMethod.Binary)
                        strMessage = Replace(strMessage, ResourceStrings.StringTable.GetString2(214288), AppState.ContactPhone, 1, -1, CompareMethod.Binary)
                        If zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                End If
            End If

            'Update the reservation information.
            If AppState.ActiveRequestCount = 0 Or AppState.ActiveRequestCount = 3 Or AppState.ActiveRequestCount = 7 Then
                ' For type 1, validation runs only when the primary booking is not active and
                ' something changed or the table is accessible. The QueryInt result chooses
                ' between ValidateBooking(True) and ValidateBooking(False).
                If _bookingType = 1 Then
                    If Not _bookingService.CheckActive(_primaryRateId) Then
                        If HasAnyChanges() Or _bookingService.CanAccessTable(GetText12()) Then
                            If DatabaseModule.QueryInt(ResourceStrings.StringTable.GetString2(214292), ResourceStrings.StringTable.GetString2(214296) + CStr(_primaryRateId) + ResourceStrings.StringTable.GetString2(214300)) > 0 Then
                                If Not ValidateBooking(True, DateTime.MinValue) Then Exit Sub
                            ElseIf Not ValidateBooking(False, DateTime.MinValue) Then
                                Exit Sub
                            End If
                        End If
                    End If
                Else
                    If HasAnyChanges() Or _bookingService.CanAccessTable(GetText12()) Then
                        If Not ValidateBooking(False, DateTime.MinValue) Then Exit Sub
                        ' Status 7 bookings whose arrival is before the reference date also need
                        ' ValidateNoOverlap. HoverIndex is set first, presumably so the overlap
                        ' check knows which reservation to exclude.
                        If _bookingStatus = 7 Then
                            ' Val reads only the leading numeric part of each formatted string, so
                            ' this ordering depends on the format FormatDate produces with these
                            ' flags.
                            If Val(DateFormatting.FormatDate(CStr(dtpInDate.Value.Date), False, True, True)) < Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                                _bookingService.HoverIndex = _reservationId
                                If Not _bookingService.ValidateNoOverlap(ChargeCodeA, ChargeCodeB, dtpInDate.Value, dtpOutDate.Value) Then Exit Sub
                            End If
                        End If
                    End If
                End If

                If _bookingType = 1 Then
                    ' Each save path sets its own _dayCount value: 10 here, then 3, 7 or 1 below.
                    ' BuildReservationValues and the save routines read the value set on that
                    ' path.
                    _dayCount = 10
                    BuildReservationValues()

                    ' When no second charge code is set and LoadRange returns a positive
                    ' reference, the user gets a three-way prompt: No, Yes or Cancel.
                    If ChargeCodeB <= 0 Then
                        Dim intRef As Integer = 0
                        intRef = _bookingService.LoadRange(GetText12(), _primaryRateId, SelectedUnitId)
                        If intRef > 0 Then
                            strMessage = AppState.AppName + ResourceStrings.StringTable.GetString2(214304) + AppState.AppName + ResourceStrings.StringTable.GetString2(214308)
                            Dim rsltValue As Windows.Forms.DialogResult = zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

                            ' No: stops if TryReadDetails finds details for the unit; otherwise
                            ' SendNotification must succeed before the save continues.
                            If rsltValue = Windows.Forms.DialogResult.No Then
                                Dim vResID As Integer = 0
                                Dim vUnit As String = ""

                                If _bookingService.TryReadDetails(ChargeCodeA, vResID, vUnit) Then
                                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(214312) + Format(AppState.ReferenceDate, AppState.dateFormat) + ResourceStrings.StringTable.GetString2(214316), AppState.AppTitle, MessageBoxIcon.Error)
                                    Exit Sub
                                End If
                                If Not _bookingService.SendNotification(_primaryRateId, intRef, GetText12()) Then Exit Sub
                            ElseIf rsltValue = Windows.Forms.DialogResult.Yes Then
                                strMessage = _bookingService.BuildTableSummary(GetText12())
                                If strMessage <> "" Then
                                    zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxIcon.Error)
                                    Exit Sub
                                End If

                                Dim bookSqlQuery As String = ResourceStrings.StringTable.GetString2(214320) + CStr(_primaryRateId) + ResourceStrings.StringTable.GetString2(214324) + DateFormatting.FormatDateRange(AppState.ReferenceDate, Now) + ResourceStrings.StringTable.GetString2(214328) + CStr(ChargeCodeA) + ResourceStrings.StringTable.GetString2(214332) + CStr(SelectedUnitId) + ResourceStrings.StringTable.GetString2(214336) + CStr(AppState.ClientModuleId) + ResourceStrings.StringTable.GetString2(214340)
                                DatabaseModule.ExecuteCommand(bookSqlQuery)
                                Dim oReportService As New ReportService2
                                oReportService.SaveDailyEntries(_primaryRateId, _reservationId, AppState.ReferenceDate.AddDays(-1), AppState.ReferenceDate)
                                oReportService = Nothing
                            ElseIf rsltValue = Windows.Forms.DialogResult.Cancel Then
                                Exit Sub
                            End If
                        End If
                    End If

                    ' When conflicts exist, validation runs again because the steps above may have
                    ' changed the data.
                    If _bookingService.HasConflicts() Then
                        If Not ValidateBooking(False, DateTime.MinValue) Then Exit Sub
                    End If

                    ' vSaved now reflects the payment authorisation result, so a failed
                    ' authorisation skips the confirmation and the post-save steps.
                    ' AppState.CodeComment overrides the catalog message when it is not empty.
                    vSaved = TryAuthorizePayment()
                    If vSaved Then
                        If AppState.CodeComment <> "" Then
                            vErr = AppState.CodeComment
                        Else
                            vErr = MessageCatalog.GetMessage(1089, ResourceStrings.StringTable.GetString2(214344))
                        End If
                        vClose = ShowConfirmDialog(vErr)
                    End If
                ElseIf _bookingType = 2 Then

                    ' A booking with a tertiary id and no reservation id saves only guest info.
                    ' Any other type-2 booking saves the full reservation. In both cases the
                    ' confirmation, and so the chance to close, appears only when _isDelivered is
                    ' set.
                    If _tertiaryRateId > 0 And _reservationId < 0 Then
                        _dayCount = 3
                        vSaved = TrySaveGuestInfo()
                        If vSaved Then
                            If _isDelivered Then
                                If AppState.CodeCategory <> "" Then
                                    vErr = AppState.CodeCategory
                                Else
                                    vErr = MessageCatalog.GetMessage(1089, ResourceStrings.StringTable.GetString2(214348))
                                End If
                                vClose = ShowConfirmDialog(vErr)
                            End If
                        End If
                    Else
                        _dayCount = 7
                        BuildReservationValues()
                        vSaved = TrySaveReservation()
                        If vSaved Then
                            If _isDelivered Then
                                If AppState.CodeCategory <> "" Then
                                    vErr = AppState.CodeCategory
                                Else
                                    vErr = MessageCatalog.GetMessage(1089, ResourceStrings.StringTable.GetString2(214352))
                                End If
                                vClose = ShowConfirmDialog(vErr)
                            End If
                        End If
                    End If

                ElseIf _bookingType = 3 Then
                    ' Type 3 has two save paths. When the reservation id is 0, or negative with no
                    ' tertiary id, neither runs and vSaved stays True.
                    If _reservationId < 0 And _tertiaryRateId > 0 Then
                        _dayCount = 3
                        BuildReservationValues()
                        vSaved = TrySaveGuestInfo()
                        If vSaved Then
                            vErr = MessageCatalog.GetMessage(1089, ResourceStrings.StringTable.GetString2(214356))
                            vClose = ShowConfirmDialog(vErr)
                        End If
                    ElseIf _reservationId > 0 Then

                        ' With no tertiary id, the update is refused if a payment exists in the
                        ' category. Otherwise the unit selection is cleared before the quota check
                        ' and the guest-info save.
                        If _tertiaryRateId < 0 Then
                            If _bookingService.HasPaymentInCategory(_reservationId) Then
                                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(214360), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End If

                            BuildReservationValues()
                            _dayCount = 1

                            cboUnit.SelectedIndex = -1

                            If cboUnit.SelectedValue = Nothing Then
                                If Not _bookingService.IsQuotaExceeded(dtpInDate.Value.Date, dtpOutDate.Value.Date, ChargeCodeC, _primaryRateId, _reservationId, _tertiaryRateId, dtpInTime.Value, dtpOutDate.Value, _reservationNo, 0, ChargeCodeB, False) Then
                                    vSaved = TrySaveGuestInfo()
                                    SnapshotControlTags()

                                    If vSaved Then
                                        ' This path shows FocusIndex in a message rather than
                                        ' calling ShowConfirmDialog, so vClose stays False and the
                                        ' form is not closed by the flag at the end.
                                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1090, ResourceStrings.StringTable.GetString2(214364)) + CStr(_bookingService.FocusIndex) + "", AppState.AppTitle, MessageBoxIcon.Error)
                                    End If
                                Else
                                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(20, ResourceStrings.StringTable.GetString2(214368)) + ResourceStrings.StringTable.GetString2(214372) + MessageCatalog.GetMessage(1014, ResourceStrings.StringTable.GetString2(214376)), AppState.AppTitle, MessageBoxIcon.Error)
                                    Exit Sub
                                End If
                            End If
                        Else
                            ' With a tertiary id, a not-found result from CheckValueNotFound
                            ' blocks the save before any values are built.
                            If DatabaseModule.CheckValueNotFound(_reservationId, 2) Then
                                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(214380), AppState.AppTitle, MessageBoxIcon.Error)
                                Exit Sub
                            End If

                            _dayCount = 3
                            BuildReservationValues()

                            vSaved = TrySaveGuestInfo()
                            If vSaved Then
                                vErr = MessageCatalog.GetMessage(1089, ResourceStrings.StringTable.GetString2(214384))
                                vClose = ShowConfirmDialog(vErr)
                            End If

                        End If

                        ' After a successful type-3 save, and when check-in is allowed, the
                        ' command runs for the tertiary id. _reservationId is then set to -1, so
                        ' the _mailDate check near the end sees only the primary id.
                        If vSaved AndAlso IsCheckInAllowed() Then
                            DatabaseModule.ExecuteCommand(ResourceStrings.StringTable.GetString2(214388) + CStr(_tertiaryRateId) + ResourceStrings.StringTable.GetString2(214392))
                            If _tertiaryRateId < 0 Then
                                Me.Close()
                            End If
                            _reservationId = -1
                        End If
                    End If
                End If
            ElseIf AppState.ActiveRequestCount = 4 Then
                ' Mode 4 with matching rows: stops if the reservation is not found, otherwise
                ' closes after IsCheckInAllowed succeeds. With no rows it reports and closes.
                ' vSaved is untouched, so the post-save steps still run.
                If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(214396) + CStr(_reservationId) + ResourceStrings.StringTable.GetString2(214400)) Then
                    If DatabaseModule.CheckValueNotFound(_reservationId, 2) Then
                        zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(214404), AppState.AppTitle, MessageBoxIcon.Error)
                        Exit Sub
                    End If

                    If IsCheckInAllowed() Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1091, ResourceStrings.StringTable.GetString2(214408)), AppState.AppTitle, MessageBoxIcon.Error)
                        Me.Close()
                    End If
                Else
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1092, ResourceStrings.StringTable.GetString2(214412)), AppState.AppTitle, MessageBoxIcon.Error)
                    Me.Close()
                End If
            ElseIf AppState.ActiveRequestCount = 1 Then
                ' _activeRowIndex is set before CanChangeStayDates, which presumably reads it. The
                ' email goes out only when NotifyMode is 1.
                _activeRowIndex = 1
                If CanChangeStayDates() Then
                    If AppState.NotifyMode = 1 Then
                        SendReservationEmail(6, False)
                    End If
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1093, ResourceStrings.StringTable.GetString2(214416)), AppState.AppTitle, MessageBoxIcon.Error)
                    Me.Close()
                End If
            ElseIf AppState.ActiveRequestCount = 2 Then
                ' Mode 2 validates, then saves the reservation with _dayCount 7. The form closes
                ' only after a successful save.
                If Not ValidateBooking(False, DateTime.MinValue) Then Exit Sub
                _dayCount = 7
                BuildReservationValues()
                vSaved = TrySaveReservation()
                If vSaved Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1094, ResourceStrings.StringTable.GetString2(214420)), AppState.AppTitle, MessageBoxIcon.Error)
                    Me.Close()
                End If
            ElseIf AppState.ActiveRequestCount = 8 Then
                ' Mode 8 stops when the tertiary record is not found; otherwise it closes the form
                ' once CanCheckOut succeeds.
                If DatabaseModule.CheckValueNotFound(_tertiaryRateId, 3) Then
                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(214424), AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If

                If CanCheckOut() Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1095, ResourceStrings.StringTable.GetString2(214428)), AppState.AppTitle, MessageBoxIcon.Error)
                    Me.Close()
                End If
            ElseIf AppState.ActiveRequestCount = 5 Then
                _activeRowIndex = 1
                ' CBool on the query text throws when the result is neither Boolean nor numeric,
                ' and the Catch below handles that. A True result skips the extension and closes
                ' the form.
                If Not CBool(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(214432) + CStr(_tertiaryRateId) + ResourceStrings.StringTable.GetString2(214436))) Then
                    If CanExtendStay() Then
                        ' In mode 5 the email is sent only when CancelBookingLetter is 1.
                        If AppState.CancelBookingLetter = 1 Then
                            SendReservationEmail(6, False)
                        End If
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1097, ResourceStrings.StringTable.GetString2(214440)), AppState.AppTitle, MessageBoxIcon.Error)
                        Me.Close()
                    End If
                Else
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1098, ResourceStrings.StringTable.GetString2(214444)), AppState.AppTitle, MessageBoxIcon.Error)
                    Me.Close()
                End If

            ElseIf AppState.ActiveRequestCount = 6 Then
                ' Mode 6 saves guest info only when the quota is not exceeded. The extension check
                ' that follows runs whatever the save result was, and closes the form in both of
                ' its outcomes.
                If Not _bookingService.IsQuotaExceeded(dtpInDate.Value.Date, dtpOutDate.Value.Date, ChargeCodeC, _primaryRateId, _reservationId, _tertiaryRateId, dtpInTime.Value, dtpOutDate.Value, _reservationNo, 0, ChargeCodeB, False) Then
                    BuildReservationValues()
                    _dayCount = 3
                    vSaved = TrySaveGuestInfo()
                    SnapshotControlTags()
                Else
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(20, ResourceStrings.StringTable.GetString2(214448)) + ResourceStrings.StringTable.GetString2(214452) + MessageCatalog.GetMessage(1014, ResourceStrings.StringTable.GetString2(214456)), AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' Mode 6 uses row index 0, where modes 1 and 5 use 1, before CanExtendStay runs.
                _activeRowIndex = 0
                If CBool(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(214460) + CStr(_tertiaryRateId) + ResourceStrings.StringTable.GetString2(214464))) Then
                    If CanExtendStay() Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1099, ResourceStrings.StringTable.GetString2(214468)), AppState.AppTitle, MessageBoxIcon.Error)
                        Me.Close()
                    End If
                Else
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1100, ResourceStrings.StringTable.GetString2(214472)), AppState.AppTitle, MessageBoxIcon.Error)
                    Me.Close()
                End If
            End If

            ' Usage is submitted only when tracking is on, rates were applied and the exchange
            ' rate is positive.
            If AppState.IsUsageTracking And RatesApplied And ExchangeRate > 0 Then
                AppState.SubmitUsage(ExchangeRate)
            End If

            'Initializing data members.
            AppState.ActiveRequestCount = 0
            IsLoaded = False
            RatesApplied = False
            _chargesPosted = False
            ChargesPosted = False
            IsMember = False
            IsComplimentary = False
            DataChanged = False
            _isMailSent = False
            HasChanges = False
            _guestDetailsChanged = False
            IsCheckedOut = False

            ' A failed save ends this handler here with the form left open, so the status
            ' updates, list refreshes and daily-entry steps below do not run.
            If Not vSaved Then Exit Sub

            ' _mailDate records the arrival date only when a primary or reservation id is
            ' positive.
            If _primaryRateId > 0 Or _reservationId > 0 Then
                _mailDate = dtpInDate.Value
            End If

            _endStep = CInt(cboUnitType.SelectedValue)

            ' Each branch updates status, secondary status and approval for the id that was saved,
            ' with a matching type code. Type 1 uses the primary id. Type 2 uses the tertiary id
            ' with code 3 on the guest-info path, or the reservation id with code 2. Type 3 uses
            ' the tertiary id.
            If _bookingType = 1 And _primaryRateId > 0 Then
                _bookingService.SaveRoomRecord(_primaryRateId, _reservationNo, CStr(_bookingType), False, DateTime.MinValue, DateTime.MinValue, False, DateTime.MinValue, DateTime.MinValue, False)
                _bookingService.UpdateStatus(_primaryRateId, _bookingType, _reservationNo)
                _bookingService.UpdateStatus2(_primaryRateId, _bookingType, _reservationNo)
                _bookingService.UpdateApproval(_primaryRateId, _bookingType, _reservationNo)
            ElseIf _bookingType = 2 Then
                If _tertiaryRateId > 0 And _reservationId < 0 Then
                    _bookingService.UpdateStatus(_tertiaryRateId, 3, _reservationNo)
                    _bookingService.UpdateStatus2(_tertiaryRateId, 3, _reservationNo)
                    _bookingService.UpdateApproval(_tertiaryRateId, 3, _reservationNo)
                ElseIf _reservationId > 0 Then
                    _bookingService.SaveRoomRecord(_reservationId, _reservationNo, CStr(_bookingType), False, DateTime.MinValue, DateTime.MinValue, False, DateTime.MinValue, DateTime.MinValue, False)
                    _bookingService.UpdateStatus(_reservationId, 2, _reservationNo)
                    _bookingService.UpdateStatus2(_reservationId, 2, _reservationNo)
                    _bookingService.UpdateApproval(_reservationId, 2, _reservationNo)
                End If
            ElseIf _bookingType = 3 And _tertiaryRateId > 0 Then
                _bookingService.UpdateStatus(_tertiaryRateId, _bookingType, _reservationNo)
                _bookingService.UpdateStatus2(_tertiaryRateId, _bookingType, _reservationNo)
                _bookingService.UpdateApproval(_tertiaryRateId, _bookingType, _reservationNo)
            End If

            ' These reloads and postings run after every successful save, in this order, whether
            ' or not the form is about to close.
            RefreshDocumentList(False)
            LoadVehicles(False)
            LoadNewsPapers(False)
            _bookingService.SendNotice(_reservationNo)
            PostCharges()
            RefreshSharedGuests()

            ' Cloud mode also removes the record and reapplies rate limits, names and rate type.
            If AppState.IsCloudEnabled Then
                _bookingService.RemoveRecord(_reservationNo)
                ApplyRateLimits()
                LoadBabyNames()
                ApplyRateType()
            End If

            ' The guest-detail check at the top compares fields with their Tag values, so this
            ' snapshot follows all of the reloads above.
            SnapshotControlTags()

            ' The tape chart is refreshed with this click's sender and arguments.
            My.Forms.TapeChartForm.RefreshByViewMode(sender, e)

            ' Closing happens only when the user accepted ShowConfirmDialog. The unit-change and
            ' colour steps below still run in this handler after the call.
            If vClose Then
                Me.Close()
            End If

            If _primaryRateId > 0 And Not _babyOrder = SelectedUnitId And SelectedUnitId > 0 Then

                Dim vSqlQuery As String = ResourceStrings.StringTable.GetString2(214476) + CStr(_primaryRateId) + ResourceStrings.StringTable.GetString2(214480) + DateFormatting.FormatDateRange(AppState.ReferenceDate, Now) + ResourceStrings.StringTable.GetString2(214484) + CStr(_babyOrder) + ResourceStrings.StringTable.GetString2(214488) + CStr(SelectedUnitId) + ResourceStrings.StringTable.GetString2(214492) + CStr(AppState.ClientModuleId) + ResourceStrings.StringTable.GetString2(214496)
                DatabaseModule.ExecuteCommand(vSqlQuery)

                Dim oDailyReportService As New ReportService2
                oDailyReportService.SaveDailyEntries(_primaryRateId, _reservationId, AppState.ReferenceDate.AddDays(-1), AppState.ReferenceDate)
                'Releasing memory resources
                oDailyReportService = Nothing
            End If

            ApplyRemarkColours()
            ' Clearing SelectedUnitId keeps the unit-change step above from repeating on the next
            ' update until a unit is selected again.
            SelectedUnitId = 0

        Catch vException As Exception
            ' Errors are reported with the form prefix, the full exception text and a key built
            ' from the booking state. The form stays open, and any flags set before the failure
            ' keep their values.
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(214500), vException.ToString, BuildBookingStateKey())
        End Try

    End Sub

#End Region

#End Region


End Class
