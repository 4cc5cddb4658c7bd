' Manages the group-member panel of the guest folio form: picking a member row, opening the unit
' allocation dialog, editing, removing, cancelling and taking payment for group members. The four
' mode buttons (btnBooking, btnReservation, btnCheckIn, btnCheckOut) decide which grid ID column
' is read and which numeric mode or type code goes to the helper objects. Most actions first
' confirm that a booking ID exists and that the in date and number of days still match their
' original values. They then open a dialog modally, clear the My.Forms instance so the next use
' builds a fresh one, and refresh the title and member grid. Each handler catches its own errors
' and reports them through AppState.HandleError with a handler-specific text.
Imports ELTETIX.Libraries
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing
Imports ComponentFactory.Krypton.Toolkit


Partial Public Class GuestFolioForm2
    Inherits KryptonForm


#Region "User Defined Variables"
    Private ReuseRoomFlag As Boolean
    ''' <summary>
    ''' Keyed by integer and passed as they stand to the allocation dialog in SaveBookingClick,
    ''' together with DailyCounts.
    ''' </summary>
    Private DailyRates As Dictionary(Of Integer, Double)
    Private DailyCounts As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Compared with nduNoOfDays in EditGroupMember, SubmitBatch and SaveGroupPayment; any
    ''' difference blocks the action.
    ''' </summary>
    Private _originalNoOfDays As Integer
    ''' <summary>
    ''' When _isSwiping is set and this is positive, it replaces the plan combo value as the
    ''' extend-days count sent to the allocation dialog.
    ''' </summary>
    Private _memberCount As Integer
    Private _isSwiping As Boolean
    Private _isReturnTrip As Boolean
    ''' <summary>
    ''' Replaced by a new RateImporter on every removal in SubmitBatch.
    ''' </summary>
    Private _bookingOperations As RateImporter
    ''' <summary>
    ''' Sent as the remark to the allocation dialog and as the first argument to the payment form.
    ''' </summary>
    Private GuestId As String
    ''' <summary>
    ''' Decides whether the allocation dialog is asked to confirm (SetAskConfirm).
    ''' </summary>
    Private _hasDeposit As Boolean

#End Region

#Region "User Defined Functions"
    ''' <summary>
    ''' Reads the IDs of the selected grid row according to the active mode, returns the room
    ''' booking ID through the ByRef argument and pushes the IDs to TapeChartForm. A row must be
    ''' selected, because SelectedRows(0) throws otherwise and the exception is then reported by the
    ''' catch. The value -1 marks an ID that the current mode does not use.
    ''' </summary>
    Private Sub ApplyRowSelection(ByRef prRoomBookingID As Integer)

        ' Nothing assigned to an Integer gives 0, so if no mode button is checked all IDs stay 0
        ' and prRoomBookingID keeps the caller's value.
        Dim nGuestsBookingID As Integer = Nothing
        Dim nRegistrationID As Integer = Nothing
        Dim nMemberID As Integer = Nothing
        Dim nConfirmationID As Integer = Nothing

        Try

            If btnBooking.Checked = ButtonCheckState.Checked Then
                nGuestsBookingID = CInt(dgGroupMembers.SelectedRows(0).Cells("GuestsBookingID").Value)
                nRegistrationID = -1
                nMemberID = -1
                ' Val takes the leading number of the cell text, so "12A" gives 12 instead of
                ' throwing as a plain CInt would.
                nConfirmationID = CInt(Val(dgGroupMembers.SelectedRows(0).Cells("ConfirmationID").Value))
                prRoomBookingID = -1
                ' Values 1 and 5, set by SetPendingMode, are kept; any other value is replaced by
                ' 7 here and by 3 in reservation mode.
                If Not (AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5) Then
                    AppState.ActiveRequestCount = 7
                End If
            ElseIf btnReservation.Checked = ButtonCheckState.Checked Then
                nGuestsBookingID = -1
                nRegistrationID = CInt(dgGroupMembers.SelectedRows(0).Cells("RegistrationID").Value)
                nMemberID = -1
                prRoomBookingID = CInt(Val(dgGroupMembers.SelectedRows(0).Cells("ConfirmationID").Value))

                If Not (AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5) Then
                    AppState.ActiveRequestCount = 3
                End If

            ElseIf btnCheckIn.Checked = ButtonCheckState.Checked Or btnCheckOut.Checked = ButtonCheckState.Checked Then
                ' DBNull cells become -1, so a member without this ID passes -1 rather than
                ' failing the conversion.
                nGuestsBookingID = CInt(IIf(dgGroupMembers.SelectedRows(0).Cells("GuestsBookingID").Value Is DBNull.Value, -1, dgGroupMembers.SelectedRows(0).Cells("GuestsBookingID").Value))
                nRegistrationID = CInt(IIf(dgGroupMembers.SelectedRows(0).Cells("RegistrationID").Value Is DBNull.Value, -1, dgGroupMembers.SelectedRows(0).Cells("RegistrationID").Value))
                nMemberID = CInt(dgGroupMembers.SelectedRows(0).Cells("MemberID").Value)
                prRoomBookingID = CInt(Val(dgGroupMembers.SelectedRows(0).Cells("ConfirmationID").Value))
            End If

            ' Both IDs reach the tape chart before the early exit below, so they are sent in every
            ' mode.
            My.Forms.TapeChartForm.SetColumnCount(nGuestsBookingID)
            My.Forms.TapeChartForm.SetPageSize(nRegistrationID)
            ' Only check-in and check-out rows can have a positive MemberID, because the other
            ' modes set it to -1; those rows stop here.
            If nMemberID > 0 Then
                Exit Sub
            End If

            ' A positive RegistrationID (reservation mode, or a check-in/out row that has one)
            ' sends the room booking ID and the fixed 7. Otherwise the confirmation ID is sent,
            ' which stays 0 for a check-in/out row with no member or registration ID.
            If nRegistrationID > 0 Then
                My.Forms.TapeChartForm.ActiveDay = prRoomBookingID
                My.Forms.TapeChartForm.SetRowCount(7)
            Else
                My.Forms.TapeChartForm.SetMaxRetries(nConfirmationID)
            End If

        Catch ex2 As Exception
            AppState.HandleError(_errorPrefix & "::Error in mSelectRoomBooking", ex2.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Validates the booking and dates, loads the allocation dialog with the form's dates, counts,
    ''' charges and plan, shows it modally, then refreshes the member grid.
    ''' </summary>
    Private Sub SaveBookingClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' ValidateSelection returns True after it has shown its warning, meaning stop.
        If ValidateSelection() Then Exit Sub

        Dim nRoomBookingAction As Integer
        Dim nPlanID As Integer

        ' Result 1 saves the group first, 2 resets the form for a new booking, 3 aborts; any other
        ' value just continues.
        nRoomBookingAction = CheckUnsavedChanges()
        If nRoomBookingAction = 1 Then

            SaveGroupClick(sender, e)
        ElseIf nRoomBookingAction = 2 Then

            ' _isLoaded is cleared during the reset so handlers guarded by it ignore the control
            ' changes the reset makes.
            _isLoaded = False
            ResetFormForNewBooking()
            _isLoaded = True
        ElseIf nRoomBookingAction = 3 Then

            Exit Sub
        End If
        ' The variable is reused here to hold the out date, which must be strictly after the
        ' reference date; an out date equal to it is rejected.
        Dim dtInDate = dtpOutDate.Value
        If DateTime.Compare(dtInDate.Date, AppState.ReferenceDate) <= 0 Then
            zaldetiaMsgBox.Show(MessageCatalog.GetMessage(498, "Checkout date should be greater than the branch date."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Exit Sub
        End If

        If btnCheckIn.Checked = ButtonCheckState.Checked Then
            dtInDate = dtpInDate.Value
            ' In check-in mode the in date may equal the reference date but not pass it.
            If DateTime.Compare(dtInDate.Date, AppState.ReferenceDate) > 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(499, "Check-In date should not be greater than branch date."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        End If

        ' The My.Forms default instance is cleared after ShowDialog so the next click builds a
        ' fresh dialog with no leftover state.
        Dim oBookingDetails As UnitAllocationForm2 = My.Forms.UnitAllocationForm2

        oBookingDetails.SetBookingId(_bookingId)

        dtInDate = dtpInDate.Value
        ' The earliest date is clamped up: an in date before the reference date is replaced by the
        ' reference date.
        If DateTime.Compare(dtInDate.Date, AppState.ReferenceDate) < 0 Then
            oBookingDetails.SetEarliestDate(AppState.ReferenceDate)
        Else
            oBookingDetails.SetEarliestDate(dtpInDate.Value.Date)
        End If
        oBookingDetails.SetLatestDate(dtpOutDate.Value.Date)

        oBookingDetails.SetInTimeDefault(dtpInTime.Value)
        oBookingDetails.SetOutTimeDefault(dtpOutTime.Value)
        ' ContactData entries are read through Val, so an empty entry gives 0.
        oBookingDetails.SetGuestCount(CInt(Val(ContactData(116))))
        oBookingDetails.SetExtraCount(CInt(Val(ContactData(117))))
        ' The discount flag is True only when the entry is exactly 1.
        oBookingDetails.SetHasDiscount(CBool(IIf(Val(ContactData(181)) = 1, True, False)))

        oBookingDetails.SetDiscount(Val(ContactData(118)))
        oBookingDetails.SetPaymentTerm(CShort(Val(ContactData(182))))
        oBookingDetails.SetDeposit(Val(ContactData(184)))

        oBookingDetails.SetTax(Val(ContactData(186)))
        oBookingDetails.SetSurcharge(Val(ContactData(185)))
        oBookingDetails.SetExtraCharge(Val(ContactData(187)))

        oBookingDetails.SetIsHourly(_isSwiping)
        oBookingDetails.SetIsPriceLocked(_isReturnTrip)

        ' Extend days defaults to the plan combo's selected value, then is overridden by
        ' _memberCount when swiping with a positive count.
        oBookingDetails.SetExtendDays(CInt(cboPlanType.SelectedValue))
        If _isSwiping And _memberCount > 0 Then

            oBookingDetails.SetExtendDays(_memberCount)
        End If

        ' The plan ID is looked up from _planCalculator using the combo value, not taken from the
        ' combo directly.
        nPlanID = CInt(_planCalculator.ReadAmount(CInt(cboPlanType.SelectedValue)))
        oBookingDetails.SetPlanId(nPlanID)

        ' Mode codes are 3 for booking, 2 for reservation and 1 for check-in; check-out mode sets
        ' no mode.
        If btnBooking.Checked = ButtonCheckState.Checked Then
            oBookingDetails.SetMode(3)
        ElseIf btnReservation.Checked = ButtonCheckState.Checked Then
            oBookingDetails.SetMode(2)
        ElseIf btnCheckIn.Checked = ButtonCheckState.Checked Then
            oBookingDetails.SetMode(1)
        End If

        dtInDate = dtpInDate.Value
        ' When the in date is before the reference date, max days counts from the reference date
        ' to the out date instead of using the spinner. Example: reference date the 10th and out
        ' date the 14th give 4.
        If DateFormatting.FormatDate(CStr(dtInDate.Date), False, True, True) < DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
            oBookingDetails.SetMaxDays(CInt(DateDiff(DateInterval.Day, AppState.ReferenceDate, dtpOutDate.Value.Date)))
        Else
            oBookingDetails.SetMaxDays(Convert.ToInt32(nduNoOfDays.Value))
        End If

        oBookingDetails.SetAutoConfirm(True)
        oBookingDetails.SetAskConfirm(_hasDeposit)
        oBookingDetails.SetRemark(GuestId)
        oBookingDetails.SetHourlyRate(ReuseRoomFlag)
        oBookingDetails.SetRateByPeriod(DailyRates)
        oBookingDetails.SetCountByPeriod(DailyCounts)
        oBookingDetails.SetPlanText(ContactData(146))
        oBookingDetails.SetOccupiedInDate(dtpInDate.Value.Date)
        oBookingDetails.SetStatusCode("Save")

        ' ShowDialog blocks until the dialog closes, so the title and grid refresh show what the
        ' dialog saved.
        oBookingDetails.ShowDialog()
        oBookingDetails = Nothing
        My.Forms.UnitAllocationForm2 = Nothing

        UpdateWindowTitle()
        RefreshGroupMembers()
    End Sub

    ''' <summary>
    ''' Returns True, after warning, when no booking ID is loaded; callers treat True as stop. If an
    ''' exception is caught it is reported and the function yields the default False.
    ''' </summary>
    Private Function ValidateSelection() As Boolean
        Try
            If _bookingId <= 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(500, "Please add the guest in unit."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "::Error in mCallRoomBookingCheck", ex.Message, "")
        End Try

    End Function

    ''' <summary>
    ''' Maximize docks the member panel to fill the form and hides the unit plan header; restore
    ''' undocks it. The button's Type alternates between FormMax and FormRestore and serves as the
    ''' toggle state.
    ''' </summary>
    Private Sub ToggleGroupMembersPanel(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGroupMembersMinMax.Click
        ' Brought to front so the filled panel covers the other panels instead of sitting behind
        ' them.
        hgGroupMembers.BringToFront()

        If btnGroupMembersMinMax.Type = PaletteButtonSpecStyle.FormMax Then
            hgUnitPlanInfo.HeaderVisiblePrimary = False
            hgGroupMembers.Dock = DockStyle.Fill
            btnGroupMembersMinMax.Type = PaletteButtonSpecStyle.FormRestore
        Else
            hgUnitPlanInfo.HeaderVisiblePrimary = True
            hgGroupMembers.Dock = DockStyle.None
            btnGroupMembersMinMax.Type = PaletteButtonSpecStyle.FormMax
        End If
        RefreshGroupMembers()
    End Sub

    Private Sub FormatDiscountAmount(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDiscountAmount.LostFocus
        Try

            ' Val turns non-numeric text into 0, so leaving the box always leaves a formatted
            ' amount.
            txtDiscountAmount.Text = Format(Val(txtDiscountAmount.Text), AppState.AmountFormat)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "::Error in txtDiscountAmount_LostFocus", ex.Message, "")
        End Try
    End Sub

    Private Sub HandleSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDiscountAmount.TextChanged
        Try
            ' Returns at once while the form is loading; once loaded it likewise does nothing
            ' more.
            If _isLoaded = False Then Exit Sub

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "::Error in txtDiscountAmount_TextChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checks that the dates are unchanged, reads the selected row through ApplyRowSelection,
    ''' stores the room booking ID in sender.Tag and sets the business dates. It then calls
    ''' TapeChartForm.ApplyFloorSelection with this sender, refreshes the grid and reselects the
    ''' same row position.
    ''' </summary>
    Private Sub EditGroupMember(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim bCheckStatus As Boolean

        Dim dcVatSaleTaxResult As Dictionary(Of String, String) = Nothing
        Dim nRoomBookingID As Integer
        Dim nSelectedRow As Integer
        Dim dtInDate As DateTime
        Dim sBill As String = ""
        Try
            dcVatSaleTaxResult = New Dictionary(Of String, String)
            ' Enabled here is the Krypton ButtonEnabled value, so the check compares against
            ' ButtonEnabled.False.
            If btnEdit.Enabled = ButtonEnabled.False Then Exit Sub

            If dgGroupMembers.RowCount = 0 Then Exit Sub
            dtInDate = _originalInDate.Date
            If DateTime.Compare(dtInDate.Date, dtpInDate.Value.Date) <> 0 Or nduNoOfDays.Value <> _originalNoOfDays Then
                zaldetiaMsgBox.Show("In date and No of days should not be edited.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If


            If dgGroupMembers.SelectedRows.Count = 0 Then Exit Sub
            ' The row index is saved before the refresh so the same position can be reselected
            ' afterwards.
            nSelectedRow = dgGroupMembers.SelectedRows(0).Index
            ApplyRowSelection(nRoomBookingID)
            If nRoomBookingID > 0 Then
                ' The Tag carries the room booking ID, or -1 when there is none, to
                ' ApplyFloorSelection, which receives this sender.
                sender.Tag = nRoomBookingID
            Else
                sender.Tag = -1
            End If
            If btnCheckIn.Checked = ButtonCheckState.Checked Or btnCheckOut.Checked = ButtonCheckState.Checked Then
                bCheckStatus = CBool(dgGroupMembers.SelectedRows(0).Cells("IsCheckedOut").Value)

            End If
            ' LastBusinessDate defaults to the row's in date, cut to the date part by the
            ' short-date string round trip.
            dtInDate = dgGroupMembers.SelectedRows(0).Cells("InDate").Value
            AppState.LastBusinessDate = CDate(dtInDate.Date.ToShortDateString())
            If btnCheckIn.Checked = ButtonCheckState.Checked Or btnCheckOut.Checked = ButtonCheckState.Checked Then
                If Not IsDBNull(dgGroupMembers.SelectedRows(0).Cells("OutDate").Value) Then

                    ' For check-in/out rows with a real out date, the COE_End_Date query runs with
                    ' the out date as HotelDate; a non-blank result replaces LastBusinessDate.
                    If CDate(dgGroupMembers.SelectedRows(0).Cells("OutDate").Value) > DateTime.MinValue Then
                        dcVatSaleTaxResult.Clear()
                        dcVatSaleTaxResult.Add("HotelDate", CStr(dgGroupMembers.SelectedRows(0).Cells("OutDate").Value))

                        sBill = COE_End_Date
                        sBill = DatabaseModule.ExecuteScalarString(sBill, dcVatSaleTaxResult)

                        If Not sBill.Trim = "" Then
                            dtInDate = CDate(DateFormatting.FormatDate(sBill, True, True, True)).Date
                            AppState.LastBusinessDate = CDate(dtInDate.ToShortDateString())
                        End If

                    End If

                End If
            End If
            ' CurrentInDate is stored as the formatted string of the final LastBusinessDate.
            AppState.CurrentInDate = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
            My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)

            RefreshGroupMembers()

            With dgGroupMembers
                SalesHelpers.SelectRowAndCell(dgGroupMembers, nSelectedRow)
                UpdateWindowTitle()
            End With
        Catch ex2 As Exception
            AppState.HandleError(_errorPrefix & "::Error in btnEdit_Click", ex2.Message, "")
        End Try
    End Sub

    Private Sub RatePeriodKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRatePeriod.KeyPress

        Try

            ' The helper's result becomes e.Handled, so True suppresses the typed key.
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtRatePeriod, True, False)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "::Error in txtRatePeriod_KeyPress", ex.Message, "")
        End Try
    End Sub

    Private Sub FormatRatePeriod(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRatePeriod.LostFocus
        Try
            ' As for the discount box, non-numeric text becomes a formatted 0.
            txtRatePeriod.Text = Format(Val(txtRatePeriod.Text), AppState.AmountFormat)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "::Error in txtRatePeriod_LostFocus", ex.Message, "")
        End Try
    End Sub

    Private Sub HandleNoOpEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRatePeriod.TextChanged
        Try


        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "::Error in txtRatePeriod_TextChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the checked members. After the checks and a confirmation, the joined IDs go to
    ''' _planCalculator.ApplyAction. Booking and reservation modes then ask again and run RunJob for
    ''' each checked row; finally the level is applied through a new RateImporter.
    ''' </summary>
    Private Sub SubmitBatch(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        'Remove
        chkAll.Focus()
        ' Focus moves to chkAll and pending messages are processed before the checked rows are
        ' counted.
        Application.DoEvents()

        Dim nBookingType As Integer
        Dim sIDs As String = ""
        nBookingType = 0
        Dim sErrMsg As String = ""
        Dim dtInDate2, dtOutDate As DateTime, nGuestBookingID As Integer, nSqNo As Integer
        Try

            If SalesHelpers.CountCheckedRows(dgGroupMembers) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(501, "No members selected."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If DateTime.Compare(_originalInDate.Date, dtpInDate.Value.Date) <> 0 Or nduNoOfDays.Value <> _originalNoOfDays Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1986, "Changes in check-in date or no of days not allowed."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(502, "Do you want to remove the selected members ?"), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' Type code and ID column per mode: booking 3 with GuestsBookingID, reservation 2 with
            ' RegistrationID, check-in 1 with GuestsBookingID, check-out 4 with RegistrationID.
            If btnBooking.Checked = ButtonCheckState.Checked Then
                nBookingType = 3
                sIDs = SalesHelpers.JoinCheckedValues(dgGroupMembers, dgGroupMembers.Columns("GuestsBookingID").Index, 0, True)
            ElseIf btnReservation.Checked = ButtonCheckState.Checked Then
                nBookingType = 2
                sIDs = SalesHelpers.JoinCheckedValues(dgGroupMembers, dgGroupMembers.Columns("RegistrationID").Index, 0, True)
            ElseIf btnCheckIn.Checked = ButtonCheckState.Checked Then
                nBookingType = 1
                sIDs = SalesHelpers.JoinCheckedValues(dgGroupMembers, dgGroupMembers.Columns("GuestsBookingID").Index, 0, True)
            ElseIf btnCheckOut.Checked = ButtonCheckState.Checked Then
                nBookingType = 4
                sIDs = SalesHelpers.JoinCheckedValues(dgGroupMembers, dgGroupMembers.Columns("RegistrationID").Index, 0, True)
            End If

            ' ApplyAction runs in every mode; only types 3 and 2 go on to the per-row second step.
            _planCalculator.ApplyAction(nBookingType, sIDs)
            If nBookingType = 3 Or nBookingType = 2 Then
                If nBookingType = 3 Then
                    sErrMsg = "Reservation found. Do you want to delete ?"
                Else
                    sErrMsg = "Booking found. Do you want to delete ?"
                End If
                If zaldetiaMsgBox.Show(sErrMsg, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    sErrMsg = ""
                    For i As Integer = 0 To dgGroupMembers.Rows.Count - 1
                        ' Column 0 holds the check box, so only checked rows are processed.
                        If dgGroupMembers(0, i).Value = True Then
                            If nBookingType = 3 Then
                                ' A DBNull ID is passed as -1; SqNo goes through Val, so an empty
                                ' cell gives 0.
                                If IsDBNull(dgGroupMembers.Rows(i).Cells("GuestsBookingID").Value) Then
                                    nGuestBookingID = -1
                                Else
                                    nGuestBookingID = CInt(Val(dgGroupMembers.Rows(i).Cells("GuestsBookingID").Value))
                                End If
                                nSqNo = CInt(Val(dgGroupMembers.Rows(i).Cells("SqNo").Value))
                            ElseIf nBookingType = 2 Then

                                If IsDBNull(dgGroupMembers.Rows(i).Cells("RegistrationID").Value) Then
                                    nGuestBookingID = -1
                                Else
                                    nGuestBookingID = CInt(Val(dgGroupMembers.Rows(i).Cells("RegistrationID").Value))
                                End If

                                nSqNo = CInt(Val(dgGroupMembers.Rows(i).Cells("SqNo").Value))
                            End If
                            ' Each row's own in and out dates go to RunJob together with the
                            ' form's _bookingId.
                            dtInDate2 = dgGroupMembers.Rows(i).Cells("InDate").Value
                            dtOutDate = dgGroupMembers.Rows(i).Cells("OutDate").Value

                            _planCalculator.RunJob(nBookingType, _bookingId, nGuestBookingID, nSqNo, dtInDate2, dtOutDate)

                        End If
                    Next

                    If sErrMsg <> "" Then
                        If nBookingType = 3 Then
                            sErrMsg = "Some selected guest's bookings cannot be deleted"
                        Else
                            sErrMsg = "Some selected guest's reservations cannot be deleted (" & sErrMsg & ")"
                        End If
                        zaldetiaMsgBox.Show(sErrMsg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                End If


            End If

            ' The level code matches the type code chosen above for the same mode.
            _bookingOperations = New RateImporter
            If btnBooking.Checked = ButtonCheckState.Checked Then
                _bookingOperations.ApplyLevel(3, _bookingId)
            ElseIf btnReservation.Checked = ButtonCheckState.Checked Then
                _bookingOperations.ApplyLevel(2, _bookingId)

            ElseIf btnCheckIn.Checked = ButtonCheckState.Checked Then
                _bookingOperations.ApplyLevel(1, _bookingId)
            ElseIf btnCheckOut.Checked = ButtonCheckState.Checked Then
                _bookingOperations.ApplyLevel(4, _bookingId)

            End If
            UpdateWindowTitle()
            RefreshGroupMembers()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "::Error in btnRemove_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Cancel sets ActiveRequestCount to 1 in reservation mode and 5 in booking mode; these are the
    ''' values ApplyRowSelection leaves unchanged. Other modes and an empty grid change nothing.
    ''' </summary>
    Private Sub SetPendingMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Cancel
        chkAll.Focus()
        Application.DoEvents()
        Try


            If dgGroupMembers.RowCount = 0 Then Exit Sub

            If btnReservation.Checked = ButtonCheckState.Checked Then
                AppState.ActiveRequestCount = 1
                Exit Sub
            ElseIf btnBooking.Checked = ButtonCheckState.Checked Then
                AppState.ActiveRequestCount = 5
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "::Error in btnCancel_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' After the same booking, amount and date checks as the other actions, opens the payment form
    ''' with the group's name and amounts. The form instance is then released and the grid
    ''' refreshed.
    ''' </summary>
    Private Sub SaveGroupPayment(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkAmountPaid.LinkClicked
        Try
            If ValidateSelection() Then Exit Sub

            ' Val of an empty or non-numeric total is 0, which counts as no payments.
            If Val(txtTotalAmt.Text) <= 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(503, "There are no payments."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Dim dtInDate = _originalInDate.Date
            If DateTime.Compare(dtInDate.Date, dtpInDate.Value.Date) <> 0 Or nduNoOfDays.Value <> _originalNoOfDays Then
                zaldetiaMsgBox.Show("In date and No of days should not be edited.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim frmBalance As PaymentForm2 = My.Forms.PaymentForm2
            frmBalance.SetCustomerName(txtGroupName.Text)
            frmBalance.SetAmountDue(Val(txtTotalAmt.Text))
            frmBalance.SetAmountPaid(Val(txtBalanceAmt.Text))
            ' ContactData(117) is the same entry that SaveBookingClick sends as the extra count.
            frmBalance.SetStatusCode(CInt(Val(ContactData(117))))
            frmBalance.ShowPaymentForm(GuestId, _bookingId, txtFullName.Text)
            frmBalance = Nothing
            My.Forms.PaymentForm2 = Nothing
            RefreshGroupMembers()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "::Error in lnkAmountPaid_LinkClicked", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
