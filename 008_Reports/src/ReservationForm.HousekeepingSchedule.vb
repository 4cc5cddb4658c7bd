' Handles events on the reservation form. It rebuilds the per-day housekeeping schedule, exchanges
' stay and unit data with the stay-allocation dialog, checks hourly-rental stays against a query,
' runs a payment-gateway test charge, loads the guest photo, handles folio menus, confirms
' check-in and copies stored guest values into the edit boxes. Most handlers return early while
' _isLoaded is False, so values set in code during loading or resets do not trigger them. The
' handlers share the indexed FieldValues array, the rate and reservation ids and _bookingService.
' Every handler catches its own exceptions and reports them through AppState.HandleError with
' _errorPrefix instead of rethrowing.
Imports System.Data.SqlClient
Imports System.IO
Imports ZALDETIA.Libraries
Imports PRITALOR
Imports System.Text
Imports ASIPG
Imports ZALDETIA.Components
Imports ZALDETIA.Forms

Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Set to True only by LoadGuestPicture when the photo file exists. Nothing in this file sets
    ''' it back to False.
    ''' </summary>
    Private _hasGuestPicture As Boolean

    ''' <summary>
    ''' Rebuilds one schedule row per stay day when the frequency spinner changes, counting check-in
    ''' as day 1. With frequency 3 and check-in on day 1, the first service falls on day 3 and the
    ''' next on day 6, so service comes every third day. Days before AppState.ReferenceDate only
    ''' advance the cadence, and rows are written from the reference date on.
    ''' </summary>
    Private Sub GenerateHousekeepingSchedule(ByVal sender As Object, ByVal e As EventArgs) Handles nduHouseKeepingfrequency.ValueChanged
        Dim nextServiceDate As DateTime = Nothing
        Dim isServiceDay As Boolean = False
        Try
            ' Skips changes made while the form loads or initializes, so that programmatic spinner
            ' values do not write rows.
            If (Not _isLoaded) Or _isInitializing Then Return
            If Not nduHouseKeepingfrequency.Enabled Then Return

            ' Continues only when the query built around _reservationNo returns rows. Otherwise
            ' nothing is written.
            If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString(217972) & _reservationNo & ResourceStrings.StringTable.GetString(217976)) Then
                ' Each run writes through a new PageRecord, so rows are not shared with an earlier
                ' run.
                _dataRepository = New PageRecord
                Dim currentDate As Date = dtpInDate.Value.Date
                ' Subtracting one puts the first service on day "frequency". With frequency 1 it
                ' falls on check-in itself. With frequency 0 it falls on the day before check-in.
                nextServiceDate = dtpInDate.Value.Date.AddDays(Convert.ToDouble(nduHouseKeepingfrequency.Value - 1))

                ' This loop only moves currentDate and nextServiceDate forward to the reference
                ' date, so later rows keep the cadence that started at check-in. The isServiceDay
                ' values it computes are recalculated before any write.
                While currentDate.Date < AppState.ReferenceDate.Date
                    If currentDate.Date >= nextServiceDate.Date Then
                        isServiceDay = True
                        nextServiceDate = currentDate.Date.AddDays(Convert.ToDouble(nduHouseKeepingfrequency.Value))
                    Else
                        isServiceDay = False
                    End If

                    currentDate = currentDate.AddDays(1)
                End While

                Dim outDate As Date = dtpOutDate.Value.Date

                ' A mode of 0 becomes 1 once the frequency is positive. A frequency of 0 forces
                ' mode 0. Any other mode value is kept as it is.
                If _housekeepingMode = 0 And nduHouseKeepingfrequency.Value > 0 Then
                    _housekeepingMode = 1
                ElseIf nduHouseKeepingfrequency.Value = 0 Then
                    _housekeepingMode = 0
                End If

                ' When the stay has already ended, the check-out day is included (<=). Otherwise
                ' it is excluded (<). Example: with check-in on day 1, check-out on day 4 and the
                ' reference date on day 10, the loop writes days 1 to 4. With the reference date
                ' on day 2, it writes days 2 and 3.
                If outDate.Date <= AppState.ReferenceDate Then
                    While currentDate.Date <= outDate.Date
                        If currentDate.Date >= nextServiceDate.Date Then
                            ' In mode 0 a due day is written as a non-service day, but
                            ' nextServiceDate still advances, so the cadence does not drift.
                            If _housekeepingMode = 0 Then
                                isServiceDay = False
                            Else
                                isServiceDay = True
                            End If

                            nextServiceDate = currentDate.Date.AddDays(Convert.ToDouble(nduHouseKeepingfrequency.Value))
                        Else
                            isServiceDay = False
                        End If

                        ' Writes one row per day, holding the formatted date, the service flag and
                        ' the reservation number.
                        _dataRepository.WriteLog(DateFormatting.FormatDate(currentDate, False, True, True), isServiceDay, _reservationNo)
                        currentDate = currentDate.AddDays(1)
                    End While
                Else
                    While currentDate.Date < outDate.Date
                        If currentDate.Date >= nextServiceDate.Date Then
                            If _housekeepingMode = 0 Then
                                isServiceDay = False
                            Else
                                isServiceDay = True
                            End If

                            nextServiceDate = currentDate.Date.AddDays(Convert.ToDouble(nduHouseKeepingfrequency.Value))
                        Else
                            isServiceDay = False
                        End If

                        _dataRepository.WriteLog(DateFormatting.FormatDate(currentDate, False, True, True), isServiceDay, _reservationNo)
                        currentDate = currentDate.AddDays(1)
                    End While
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(217980), ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Concatenates labelled values that describe the form's booking state into one text.
    ''' HasOverlappingStay passes this text as error context.
    ''' </summary>
    Private Function BuildBookingStateKey() As String
        Dim state As String = ResourceStrings.StringTable.GetString(217984)
        Dim result As String

        Try
            state &= ResourceStrings.StringTable.GetString(217988) & AppState.LastBusinessDate
            state &= ResourceStrings.StringTable.GetString(217992) & dtpInDate.Value
            state &= ResourceStrings.StringTable.GetString(217996) & dtpOutDate.Value
            state &= ResourceStrings.StringTable.GetString(218000) & AppState.ActiveRequestCount
            state &= ResourceStrings.StringTable.GetString(218004) & ChargeCodeA
            state &= ResourceStrings.StringTable.GetString(218008) & _primaryRateId
            state &= ResourceStrings.StringTable.GetString(218012) & _reservationId
            state &= ResourceStrings.StringTable.GetString(218016) & _tertiaryRateId

            ' The unit type is added only when a value is selected, so the labelled entries after
            ' it do not shift when nothing is selected.
            If Not IsNothing(cboUnitType.SelectedValue) Then
                state &= ResourceStrings.StringTable.GetString(218020) & cboUnitType.SelectedValue
            End If

            state &= ResourceStrings.StringTable.GetString(218024) & dtpInDate.MinDate
            state &= ResourceStrings.StringTable.GetString(218028) & dtpInDate.MaxDate
            ' Adds 1 when FieldValues is Nothing and 0 otherwise.
            state &= ResourceStrings.StringTable.GetString(218032) & IIf(IsNothing(FieldValues), 1, 0)
            state &= ResourceStrings.StringTable.GetString(218036) & txtFullName.Text
            result = state & ResourceStrings.StringTable.GetString(218040) & Erl()
        Catch ex As Exception
            ' On failure, returns the text built up to the failing step instead of throwing.
            result = state
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Passes the current stay to StayAllocationForm, shows it, and then applies the returned
    ''' totals and unit choice to this form.
    ''' </summary>
    Private Sub lnkUnit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnkUnit.Click
        Dim overrideUnitId As Integer = 0

        Try
            If _primaryRateId > 0 Or _reservationId > 0 Then
                overrideUnitId = ChargeCodeA
            End If

            _babyOrder = ChargeCodeA

            With My.Forms.StayAllocationForm
                .SetStayId(_reservationNo)
                .SetUnitText(cboUnit.Text)
                .SetSavedBuildingId(cboBuilding.SelectedValue)
                .SetSavedFloorId(cboFloor.SelectedValue)

                If overrideUnitId > 0 Then
                    .SetUnitId(overrideUnitId)
                Else
                    .SetUnitId(cboUnit.SelectedValue)
                End If

                .SetSavedUnitTypeId(cboUnitType.SelectedValue)
                .SetBookingMode(_bookingType)
                .SetPrimaryRateId(_primaryRateId)
                .SetReservationId(_reservationId)
                .SetTertiaryRateId(_tertiaryRateId)
                ' Check-in and check-out are passed as the date, a resource separator and the
                ' formatted time, joined into one text.
                .SetCheckIn(dtpInDate.Value.Date & ResourceStrings.StringTable.GetString(218044) & DateFormatting.FormatDateTime(dtpInTime.Value, False))
                .SetCheckOut(dtpOutDate.Value.Date & ResourceStrings.StringTable.GetString(218048) & DateFormatting.FormatDateTime(dtpOutTime.Value, False))
                .SetRateByDay(_bookingService.Amounts)
                .SetCountByDay(_bookingService.Quantities)
                .SetExtraCharge(_bookingService.ChangeCount)
                .SetDiscountApplied(_bookingService.IsActive)

                If .ShowStayDialog() Then
                    If .DialogAccepted Then
                        txtTotalOccupancyChargeAmt.Text = Format(.GetSubtotal(), AppState.AmountFormat)
                        txtTotalOccupancyTaxAmt.Text = Format(.GetBaseTotal(), AppState.AmountFormat)
                        ' SuppressRecalc False and IsCalculating True bracket the plan type,
                        ' plan-day limit and rate-period updates. Both are swapped back before
                        ' RecalculateDiscount(True) runs.
                        SuppressRecalc = False
                        IsCalculating = True
                        cboPlanType.Text = DefaultPlanType
                        IsFlagged = _bookingService.HasRecordAbove(_reservationNo, _bookingType)

                        Me.UpdatePlanDaysLimits()
                        txtRatePeriod.Text = Format(.Total, AppState.AmountFormat)
                        SuppressRecalc = True
                        IsCalculating = False
                        Me.RecalculateDiscount(True)
                    End If

                    If .GetUnitChanged() Then
                        ' IsUnitUpdating is set here and is not reset in this method.
                        IsUnitUpdating = True
                        SelectedUnitId = .GetUnitId()
                        cboBuilding.SelectedValue = .GetSavedBuildingId()
                        cboFloor.SelectedValue = .GetSavedFloorId()
                        cboUnitType.SelectedValue = .GetSavedUnitTypeId()
                        ' Keeps ChargeCodeA equal to the new unit, so the next opening passes it
                        ' when a rate or reservation id exists.
                        ChargeCodeA = SelectedUnitId
                        ' The building, floor and type are set first and RefreshUnitSelection(0)
                        ' runs next. The unit id is selected only after that.
                        Me.RefreshUnitSelection(0)
                        cboUnit.SelectedValue = SelectedUnitId
                    End If

                    ' When records exist for this booking, all location combos are locked.
                    ' Otherwise the micro-unit controls are enabled, and the location combos are
                    ' enabled only when _bookingType is not 1. With type 1 they keep their
                    ' previous state.
                    If _bookingService.HasRecords(GetText12()) Then
                        cboUnit.Enabled = False
                        cboMicroUnit.Enabled = False
                        chkIsMicroUnitAvailable.Enabled = False
                        cboBuilding.Enabled = False
                        cboFloor.Enabled = False
                        cboUnitType.Enabled = False
                    Else
                        cboMicroUnit.Enabled = True
                        chkIsMicroUnitAvailable.Enabled = True

                        If _bookingType <> 1 Then
                            cboBuilding.Enabled = True
                            cboFloor.Enabled = True
                            cboUnitType.Enabled = True
                            cboUnit.Enabled = True
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(218052), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True without querying when the hourly-rental button is unchecked or no record exists
    ''' for _reservationNo. Otherwise it returns whether the query returns any rows.
    ''' </summary>
    Private Function HasOverlappingStay() As Object
        Dim str As String = ""
        Dim sqlCmd As SqlCommand = Nothing
        Dim sdrUnitCheckOut As SqlDataReader = Nothing
        Dim blnUnitCheckOut As Boolean = True

        Try
            If btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                Return True
            ElseIf Not DatabaseModule.ExistsForKey(_reservationNo) Then
                Return True
            End If

            str = ResourceStrings.StringTable.GetString(218056)
            sqlCmd = New SqlCommand

            With sqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = str
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(218060), _reservationNo)
                ' The date parameter is the night before check-out. With check-out on day 5, the
                ' query uses day 4.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(218064), DateFormatting.FormatDate(dtpOutDate.Value.AddDays(-1), False, True, True))
                sdrUnitCheckOut = .ExecuteReader()
            End With

            blnUnitCheckOut = sdrUnitCheckOut.HasRows
            sdrUnitCheckOut.Close()
            Return blnUnitCheckOut
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(218068), ex.ToString, str & BuildBookingStateKey())
            Return blnUnitCheckOut
        Finally
            ' Runs on every exit, including the early returns, where the reader is still Nothing.
            ' It closes the reader only if it is still open.
            If Not IsNothing(sdrUnitCheckOut) Then
                If Not sdrUnitCheckOut.IsClosed Then
                    sdrUnitCheckOut.Close()
                End If

                sdrUnitCheckOut = Nothing
            End If

            sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Check-out time changes rewrite the overlap entries from the current in and out dates and
    ''' times. RefreshRateOnOutDateChanged makes the same call for check-out date changes.
    ''' </summary>
    Private Sub dtpOutTime_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpOutTime.ValueChanged
        Try
            If Not _isLoaded Then Return
            _bookingService.WriteOverlapEntries(GetText12(), dtpInDate.Value, dtpOutDate.Value, dtpInTime.Value, dtpOutTime.Value)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(218072), ex.ToString, "")
        End Try
    End Sub

    Private Sub RefreshRateOnOutDateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpOutDate.ValueChanged
        Try
            If Not _isLoaded Then Return
            _bookingService.WriteOverlapEntries(GetText12(), dtpInDate.Value, dtpOutDate.Value, dtpInTime.Value, dtpOutTime.Value)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(218076), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does something only when the gateway mode is 2. Any other positive mode passes through the
    ''' Select with no effect. It opens a batch, records a room charge of one unit of amount, queues
    ''' and processes the batch, and shows a message for each known result code.
    ''' </summary>
    Private Sub ValidateAndPostStay(ByVal sender As Object, ByVal e As EventArgs) Handles btnTestCard.Click
        Dim locationDocumentTypeID As Integer
        Dim batchNumber As Integer
        Dim chargeResult As Integer = 0
        Dim processResult As Integer = 0
        Dim formName As String = ""
        Dim unitNumber As String = ""
        Dim errMsg As String = ""
        Dim responsible As String = ""
        Dim createCommitmentBoolean As Boolean = False
        Dim overwriteAction As Object = True

        Try
            If AppState.PaymentGatewayMode > 0 Then
                Select Case AppState.PaymentGatewayMode
                    Case 2
                        ' The document type id comes from cell 8 of the first selected row. With
                        ' no row selected, indexing fails and the error goes to the catch block.
                        locationDocumentTypeID = CInt(Val(dgDocumentType.SelectedRows(0).Cells(8).Value.ToString))
                        batchNumber = PaymentOperations.OpenBatch()
                        ' The dates come from FieldValues(96) and (98). The sum of
                        ' FieldValues(107) and (108) is passed as a separate argument next to the
                        ' two values themselves.
                        chargeResult = PaymentOperations.RecordRoomCharge(batchNumber, locationDocumentTypeID, CDbl(Format(1, AppState.AmountFormat)), 3, DateFormatting.FormatDate(FieldValues(96), False, True, True), DateFormatting.FormatDate(FieldValues(98), False, True, True), CInt(FieldValues(100)), FieldValues(178), Val(FieldValues(107)), Val(FieldValues(108)), Val(FieldValues(107)) + Val(FieldValues(108)), Val(FieldValues(109)), Format(CDate(FieldValues(96)), ResourceStrings.StringTable.GetString(218080)), Format(CDate(FieldValues(98)), ResourceStrings.StringTable.GetString(218084)), 0, False, chargeResult, True)
                        PaymentOperations.QueueBatchProcess(batchNumber, chargeResult, CBool(overwriteAction), Nothing)
                        ' errMsg is passed here and shown as the detail text in the dialogs below.
                        processResult = PaymentOperations.ProcessBatchResults(batchNumber, unitNumber, responsible, True, formName, errMsg, createCommitmentBoolean)

                        ' Result -1 warns only when createCommitmentBoolean is False after
                        ' processing. Results 0 and 1 show stop messages, and any other result
                        ' shows nothing.
                        If processResult = -1 Then
                            If Not createCommitmentBoolean Then
                                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(73, ResourceStrings.StringTable.GetString(218088)) & ResourceStrings.StringTable.GetString(218092), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning, ResourceStrings.StringTable.GetString(218096), errMsg)
                            End If
                        ElseIf processResult = 0 Then
                            zaldetiaMsgBox.Show(MessageCatalog.GetMessage(76, ResourceStrings.StringTable.GetString(218100)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop, ResourceStrings.StringTable.GetString(218104), errMsg)
                        ElseIf processResult = 1 Then
                            zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(218108), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        End If
                End Select
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(218112), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' For a positive guest id, builds the photo folder path and shows the photo when the file
    ''' exists. When the guest id is zero or negative, or the file is missing, the picture and
    ''' _hasGuestPicture are left unchanged.
    ''' </summary>
    Private Sub LoadGuestPicture(ByVal guestId As Integer)
        Try
            If guestId > 0 Then
                ' With branch folders, the branch name is inserted between the base folder and the
                ' trailing separator text.
                If AppSettings.UseBranchPhotoFolders Then
                    _guestPhotoFolder = AppState.GuestImageFolder & ResourceStrings.StringTable.GetString(218116) & AppState.BranchName & ResourceStrings.StringTable.GetString(218120)
                Else
                    _guestPhotoFolder = AppState.GuestImageFolder & ResourceStrings.StringTable.GetString(218124)
                End If

                ' The existence check and the image path each append their own resource suffix
                ' after the guest id.
                If File.Exists(_guestPhotoFolder & guestId & ResourceStrings.StringTable.GetString(218128)) Then
                    picGuestPicture.ImageLocation = _guestPhotoFolder & guestId & ResourceStrings.StringTable.GetString(218132)
                    _hasGuestPicture = True
                End If
            End If
        Catch ex As IOException
            ' IO failures and other failures are reported separately. Both include the folder and
            ' guest id as context.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(218136), ex.Message, _guestPhotoFolder & ResourceStrings.StringTable.GetString(218140) & guestId)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(218144), ex.Message, _guestPhotoFolder & ResourceStrings.StringTable.GetString(218148) & guestId)
        End Try
    End Sub

    ''' <summary>
    ''' Item 2 sends reservation email type 6. The other items request a callback when either id is
    ''' positive, passing False for item 1 and True for item 0.
    ''' </summary>
    Private Sub HandleFolioCancellationSelected(sender As Object, e As EventArgs) Handles kcmFolioCancellation.SelectedIndexChanged
        Try
            If (kcmFolioCancellation.SelectedIndex >= 0) Then
                If kcmFolioCancellation.SelectedIndex = 2 Then
                    SendReservationEmail(6, False)
                ElseIf _reservationId > 0 Or _tertiaryRateId > 0 Then
                    _dataAccess.RequestCallback(_reservationId, _tertiaryRateId, IIf(kcmFolioCancellation.SelectedIndex = 1, False, True), False)
                End If

                ' Clearing the selection lets the same item be chosen again. The
                ' SelectedIndexChanged event raised by this reset stops at the >= 0 check.
                kcmFolioCancellation.SelectedIndex = -1
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(218152), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the franchise folio picker with the current unit type and the folio in
    ''' FieldValues(201), where blank means 0. An unchanged choice exits. Otherwise it updates the
    ''' folio and may update existing folios, either directly or after asking the user.
    ''' </summary>
    Private Sub HandleFranchiseFolioChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lnkFranchiseFolioNo.LinkClicked
        Dim newFolioNo As Integer = 0
        Dim remoteRecordId, remoteId As Integer
        Dim currentFolioNo As Integer = 0
        Dim cardRemoteId As Integer = 0
        Dim str As String = ""

        Try
            currentFolioNo = IIf(Trim(FieldValues(201)) = "", 0, Trim(FieldValues(201)))
            newFolioNo = My.Forms.FranchiseFolioForm.SelectFranchiseFolio(cboUnitType.SelectedValue, currentFolioNo)
            cardRemoteId = Val(FieldValues(117))
            If newFolioNo = currentFolioNo Then Exit Sub

            ' When no new folio is chosen, remoteId and remoteRecordId stay 0.
            If newFolioNo > 0 Then DatabaseModule.LoadIdPairByKey(newFolioNo, remoteId, remoteRecordId)

            ' On a first assignment, the folio is stored. UpdateExistingFolios then runs without a
            ' prompt when the card has no remote id and the folio has one.
            If currentFolioNo <= 0 And newFolioNo > 0 Then
                FieldValues(201) = newFolioNo

                If cardRemoteId <= 0 Then
                    If remoteId > 0 Then UpdateExistingFolios(remoteRecordId, remoteId)
                End If
            ElseIf currentFolioNo > 0 And newFolioNo > 0 Then

                ' When one folio replaces another, a prompt is chosen only when the folio's remote
                ' id differs from the card's. A positive remote id and a zero or negative one
                ' select different texts.
                FieldValues(201) = newFolioNo

                If remoteId <> cardRemoteId And remoteId > 0 Then
                    str = ResourceStrings.StringTable.GetString(218156)
                ElseIf remoteId <> cardRemoteId And remoteId <= 0 Then
                    str = ResourceStrings.StringTable.GetString(218160)
                End If
            ElseIf newFolioNo <= 0 Then
                ' Clearing the folio makes the folio text box editable again. The prompt appears
                ' whenever the card has a nonzero remote id, because remoteId is 0 here.
                FieldValues(201) = ""
                txtFranchiesFolioNo.ReadOnly = False

                If remoteId <> cardRemoteId Then
                    str = ResourceStrings.StringTable.GetString(218164)
                End If
            End If

            'display message to user
            If str <> "" Then
                ' Answering Yes passes the looked-up ids, which are zero in the clearing case.
                If zaldetiaMsgBox.Show(str, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    UpdateExistingFolios(remoteRecordId, remoteId)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(218168), ex.ToString, "")
        Finally
            ' Runs after the early Exit Sub too. Setting the default instance to Nothing makes the
            ' next click get a new picker form.
            My.Forms.FranchiseFolioForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when ConfirmPendingChanges returns 3. Results 1 and 2, unknown results
    ''' and exceptions all return True.
    ''' </summary>
    Public Function ConfirmCheckIn(ByVal sender As Object, ByVal e As EventArgs) As Boolean
        Try
            Dim pendingResult As Integer = ConfirmPendingChanges()

            If pendingResult = 1 Then
                ' A truthy FieldValues(114) with AppState.IndentLevel 0 blocks the save with a
                ' stop message, and the method still returns True.
                If FieldValues(114) And AppState.IndentLevel = 0 Then
                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(218172), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Else
                    ' A direct check-in submission needs the unit check-in box checked, a tertiary
                    ' rate id and no reservation id. Every other case goes through
                    ' btnUpdate_Click.
                    If chkUnitCheckIn.Checked And _tertiaryRateId > 0 And _reservationId <= 0 Then
                        Me.SubmitBooking(sender, e)
                    Else
                        Me.btnUpdate_Click(sender, e)
                    End If
                End If
            ElseIf pendingResult = 2 Then
                Return True
            ElseIf pendingResult = 3 Then
                Return False
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(218176), ex.Message, "")
            Return True
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Rejects a confirmation choice other than item 0 while FieldValues(192) is non-empty. Nothing
    ''' is checked when unit check-in is checked.
    ''' </summary>
    Private Sub HandleConfirmChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboConfirm.SelectedIndexChanged
        If Not _isLoaded Then Return

        Try
            If chkUnitCheckIn.CheckState = CheckState.Checked Then Exit Sub

            If Not FieldValues(192) = "" And Not cboConfirm.SelectedIndex = 0 Then
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(218180) & cboConfirm.Text & ResourceStrings.StringTable.GetString(218184), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                ' Clearing _isLoaded makes the SelectedIndexChanged event raised by the reset
                ' return at the top guard. The flag is restored right after.
                _isLoaded = False
                cboConfirm.SelectedIndex = 0
                _isLoaded = True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(218188), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the edit boxes from the getters, then stores the trimmed text back into the
    ''' FieldValues slots. Each text box is set before the GuestFormModule call that receives it.
    ''' </summary>
    Private Sub PopulateControlsFromFields()
        Try
            txtFullName.Text = _guestKeyText
            GuestFormModule.SplitNameField(FieldValues, txtFullName)
            txtRemarkCheckIn.Text = GetText6()
            txtRemarkCheckOut.Text = GetText8()
            txtRemarkGuest.Text = GetText5()
            txtRemarkInHouse.Text = GetText7()
            txtRemarkPayment.Text = GetText9()
            txtRemarkSpecialRequest.Text = GetText10()
            FieldValues(81) = Trim(txtRemarkGuest.Text)
            FieldValues(121) = Trim(txtRemarkCheckIn.Text)
            FieldValues(122) = Trim(txtRemarkInHouse.Text)
            FieldValues(123) = Trim(txtRemarkCheckOut.Text)
            FieldValues(124) = Trim(txtRemarkPayment.Text)
            FieldValues(198) = Trim(txtRemarkSpecialRequest.Text)
            ' The guest count is the sum of five counts. Two adults and one child with the other
            ' three slots at 0 give 3.
            nduNoofGuest.Value = _adultGuests + _childGuests + GetSlotInt105() + GetSlotInt106() + GetSlotInt103()
            ' Stores the five counts in slots 102 to 106 in the order shown.
            FieldValues(102) = _adultGuests
            FieldValues(103) = _childGuests
            FieldValues(104) = GetSlotInt105()
            FieldValues(105) = GetSlotInt106()
            FieldValues(106) = GetSlotInt103()
            txtPhoneNumber.Text = GetText13()
            GuestFormModule.ParseGuestEntry(FieldValues, PhoneFieldKey, txtPhoneNumber)
            txtStreet.Text = GetText14()
            ' txtCity through txtCountry are filled from the getters in the order shown before
            ' ShowGuestFields receives all five boxes.
            txtCity.Text = GetContactEmail()
            txtState.Text = GetContactPhone()
            txtZipCode.Text = GetContactFax()
            txtCountry.Text = GetContactMobile()
            GuestFormModule.ShowGuestFields(FieldValues, AddressFieldKey, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
            txtEmail.Text = GetContactAddress()
            GuestFormModule.StoreDocumentNumber(FieldValues, EmailFieldKey, txtEmail)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(218192), ex.Message, "")
        End Try
    End Sub

End Class
