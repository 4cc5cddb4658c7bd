' Copies the reservation form's controls and private fields into a form of data the booking code
' can use, and asks the booking service to reload daily charges. SubmitBookingUpdate chooses the
' rate id and date arguments for _bookingService.LoadDailyStats from _bookingType.
' RefreshPrimaryAddressState keeps the primary address box in step with the stored primary choice.
' BuildReservationValues fills the shared FieldValues collection by fixed index, reading some
' entries (78, 114, 117, 118, 181 to 187) that earlier code must already have loaded. Every method
' catches its own exceptions and hands them to AppState.HandleError instead of rethrowing.
Imports Resources2

Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Calculating functions"

    ''' <summary>
    ''' Loading the room charge rates for the current stay
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubmitBookingUpdate(ByVal CheckedWithDB As Boolean)

        Try
            ' Types 0 and 1 pass _primaryRateId, type 2 passes _reservationId and type 3 passes
            ' _tertiaryRateId; any other _bookingType makes no call at all. In every call an empty
            ' FieldValues(114) becomes False, any other text is passed as it stands, and the ninth
            ' argument is True only when ChargeCodeB is positive.
            If (_bookingType = 1 Or _bookingType = 0) Then
                ' Hourly stays pass the out and in moments as combined date and time, so the
                ' hourly flag argument here is always True. Daily stays pass only the out date
                ' with no time, Nothing for the in moment, and a False hourly flag.
                If btnHourlyRental.Checked = CheckState.Checked Then
                    Call _bookingService.LoadDailyStats(_reservationNo, _primaryRateId, CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), _bookingType, _
                                                   IIf(btnHourlyRental.Checked = CheckState.Checked, True, False), CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), IIf(FieldValues(114) = "", False, FieldValues(114)), _
                                                   CheckedWithDB, IIf(ChargeCodeB > 0, True, False), 0)
                Else
                    Call _bookingService.LoadDailyStats(_reservationNo, _primaryRateId, dtpOutDate.Value, _bookingType, _
                                                   IIf(btnHourlyRental.Checked = CheckState.Checked, True, False), Nothing, IIf(FieldValues(114) = "", False, FieldValues(114)), _
                                                   CheckedWithDB, IIf(ChargeCodeB > 0, True, False), 0)
                End If
            ElseIf _bookingType = 2 Then
                Call _bookingService.LoadDailyStats(_reservationNo, _reservationId, CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), _bookingType, _
                                               IIf(btnHourlyRental.Checked = CheckState.Checked, True, False), CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), IIf(FieldValues(114) = "", False, FieldValues(114)), _
                                               CheckedWithDB, IIf(ChargeCodeB > 0, True, False), 0)
            ElseIf _bookingType = 3 Then
                ' Both branches pass _tertiaryRateId and differ only in the last argument: 0 when
                ' the id is positive, otherwise _extendedDays.
                If _tertiaryRateId > 0 Then
                    Call _bookingService.LoadDailyStats(_reservationNo, _tertiaryRateId, CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), _bookingType, _
                                                   IIf(btnHourlyRental.Checked = CheckState.Checked, True, False), CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), IIf(FieldValues(114) = "", False, FieldValues(114)), _
                                                   CheckedWithDB, IIf(ChargeCodeB > 0, True, False), 0)
                Else
                    Call _bookingService.LoadDailyStats(_reservationNo, _tertiaryRateId, CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), _bookingType, _
                                                   IIf(btnHourlyRental.Checked = CheckState.Checked, True, False), CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), IIf(FieldValues(114) = "", False, FieldValues(114)), _
                                                   CheckedWithDB, IIf(ChargeCodeB > 0, True, False), _extendedDays)
                End If
            End If
        Catch ex As System.Exception
            ' Only the message is reported; daily charges keep whatever state the service reached
            ' before the failure.
            AppState.HandleError(_errorPrefix & StringTable.GetString2(210652), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Setting the primary address check box for the selected guest tab
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshPrimaryAddressState()

        Try
            ' Only the first guest tab is handled; on any other tab the checkbox keeps its current
            ' state.
            Select Case tbGuestInfo.SelectedIndex
                Case 0
                    If (_addressPrimaryResult = AddressFieldKey) Then
                        chkPrimaryAddress.Checked = True
                    Else
                        chkPrimaryAddress.Checked = False
                    End If
                    ' Zero means no address is primary yet, so the box stays open to the user.
                    ' Otherwise it is enabled only when this address is the primary one. Example:
                    ' with _addressPrimaryResult 5 and AddressFieldKey 5 it is checked and
                    ' enabled; with AddressFieldKey 3 it is unchecked and disabled.
                    If (_addressPrimaryResult = 0) Then
                        chkPrimaryAddress.Enabled = True
                    Else
                        chkPrimaryAddress.Enabled = chkPrimaryAddress.Checked
                    End If
            End Select

        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(210656), ex.Message, "")
        End Try

    End Sub

