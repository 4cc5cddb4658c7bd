' LoadReservationData fills the reservation form's controls and private fields from the
' FieldValues array, then drives _bookingService to load rates, plan types and totals. The work
' runs as seven Try blocks in a fixed order. If any block throws, the error goes to
' AppState.HandleError with that block's own message pair and the BuildBookingStateKey text,
' _isClosing is set, the form is closed and False is returned, so no later block runs. IDs are
' parsed first because the rate calls depend on them, and the btnHourlyRental state is set before
' the day and hour spinners and the dates. Dates reach _bookingService before plan types load, and
' totals are recalculated only after the rate records are populated and saved.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports Reports.ResourceStrings

Partial Public Class ReservationForm
    Inherits KryptonForm

#Region "Methods"

    ''' <summary>
    ''' True comes back only when every block finishes, so a False result means the form has already
    ''' been closed.
    ''' </summary>
    Private Function LoadReservationData() As Boolean

        ' Takes _bookingService.Discount once plan types are loaded, and is written to
        ' txtRatePeriod by a later block.
        Dim dblRatePeriod As Double
        Dim intRoomHoursOut As Integer = 0
        ' Holds the integer result of a lookup keyed by GuestCount2. The values 0, 1 and 2 each
        ' select one radio button, and any other value leaves all three unchanged.
        Dim intComputeVPD As Integer = 0

        Try

            txtFolioNumber.Text = FieldValues(95)

            ' An empty field becomes -1, so the later "> 0" tests treat the ID as absent. A
            ' non-empty, non-numeric value fails the implicit conversion and ends the load through
            ' the Catch.
            _primaryRateId = IIf(FieldValues(1) = "", -1, FieldValues(1))
            _reservationId = IIf(FieldValues(89) = "", -1, FieldValues(89))
            _tertiaryRateId = IIf(FieldValues(90) = "", -1, FieldValues(90))

            SetInt3(_reservationId)
            SetInt5(_tertiaryRateId)

            txtPINnumberUsed.Text = FieldValues(165)
            txtPINnumberUsed.ReadOnly = True
            If txtPINnumberUsed.Text = "" Then
                txtPINnumberUsed.Visible = False
            End If
            lblPINNumberUsed.Visible = txtPINnumberUsed.Visible
        Catch ex As Exception
            ' _isClosing is set before Close is called, and each block's Catch passes a distinct
            ' message pair so the failing block can be identified.
            AppState.HandleError(_errorPrefix & StringTable.GetString2(210476), StringTable.GetString2(210480), BuildBookingStateKey() & ex.ToString)
            _isClosing = True
            Me.Close()
            Return False
        End Try

        Try

            ' _maxValue copies the combo's resulting SelectedValue rather than the raw field, so
            ' it reflects what the bound list accepted.
            cboBusinessSourceCategory.SelectedValue = Val(FieldValues(116))
            _maxValue = cboBusinessSourceCategory.SelectedValue

            If Val(FieldValues(180)) = 1 Then

                _bookingService.IsActive = True

            Else

                _bookingService.IsActive = False

            End If

            ' CInt(Val("")) yields 0. The same field 117 is also spliced into the lookup query
            ' below.
            _bookingService.ChangeCount = CInt(Val(FieldValues(117)))

            _isBreakfastIncluded = IIf(Val(FieldValues(189)) = 1, True, False)
            HourlyRental = IIf(Val(FieldValues(190)) = 1, True, False)
            TaxExempt = IIf(Val(FieldValues(191)) = 1, True, False)

            If Val(FieldValues(180)) = 1 Then

                ' Val keeps only the leading numeric part of field 117, so "12abc" inserts 12
                ' between the two fixed query fragments.
                Dim strSQLCmd As String = StringTable.GetString2(210484) & Val(FieldValues(117)) & StringTable.GetString2(210488)
                Dim scmdSQLCmd As New SqlCommand
                Dim scnrSQLRdr As SqlDataReader

                ' The command runs on the shared AppState.DbConnection, which ExecuteReader
                ' requires to be open already.
                With scmdSQLCmd
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQLCmd
                    scnrSQLRdr = .ExecuteReader
                End With

                Try
                    ' Only the first row is read. When its first looked-up column is zero or less,
                    ' six amounts and six quantities are copied into dictionaries keyed 0 to 5 and
                    ' IsBlocked is set; otherwise IsBlocked is cleared. With no rows at all,
                    ' IsBlocked keeps its previous value.
                    If scnrSQLRdr.HasRows = True Then
                        scnrSQLRdr.Read()
                        If scnrSQLRdr(StringTable.GetString2(210492)) <= 0 Then
                            Dim carrAmountPer As New Dictionary(Of Integer, Double)
                            Dim carrChargeOnRate As New Dictionary(Of Integer, Integer)

                            ' Each column is converted implicitly to Double or Integer, so a
                            ' column that cannot convert throws into the block's Catch.
                            carrAmountPer.Add(0, scnrSQLRdr(StringTable.GetString2(210496)))
                            carrAmountPer.Add(1, scnrSQLRdr(StringTable.GetString2(210500)))
                            carrAmountPer.Add(2, scnrSQLRdr(StringTable.GetString2(210504)))
                            carrAmountPer.Add(3, scnrSQLRdr(StringTable.GetString2(210508)))
                            carrAmountPer.Add(4, scnrSQLRdr(StringTable.GetString2(210512)))
                            carrAmountPer.Add(5, scnrSQLRdr(StringTable.GetString2(210516)))

                            carrChargeOnRate.Add(0, scnrSQLRdr(StringTable.GetString2(210520)))
                            carrChargeOnRate.Add(1, scnrSQLRdr(StringTable.GetString2(210524)))
                            carrChargeOnRate.Add(2, scnrSQLRdr(StringTable.GetString2(210528)))
                            carrChargeOnRate.Add(3, scnrSQLRdr(StringTable.GetString2(210532)))
                            carrChargeOnRate.Add(4, scnrSQLRdr(StringTable.GetString2(210536)))
                            carrChargeOnRate.Add(5, scnrSQLRdr(StringTable.GetString2(210540)))

                            _bookingService.IsBlocked = True
                            _bookingService.Amounts = carrAmountPer
                            _bookingService.Quantities = carrChargeOnRate
                        Else
                            _bookingService.IsBlocked = False
                        End If
                    End If
                Finally
                    ' The Finally closes the reader even when a read throws, which frees the
                    ' shared connection for the commands that follow in this method.
                    scnrSQLRdr.Close()
                End Try
                scnrSQLRdr = Nothing

                scmdSQLCmd.Parameters.Clear()
                scmdSQLCmd = Nothing

            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(210544), StringTable.GetString2(210548), BuildBookingStateKey() & ex.ToString)
            _isClosing = True
            Me.Close()
            Return False
        End Try

        Try

            ' This block runs only for an existing record (either ID positive) or when
            ' ConfirmationNo matches a fixed string. Field 163 being True leaves btnHourlyRental
            ' unchecked, and False checks it.
            If _primaryRateId > 0 Or _reservationId > 0 Or ConfirmationNo = StringTable.GetString2(210552) Then

                If CBool(FieldValues(163)) Then

                    btnHourlyRental.Checked = ButtonCheckState.Unchecked

                Else

                    btnHourlyRental.Checked = ButtonCheckState.Checked

                End If

                If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then

                    ' A stored hour count of 0 is shown as 1.
                    nduNoOfHours.Value = IIf(FieldValues(164) = 0, 1, FieldValues(164))

                    ' The button is already known to be Unchecked inside this branch, so only
                    ' _reservationId decides whether chkUnitCheckIn is locked.
                    If _reservationId > 0 And btnHourlyRental.Checked = ButtonCheckState.Unchecked Then

                        chkUnitCheckIn.Enabled = False

                    Else

                        chkUnitCheckIn.Enabled = True

                    End If

                End If


                ' Unchecked shows the hours spinner; Checked shows the days spinner and enables
                ' cboPlanType.
                If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then

                    nduNoOfHours.Visible = True
                    nduNoOfDays.Visible = False

                Else

                    cboPlanType.Enabled = True
                    nduNoOfHours.Visible = False
                    nduNoOfDays.Visible = True

                End If

            End If


            If Val(FieldValues(180)) = 1 Then
                cboPlanType.Enabled = False
            End If

            If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then

                btnHourlyRental.Visible = True

                lblNoofDays.Text = MessageCatalog.GetMessage(1119, StringTable.GetString2(210556))

            Else

                btnHourlyRental.Visible = False
                lblNoofDays.Text = MessageCatalog.GetMessage(93, StringTable.GetString2(210560))

            End If

            If _primaryRateId > 0 Then
                dtpInDate.MinDate = CDate(DateFormatting.FormatDate(DateFormatting.FormatDate(FieldValues(96), False, True, True), True, True, True))
            End If

            dtpInDate.Value = CDate(FieldValues(96)).Date

            If _primaryRateId > 0 Or _reservationId > 0 Then

                _mailDate = dtpInDate.Value

            End If

            ' For an existing record in the Unchecked state, the check-out time cannot be edited.
            If (btnHourlyRental.Checked = ButtonCheckState.Unchecked And (_primaryRateId > 0 Or _reservationId > 0)) Then

                dtpOutTime.Enabled = False

            End If

            dtpInTime.Value = CDate(FieldValues(96))
            dtpOutDate.Value = CDate(FieldValues(98))
            dtpOutTime.Value = CDate(FieldValues(98))

            If Val(FieldValues(214)) = 0 Then
                chkIssueReceipt.Checked = False
            Else
                chkIssueReceipt.Checked = True
            End If

            ' The mapping is inverted: a stored 0 checks btnPrepaid, and any other value unchecks
            ' it.
            If Val(FieldValues(216)) = 0 Then
                btnPrepaid.Checked = ButtonCheckState.Checked
            Else
                btnPrepaid.Checked = ButtonCheckState.Unchecked
            End If

            If _isBreakfastIncluded = True And HourlyRental = True And TaxExempt = True Then
                btnPrepaid.Enabled = ButtonEnabled.False
            Else
                btnPrepaid.Enabled = ButtonEnabled.True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(210564), StringTable.GetString2(210568), ex.ToString & BuildBookingStateKey())
            _isClosing = True
            Me.Close()
            Return False
        End Try

        Try

            ' Dates are pushed into the service before the guest count and the plan types that
            ' depend on them are loaded.
            _bookingService.SetDateTime(dtpInDate.Value, dtpOutDate.Value)

            ' Five guest fields are summed; for example 2, 1, 0, 0, 0 gives 3. The spinner stays
            ' editable only when the other four fields add to zero, so the total equals field 102.
            nduNoofGuest.Value = Val(FieldValues(102)) + Val(FieldValues(103)) + Val(FieldValues(104)) + Val(FieldValues(105)) + Val(FieldValues(106))

            If nduNoofGuest.Value = Val(FieldValues(102)) Then

                nduNoofGuest.Enabled = True

            Else

                nduNoofGuest.Enabled = False

            End If

            ComputeGuestDeltas(False)
            chkOccupancyTaxCount.Checked = True

            ' The box starts checked and can be changed only when the user's right equals 1.
            If AppState.ExemptOccupancyTaxRight = 1 Then
                chkOccupancyTaxCount.Enabled = True
            Else
                chkOccupancyTaxCount.Enabled = False
            End If

            GuestCount2 = FieldValues(2)
            ' _bookingType chooses which fields are read, and a type of 0 or any unlisted value
            ' sets none of these members.
            If _bookingType = 1 Then
                _discountCode = FieldValues(92)
                txtPINnumber.Text = FieldValues(129)
            ElseIf _bookingType = 2 Then
                _discountCode = FieldValues(134)
                LastCheckIn = FieldValues(136)
            ElseIf _bookingType = 3 Then
                LastCheckOut = FieldValues(148)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(210572), StringTable.GetString2(210576), ex.ToString & BuildBookingStateKey())
            _isClosing = True
            Me.Close()
            Return False
        End Try

        Try

            ' For the matching ConfirmationNo, the booking ID comes from field 171 and the plan
            ' type ID is read through the My.Forms default instance rather than Me.
            If ConfirmationNo = StringTable.GetString2(210580) Then

                SubmitBookingUpdate(True)
                _bookingService.SetBookingID(FieldValues(171))
                _bookingService.SetPlanTypeID(My.Forms.ReservationForm.cboPlanType.SelectedValue)

            Else

                SubmitBookingUpdate(False)

            End If

            ' Plan types for the check-in date are loaded before cboPlanType.Text is assigned, so
            ' the text can match a loaded item.
            LoadPlanTypes(dtpInDate.Value.Date)

            ' Format returns text that is converted back to Double, which rounds the discount to
            ' AmountFormat's precision; for a two-decimal format, 12.3456 becomes 12.35.
            dblRatePeriod = Format(_bookingService.Discount, AppState.AmountFormat)


            ' The first and third branches call BuildQueryText and differ only in the third
            ' argument (_extendedDays or _tertiaryRateId). The second branch runs a scalar query
            ' on the service's plan type ID.
            If ConfirmationNo = StringTable.GetString2(210584) Then

                cboPlanType.Text = _bookingService.BuildQueryText(_primaryRateId, _reservationId, _extendedDays, ConfirmationNo)

            ElseIf ConfirmationNo = StringTable.GetString2(210588) Then

                cboPlanType.Text = DatabaseModule.QueryString(StringTable.GetString2(210592) & _bookingService.GetPlanTypeID() & StringTable.GetString2(210596))

            Else

                cboPlanType.Text = _bookingService.BuildQueryText(_primaryRateId, _reservationId, _tertiaryRateId, ConfirmationNo)

            End If

            ' CountryCode and the last business date give the plan's day count, which is kept as
            ' label text and then read numerically by Val.
            intRoomHoursOut = _bookingService.CountryCode
            lblPlanDays.Text = SalesHelpers.ResolveDateRangeDays(AppState.LastBusinessDate, intRoomHoursOut)

            nduNoOfDays.Increment = Val(lblPlanDays.Text)
            nduNoOfDays.Value = Val(FieldValues(100))

            nduHouseKeepingfrequency.Maximum = nduNoOfDays.Value

            PlanTypeId = cboPlanType.SelectedValue
            _mothersRow = Val(lblPlanDays.Text)

            ' These counters snapshot the spinners after both have been set from the field values.
            _nightCount = System.Convert.ToInt32(nduNoOfDays.Value)
            _originalDays = System.Convert.ToInt32(nduNoOfDays.Value)
            _swipeTimeout = System.Convert.ToInt32(nduNoOfHours.Value)

            dtpOutDate.Value = CDate(FieldValues(98))

            ' In the Checked state, a stored day count that disagrees with the dates moves the
            ' check-out date; for example, in on day 1 with 3 stored days and out on day 5 gives
            ' out on day 4.
            If DateDiff(DateInterval.Day, dtpInDate.Value.Date, dtpOutDate.Value.Date) <> Val(FieldValues(100)) And btnHourlyRental.Checked = ButtonCheckState.Checked Then
                dtpOutDate.Value = dtpInDate.Value.Date.AddDays(Val(FieldValues(100)))
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(210600), StringTable.GetString2(210604), ex.ToString & BuildBookingStateKey())
            _isClosing = True
            Me.Close()
            Return False
        End Try

        Try

            txtRatePeriod.Text = Format(dblRatePeriod, AppState.AmountFormat)
            txtTotalOccupancyChargeAmt.Text = Format(Val(FieldValues(107)), AppState.AmountFormat)
            txtTotalOccupancyTaxAmt.Text = Format(Val(FieldValues(108)), AppState.AmountFormat)
            ' Other charges are the sum of two fields.
            txtTotalOtherChargesAmt.Text = Format(Val(FieldValues(109)) + Val(FieldValues(110)), AppState.AmountFormat)

            _chargeFlags = FieldValues(156)

            _balanceValue = Format(Val(FieldValues(111)), AppState.AmountFormat)
            _isLoaded = False

            txtDiscountAmount.Text = Format(Val(FieldValues(112)), AppState.AmountFormat)

            If FieldValues(157) <> "" Then

                _isTaxExempt = CBool(FieldValues(157))

            Else

                _isTaxExempt = True

            End If

            _taxCode = FieldValues(158)

            txtRemarkGuest.Text = FieldValues(81)
            txtRemarkCheckIn.Text = FieldValues(121)
            txtRemarkInHouse.Text = FieldValues(122)
            txtRemarkCheckOut.Text = FieldValues(123)
            txtRemarkPayment.Text = FieldValues(124)

            txtDiscountAmount.ReadOnly = _isTaxExempt
            txtTotalAmtPaid.Text = Format(Val(FieldValues(113)), AppState.AmountFormat)
            txtAuthorizePayment.Text = Format(Val(FieldValues(199)), AppState.AmountFormat)

            ' A negative authorized amount is shown as a formatted zero.
            If Val(txtAuthorizePayment.Text) < 0 Then
                txtAuthorizePayment.Text = Format(0, AppState.AmountFormat)
            End If

            ' The empty Then branch skips repopulating rates for the matching ConfirmationNo.
            ' Otherwise the ID passed depends on the type: 0 or 1 uses the primary ID, 2 the
            ' reservation ID and 3 the tertiary ID. The Boolean argument is True when
            ' btnHourlyRental is unchecked.
            If ConfirmationNo = StringTable.GetString2(210608) Then
            Else

                _bookingService.SetRowID(_reservationNo)

                If _bookingType = 1 Or _bookingType = 0 Then

                    _bookingService.PopulateRoomRateNew(_primaryRateId, _reservationNo, CStr(_bookingType), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False))

                ElseIf _bookingType = 2 Then

                    _bookingService.PopulateRoomRateNew(_reservationId, _reservationNo, CStr(_bookingType), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False))

                ElseIf _bookingType = 3 Then

                    _bookingService.PopulateRoomRateNew(_tertiaryRateId, _reservationNo, CStr(_bookingType), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False))

                End If

            End If

            ' The status request is sent for every booking type, whichever branch ran above.
            _bookingService.SendStatusRequest(_reservationNo, False)

            ' Only types 0, 1 and 2 save a room record, with the last argument False for 0 or 1
            ' and True for 2. Type 3 saves nothing here.
            If _bookingType = 1 Or _bookingType = 0 Then

                _bookingService.SaveRoomRecord(_primaryRateId, _reservationNo, CStr(_bookingType), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), dtpInDate.Value, dtpOutDate.Value, False, dtpInTime.Value, dtpOutTime.Value, False)

            ElseIf _bookingType = 2 Then

                _bookingService.SaveRoomRecord(_reservationId, _reservationNo, CStr(_bookingType), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), dtpInDate.Value, dtpOutDate.Value, False, dtpInTime.Value, dtpOutTime.Value, True)

            End If

            txtTotalOccupancyTaxAmt.Text = Format(_bookingService.GetTotalForPeriod(_reservationNo, IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), "", -1), AppState.AmountFormat)
            IsFlagged = _bookingService.PopulatePlanTypeDetails(_reservationNo, _bookingType)

            If IsFlagged = True Then
                cboPlanType.Enabled = False         ' disable plantypeid
                txtTotalRentAmt.Enabled = False
            End If

            ' And binds tighter than Or, so this reads as (a price day exists And no primary ID)
            ' Or type 3.
            If _bookingService.CheckRoomPriceDayExist(_reservationNo) = True And _primaryRateId <= 0 Or _bookingType = 3 Then
                cboUnit.Enabled = False
            Else
                cboUnit.Enabled = True
            End If

            If _bookingType = 3 Then
                chkUnitCheckIn.Checked = False
                cboUnit.Enabled = False
                btnReservation.Text = MessageCatalog.GetMessage(937, StringTable.GetString2(210612))

                lnkNoOfDays.Visible = True
            End If


            ' RateAmount, GuestCount and DefaultPlanType are captured after SaveReservationType
            ' and before UpdatePlanDaysLimits and RecalculateTotals run.
            SaveReservationType(False)

            RateAmount = Val(txtRatePeriod.Text)
            GuestCount = Val(lblPlanDays.Text)
            DefaultPlanType = cboPlanType.Text

            UpdatePlanDaysLimits()

            RecalculateTotals()

            If _bookingType = 2 Or _bookingType = 3 Then
                ' An index outside the combo's item range throws into this block's Catch.
                cboConfirm.SelectedIndex = Val(FieldValues(142))
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(210616), StringTable.GetString2(210620), ex.ToString & BuildBookingStateKey())
            _isClosing = True
            Me.Close()
            Return False
        End Try

        Try

            _checkInDate = FieldValues(96)

            _checkOutDate = FieldValues(98)

            ' _cardReaderPort takes the hour count in the Unchecked state and the day count
            ' otherwise.
            If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                _cardReaderPort = System.Convert.ToInt32(nduNoOfHours.Value)
            Else
                _cardReaderPort = System.Convert.ToInt32(nduNoOfDays.Value)
            End If

            _bookingService.PopulateRateCode(_reservationNo, GuestCount2)
            Dim strFacID As String
            intComputeVPD = 0
            ' The lookup text puts GuestCount2 between two fixed fragments, and its scalar result
            ' is read numerically with Val.
            strFacID = StringTable.GetString2(210624) & GuestCount2 & StringTable.GetString2(210628)

            intComputeVPD = Val(DatabaseModule.QueryString(strFacID))

            If intComputeVPD = 0 Then
                NoRadioButton.Checked = True

            ElseIf intComputeVPD = 1 Then
                rdbtnYesWarnning.Checked = True

            ElseIf intComputeVPD = 2 Then
                rdbtnYes.Checked = True

            End If

            ' If field 195 is zero or field 196 is empty, the picker shows the current time
            ' (shifted by ApplyTimeOffset when ShowParameters is on) and is left unchecked.
            ' Otherwise it shows the stored time and is checked.
            If CDbl(FieldValues(195)) = 0 Or FieldValues(196) = "" Then

                If AppSettings.ShowParameters = True Then

                    Dim dtInDateTime As DateTime = System.DateTime.Now


                    dtInDateTime = AppState.ApplyTimeOffset(dtInDateTime)
                    dtpTurnDownTime.Value = dtInDateTime

                Else
                    dtpTurnDownTime.Value = System.DateTime.Now
                End If

                dtpTurnDownTime.Checked = False

            Else
                dtpTurnDownTime.Value = FieldValues(196)
                dtpTurnDownTime.Checked = True

            End If

            txtTurnDownRemark.Text = FieldValues(197)

            ' Each Tag keeps the loaded value next to its control.
            dtpTurnDownTime.Tag = dtpTurnDownTime.Value
            txtTurnDownRemark.Tag = txtTurnDownRemark.Text

            ' The turn-down remark is editable only while the time picker is checked.
            txtTurnDownRemark.Enabled = dtpTurnDownTime.Checked

            txtRemarkSpecialRequest.Text = FieldValues(198)
            txtRemarkSpecialRequest.Tag = txtRemarkSpecialRequest.Text

            nduHouseKeepingfrequency.Value = Val(FieldValues(200))
            nduHouseKeepingfrequency.Tag = nduHouseKeepingfrequency.Value

            _messageText = IIf(FieldValues(212) = "", "", FieldValues(212))
            ' An empty field becomes 0.
            _housekeepingMode = IIf(FieldValues(213) = "", 0, FieldValues(213))

            'For remark grid in first tab
            If txtRemarkGuest.Text <> "" Then
                ' The first non-empty remark chooses the tab, checked in the order Guest, CheckIn,
                ' CheckOut, InHouse, Payment, SpecialRequest. If all are empty, the selected page
                ' is left unchanged.
                tbRemark.SelectedPage = tbpGuest
            ElseIf txtRemarkCheckIn.Text <> "" Then
                tbRemark.SelectedPage = tbpCheckIn
            ElseIf txtRemarkCheckOut.Text <> "" Then
                tbRemark.SelectedPage = tbpCheckOut
            ElseIf txtRemarkInHouse.Text <> "" Then
                tbRemark.SelectedPage = tbpInHouse
            ElseIf txtRemarkPayment.Text <> "" Then
                tbRemark.SelectedPage = tbpPayment
            ElseIf txtRemarkSpecialRequest.Text <> "" Then
                tbRemark.SelectedPage = tbpSpecialRequest
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(210632), StringTable.GetString2(210636), ex.ToString & BuildBookingStateKey())
            _isClosing = True
            Me.Close()
            Return False
        End Try

        Try

            _pendingNote = FieldValues(146)

            txtFranchiesFolioNo.Text = FieldValues(146)

            ' When both field 1 and field 89 are present, field 201 is overwritten with a lookup
            ' keyed by field 89's numeric value, and that result gates ReadOnly on the next check.
            If FieldValues(1) <> "" And FieldValues(89) <> "" Then
                Dim strSQLCmd As String = StringTable.GetString2(210640) & Val(FieldValues(89))
                FieldValues(201) = DatabaseModule.QueryString(strSQLCmd)
            End If

            ' Any one of the three conditions makes the folio number read-only.
            If FieldValues(201) <> "" Or FieldValues(91) <> "" Or _isEnabledDefault = False Then
                txtFranchiesFolioNo.ReadOnly = True
            End If

            If _bookingType = 2 Or _bookingType = 3 Then
                ' The mapping is inverted: a stored 1 unchecks btnLock, and any other value checks
                ' it.
                btnLock.Checked = IIf(Val(FieldValues(202)) = 1, ButtonCheckState.Unchecked, ButtonCheckState.Checked)
            End If

            If FieldValues(138) <> "" Then
                If CBool(FieldValues(138)) Then
                    lnkUnit.Enabled = False
                Else
                    lnkUnit.Enabled = True
                End If
            End If

            ' The visibility checks run in sequence and later ones win. For example, with field
            ' 163 False and field 114 True the link ends up hidden, and type 2 with a check-in
            ' before ReferenceDate hides it regardless.
            If FieldValues(163) <> "" Then
                If CBool(FieldValues(163)) Then
                    lnkUnit.Visible = False
                Else
                    lnkUnit.Visible = AppState.IsLogEnabled
                End If
            Else
                lnkUnit.Visible = AppState.IsLogEnabled
            End If

            If FieldValues(114) <> "" Then
                If CBool(FieldValues(114)) Then
                    lnkUnit.Visible = False
                Else
                    lnkUnit.Visible = AppState.IsLogEnabled
                End If
            End If

            If _bookingType = 2 And dtpInDate.Value.Date < AppState.ReferenceDate Then
                lnkUnit.Visible = False
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(210644), StringTable.GetString2(210648), ex.ToString & BuildBookingStateKey())
            _isClosing = True
            Me.Close()
            Return False
        End Try

        ' This point is reached only if no block's Catch returned early.
        Return True

    End Function


#End Region


End Class
