' Handles the tape chart's context-menu commands: blocking and unblocking a unit for the last
' business date, cancelling a reservation, and opening the checkout, discount, payment,
' other-charge and unit-detail dialogs, plus report export and email items and the folio menu
' image setup. Most folio handlers first call LoadGuestBilling, which fills the shared
' _fieldValues array, and then read fixed slots from it. They pick the id by _currentIndex: slot 1
' for 1, slot 89 for 2 and slot 90 for 3. Most handlers then redraw according to
' AppState.ConfigValue102. For 3 they set AppState.ReservationUnitTypes, run RefreshRates between
' FilteredView(True) and FilteredView(False), and clear the setting again. For 1 or 2 they call
' RefreshFloorView. Form fields ActiveDay, _groupId, _reservationId and _selectedCell carry the
' current selection between these handlers.
Option Explicit On
Option Strict On

Imports FlexCell
Imports ZALDETIA.Libraries
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " VI.0 Folio Module - Add Delete Reservations "

    ''' <summary>
    ''' Blocks the unit in ActiveDay for AppState.LastBusinessDate and records the typed reason as
    ''' the record's Reference. An empty reply skips the save, but the view is still refreshed and
    ''' _groupId is still reset.
    ''' </summary>
    Private Sub kcmMakeUnitBlock_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles kcmMakeUnitBlock.Click
        Dim unitRec As UnitRecord
        Dim message As String = ""

        unitRec = Nothing

        Try
            Dim reason As String
            Dim arriveTime As Date, departTime As Date
            Dim unitCount As Integer
            Dim loader As CheckInInfoLoader

            ' A True result from ValidateUnitChange stops the handler before any prompt is shown.
            If ValidateUnitChange() Then Exit Sub
            reason = ""
            message = Localizer.GetText(1013, Resources2.StringTable.GetString2(186596))
            message = Replace(message, Resources2.StringTable.GetString2(186600), LCase(AppState.ContactState))
            message = Replace(message, Resources2.StringTable.GetString2(186604), LCase(AppState.AppName))
            ' The prompt text is a localized template whose placeholders are replaced with the
            ' lower-cased contact state and application name.
            reason = My.Forms.TextInputForm.ShowInputDialog(message, "", AppState.AppTitle, Resources2.StringTable.GetString2(186608), 0)
            ' Assigning Nothing to the My.Forms default instance disposes it, so the next use
            ' builds a fresh dialog.
            My.Forms.TextInputForm = Nothing

            If (reason <> "") Then
                unitRec = New UnitRecord()

                loader = New CheckInInfoLoader
                ' unitCount is read before the block is saved. It is reused unchanged for the
                ' quota check, the date-window save and the inventory request.
                unitCount = unitRec.QueryNextNumber(ActiveDay)
                ' Both times are built as text and parsed back with CDate, so they depend on the
                ' current culture's date parsing. A bad combination throws into the Catch below.
                arriveTime = CDate(DateFormatting.FormatDateRange(AppState.LastBusinessDate.Date, AppState.LastBackupTime))
                departTime = CDate(AppState.LastBusinessDate.Date & Resources2.StringTable.GetString2(186612))

                ' When IsQuotaExceeded returns True, an error is shown and the handler leaves
                ' before any record is written. This exit bypasses the _groupId reset further
                ' down.
                If loader.IsQuotaExceeded(AppState.LastBusinessDate.Date, AppState.LastBusinessDate.Date, unitCount, _
                                          0, 0, 0, arriveTime, departTime, "", 0, _
                                          _groupId, True) Then

                    zaldetiaMsgBox.Show(Localizer.GetText(20, Resources2.StringTable.GetString2(186616)) & _
                                   Resources2.StringTable.GetString2(186620) & Localizer.GetText(1014, Resources2.StringTable.GetString2(186624)), _
                                   AppState.AppTitle, MessageBoxIcon.Error)
                    loader = Nothing

                    Exit Sub
                End If

                loader = Nothing
                With unitRec
                    .UnitNumber = ActiveDay
                    ' GroupId is set only when IsPrinterReady is True and a positive _groupId is
                    ' pending. Otherwise the record keeps its default GroupId.
                    If (AppState.IsPrinterReady And _groupId > 0) Then .GroupId = _groupId
                    .StartDate = AppState.LastBusinessDate
                    .Reference = reason

                    ' SaveRecord(0) returning False shows the localized failure text, with the
                    ' application name substituted, and skips the date-window and inventory steps.
                    If (Not .SaveRecord(0)) Then
                        message = Localizer.GetText(1015, Resources2.StringTable.GetString2(186628))
                        message = Replace(message, Resources2.StringTable.GetString2(186632), AppState.AppName)
                        zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxIcon.Error)
                    Else
                        ' A failed SaveDateWindow only shows a message. The inventory request
                        ' below still runs.
                        If Not SalesHelpers.SaveDateWindow(unitCount, AppState.LastBusinessDate, AppState.LastBusinessDate, AppState.ReferenceDate) Then
                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(186636), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                        ' The inventory request is issued only when AppState.IsCrsLicensed is
                        ' True. It covers the single day LastBusinessDate to LastBusinessDate with
                        ' the count taken earlier.
                        If AppState.IsCrsLicensed Then
                            Dim crsRequest As New CrsRequestService
                            crsRequest.RequestInventory(AppState.LastBusinessDate, AppState.LastBusinessDate, unitCount, "")
                            crsRequest = Nothing
                        End If
                    End If

                End With
                unitRec = Nothing
            End If

            If AppState.ConfigValue102 = 3 Then

                ' Unless IsAutoNumber is on, ActiveDay's text is placed in ReservationUnitTypes
                ' while RefreshRates runs under FilteredView(True). It is cleared afterwards in
                ' every case.
                If Not AppState.IsAutoNumber Then AppState.ReservationUnitTypes = CStr(ActiveDay)
                _flashUnitService.FilteredView(True)
                RefreshRates(sender, e)
                _flashUnitService.FilteredView(False)
                AppState.ReservationUnitTypes = ""

                ' In mode 3 the floor status counts are reloaded after the rates refresh.
                LoadFloorStatusCounts()

            ElseIf (AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2) Then
                RefreshFloorView()
            End If

            ' Clearing _groupId keeps a later block or unblock from inheriting the group of this
            ' one.
            _groupId = 0
            Exit Sub
        Catch ex As Exception
            ' On any exception the error is reported with _errorPrefix, and the Finally still
            ' drops the unit record.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186640), ex.Message, "")
            Exit Sub
        Finally
            unitRec = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Removes the block for ActiveDay on LastBusinessDate without asking for a reason. It then
    ''' updates the date window and inventory the same way the block handler does.
    ''' </summary>
    Private Sub kcmMakeUnitUnblock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmMakeUnitUnblock.Click
        Dim unitCount As Integer
        Dim unitRec As UnitRecord = Nothing
        Try
            If ValidateUnitChange() Then Exit Sub

            ' The record is keyed only by the values set in this With block before DeleteRecord
            ' runs: unit, optional group, start date and an empty reference.
            unitRec = New UnitRecord()
            With unitRec
                .UnitNumber = ActiveDay
                If (AppState.IsPrinterReady And _groupId > 0) Then .GroupId = _groupId
                .StartDate = AppState.LastBusinessDate
                .Reference = ""
                .DeleteRecord()
                ' Here the count is queried after the delete, so it reflects the state without
                ' this block.
                unitCount = unitRec.QueryNextNumber(ActiveDay)

                If Not SalesHelpers.SaveDateWindow(unitCount, AppState.LastBusinessDate, AppState.LastBusinessDate, AppState.ReferenceDate) Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(186644), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

                If AppState.IsCrsLicensed Then
                    Dim crsRequest As New CrsRequestService
                    crsRequest.RequestInventory(AppState.LastBusinessDate, AppState.LastBusinessDate, unitCount, "")
                    crsRequest = Nothing
                End If
            End With
            unitRec = Nothing

            If (AppState.ConfigValue102 = 3) Then
                If Not AppState.IsAutoNumber Then AppState.ReservationUnitTypes = CStr(ActiveDay)
                _flashUnitService.FilteredView(True)
                RefreshRates(sender, e)
                _flashUnitService.FilteredView(False)
                ' ReservationUnitTypes is cleared only when IsAutoNumber is False, which is the
                ' same condition under which it was set above.
                If Not AppState.IsAutoNumber Then AppState.ReservationUnitTypes = ""
                LoadFloorStatusCounts()

            ElseIf (AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2) Then
                RefreshFloorView()
            End If

            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186648), ex.Message, "")
        Finally
            unitRec = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Finds the reservation behind the selected cell and hands it to ReservationForm with the
    ''' value 7. ApplyFloorSelection then runs and the view is refreshed.
    ''' </summary>
    Private Sub kcmCancelReservation_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles kcmCancelReservation.Click
        Dim params As Dictionary(Of String, String)
        Dim sql As String = ""

        params = Nothing

        Try
            ' ActiveRequestCount is set to 1 before any lookup. It is set on every path, including
            ' early exits.
            AppState.ActiveRequestCount = 1
            params = New Dictionary(Of String, String)
            params.Clear()
            ' Outside mode 3 the id comes from a parameterized scalar query on the business date
            ' and ActiveDay. An extra clause and parameter are added only when _groupId is
            ' positive.
            If Not (AppState.ConfigValue102 = 3) Then
                sql = Resources2.StringTable.GetString2(186652)
                If (_groupId > 0) Then
                    sql &= Resources2.StringTable.GetString2(186656)

                    params.Add(Resources2.StringTable.GetString2(186660), CStr(_groupId))
                End If
                params.Add(Resources2.StringTable.GetString2(186664), AppState.BusinessDateText)
                params.Add(Resources2.StringTable.GetString2(186668), CStr(ActiveDay))

                ' CInt of the returned text throws on an empty or non-numeric result. Control then
                ' goes to the Catch instead of the message below.
                _reservationId = CInt(DatabaseModule.ExecuteScalarString(sql, params))
            End If

            ' In mode 3 the id instead comes from the selected cell's Tag, split on a fixed
            ' separator, where part 2 is the reservation id. For example, parts
            ' "a","b","125","c","2" give _reservationId 125.
            If (AppState.ConfigValue102 = 3) Then

                Dim cellTag As String = ""
                Dim tagParts() As String
                Dim itemCtr As Integer

                cellTag = _selectedCell.Tag
                ' An empty Tag or an empty part 2 leaves silently, with no message and no refresh.
                If (cellTag = "") Then Exit Sub
                tagParts = Split(cellTag, Resources2.StringTable.GetString2(186672))
                If (CStr(tagParts(2)) = "") Then Exit Sub
                ' A Tag whose part 4 equals 6 also leaves silently. A Tag with fewer than five
                ' parts throws, which is caught below.
                If (CDbl(tagParts(4)) = 6) Then Exit Sub


                ' The loop only acts at index 2, so it has the same effect as reading tagParts(2)
                ' directly.
                For itemCtr = 0 To UBound(tagParts)
                    Select Case itemCtr
                        Case 2
                            _reservationId = CInt(tagParts(itemCtr))
                    End Select
                Next

            End If

            ' A zero or negative id shows the localized message, with the application title
            ' substituted, and stops.
            If (_reservationId <= 0) Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(186676) & Resources2.StringTable.GetString2(186680).Replace(Resources2.StringTable.GetString2(186684), AppState.AppTitle), AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' A late-bound property set on the menu item that raised the event stores ActiveDay
            ' there. The property name comes from the string table.
            CallByName(sender, Resources2.StringTable.GetString2(186688), CallType.Let, ActiveDay)
            ' The reservation id and the value 7 are loaded into the ReservationForm default
            ' instance before ApplyFloorSelection is called.
            My.Forms.ReservationForm.SetInt3(_reservationId)
            My.Forms.ReservationForm.SetInt4(7)

            ApplyFloorSelection(sender, e)

            If AppState.ConfigValue102 = 3 Then
                AppState.ReservationUnitTypes = CStr(ActiveDay)
                _flashUnitService.FilteredView(True)
                RefreshRates(sender, e)
                _flashUnitService.FilteredView(False)
                AppState.ReservationUnitTypes = ""
                ' Mode 3 here finishes with ApplyPendingUpdates instead of reloading the floor
                ' status counts.
                ApplyPendingUpdates()
            ElseIf (AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2) Then
                RefreshFloorView()
            End If
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186692), ex.Message, "")
        Finally
            params = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opens the checkout folio dialog for the loaded guest billing. The booking status is updated
    ''' first for whichever id matches _currentIndex.
    ''' </summary>
    Private Sub kcmCheckOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmCheckOut.Click
        Dim nameList As String = ""

        Try
            ' IsRefreshNeeded is raised before validation, so it stays True when
            ' ValidateUnitChange aborts.
            IsRefreshNeeded = True
            If (ValidateUnitChange()) Then Exit Sub
            _isProcessing = True
            If (LoadGuestBilling()) Then
                ' Val returns 0 for blank or non-numeric slots, so an entry without a usable id
                ' gets no status update. Slot 175 is passed along as the record code.
                If (_currentIndex = 1 And Val(_fieldValues(1)) > 0) Then
                    _bookingService.UpdateStatus(CInt(Val(_fieldValues(1))), _currentIndex, _fieldValues(175))
                ElseIf (_currentIndex = 2 And Val(_fieldValues(89)) > 0) Then
                    _bookingService.UpdateStatus(CInt(Val(_fieldValues(89))), _currentIndex, _fieldValues(175))
                ElseIf (_currentIndex = 3 And Val(_fieldValues(90)) > 0) Then
                    _bookingService.UpdateStatus(CInt(Val(_fieldValues(90))), _currentIndex, _fieldValues(175))
                End If

                If (IsRefreshNeeded) Then
                    ' BuildNameList gets slot 89 and then slot 1. A non-empty result replaces
                    ' ActiveDay as the ReservationUnitTypes value during the mode 3 refresh.
                    nameList = _bookingService.BuildNameList(CInt(Val(_fieldValues(89))), CInt(Val(_fieldValues(1))), "")
                    My.Forms.CheckOutFolioForm.ShowFolioDialog(Resources2.StringTable.GetString2(186696), _fieldValues, AppState.ViewFlags)
                    ' The flag is cleared after the checkout dialog closes, so the mode 3 refresh
                    ' runs only when this path was taken.
                    IsRefreshNeeded = False
                    My.Forms.CheckOutFolioForm = Nothing

                    If (AppState.ConfigValue102 = 3) Then
                        If Not AppState.IsAutoNumber Then
                            If (nameList = "") Then
                                AppState.ReservationUnitTypes = CStr(ActiveDay)
                            Else
                                AppState.ReservationUnitTypes = nameList
                            End If
                        End If
                        _flashUnitService.FilteredView(True)
                        RefreshRates(sender, e)
                        _flashUnitService.FilteredView(False)
                        AppState.ReservationUnitTypes = ""
                    End If
                End If

                _isProcessing = False
            End If

            ' RefreshFloorView runs here in every mode and even when billing did not load, unlike
            ' the mode-based choice in the other handlers.
            RefreshFloorView()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186700), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates totals, updates the record status for index 1 or 2, and shows the discount
    ''' dialog fed from fixed billing slots.
    ''' </summary>
    Private Sub kcmDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmDiscount.Click
        Dim nameList As String = ""

        Try
            If (LoadGuestBilling()) Then
                RecalculateTotals()
                _isAutoRefresh = True

                ' For _currentIndex 3 no status update is made, and PeriodId below is left unset.
                If (_currentIndex = 1) Then
                    _bookingService.UpdateRecordStatus(_fieldValues(175), CInt(Val(_fieldValues(1))), _currentIndex)
                ElseIf (_currentIndex = 2) Then
                    _bookingService.UpdateRecordStatus(_fieldValues(175), CInt(Val(_fieldValues(89))), _currentIndex)
                End If

                With My.Forms.DiscountDialog
                    nameList = _bookingService.BuildNameList(CInt(Val(_fieldValues(89))), CInt(Val(_fieldValues(1))), "")
                    .DiscountType = Resources2.StringTable.GetString2(186704)
                    If (_currentIndex = 1) Then
                        .PeriodId = CInt(Val(_fieldValues(1)))
                    ElseIf (_currentIndex = 2) Then
                        .PeriodId = CInt(Val(_fieldValues(89)))
                    End If
                    .DiscountScope = _currentIndex
                    .LineNumber = CInt(Val(_fieldValues(2)))
                    .EntryDate = CDate(_fieldValues(96))
                    ' Totals are passed in pairs with their sums, followed by slot 112. For
                    ' example, slots 107=100 and 108=15 give 115, and 109=20 and 110=3 give 23.
                    .ShowTotals(Val(_fieldValues(107)), Val(_fieldValues(108)), Val(_fieldValues(107)) + Val(_fieldValues(108)), _
                                Val(_fieldValues(109)), Val(_fieldValues(110)), Val(_fieldValues(109)) + Val(_fieldValues(110)), _
                                Val(_fieldValues(112)))
                End With
                My.Forms.DiscountDialog = Nothing
            End If

            ' This refresh also runs when LoadGuestBilling returns False. In that case nameList is
            ' empty and ActiveDay is used.
            If (AppState.ConfigValue102 = 3) Then
                If Not AppState.IsAutoNumber Then
                    If (nameList = "") Then
                        AppState.ReservationUnitTypes = CStr(ActiveDay)
                    Else
                        AppState.ReservationUnitTypes = nameList
                    End If
                End If
                _flashUnitService.FilteredView(True)
                RefreshRates(sender, e)
                _flashUnitService.FilteredView(False)
                AppState.ReservationUnitTypes = ""
            ElseIf (AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2) Then
                RefreshFloorView()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186708), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the payment dialog with the outstanding balance. Afterwards it runs the booking
    ''' statement for the record code and may report usage.
    ''' </summary>
    Private Sub kcmAmountPaid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmAmountPaid.Click
        Dim balance As Double
        Dim nameList As String = ""
        Dim guestDays, hostDays As Integer

        Try
            If (LoadGuestBilling()) Then
                ' Balance is slots 107+108+109+110 minus 112, formatted with AmountFormat and
                ' parsed back, so rounding follows that format. For example, 100+15+20+3−50 gives
                ' 88.
                balance = CDbl(Format(Val(_fieldValues(107)) + Val(_fieldValues(108)) + Val(_fieldValues(109)) + Val(_fieldValues(110)) - Val(_fieldValues(112)), AppState.AmountFormat))
                ' A non-positive ActiveDay stops the handler after the balance is computed but
                ' before any status update or dialog.
                If (ActiveDay <= 0) Then Exit Sub

                If (_currentIndex = 1) Then
                    If (Val(_fieldValues(1)) > 0) Then
                        _bookingService.UpdateStatus(CInt(Val(_fieldValues(1))), _currentIndex, _fieldValues(175))
                    End If
                    ' LogEvent runs for index 1 and 2 even when the id is 0. Index 3 only updates
                    ' status, and only when slot 90 is positive.
                    _bookingService.LogEvent(_fieldValues(175), CInt(Val(_fieldValues(1))), _currentIndex)
                ElseIf (_currentIndex = 2) Then
                    If (Val(_fieldValues(89)) > 0) Then
                        _bookingService.UpdateStatus(CInt(Val(_fieldValues(89))), _currentIndex, _fieldValues(175))
                    End If
                    _bookingService.LogEvent(_fieldValues(175), CInt(Val(_fieldValues(89))), _currentIndex)
                ElseIf (_currentIndex = 3 AndAlso Val(_fieldValues(90)) > 0) Then
                    _bookingService.UpdateStatus(CInt(Val(_fieldValues(90))), _currentIndex, _fieldValues(175))
                End If

                Dim paymentForm As PaymentEntryForm3 = My.Forms.PaymentEntryForm3
                nameList = _bookingService.BuildNameList(CInt(Val(_fieldValues(89))), CInt(Val(_fieldValues(1))), "")
                paymentForm._guestName = Resources2.StringTable.GetString2(186712)
                paymentForm.SetCodeMap(_fieldValues)
                paymentForm.SetAmountPaid(Val(balance))
                ' CBool accepts numeric text, so "0" falls through to slot 216, while "2" passes
                ' the test but gives SetFirstLoad(False) because only 1 maps to True. Text that is
                ' neither numeric nor a Boolean throws.
                If CBool(_fieldValues(190)) Then
                    paymentForm.SetFirstLoad(CBool(IIf(CDbl(_fieldValues(190)) = 1, True, False)))
                Else
                    paymentForm.SetFirstLoad(CBool(IIf(CDbl(_fieldValues(216)) = 1, True, False)))
                End If

                If (_currentIndex = 1) Then
                    guestDays = 0
                    ' The inner CInt throws on non-numeric text before Val can turn it into 0.
                    guestDays = CInt(Val(CInt(_fieldValues(211))))
                    ' The display name joins slots 4 and 6 with a string-table separator. Slots 98
                    ' and 96 supply the two dates.
                    paymentForm.ShowPaymentDialog(_fieldValues(175), _currentIndex, CInt(Val(_fieldValues(1))), CInt(Val(_fieldValues(2))), _
                                                  guestDays, CInt(Val(_fieldValues(159))), _
                                                  _fieldValues(4) & Resources2.StringTable.GetString2(186716) & _fieldValues(6), _
                                                  CDate(_fieldValues(98)), False, 0, CDate(_fieldValues(96)), Date.MinValue, Date.MinValue)
                ElseIf (_currentIndex = 2) Then
                    hostDays = 0
                    hostDays = CInt(Val(CInt(_fieldValues(211))))
                    ' For index 2 the entry date is cut to its date part, and slot 136 is
                    ' formatted and converted to an extra date. Index 3 shows no dialog but still
                    ' runs the statement below.
                    paymentForm.ShowPaymentDialog(_fieldValues(175), 2, CInt(Val(_fieldValues(89))), CInt(Val(_fieldValues(2))), _
                                                  hostDays, CInt(Val(_fieldValues(159))), _
                                                  _fieldValues(4) & Resources2.StringTable.GetString2(186720) & _fieldValues(6), _
                                                  CDate(_fieldValues(98)), False, 0, CDate(_fieldValues(96)).Date, _
                                                  CDate(DateFormatting.FormatDate(_fieldValues(136), True, True, True)), Date.MinValue)
                End If

                ' The statement for the slot 175 code runs after the dialog closes, whether or not
                ' a dialog was shown.
                _bookingService.RunStatement(_fieldValues(175))
                My.Forms.PaymentEntryForm3 = Nothing
                ' Usage is submitted only when AppState.TrackUsage is on and DiscountAmount is
                ' positive.
                If (AppState.TrackUsage And DiscountAmount > 0) Then
                    AppState.SubmitUsage(DiscountAmount)
                End If
                paymentForm = Nothing
            End If

            If (AppState.ConfigValue102 = 3) Then
                If Not AppState.IsAutoNumber Then
                    If (nameList = "") Then
                        AppState.ReservationUnitTypes = CStr(ActiveDay)
                    Else
                        AppState.ReservationUnitTypes = nameList
                    End If
                End If
                _flashUnitService.FilteredView(True)
                RefreshRates(sender, e)
                _flashUnitService.FilteredView(False)
                AppState.ReservationUnitTypes = ""
            ElseIf (AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2) Then
                RefreshFloorView()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186724), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the other-charges form for the loaded folio, choosing mode, id and day count from
    ''' _currentIndex and the extra-days state. It then deletes by the record code.
    ''' </summary>
    Private Sub kcmOtherCharges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmOtherCharges.Click
        Dim nameList As String = ""
        Dim folioDays, splitDays As Integer

        Try
            If (LoadGuestBilling()) Then
                ' When slot 101 is zero or below, the handler leaves without opening the form and
                ' without refreshing.
                If (Val(_fieldValues(101)) <= 0) Then Exit Sub

                If (_currentIndex = 1) Then
                    _bookingService.UpdateRecordStatus(_fieldValues(175), CInt(Val(_fieldValues(1))), _currentIndex)
                ElseIf (_currentIndex = 2) Then
                    _bookingService.UpdateRecordStatus(_fieldValues(175), CInt(Val(_fieldValues(89))), _currentIndex)
                End If

                Dim chargesForm As OtherChargesForm = My.Forms.OtherChargesForm
                nameList = _bookingService.BuildNameList(CInt(Val(_fieldValues(89))), CInt(Val(_fieldValues(1))), "")
                chargesForm.ClosingAction = Resources2.StringTable.GetString2(186728)
                ' Same rule as the payment handler, applied to slot 191 with slot 216 as the
                ' fallback.
                If CBool(_fieldValues(191)) Then
                    chargesForm.SetHideOnFolio(CBool(IIf(CDbl(_fieldValues(191)) = 1, True, False)))
                Else
                    chargesForm.SetHideOnFolio(CBool(IIf(CDbl(_fieldValues(216)) = 1, True, False)))
                End If

                ' An index of 0 is handled like 1, using the slot 1 id and the slot 211 day count.
                If (_currentIndex = 1 Or _currentIndex = 0) Then
                    folioDays = 0
                    folioDays = CInt(Val(_fieldValues(211)))
                    chargesForm.OpenForCharge(_fieldValues(175), _currentIndex, CInt(Val(_fieldValues(1))), CInt(Val(_fieldValues(2))), _
                                              folioDays, CInt(Val(_fieldValues(159))), _
                                              _fieldValues(4) & Resources2.StringTable.GetString2(186732) & _fieldValues(6), _
                                              CDate(_fieldValues(96)), CDate(_fieldValues(98)), CBool(_fieldValues(163)))
                ElseIf (_currentIndex = 2) Then
                    ' For index 2 with positive _extraDays and a negative _reservationId, the form
                    ' opens in mode 3 with the slot 90 id and uses slot 101 as the day count
                    ' instead of slot 211.
                    If (_extraDays > 0 And _reservationId < 0) Then
                        chargesForm.OpenForCharge(_fieldValues(175), 3, CInt(Val(_fieldValues(90))), CInt(Val(_fieldValues(2))), _
                                                  CInt(Val(_fieldValues(101))), CInt(Val(_fieldValues(159))), _
                                                  _fieldValues(4) & Resources2.StringTable.GetString2(186736) & _fieldValues(6), _
                                                  CDate(_fieldValues(96)), CDate(_fieldValues(98)), CBool(_fieldValues(163)))
                    Else
                        splitDays = 0
                        splitDays = CInt(Val(_fieldValues(211)))
                        chargesForm.OpenForCharge(_fieldValues(175), 2, CInt(Val(_fieldValues(89))), CInt(Val(_fieldValues(2))), _
                                                  splitDays, CInt(Val(_fieldValues(159))), _
                                                  _fieldValues(4) & Resources2.StringTable.GetString2(186740) & _fieldValues(6), _
                                                  CDate(_fieldValues(96)), CDate(_fieldValues(98)), CBool(_fieldValues(163)))
                    End If
                End If

                ' DeleteByCode with slot 175 runs after the charges form closes, on every index
                ' path, including one where no form opened.
                _bookingService.DeleteByCode(_fieldValues(175))
                My.Forms.OtherChargesForm = Nothing
                chargesForm = Nothing
            End If

            If (AppState.ConfigValue102 = 3) Then
                If Not AppState.IsAutoNumber Then
                    If (nameList = "") Then
                        AppState.ReservationUnitTypes = CStr(ActiveDay)
                    Else
                        AppState.ReservationUnitTypes = nameList
                    End If
                End If
                _flashUnitService.FilteredView(True)
                RefreshRates(sender, e)
                _flashUnitService.FilteredView(False)
                AppState.ReservationUnitTypes = ""
            ElseIf (AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2) Then
                RefreshFloorView()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186744), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows details for ActiveDay at the last business date. No view refresh follows.
    ''' </summary>
    Private Sub kcmUnitProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmUnitProperties.Click
        Try
            My.Forms.UnitDetailsForm.ShowUnit(ActiveDay, AppState.LastBusinessDate)
            My.Forms.UnitDetailsForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186748), ex.Message, "")
        End Try
    End Sub

