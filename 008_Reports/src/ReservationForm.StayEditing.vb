' Event handlers and helpers of the reservation form that act on the stay: printing a check-in
' folio, switching the business source, editing commission and rate terms through CommissionForm,
' and filling the stay header. BusinessSourceChanged and SaveStay share the FieldValues slots
' 117–119 and 180–187 and the per-day rate state on _bookingService. The first clears that state
' when the source changes, and the second passes it into CommissionForm, reads the edited values
' back and runs update commands built from string-table fragments. _maxValue holds the last
' business source id handled, so reselecting the same source does nothing. The check functions
' return False when they show a message or handle an error.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm

#Region "Button events"
    'Print reservation
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try

            ' Nothing is printed unless ConfirmCheckIn returns True, and each later step relies on
            ' that confirmation.
            If Not (ConfirmCheckIn(sender, e)) Then
                Exit Sub
            End If

            ' AppState.DefaultFolio picks the check-in routine. A value other than 0, 1 or 2
            ' matches no Case, so the click does nothing after the confirmation.
            Select Case AppState.DefaultFolio
                Case 0
                    _dataAccess.SelfCheckin(_primaryRateId, _reservationId, _tertiaryRateId, True, False, AppState.DefaultCopies)
                Case 1
                    _dataAccess.FullCheckin(_primaryRateId, _reservationId, _tertiaryRateId, True, False, AppState.DefaultCopies)
                Case 2
                    'check time/date variance and show prompt
                    If btnHourlyRental.Checked = ButtonCheckState.Checked Then
                        ' Hourly stays pass only the in and out dates. In this branch the button
                        ' is Checked, so the IIf argument always evaluates to False.
                        _dataAccess.CheckTimeDateVariance(_primaryRateId, _reservationId, _tertiaryRateId, dtpInDate.Value.Date, dtpOutDate.Value.Date, Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), False, FieldValues(157), True, False, AppState.DefaultCopies)
                    Else
                        ' Non-hourly stays join each date picker with its time picker through
                        ' FormatDateRange and convert the result back with CDate. Here the IIf
                        ' yields True only when the hourly button is Unchecked.
                        _dataAccess.CheckTimeDateVariance(_primaryRateId, _reservationId, _tertiaryRateId, CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), False, FieldValues(157), True, False, AppState.DefaultCopies)
                    End If

            End Select

        Catch ex As Exception
            ' Errors go to the shared handler with the full exception text rather than only its
            ' message.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(216520), ex.ToString, "")


        End Try
    End Sub

    'Initialize business source selection
    Private Sub BusinessSourceChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBusinessSourceCategory.SelectedIndexChanged
        ' Set only when the user declines the prompt. It later triggers RecalculateStay.
        Dim cancelPlanChanged As Boolean = False
        ' True only when the current rate period text equals the discount that _bookingService
        ' computes for the selected plan.
        Dim _distributeNightsByPerDayRate As Boolean = False
        Dim oRatePlan As Double = 0.0
        Try
            'do not run event if initialization not complete or validation in process
            If Not _isLoaded Or AppState.SuppressEvents Then Exit Sub
            'Do not run event if this business source is already selected
            If _maxValue = cboBusinessSourceCategory.SelectedValue Then Exit Sub

            'if reservation hasn't been saved then control the business source change
            If _maxValue <> cboBusinessSourceCategory.SelectedValue And _maxValue > 0 Then
                ' The prompt appears only when an earlier source was applied (_maxValue > 0).
                ' Answering No does not undo the new selection: the slots below are still cleared
                ' and _maxValue still takes the new id. The answer only decides whether the rate
                ' is redistributed and the stay recalculated.
                If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(216524), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    cancelPlanChanged = True
                    ' CalculateTotal fills _bookingService.Discount, which the next line compares
                    ' with the rate period text.
                    _bookingService.CalculateTotal(CStr(cboPlanType.SelectedValue), SelectedRoomIds, dtpInDate.Value)
                    ' Both sides are formatted with AppState.AmountFormat, so values that differ
                    ' only beyond that precision count as equal.
                    If Format(Val(txtRatePeriod.Text), AppState.AmountFormat) = Format(_bookingService.Discount, AppState.AmountFormat) Then
                        _distributeNightsByPerDayRate = True
                    End If

                End If
            End If

            'clear all check in data
            If FieldValues Is Nothing Then Exit Sub
            ' These are the slots SaveStay fills from CommissionForm; with 117 back at 0
            ' the next SaveStay skips passing the stored plan values, and an empty 119 makes
            ' it fall back to the in-date.
            FieldValues(117) = 0
            ' All values SaveStay read back from CommissionForm are reset together, so no stale
            ' commission or percent value survives the source change.
            FieldValues(180) = 0
            FieldValues(182) = 0
            FieldValues(118) = 0
            FieldValues(184) = 0
            FieldValues(185) = 0
            FieldValues(183) = 0
            FieldValues(181) = 0
            FieldValues(119) = ""
            FieldValues(186) = 0
            FieldValues(187) = 0
            'clear per day rates array
            _bookingService.IsActive = False
            ' -1 is the reset state. SaveStay later stores the chosen business source id here.
            _bookingService.ChangeCount = -1
            _bookingService.IsBlocked = False
            ' Dropping the level amounts and counts removes the per-day rates SaveStay loaded from
            ' CommissionForm.
            _bookingService.Amounts = Nothing
            _bookingService.Quantities = Nothing

            'enable plan type selection
            If _bookingStatus = 1 AndAlso AppState.ChangePlanTypeRight = 1 Then
                cboPlanType.Enabled = True
            End If



            ' The total is recomputed after _bookingService was reset above, so the rate period
            ' text reflects the plan without the per-day rate arrays.
            If _distributeNightsByPerDayRate Then
                'distribute nights by current period rate
                _bookingService.CalculateTotal(CStr(cboPlanType.SelectedValue), SelectedRoomIds, dtpInDate.Value)
                txtRatePeriod.Text = Format(_bookingService.Discount, AppState.AmountFormat)
            End If


            If cancelPlanChanged Then
                RecalculateStay(sender, e)
            End If

            ' Recorded last, after the clearing succeeded, so a failure earlier leaves _maxValue
            ' on the old id and the same selection is handled again next time.
            _maxValue = CInt(cboBusinessSourceCategory.SelectedValue)
            _isBreakfastIncluded = False
            TaxExempt = False
            HourlyRental = False
            'prepaid
            btnPrepaid.Enabled = ButtonEnabled.[True]
            ' A new source starts with prepaid enabled and checked. SaveStay may later lock it.
            btnPrepaid.Checked = ButtonCheckState.Checked

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(216528), ex.Message, Resources2.StringTable.GetString2(216532) & CStr(Erl()))


        End Try

    End Sub

    'Business source rate computations
    Private Sub SaveStay(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBusinessSource.Click
        ' Comes from CommissionForm.GetPrepaidRent. It decides between applying the returned rent
        ' amount and locking the plan type, or recomputing statistics.
        Dim _oneRateWasApplied As Boolean
        Dim _ratePlanByPerDayPerDayRate As Double
        Dim _planType, _planTypeId As Integer
        Dim _showList As String = ""
        Dim dateTextSaved As Boolean = False

        Try

            ' Index 0 and no selection (-1) skip the whole routine.
            If cboBusinessSourceCategory.SelectedIndex > 0 Then
                ' The selected id is appended into the query text. If no row comes back, the user
                ' is warned and nothing is stored.
                If Not DatabaseModule.QueryHasRows(Resources2.StringTable.GetString2(216536) & CInt(cboBusinessSourceCategory.SelectedValue) & Resources2.StringTable.GetString2(216540)) Then
                    zaldetiaMsgBox.Show(Localizer.GetString(490, Resources2.StringTable.GetString2(216544)), AppState.AppTitle, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                'store business source rule id
                My.Forms.CommissionForm.SetOwnerId(CInt(cboBusinessSourceCategory.SelectedValue))
                ' Hands over the business source id stored in slot 117 from the last save. Val
                ' turns an empty slot into 0.
                My.Forms.CommissionForm.SetBusinessSourceId(CInt(Val(FieldValues(117))))
                ' Slot 180 holds 1 or 0 from the previous save, so CBool restores the earlier
                ' prepaid-rent choice.
                My.Forms.CommissionForm.SetPrepaidRent(CBool(FieldValues(180)))
                My.Forms.CommissionForm.SetActionMode(Resources2.StringTable.GetString2(216548))
                My.Forms.CommissionForm.SetIsTaxExempt(TaxExempt)
                My.Forms.CommissionForm.SetUserName(_reservationNo)
                If Val(txtTotalOtherChargesAmt.Text) > 0 Then
                    ' Other charges are registered with _bookingService only when their total is
                    ' positive.
                    _bookingService.SetOtherCharges(_reservationNo)
                End If
                ' The stored commission terms are passed only for a source saved earlier. A
                ' due-date slot left empty falls back to the in-date.
                If Val(FieldValues(117)) > 0 Then
                    My.Forms.CommissionForm.SetCommissionOnIndex(CShort(Val(FieldValues(182))))
                    My.Forms.CommissionForm.SetCommissionAmount(Val(FieldValues(118)))
                    My.Forms.CommissionForm.SetRentPercent(Val(FieldValues(184)))
                    My.Forms.CommissionForm.SetOccupancyTaxPercent(Val(FieldValues(185)))
                    My.Forms.CommissionForm.SetDueDays(CInt(Val(FieldValues(183))))
                    My.Forms.CommissionForm.SetCommissionEnabled(CBool(IIf(CInt(Val(FieldValues(181))) = 1, True, False)))
                    My.Forms.CommissionForm.SetDueDateText(CStr(IIf(FieldValues(119) = "", DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True), FieldValues(119))))
                    My.Forms.CommissionForm.SetOtherChargePercent(Val(FieldValues(186)))
                    My.Forms.CommissionForm.SetSalesTaxPercent(Val(FieldValues(187)))

                End If
                ' While CommissionForm is open, AppState.CurrentDateText holds the formatted
                ' out-date. The previous text is kept in SavedDateFormat, and dateTextSaved tells
                ' the Finally block to restore it.
                If UseDateFormat Then
                    SavedDateFormat = AppState.CurrentDateText
                    dateTextSaved = True
                    AppState.CurrentDateText = DateFormatting.FormatDate(CStr(dtpOutDate.Value), False, True, True)
                End If
                'call rate paramater validation
                If My.Forms.CommissionForm.OpenForEdit(ChargeCodeA, ChargeCodeB, ChargeCodeC, dtpInDate.Value.Date, dtpOutDate.Value.Date) Then
                    _oneRateWasApplied = My.Forms.CommissionForm.GetPrepaidRent()
                    TaxExempt = My.Forms.CommissionForm.GetIsTaxExempt()

                    'select prepaid box if needed
                    If _isBreakfastIncluded And HourlyRental And TaxExempt Then
                        FieldValues(216) = 0
                        btnPrepaid.Checked = ButtonCheckState.Checked
                        btnPrepaid.Enabled = ButtonEnabled.[False]
                    Else
                        FieldValues(216) = IIf(btnPrepaid.Checked = ButtonCheckState.Unchecked, 1, 0)
                        btnPrepaid.Enabled = ButtonEnabled.[True]
                    End If

                    'get rate period and plan type
                    _planTypeId = My.Forms.CommissionForm.GetRateTier()
                    _ratePlanByPerDayPerDayRate = My.Forms.CommissionForm.GetRentAmount()
                    _planType = My.Forms.CommissionForm.GetBusinessSourceId()
                    ' The comparison uses slot 117 before it is overwritten further down, so the
                    ' records are copied only when a different, positive source id came back.
                    If _planType > 0 And Not Val(FieldValues(117)) = _planType Then
                        If SalesHelpers.CopyRecordsToTarget(_reservationNo, _planType, _primaryRateId, _reservationId, _tertiaryRateId) Then
                            IsComplimentary = True
                            ' The document list is refreshed only when CopyRecordsToTarget reports
                            ' success.
                            RefreshDocumentList(False)
                        End If
                    End If

                    FieldValues(182) = My.Forms.CommissionForm.GetCommissionOnIndex()
                    ' The amount is stored as formatted text, so it keeps AppState.AmountFormat
                    ' precision when read back with Val.
                    FieldValues(118) = Format(My.Forms.CommissionForm.GetCommissionAmount(), AppState.AmountFormat)
                    FieldValues(184) = My.Forms.CommissionForm.GetRentPercent()
                    FieldValues(185) = My.Forms.CommissionForm.GetOccupancyTaxPercent()
                    FieldValues(183) = My.Forms.CommissionForm.GetDueDays()
                    FieldValues(181) = IIf(My.Forms.CommissionForm.GetCommissionEnabled(), 1, 0)

                    FieldValues(119) = My.Forms.CommissionForm.GetDueDateText()
                    FieldValues(186) = My.Forms.CommissionForm.GetOtherChargePercent()
                    FieldValues(187) = My.Forms.CommissionForm.GetSalesTaxPercent()
                    'save plan type before reservation is saved
                    FieldValues(117) = _planType
                    _bookingService.IsBlocked = My.Forms.CommissionForm.GetApplyRate()
                    _bookingService.Amounts = My.Forms.CommissionForm.GetLevelAmounts()
                    _bookingService.Quantities = My.Forms.CommissionForm.GetLevelCounts()
                    ' Slot 180 mirrors the prepaid-rent flag as 1 or 0. The next SaveStay reads it
                    ' back through CBool.
                    If _oneRateWasApplied Then
                        FieldValues(180) = 1
                    Else
                        FieldValues(180) = 0
                    End If
                    'initialize plan type as prescribed
                    _bookingService.IsActive = _oneRateWasApplied
                    'assign prescribed plan type number
                    _bookingService.ChangeCount = _planType

                    If _oneRateWasApplied Then
                        ' SuppressRecalc is True only for the moment the rate period text changes,
                        ' so code that checks the flag during that change sees True.
                        SuppressRecalc = True
                        'get per day rate
                        txtRatePeriod.Text = Format(_ratePlanByPerDayPerDayRate, AppState.AmountFormat)
                        SuppressRecalc = False

                        'get cboPlanType selection from prescribed plan type number
                        cboPlanType.SelectedValue = -1 'clear cboPlanType value
                        cboPlanType.Enabled = True 'set enabled for value clearing
                        cboPlanType.SelectedValue = _planTypeId 'set selected value
                        cboPlanType.Enabled = False 'disable selection
                    Else
                        'hilight plan cell
                        If Val(FieldValues(209)) = 1 Then
                            _bookingService.BuildStatistics(_reservationNo, Val(txtRatePeriod.Text), dtpInDate.Value.Date, dtpInTime.Value, dtpOutDate.Value.Date,
                                                                 dtpOutTime.Value, chkOccupancyTaxCount.Checked, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True,
                                                                                                                     False),
                                                                                                                                True, "", -1, False, Nothing)
                            _bookingService.ExportReport(_reservationNo, chkOccupancyTaxCount.Checked, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), "", -1, False, Nothing)
                            UpdateOccupancyAmounts()
                            RecalculateDiscount(True)
                        End If

                    End If
                    ' The flag is inverted into the SQL text: breakfast included writes 0 and not
                    ' included writes 1. The reservation number has single quotes doubled so it
                    ' fits inside a quoted SQL literal.
                    _showList = Resources2.StringTable.GetString2(216552) & IIf(_isBreakfastIncluded, 0, 1) & Resources2.StringTable.GetString2(216556) & Resources2.StringTable.GetString2(216560) & Replace(_reservationNo, "'", "''") & Resources2.StringTable.GetString2(216564)
                    DatabaseModule.ExecuteCommand(_showList)

                    ' Same pattern as above for tax exemption. _bookingStatus 1 selects a
                    ' different middle fragment.
                    _showList = Resources2.StringTable.GetString2(216568) & IIf(TaxExempt, 0, 1) & Resources2.StringTable.GetString2(216572) & Resources2.StringTable.GetString2(216576) & IIf(_bookingStatus = 1, Resources2.StringTable.GetString2(216580), Resources2.StringTable.GetString2(216584)) & Resources2.StringTable.GetString2(216588) & Resources2.StringTable.GetString2(216592) & Replace(_reservationNo, "'", "''") & Resources2.StringTable.GetString2(216596)
                    DatabaseModule.ExecuteCommand(_showList)
                    ChargesPosted = True

                    'log other charge names to reservation charges table
                    If Not RatesApplied Then
                        ' Types 0 and 1 log against the primary rate id with the booking type
                        ' itself. Types 2 and 3 choose between the reservation id (type 2) and the
                        ' tertiary id (type 3) according to which ids are set.
                        If _bookingType = 1 Or _bookingType = 0 Then
                            _bookingService.LogEvent(_reservationNo, _primaryRateId, _bookingType)
                        ElseIf _bookingType = 2 Then
                            If _tertiaryRateId > 0 And _reservationId < 0 Then
                                _bookingService.LogEvent(_reservationNo, _tertiaryRateId, 3)
                            Else
                                _bookingService.LogEvent(_reservationNo, _reservationId, 2)
                            End If
                        ElseIf _bookingType = 3 Then
                            If _reservationId > 0 And _tertiaryRateId Then
                                _bookingService.LogEvent(_reservationNo, _reservationId, 2)
                            Else
                                _bookingService.LogEvent(_reservationNo, _tertiaryRateId, 3)
                            End If
                        End If
                        RatesApplied = True
                    End If

                    ' Third update, built in the same way, for the hourly-rental flag.
                    _showList = Resources2.StringTable.GetString2(216600) & IIf(HourlyRental, 0, 1) & Resources2.StringTable.GetString2(216604) & Resources2.StringTable.GetString2(216608) & IIf(_bookingStatus = 1, Resources2.StringTable.GetString2(216612), Resources2.StringTable.GetString2(216616)) & Resources2.StringTable.GetString2(216620) & Resources2.StringTable.GetString2(216624) & Replace(_reservationNo, "'", "''") & Resources2.StringTable.GetString2(216628)
                    DatabaseModule.ExecuteCommand(_showList)
                    IsMember = True
                End If
                ' Restores the date text on the normal path, including when OpenForEdit returned
                ' False.
                If UseDateFormat Then
                    AppState.CurrentDateText = SavedDateFormat
                End If
                ' Assigning Nothing to a My.Forms default instance releases it, so the next access
                ' creates a fresh form.
                My.Forms.frmPlanTypes = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(216632), ex.Message, "")
            ' Exit Sub here still runs the Finally block, so the date text is restored even when
            ' the dialog or an update throws.
            Exit Sub
        Finally
            If UseDateFormat AndAlso dateTextSaved Then
                AppState.CurrentDateText = SavedDateFormat
            End If
        End Try

    End Sub

    'Unit properties
    Private Sub btnUnitProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnitProperties.Click
        Try
            ' The unit details come from ChargeCodeA as of the stay's in-date.
            My.Forms.UnitDetailsForm.ShowUnit(ChargeCodeA, dtpInDate.Value)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(216636), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' DayNames is indexed by the DayOfWeek value, which counts from Sunday = 0 in the current
    ''' culture. A Monday returns DayNames(1).
    ''' </summary>
    Private Function GetDayName(ByVal day As DateTime) As String
        Return System.Globalization.DateTimeFormatInfo.CurrentInfo.DayNames(day.DayOfWeek)
    End Function

    ''' <summary>
    ''' The header is cleared first, and each branch overwrites it. A non-blank note wins outright
    ''' and skips the status lookup. Otherwise the first non-empty of Email, Reference and
    ''' ExternalId from LoadLatestStatus decides the text, and the stay's date range is the
    ''' fallback.
    ''' </summary>
    Private Sub UpdateStayHeader(ByVal note As String)
        hgStayInfo.ValuesSecondary.Description = ""
        If Trim(note) <> "" Then
            hgStayInfo.ValuesSecondary.Description = Localizer.GetString(599, Resources2.StringTable.GetString2(216640)) & note
        Else
            Try
                _bookingService.LoadLatestStatus(_reservationNo, dtpInDate.Value, dtpOutDate.Value, CInt(cboUnit.SelectedValue), CInt(cboMicroUnit.SelectedValue))
                If _bookingService.Email <> "" Then
                    ' The Email value is passed through FormatDate as a date and embedded between
                    ' string-table fragments.
                    hgStayInfo.ValuesSecondary.Description = Resources2.StringTable.GetString2(216644) & AppState.AppName & Resources2.StringTable.GetString2(216648) & DateFormatting.FormatDate(_bookingService.Email, True, True, True) & Resources2.StringTable.GetString2(216652)
                    Exit Sub
                End If
                If _bookingService.Reference <> "" Then
                    ' This case shows a message box and leaves the header empty, because Exit Sub
                    ' skips the date-range fallback.
                    zaldetiaMsgBox.Show(AppState.PrinterQueue & Resources2.StringTable.GetString2(216656) & AppState.PrinterQueue & Resources2.StringTable.GetString2(216660) & DateFormatting.FormatDate(_bookingService.Reference, True, True, True) & Resources2.StringTable.GetString2(216664), AppState.AppTitle, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                If _bookingService.ExternalId <> "" Then
                    Dim unitName As String = ""
                    Dim cmd As SqlCommand = Nothing
                    Dim reader As SqlDataReader = Nothing
                    Dim sql As String = ""
                    sql = Resources2.StringTable.GetString2(216668)
                    cmd = New SqlCommand()
                    With cmd
                        .CommandText = sql
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .Parameters.Clear()
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(216672), _reservationNo)
                        ' The reader is opened on the shared AppState.DbConnection. SqlClient
                        ' allows only one open reader per connection unless multiple active result
                        ' sets are enabled, so the Finally below closes it and disposes the
                        ' command even if reading fails.
                        reader = .ExecuteReader()
                    End With
                    Try
                        If reader.HasRows Then
                            reader.Read()
                            unitName = CStr(reader(Resources2.StringTable.GetString2(216676)))
                        Else
                            ' With no row found, the unit name falls back to the text shown in
                            ' cboUnit.
                            unitName = cboUnit.Text
                        End If
                    Finally
                        reader.Close()
                        cmd.Dispose()
                    End Try
                    Dim maintenanceDate As String = _bookingService.ExternalId
                    ' The date counts when it falls inside the stay, both ends included. A date
                    ' outside the stay falls through to the date-range header.
                    If dtpInDate.Value.Date <= CDate(DateFormatting.FormatDate(maintenanceDate, True, True, True)) And dtpOutDate.Value.Date >= CDate(DateFormatting.FormatDate(maintenanceDate, True, True, True)) Then
                        hgStayInfo.ValuesSecondary.Description = Resources2.StringTable.GetString2(216680)
                        ' Three placeholders in the template are replaced in turn with the
                        ' application name, the unit name and the formatted date.
                        hgStayInfo.ValuesSecondary.Description = Replace(hgStayInfo.ValuesSecondary.Description, Resources2.StringTable.GetString2(216684), AppState.AppName)
                        hgStayInfo.ValuesSecondary.Description = Replace(hgStayInfo.ValuesSecondary.Description, Resources2.StringTable.GetString2(216688), unitName)
                        hgStayInfo.ValuesSecondary.Description = Replace(hgStayInfo.ValuesSecondary.Description, Resources2.StringTable.GetString2(216692), DateFormatting.FormatDate(maintenanceDate, True, True, True))
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' After an error is handled, execution continues, so the plain date-range header
                ' is still written.
                AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(216696), ex.Message, "")
            End Try
            Dim fromDate As String = Format(dtpInDate.Value.Date, Resources2.StringTable.GetString2(216700))
            Dim toDate As String = Format(dtpOutDate.Value.Date, Resources2.StringTable.GetString2(216704))
            hgStayInfo.ValuesSecondary.Description = fromDate & Resources2.StringTable.GetString2(216708) & toDate
        End If
    End Sub

    ''' <summary>
    ''' Editing is refused only when a deposit exists, AppState.IsLocked is set and the access level
    ''' for AppState.CodeSequence is 3. If any one of these does not hold, the function returns
    ''' True.
    ''' </summary>
    Private Function CanEditStay() As Boolean
        Dim message As String = ""
        Dim accessLevel As Integer = 0
        Try
            accessLevel = AppState.AccessLevels(AppState.CodeSequence)
            If _hasDeposit And AppState.IsLocked And accessLevel = 3 Then
                zaldetiaMsgBox.Show(Localizer.GetString(1122, Resources2.StringTable.GetString2(216712)), AppState.AppTitle, MessageBoxIcon.Exclamation)
                Return False
            End If
            Return True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(216716), ex.Message, "")
        End Try
        ' Reached only after an exception, so a failed check blocks editing.
        Return False
    End Function

    Private Function ValidateStartDate() As Boolean
        Dim message As String = ""
        Try
            ' An empty slot 79 always passes.
            If FieldValues(79) = "" Then
                Return True
            End If
            If FieldValues(79) <> "" Then
                ' The value fails when its formatted string sorts after the formatted reference
                ' date, or when DateDiff counts fewer year boundaries than AppState.CodeLevel.
                ' DateDiff with Year counts calendar-year changes, not full years. A value 14
                ' calendar years before the reference date gives 14, which fails when CodeLevel is
                ' 18.
                If DateFormatting.FormatDate(FieldValues(79), False, True, True) > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Or DateDiff(DateInterval.Year, CDate(FieldValues(79)), AppState.ReferenceDate) < AppState.CodeLevel Then
                    message = Localizer.GetString(1123, Resources2.StringTable.GetString2(216720))
                    ' The placeholder in the localized message is replaced with CodeLevel.
                    message = Replace(message, Resources2.StringTable.GetString2(216724), CStr(AppState.CodeLevel))
                    ' When IsHeaderRepeated is False, a failing value is cleared silently and the
                    ' check passes. Only when it is True does the user see the message and get
                    ' False.
                    If Not AppState.IsHeaderRepeated Then
                        FieldValues(79) = ""
                        Return True
                    End If
                    zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxIcon.Exclamation)
                    Return False
                End If
                Return True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(216728), ex.Message, "")
        End Try
        ' Reached after an exception, for example when CDate cannot parse slot 79, so an
        ' unreadable value fails the check.
        Return False
    End Function

    'Key down on total rent amount
    Private Sub OnKeyDownDelete(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTotalRentAmt.KeyDown
        Try
            'check for delete key
            If e.KeyCode = Keys.Delete Then
                ' Only the Delete key sets _isPreview. Other keys leave it as it was, and nothing
                ' here resets it.
                _isPreview = True
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(216732), ex.Message, "")

        End Try

    End Sub

#End Region

End Class