#End Region

#Region "Perform function"

    ''' <summary>
    ''' Filling the reservation values from the form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildReservationValues()
        ' Reused for each of the four tax queries below.
        Dim strSql As String = ""
        Dim taxTotal As Double
        Dim currentTime As DateTime
        Dim checkOutTime As DateTime
        Dim businessTime As DateTime

        Try
            ' Each assignment stores a string at a fixed index. Entries not assigned on a given
            ' path keep their earlier values, so the result depends on what was loaded before this
            ' call.
            With FieldValues
                .Item(1) = CStr(_primaryRateId)
                ' Request count 9 resets the field itself, not just the stored copy, so later code
                ' that tests _reservationId sees -1. Count 10 does the same to _tertiaryRateId,
                ' which changes the tests at index 145 and the room-change check further down.
                If AppState.ActiveRequestCount = 9 Then
                    _reservationId = -1
                End If
                .Item(89) = CStr(_reservationId)
                If AppState.ActiveRequestCount = 10 Then
                    _tertiaryRateId = -1
                End If
                .Item(90) = CStr(_tertiaryRateId)
                .Item(92) = CStr(AppState.ClientModuleId)
                .Item(93) = CStr(AppState.ClientModuleId)
                .Item(94) = CStr(-1)
                ' For day counts 1 and 4 under a non-zero numbering mode, index 95 gets a date
                ' code only for a new booking (_primaryRateId = -1) and is otherwise left
                ' unchanged. Mode 0 and every other day count take the folio text box.
                Select Case _dayCount
                    Case 1, 4
                        If AppState.FolioNumberingMode <> 0 Then
                            If _primaryRateId = -1 Then
                                .Item(95) = SalesHelpers.BuildDateCode(dtpInDate.Value)
                            End If
                        Else
                            .Item(95) = Trim(txtFolioNumber.Text)
                        End If
                    Case Else
                        .Item(95) = Trim(txtFolioNumber.Text)
                End Select
                .Item(96) = CStr(dtpInDate.Value)
                .Item(161) = DateFormatting.FormatTime(CStr(dtpInTime.Value), False)
                .Item(97) = ""
                .Item(98) = CStr(dtpOutDate.Value)
                .Item(162) = DateFormatting.FormatTime(CStr(dtpOutTime.Value), False)
                .Item(99) = ""
                .Item(100) = CStr(nduNoOfDays.Value)
                .Item(101) = CStr(ChargeCodeA)
                .Item(211) = CStr(ChargeCodeA)
                ' Val reads only the leading number, with a period as the decimal mark, so
                ' "12.5abc" stores "12.5" and an empty box stores "0".
                .Item(107) = CStr(Val(txtTotalOccupancyChargeAmt.Text))
                .Item(108) = CStr(Val(txtTotalOccupancyTaxAmt.Text))
                .Item(109) = CStr(Val(txtTotalOtherChargesAmt.Text))
                .Item(110) = CStr(0)
                .Item(156) = _chargeFlags
                .Item(111) = CStr(_balanceValue)
                .Item(157) = CStr(IIf(_isTaxExempt, 1, 0))
                .Item(158) = _taxCode
                .Item(112) = CStr(Val(txtDiscountAmount.Text))
                .Item(113) = CStr(Val(txtTotalAmtPaid.Text))
                .Item(199) = CStr(Val(txtAuthorizePayment.Text))
                .Item(128) = CStr(Val(txtBalanceAmt.Text))
                ' Stored as the text "True" or "False". The hour count at 164 is kept only for
                ' hourly stays and is 0 otherwise.
                .Item(163) = CStr(IIf(btnHourlyRental.Checked = CheckState.Checked, True, False))
                If btnHourlyRental.Checked = CheckState.Checked Then
                    .Item(164) = CStr(nduNoOfHours.Value)
                Else
                    .Item(164) = CStr(0)
                End If
                .Item(115) = CStr(IIf(chkOccupancyTaxCount.Checked, 1, 0))
                .Item(116) = CStr(cboBusinessSourceCategory.SelectedValue)
                ' Normalises whatever is already at 117 to a number string, so an empty entry
                ' becomes "0".
                .Item(117) = CStr(Val(FieldValues(117)))
                ' Three cases: a zero at 181 clears all tax entries; a zero at 182 clears only the
                ' percentages at 184 to 187 and reformats the existing 118; otherwise 118 is
                ' recomputed from the database.
                If Val(FieldValues(181)) = 0 Then
                    .Item(118) = CStr(0)
                    .Item(182) = CStr(0)
                    .Item(119) = ""
                    .Item(184) = CStr(0)
                    .Item(185) = CStr(0)
                    .Item(186) = CStr(0)
                    .Item(187) = CStr(0)
                    .Item(183) = CStr(0)
                ElseIf Val(FieldValues(182)) = 0 Then
                    .Item(184) = CStr(0)
                    .Item(185) = CStr(0)
                    .Item(186) = CStr(0)
                    .Item(187) = CStr(0)
                    .Item(118) = Format(Val(FieldValues(118)), AppState.AmountFormat)
                Else
                    ' Each positive percentage multiplies its query result. Example: a result of
                    ' 200 at 5 percent adds 10, and 300 at 2 percent adds 6, giving 16 formatted
                    ' by AmountFormat. Percentages of zero or less skip their query, and
                    ' non-numeric results count as 0.
                    taxTotal = 0
                    If Val(.Item(184)) > 0 Then
                        strSql = StringTable.GetString2(210660) & _reservationNo & StringTable.GetString2(210664)
                        taxTotal += Val(DatabaseModule.QueryString(strSql)) * Val(.Item(184)) / 100
                    End If
                    If Val(.Item(186)) > 0 Then
                        strSql = StringTable.GetString2(210668) & _reservationNo & StringTable.GetString2(210672)
                        taxTotal += Val(DatabaseModule.QueryString(strSql)) * Val(.Item(186)) / 100
                    End If
                    If Val(.Item(185)) > 0 Then
                        strSql = StringTable.GetString2(210676) & _reservationNo & StringTable.GetString2(210680)
                        taxTotal += Val(DatabaseModule.QueryString(strSql)) * Val(.Item(185)) / 100
                    End If
                    If Val(.Item(187)) > 0 Then
                        strSql = StringTable.GetString2(210684) & _reservationNo & StringTable.GetString2(210688)
                        taxTotal += Val(DatabaseModule.QueryString(strSql)) * Val(.Item(187)) / 100
                    End If
                    .Item(118) = Format(taxTotal, AppState.AmountFormat)
                End If
                .Item(120) = CStr(1)
                ' CInt rounds halves to even, so "2.5" stores "2" and "3.5" stores "4".
                .Item(78) = CStr(CInt(Val(FieldValues(78))))
                .Item(80) = ""
                .Item(81) = Trim(txtRemarkGuest.Text)
                .Item(121) = Trim(txtRemarkCheckIn.Text)
                .Item(122) = Trim(txtRemarkInHouse.Text)
                .Item(123) = Trim(txtRemarkCheckOut.Text)
                .Item(124) = Trim(txtRemarkPayment.Text)
                .Item(125) = CStr(IIf(_hasDeposit, 1, 0))
                .Item(127) = CStr(IIf(_hasDiscount, 1, 0))
                ' True converts to -1, and -1 And 7 gives 7 while False gives 0, so this holds
                ' exactly when _primaryRateId is -1. Only new bookings get fresh codes at 129 and
                ' 88; existing ones keep theirs.
                If (_primaryRateId = -1) And 7 Then
                    .Item(129) = CStr(AppState.GenerateUniqueCode())
                    .Item(88) = CStr(AppState.GenerateUniqueCode())
                End If
                ' When ShowParameters is set, the stamp goes through AppState.ApplyTimeOffset;
                ' otherwise the raw clock is used. The same choice is repeated for the checkout
                ' stamp and for index 148.
                If AppSettings.ShowParameters Then
                    currentTime = DateTime.Now
                    currentTime = AppState.ApplyTimeOffset(currentTime)
                    .Item(130) = CStr(currentTime)
                Else
                    .Item(130) = CStr(DateTime.Now)
                End If
                .Item(131) = CStr(AppState.ReferenceDate)
                ' Checkout stamps at 132 and 133 are written only for status 4; any other status
                ' leaves them as they were.
                If _bookingStatus = 4 Then
                    If AppSettings.ShowParameters Then
                        checkOutTime = DateTime.Now
                        checkOutTime = AppState.ApplyTimeOffset(checkOutTime)
                        .Item(132) = CStr(checkOutTime)
                    Else
                        .Item(132) = CStr(DateTime.Now)
                    End If
                    .Item(133) = CStr(AppState.ReferenceDate)
                End If
                .Item(134) = CStr(AppState.ClientModuleId)
                .Item(135) = CStr(AppState.ClientModuleId)
                .Item(136) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                .Item(137) = CStr(False)
                .Item(142) = CStr(cboConfirm.SelectedIndex)
                .Item(146) = Trim(txtFranchiesFolioNo.Text)
                .Item(144) = CStr(IIf(_isMainGuest, 1, 0))
                .Item(143) = CStr(IIf(_isOptionE, 1, 0))
                ' A positive tertiary id looks its value up in the database; otherwise the client
                ' module id is used.
                If _tertiaryRateId > 0 Then
                    .Item(145) = DatabaseModule.QueryString(StringTable.GetString2(210692) & CStr(_tertiaryRateId))
                Else
                    .Item(145) = CStr(AppState.ClientModuleId)
                End If
                If AppSettings.ShowParameters Then
                    ' Joins the reference date text, a separator from the string table and the
                    ' current short time, then parses the result. If the text does not form a
                    ' valid date, CDate throws and the handler below runs, leaving later indexes
                    ' unfilled.
                    businessTime = CDate(CStr(AppState.ReferenceDate) & StringTable.GetString2(210696) & Format(Now, AppState.ShortTimePattern))
                    businessTime = AppState.ApplyTimeOffset(businessTime)
                    .Item(148) = DateFormatting.FormatDateRange(AppState.ReferenceDate, businessTime)
                Else
                    .Item(148) = DateFormatting.FormatDateRange(AppState.ReferenceDate, Now)
                End If
                .Item(149) = CStr(False)
                .Item(153) = CStr(ChargeCodeC)
                .Item(154) = CStr(cboBuilding.SelectedValue)
                .Item(155) = CStr(cboFloor.SelectedValue)
                .Item(151) = CStr(IIf(_allowEdit, 1, 0))
                .Item(152) = CStr(IIf(_allowCheckIn, 1, 0))
                .Item(84) = txtCompanyName.Text
                .Item(159) = CStr(ChargeCodeB)
                ' "True" only for request counts 1, 2, 5 and 6.
                .Item(160) = CStr(IIf(AppState.ActiveRequestCount = 6 Or AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5, True, False))
                .Item(165) = CStr(Val(txtPINnumberUsed.Text))
                .Item(166) = DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)
                .Item(167) = DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)
                .Item(168) = Format(dtpInTime.Value, StringTable.GetString2(210700))
                .Item(169) = Format(dtpOutTime.Value, StringTable.GetString2(210704))
                .Item(2) = CStr(GuestCount2)
                ' If none of the three buttons is checked, 179 keeps its previous value.
                If NoRadioButton.Checked Then
                    .Item(179) = StringTable.GetString2(210708)
                ElseIf rdbtnYesWarnning.Checked Then
                    .Item(179) = StringTable.GetString2(210712)
                ElseIf rdbtnYes.Checked Then
                    .Item(179) = StringTable.GetString2(210716)
                End If
                .Item(170) = CStr(0)
                .Item(171) = lblPlanDays.Text
                .Item(172) = CStr(Val(txtRatePeriod.Text))
                .Item(173) = CStr(_discountCode)
                .Item(174) = CStr(0)
                .Item(175) = _reservationNo
                .Item(176) = CStr(LastCheckIn)
                .Item(177) = CStr(IsFlagged)
                .Item(126) = CStr(IIf(_hasSaved, 1, 0))
                .Item(189) = CStr(IIf(_isBreakfastIncluded, 1, 0))
                .Item(190) = CStr(IIf(HourlyRental, 1, 0))
                .Item(191) = CStr(IIf(TaxExempt, 1, 0))
                ' Stamps 193 and 194 with the last business date and module id only for bookings
                ' without a positive primary id. The first three branches cover a positive current
                ' room count, a positive GetInt2, or both, so the last branch runs only when both
                ' are zero or less. Example: room count 3, GetInt2 1 and ChargeCodeB 4 stamps;
                ' with ChargeCodeB 3 nothing is written.
                If GetInt3() > 0 And _primaryRateId <= 0 Then
                    If _currentRoomCount > 0 And GetInt2() > 0 Then
                        If _currentRoomCount <> ChargeCodeB Then
                            .Item(193) = CStr(AppState.LastBusinessDate)
                            .Item(194) = CStr(AppState.ClientModuleId)
                        End If
                    ElseIf _currentRoomCount > 0 And GetInt2() <= 0 Then
                        .Item(193) = CStr(AppState.LastBusinessDate)
                        .Item(194) = CStr(AppState.ClientModuleId)
                    ElseIf _currentRoomCount <= 0 And GetInt2() > 0 Then
                        .Item(193) = CStr(AppState.LastBusinessDate)
                        .Item(194) = CStr(AppState.ClientModuleId)
                    ElseIf _originalRoomCount > 0 And ChargeCodeA > 0 AndAlso _originalRoomCount <> ChargeCodeA Then
                        .Item(193) = CStr(AppState.LastBusinessDate)
                        .Item(194) = CStr(AppState.ClientModuleId)
                    End If
                End If
                ' A separate check that can stamp the same two entries when GetInt3 is not
                ' positive and the tertiary room id differs from ChargeCodeC. Neither check ever
                ' clears 193 or 194.
                If GetInt3() <= 0 And _primaryRateId <= 0 And _tertiaryRateId > 0 AndAlso _originalRoomId <> ChargeCodeC Then
                    .Item(193) = CStr(AppState.LastBusinessDate)
                    .Item(194) = CStr(AppState.ClientModuleId)
                End If
                .Item(195) = CStr(IIf(dtpTurnDownTime.Checked, 1, 0))
                If dtpTurnDownTime.Checked Then
                    .Item(196) = DateFormatting.FormatDateRange(AppState.ReferenceDate, dtpTurnDownTime.Value)
                    .Item(197) = txtTurnDownRemark.Text.Trim()
                Else
                    ' DBNull.Value.ToString() returns an empty string, so an unchecked turndown
                    ' stores empty text in both entries.
                    .Item(196) = DBNull.Value.ToString()
                    .Item(197) = ""
                End If
                .Item(198) = txtRemarkSpecialRequest.Text.Trim()
                .Item(200) = CStr(nduHouseKeepingfrequency.Value)
                .Item(202) = CStr(IIf(btnLock.Checked = CheckState.Checked, 1, 0))
                .Item(212) = _messageText
                .Item(213) = CStr(_housekeepingMode)
                .Item(214) = CStr(IIf(chkIssueReceipt.Checked, 1, 0))
                .Item(216) = CStr(IIf(btnPrepaid.Checked = CheckState.Checked, 1, 0))
            End With
        Catch ex As System.Exception
            ' Entries written before the failure stay in FieldValues, so a partly filled set can
            ' remain. BuildBookingStateKey is passed along as extra context for the report.
            AppState.HandleError(_errorPrefix & StringTable.GetString2(210720), ex.Message, BuildBookingStateKey())
        End Try
    End Sub

#End Region
End Class