#End Region

#Region " VI.1 Output Module - Export List View "

    ''' <summary>
    ''' Saves the floor status report. False here, and True in the email handler below, is the only
    ''' difference between the two.
    ''' </summary>
    Private Sub kcmExportListView_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles kcmExportListView.Click
        SaveFloorStatusReport(False)
    End Sub

#End Region

#Region " VI.2 Output Module - Email List View "

    Private Sub kcmEmailListView_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles kcmEmailListView.Click
        SaveFloorStatusReport(True)
    End Sub

#End Region

#Region " VI.3 Output Module - Export Tape Chart View "

    ''' <summary>
    ''' Saves the schedule report. False selects export, and the email handler below passes True.
    ''' </summary>
    Private Sub kcmExportTapChartView_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles kcmExportTapChartView.Click
        SaveScheduleReport(False)
    End Sub

#End Region

#Region " VI.4 Output Module - Email Tape Chart View "

    Private Sub kcmEmailTapChartView_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles kcmEmailTapChartView.Click
        SaveScheduleReport(True)
    End Sub

#End Region


#Region " VI.6 Folio Module - Context Menu Build "

    ''' <summary>
    ''' Gives all three folio report menus the shared toolbar image list, image indexes 0 through 2
    ''' and three line items, so they render alike.
    ''' </summary>
    Private Sub ConfigureFolioMenus()
        Try
            With kcmFolioReport
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmFolio1Report
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

            With kcmFolio2Report
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186752), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
