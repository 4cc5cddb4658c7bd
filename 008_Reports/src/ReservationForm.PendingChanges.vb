' Decides whether the reservation screen has unsaved edits, and colours its check-in, reservation,
' undo and menu items by booking status. ConfirmPendingChanges compares each control's current
' value with the saved value held in its Tag, so every Tag must be filled before it runs. If any
' difference is found it asks the user and returns 0, 1 or 2 to the caller. ApplyRoomStatusColors
' reads a colour table from stored settings and sets foreground colours for the current
' _bookingStatus. Both methods read _bookingStatus and AppState.ActiveRequestCount, and both log
' their exceptions through AppState.HandleError instead of passing them on.
Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "--Variable--"

#End Region

#Region "--User Defined Procedures--"

    ''-----------------------------------------------------------------------------
    ''Procedure Name  : ConfirmPendingChanges
    ''Purpose         : Check new reservation values for check-in, check-out screen
    ''Return          : Integer
    ''-----------------------------------------------------------------------------
    Private Function ConfirmPendingChanges() As Integer
        ' Return codes: 0 means no prompt was shown (skipped, nothing changed, or the prompt failed), 1
        ' means Yes was clicked, 2 means No was clicked.
        Dim dr As MsgBoxResult
        ' Despite their prefixes these are Boolean flags. The first collects changes in guest,
        ' contact and stay fields, and the second collects changes in grid row counts.
        Dim strTagValue, strTagValue1 As Boolean
        Dim blnIsPaymentInfoChanged As Boolean
        Dim blnIsNoteChanged As Boolean
        ' Starts False, so every early exit and every case that skips the comparison block ends
        ' with no prompt. Only the comparisons or the first catch can set it to True.
        Dim blnAsk As Boolean = False
        Try
            'Status Code -
            '1 = yes clicked
            '2 = no clicked
            If Me._isClosing = True Then
                Return 0
            End If

            ' A no-room-charge booking of type 2 or 3 skips the check entirely.
            If Me._isNoRoomCharge = True And (Me._bookingType = 3 Or Me._bookingType = 2) Then
                Return 0
            End If

            'bug 1113
            If AppState.ActiveRequestCount = 2 Then
                Return 0
            End If

            'Bug ID-7988
            If Me._primaryRateId <= 0 And (Me._bookingStatus = 4 Or Me._bookingStatus = 5) Then
                Return 0
            End If

            ' And binds tighter than Or, so this reads (status > 1 And status <> 7) Or count 3 Or
            ' count 7 Or ((count 2 Or count 6) And overstay). For example, status 1 with count 3
            ' still compares, while status 7 with count 0 does not, and blnAsk stays False.
            If Me._bookingStatus > 1 And Me._bookingStatus <> 7 Or AppState.ActiveRequestCount = 3 Or AppState.ActiveRequestCount = 7 Or ((AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 6) And Me._isOverstay = True) Then
                ' Only the full name is upper-cased before comparing, so its Tag must hold the
                ' upper-cased form. For the other text fields, a change of case alone counts as a
                ' change. Dates go through DateFormatting.FormatDate first, so the date Tags must
                ' hold strings in that same format.
                strTagValue = UCase(Trim(txtFullName.Text)) <> CStr(txtFullName.Tag) Or Trim(txtStreet.Text) <> txtStreet.Tag Or Trim(txtCity.Text) <> txtCity.Tag Or _
                              Trim(txtState.Text) <> txtState.Tag Or Trim(txtZipCode.Text) <> txtZipCode.Tag Or Trim(txtCountry.Text) <> txtCountry.Tag Or _
                              Trim(txtPhoneNumber.Text) <> txtPhoneNumber.Tag Or Trim(txtCompanyName.Text) <> txtCompanyName.Tag Or _
                              Trim(txtEmail.Text) <> txtEmail.Tag Or Trim(cboBusinessSourceCategory.Text) <> cboBusinessSourceCategory.Tag Or Me.DataChanged Or _
                              chkPrimaryAddress.CheckState <> chkPrimaryAddress.Tag Or chkPrimaryEmail.CheckState <> chkPrimaryEmail.Tag Or chkPrimaryPhoneNo.CheckState <> chkPrimaryPhoneNo.Tag Or _
                              cboUnit.Text <> cboUnit.Tag Or cboConfirm.Text <> cboConfirm.Tag Or DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True) <> dtpInDate.Tag Or _
                              DateFormatting.FormatDate(CStr(dtpOutDate.Value), False, True, True) <> dtpOutDate.Tag Or nduHouseKeepingfrequency.Value <> nduHouseKeepingfrequency.Tag Or _
                              chkIssueReceipt.CheckState <> chkIssueReceipt.Tag Or btnPrepaid.Checked <> btnPrepaid.Tag

                ' Grids are compared only by row count. Editing a cell without adding or removing
                ' a row goes unnoticed.
                strTagValue1 = dgDocumentType.RowCount <> dgDocumentType.Tag Or dgVehicleDetail.RowCount <> dgVehicleDetail.Tag Or _
                               DnrGrid.RowCount <> DnrGrid.Tag
                strTagValue1 = strTagValue1 Or dgNewsPaper.RowCount <> dgNewsPaper.Tag

                ' And and Or do not short-circuit, so every CDbl in this expression runs. An
                ' amount box holding empty or non-numeric text throws, the catch logs it, and the
                ' user is asked anyway, since changes cannot be ruled out. Amounts are compared
                ' as numbers, so "10" and "10.00" count as unchanged. _isMailSent or IsMember
                ' alone is enough to raise the prompt.
                blnIsPaymentInfoChanged = Trim(cboPlanType.Text) <> cboPlanType.Tag Or nduNoOfDays.Value <> nduNoOfDays.Tag Or _
                              Trim(nduNoofGuest.Value) <> nduNoofGuest.Tag Or chkOccupancyTaxCount.CheckState <> chkOccupancyTaxCount.Tag Or _
                              Trim(txtRatePeriod.Text) <> txtRatePeriod.Tag Or CDbl(txtDiscountAmount.Text) <> CDbl(txtDiscountAmount.Tag) Or CDbl(txtTotalOccupancyTaxAmt.Text) <> CDbl(txtTotalOccupancyTaxAmt.Tag) Or CDbl(txtTotalOccupancyChargeAmt.Text) <> CDbl(txtTotalOccupancyChargeAmt.Tag) Or _
                              CDbl(txtBalanceAmt.Text) <> CDbl(txtBalanceAmt.Tag) Or CDbl(txtTotalOtherChargesAmt.Text) <> CDbl(txtTotalOtherChargesAmt.Tag) Or CDbl(txtTotalAmtPaid.Text) <> CDbl(txtTotalAmtPaid.Tag) Or CDbl(txtTotalRentAmt.Text) <> CDbl(txtTotalRentAmt.Tag) Or CDbl(txtTotalAmt.Text) <> CDbl(txtTotalAmt.Tag) Or Me._isMailSent Or Me.IsMember

                ' Remark Tags are trimmed before comparing, so unlike the fields above they may be
                ' stored with surrounding spaces. FieldValues must contain key 192. A missing key
                ' throws and, through the catch, still raises the prompt.
                blnIsNoteChanged = Trim(txtRemarkCheckIn.Text) <> Trim(CStr(txtRemarkCheckIn.Tag)) Or Trim(txtRemarkCheckOut.Text) <> Trim(CStr(txtRemarkCheckOut.Tag)) Or _
                   Trim(txtRemarkGuest.Text) <> Trim(CStr(txtRemarkGuest.Tag)) Or Trim(txtRemarkPayment.Text) <> Trim(CStr(txtRemarkPayment.Tag)) Or _
                   Trim(txtRemarkInHouse.Text) <> Trim(CStr(txtRemarkInHouse.Tag)) Or Trim(txtRemarkSpecialRequest.Text) <> Trim(CStr(txtRemarkSpecialRequest.Tag)) Or _
                   dtpTurnDownTime.Value <> dtpTurnDownTime.Tag Or Trim(txtTurnDownRemark.Text) <> Trim(CStr(txtTurnDownRemark.Tag)) Or _
                   FieldValues(192) <> lnkNoOfDays.Tag

                ' A difference in any one of the four groups is enough to ask.
                blnAsk = strTagValue Or strTagValue1 Or blnIsPaymentInfoChanged Or blnIsNoteChanged
            End If

        Catch ex As Exception
            ' The comparison could not finish, so the user is asked rather than assuming
            ' "nothing changed".
            AppState.HandleError(Me._errorPrefix & " -> CheckForValue", ex.Message, "")
            blnAsk = True
        End Try
        ' Skipped, unchanged or unchecked states leave here with 0 and no dialog.
        If Not blnAsk Then Return 0

        Try
            ' The text comes from message 427 in the CheckInCheckOut category, and Yes is the
            ' default button.
            dr = zaldetiaMsgBox.Show(MessageCatalog.GetMessageWordingText(427, MessageBoxCategoryName.CheckInCheckOut), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            ' Any result other than Yes maps to 2.
            If dr = MsgBoxResult.Yes Then
                Return 1
            Else
                Return 2
            End If
        Catch ex As Exception
            ' Only if the prompt itself fails is the default 0 returned.
            AppState.HandleError(Me._errorPrefix & " -> CheckForValue", ex.Message, "")
        End Try
    End Function

#End Region

#Region "--User Defined Functions--"

    ''-----------------------------------------------------------------------------
    ''Procedure Name  : ApplyRoomStatusColors
    ''Purpose         : To provide user color setting on all screens
    ''-----------------------------------------------------------------------------
    Private Sub ApplyRoomStatusColors()
        ' Maps a colour key to an ARGB integer that Color.FromArgb turns into a colour.
        Dim objColorTable As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        Try
            Dim strFolderName As String = FDEnums.CommonKeys.ColorSettings
            ' The table is filled in place from the ColorSettings key. If a key used below is
            ' missing, the lookup throws. The catch then logs it, and controls already coloured
            ' keep their new colour while the rest keep their old one.
            DatabaseModule.LoadIntDictionary(strFolderName, objColorTable)
            ' A status that matches no case, such as 6, changes no colours.
            Select Case Me._bookingStatus
                Case 1 'vacant
                    btnChkIn.ForeColor = Color.FromArgb(objColorTable(2))
                    Me.tsCheckIn.ForeColor = Color.FromArgb(objColorTable(2))
                    Me.tsComplimentaryCheckIn.ForeColor = Color.FromArgb(objColorTable(2))
                    Me.tsExpressCheckIn.ForeColor = Color.FromArgb(objColorTable(2))
                    Me.tsPreviousCheckIn.ForeColor = Color.FromArgb(objColorTable(2))
                    btnReservation.ForeColor = Color.FromArgb(objColorTable(7))
                    Me.tsReservation.ForeColor = Color.FromArgb(objColorTable(7))
                    Me.tsComplimentryReservation.ForeColor = Color.FromArgb(objColorTable(7))
                    Me.tsExpressReservation.ForeColor = Color.FromArgb(objColorTable(7))
                    Me.tsBooking.ForeColor = Color.FromArgb(objColorTable(7))
                    ' The express and complimentary booking items copy the colour just given to
                    ' tsBooking, so the three always match.
                    Me.tsExpressBooking.ForeColor = Me.tsBooking.ForeColor
                    Me.tsComplimentaryBooking.ForeColor = Me.tsBooking.ForeColor
                    btnUndo.ForeColor = Color.FromArgb(objColorTable(5))
                Case 2 'occupied
                    btnChkIn.ForeColor = Color.FromArgb(objColorTable(4))
                    Me.tsCheckOut.ForeColor = Color.FromArgb(objColorTable(4))
                    Me.tsExpressCheckOut.ForeColor = Color.FromArgb(objColorTable(4))
                    btnUndo.ForeColor = Color.FromArgb(objColorTable(1))
                ' Status 3 gets exactly the same colours as status 2.
                Case 3
                    btnChkIn.ForeColor = Color.FromArgb(objColorTable(4))
                    Me.tsCheckOut.ForeColor = Color.FromArgb(objColorTable(4))
                    Me.tsExpressCheckOut.ForeColor = Color.FromArgb(objColorTable(4))
                    btnUndo.ForeColor = Color.FromArgb(objColorTable(1))
                Case 4
                    btnChkIn.ForeColor = Color.FromArgb(objColorTable(5))
                    Me.tsClean.ForeColor = Color.FromArgb(objColorTable(5))
                    Me.tsVacant.ForeColor = Color.FromArgb(objColorTable(1))
                    btnUndo.ForeColor = Color.FromArgb(objColorTable(2))
                Case 5
                    btnChkIn.ForeColor = Color.FromArgb(objColorTable(1))
                    Me.tsVacant.ForeColor = Color.FromArgb(objColorTable(1))
                    btnUndo.ForeColor = Color.FromArgb(objColorTable(4))
                Case 7 'previously checked in
                    btnChkIn.ForeColor = Color.FromArgb(objColorTable(2))
                    Me.tsCheckIn.ForeColor = Color.FromArgb(objColorTable(2))
                    Me.tsComplimentaryCheckIn.ForeColor = Color.FromArgb(objColorTable(2))
                    Me.tsExpressCheckIn.ForeColor = Color.FromArgb(objColorTable(2))
                    Me.tsPreviousCheckIn.ForeColor = Color.FromArgb(objColorTable(2))
                    ' At status 7 the booking and reservation items are coloured only when
                    ' ActiveRequestCount is 9 or 10. Otherwise only the check-in items change.
                    If AppState.ActiveRequestCount = 9 Or AppState.ActiveRequestCount = 10 Then
                        btnReservation.ForeColor = Color.FromArgb(objColorTable(7))
                        Me.tsBooking.ForeColor = Color.FromArgb(objColorTable(7))
                        Me.tsExpressBooking.ForeColor = Me.tsBooking.ForeColor
                        Me.tsComplimentaryBooking.ForeColor = Me.tsBooking.ForeColor
                        Me.tsReservation.ForeColor = Color.FromArgb(objColorTable(7))
                        Me.tsComplimentryReservation.ForeColor = Color.FromArgb(objColorTable(7))
                        Me.tsExpressReservation.ForeColor = Color.FromArgb(objColorTable(7))
                    End If
                Case 0
                    ' Status 0 depends on chkUnitCheckIn. When it is checked, the reservation and
                    ' check-in items are coloured. When it is not, only the reservation button and
                    ' the booking items are.
                    If chkUnitCheckIn.Checked = True Then
                        btnReservation.ForeColor = Color.FromArgb(objColorTable(7))
                        Me.tsReservation.ForeColor = Color.FromArgb(objColorTable(7))
                        Me.tsComplimentryReservation.ForeColor = Color.FromArgb(objColorTable(7))
                        Me.tsExpressReservation.ForeColor = Color.FromArgb(objColorTable(7))
                        btnChkIn.ForeColor = Color.FromArgb(objColorTable(2))
                        Me.tsCheckIn.ForeColor = Color.FromArgb(objColorTable(2))
                        Me.tsComplimentaryCheckIn.ForeColor = Color.FromArgb(objColorTable(2))
                        Me.tsExpressCheckIn.ForeColor = Color.FromArgb(objColorTable(2))
                        Me.tsPreviousCheckIn.ForeColor = Color.FromArgb(objColorTable(2))
                    Else
                        btnReservation.ForeColor = Color.FromArgb(objColorTable(7))
                        Me.tsBooking.ForeColor = Color.FromArgb(objColorTable(7))
                        Me.tsExpressBooking.ForeColor = Me.tsBooking.ForeColor
                        Me.tsComplimentaryBooking.ForeColor = Me.tsBooking.ForeColor
                    End If
            End Select

            ' This clears only the local reference. It has no effect on the stored settings.
            objColorTable = Nothing

        Catch ex As Exception
            ' Failures are logged under the FormColorSetting label, and the form carries on with
            ' whatever colours were already set.
            AppState.HandleError(Me._errorPrefix & " -> FormColorSetting", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
