' Part of the reservation form that marks remark tabs and colours their text, and runs a few
' related form actions. Each remark tab is tied to one FieldValues text slot and one colour slot:
' 121/205 check in, 124/207 payment, 123/206 check out, 122/204 in house, 81/203 guest, and
' 198/208 special request. ApplyRemarkColours reads both slots to style the tabs. The colour menu
' handlers change the selected tab and write the chosen ARGB value back to its colour slot, so a
' later ApplyRemarkColours restores the same colours. The rest checks room occupancy before a
' booking, loads the sect lookup, and forwards print, check-in and housekeeping clicks.
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Libraries
Imports System.ComponentModel
Imports ELTETIX.Libraries

Partial Public Class ReservationForm
    Inherits KryptonForm

#Region "Remark color"

    ''' <summary>
    ''' Rebuilds the tab styling for all six remark tabs from FieldValues. A tab with remark text
    ''' gets a khaki back colour. Its text colour comes from the paired colour slot: a slot of "" or
    ''' "0" gives Val 0 and clears the colour. For example, "-65536" gives Color.FromArgb(-65536),
    ''' which is opaque red.
    ''' </summary>
    Private Sub ApplyRemarkColours()
        ' A colour slot whose text CInt cannot convert throws here. Any tabs after it in this
        ' order then keep their previous styling, and the error is reported instead.
        Try
            'Highlight special request
            If Not FieldValues(198) = "" Then
                tbpSpecialRequest.StateNormal.Tab.Back.Color1 = Color.Khaki
                ' The colour is applied to three places: the tab caption in its normal state, the
                ' caption in its selected state, and the active remark text box. This keeps them
                ' matching whichever tab is showing.
                If Val(FieldValues(208)) = 0 Then
                    tbpSpecialRequest.StateNormal.Tab.Content.ShortText.Color1 = Color.Empty
                    tbpSpecialRequest.StateSelected.Tab.Content.ShortText.Color1 = Color.Empty
                    txtRemarkSpecialRequest.StateActive.Content.Color1 = Color.Empty
                Else
                    tbpSpecialRequest.StateNormal.Tab.Content.ShortText.Color1 = Color.FromArgb(CInt(FieldValues(208)))
                    tbpSpecialRequest.StateSelected.Tab.Content.ShortText.Color1 = Color.FromArgb(CInt(FieldValues(208)))
                    txtRemarkSpecialRequest.StateActive.Content.Color1 = Color.FromArgb(CInt(FieldValues(208)))
                End If

                ' The colour style is set only when remark text is present. The empty branch below
                ' clears the back colour but leaves the style and text colour as they were.
                tbpSpecialRequest.StateNormal.Tab.Back.ColorStyle = CType(34, PaletteColorStyle)
            Else
                tbpSpecialRequest.StateNormal.Tab.Back.Color1 = Color.Empty
            End If
            'Highlight Payment
            If Not FieldValues(124) = "" Then
                tbpPayment.StateNormal.Tab.Back.Color1 = Color.Khaki
                If Val(FieldValues(207)) = 0 Then
                    tbpPayment.StateNormal.Tab.Content.ShortText.Color1 = Color.Empty
                    tbpPayment.StateSelected.Tab.Content.ShortText.Color1 = Color.Empty
                    txtRemarkPayment.StateActive.Content.Color1 = Color.Empty
                Else
                    tbpPayment.StateNormal.Tab.Content.ShortText.Color1 = Color.FromArgb(CInt(FieldValues(207)))
                    tbpPayment.StateSelected.Tab.Content.ShortText.Color1 = Color.FromArgb(CInt(FieldValues(207)))
                    txtRemarkPayment.StateActive.Content.Color1 = Color.FromArgb(CInt(FieldValues(207)))
                End If

                tbpPayment.StateNormal.Tab.Back.ColorStyle = CType(34, PaletteColorStyle)
            Else
                tbpPayment.StateNormal.Tab.Back.Color1 = Color.Empty
            End If
            'Highlight Check Out
            If Not FieldValues(123) = "" Then
                tbpCheckOut.StateNormal.Tab.Back.Color1 = Color.Khaki
                If Val(FieldValues(206)) = 0 Then
                    tbpCheckOut.StateNormal.Tab.Content.ShortText.Color1 = Color.Empty
                    tbpCheckOut.StateSelected.Tab.Content.ShortText.Color1 = Color.Empty
                    txtRemarkCheckOut.StateActive.Content.Color1 = Color.Empty

                Else
                    tbpCheckOut.StateNormal.Tab.Content.ShortText.Color1 = Color.FromArgb(CInt(FieldValues(206)))
                    tbpCheckOut.StateSelected.Tab.Content.ShortText.Color1 = Color.FromArgb(CInt(FieldValues(206)))
                    txtRemarkCheckOut.StateActive.Content.Color1 = Color.FromArgb(CInt(FieldValues(206)))
                End If

                tbpCheckOut.StateNormal.Tab.Back.ColorStyle = CType(34, PaletteColorStyle)
            Else
                tbpCheckOut.StateNormal.Tab.Back.Color1 = Color.Empty
            End If
            'Highlight Check In
            If Not FieldValues(121) = "" Then
                tbpCheckIn.StateNormal.Tab.Back.Color1 = Color.Khaki
                If Val(FieldValues(205)) = 0 Then
                    tbpCheckIn.StateNormal.Tab.Content.ShortText.Color1 = Color.Empty
                    tbpCheckIn.StateSelected.Tab.Content.ShortText.Color1 = Color.Empty
                    txtRemarkCheckIn.StateActive.Content.Color1 = Color.Empty
                Else
                    tbpCheckIn.StateNormal.Tab.Content.ShortText.Color1 = Color.FromArgb(CInt(FieldValues(205)))
                    tbpCheckIn.StateSelected.Tab.Content.ShortText.Color1 = Color.FromArgb(CInt(FieldValues(205)))
                    txtRemarkCheckIn.StateActive.Content.Color1 = Color.FromArgb(CInt(FieldValues(205)))
                End If

                tbpCheckIn.StateNormal.Tab.Back.ColorStyle = CType(34, PaletteColorStyle)
            Else
                tbpCheckIn.StateNormal.Tab.Back.Color1 = Color.Empty
            End If

            ' In house: text in slot 122, colour in slot 204.
            If Not FieldValues(122) = "" Then
                tbpInHouse.StateNormal.Tab.Back.Color1 = Color.Khaki
                If Val(FieldValues(204)) = 0 Then
                    tbpInHouse.StateNormal.Tab.Content.ShortText.Color1 = Color.Empty
                    tbpInHouse.StateSelected.Tab.Content.ShortText.Color1 = Color.Empty
                    txtRemarkInHouse.StateActive.Content.Color1 = Color.Empty
                Else
                    tbpInHouse.StateNormal.Tab.Content.ShortText.Color1 = Color.FromArgb(CInt(FieldValues(204)))
                    tbpInHouse.StateSelected.Tab.Content.ShortText.Color1 = Color.FromArgb(CInt(FieldValues(204)))
                    txtRemarkInHouse.StateActive.Content.Color1 = Color.FromArgb(CInt(FieldValues(204)))
                End If

                tbpInHouse.StateNormal.Tab.Back.ColorStyle = CType(34, PaletteColorStyle)
            Else
                tbpInHouse.StateNormal.Tab.Back.Color1 = Color.Empty
            End If
            ' Guest: text in slot 81, colour in slot 203.
            If Not FieldValues(81) = "" Then
                tbpGuest.StateNormal.Tab.Back.Color1 = Color.Khaki
                If Val(FieldValues(203)) = 0 Then
                    tbpGuest.StateNormal.Tab.Content.ShortText.Color1 = Color.Empty
                    tbpGuest.StateSelected.Tab.Content.ShortText.Color1 = Color.Empty
                    txtRemarkGuest.StateActive.Content.Color1 = Color.Empty
                Else
                    tbpGuest.StateNormal.Tab.Content.ShortText.Color1 = Color.FromArgb(CInt(FieldValues(203)))
                    tbpGuest.StateSelected.Tab.Content.ShortText.Color1 = Color.FromArgb(CInt(FieldValues(203)))
                    txtRemarkGuest.StateActive.Content.Color1 = Color.FromArgb(CInt(FieldValues(203)))
                End If

                tbpGuest.StateNormal.Tab.Back.ColorStyle = CType(34, PaletteColorStyle)
            Else
                tbpGuest.StateNormal.Tab.Back.Color1 = Color.Empty
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "Error in changing color of tab page.", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the colour picked from the menu to whichever remark tab is currently selected. The
    ''' value is also stored as a decimal ARGB string in that tab's colour slot, for
    ''' ApplyRemarkColours to read later. If the selected page is none of the six remark tabs,
    ''' nothing changes.
    ''' </summary>
    Private Sub OnRemarkColorChanged(sender As Object, e As ColorEventArgs) Handles cmsRemarkColorColumn.SelectedColorChanged
        If tbRemark.SelectedPage.Equals(tbpCheckIn) Then
            tbpCheckIn.StateNormal.Tab.Content.ShortText.Color1 = cmsRemarkColorColumn.SelectedColor
            tbpCheckIn.StateSelected.Tab.Content.ShortText.Color1 = cmsRemarkColorColumn.SelectedColor
            ' The text box copies the caption colour set just above, so all three targets end up
            ' with the same colour.
            txtRemarkCheckIn.StateActive.Content.Color1 = tbpCheckIn.StateNormal.Tab.Content.ShortText.Color1
            ' ToArgb includes alpha, so opaque colours give negative numbers. Opaque black stores
            ' "-16777216", which is non-zero and therefore kept as a colour on reload.
            FieldValues(205) = CStr(cmsRemarkColorColumn.SelectedColor.ToArgb)
        ElseIf tbRemark.SelectedPage.Equals(tbpCheckOut) Then
            tbpCheckOut.StateNormal.Tab.Content.ShortText.Color1 = cmsRemarkColorColumn.SelectedColor
            tbpCheckOut.StateSelected.Tab.Content.ShortText.Color1 = cmsRemarkColorColumn.SelectedColor
            txtRemarkCheckOut.StateActive.Content.Color1 = tbpCheckOut.StateNormal.Tab.Content.ShortText.Color1
            FieldValues(206) = CStr(cmsRemarkColorColumn.SelectedColor.ToArgb)
        ElseIf tbRemark.SelectedPage.Equals(tbpGuest) Then
            tbpGuest.StateNormal.Tab.Content.ShortText.Color1 = cmsRemarkColorColumn.SelectedColor
            tbpGuest.StateSelected.Tab.Content.ShortText.Color1 = cmsRemarkColorColumn.SelectedColor
            txtRemarkGuest.StateActive.Content.Color1 = tbpGuest.StateNormal.Tab.Content.ShortText.Color1
            FieldValues(203) = CStr(cmsRemarkColorColumn.SelectedColor.ToArgb)
        ElseIf tbRemark.SelectedPage.Equals(tbpInHouse) Then
            tbpInHouse.StateNormal.Tab.Content.ShortText.Color1 = cmsRemarkColorColumn.SelectedColor
            tbpInHouse.StateSelected.Tab.Content.ShortText.Color1 = cmsRemarkColorColumn.SelectedColor
            txtRemarkInHouse.StateActive.Content.Color1 = tbpInHouse.StateNormal.Tab.Content.ShortText.Color1
            FieldValues(204) = CStr(cmsRemarkColorColumn.SelectedColor.ToArgb)
        ElseIf tbRemark.SelectedPage.Equals(tbpPayment) Then
            tbpPayment.StateNormal.Tab.Content.ShortText.Color1 = cmsRemarkColorColumn.SelectedColor
            tbpPayment.StateSelected.Tab.Content.ShortText.Color1 = cmsRemarkColorColumn.SelectedColor
            txtRemarkPayment.StateActive.Content.Color1 = tbpPayment.StateNormal.Tab.Content.ShortText.Color1
            FieldValues(207) = CStr(cmsRemarkColorColumn.SelectedColor.ToArgb)
        ElseIf tbRemark.SelectedPage.Equals(tbpSpecialRequest) Then
            tbpSpecialRequest.StateNormal.Tab.Content.ShortText.Color1 = cmsRemarkColorColumn.SelectedColor
            tbpSpecialRequest.StateSelected.Tab.Content.ShortText.Color1 = cmsRemarkColorColumn.SelectedColor
            txtRemarkSpecialRequest.StateActive.Content.Color1 = tbpSpecialRequest.StateNormal.Tab.Content.ShortText.Color1
            FieldValues(208) = CStr(cmsRemarkColorColumn.SelectedColor.ToArgb)
        End If
    End Sub
    ''' <summary>
    ''' Prints the deposit page for this reservation using the three stored ids. The title is
    ''' FieldValues(4), then a resource string, then FieldValues(6).
    ''' </summary>
    Private Sub tsPrintamountPaid_Click(sender As Object, e As EventArgs) Handles tsPrintamountPaid.Click
        Try
            _dataAccess.PrintCurrentPageDeposit(_primaryRateId, _reservationId, _tertiaryRateId,
                                          FieldValues(4) & Resources2.StringTable.GetString2(217840) & FieldValues(6), True, False)
        Catch ex As Exception
            ' This handler prefixes its error text with ConfirmationNo, where the remark handlers
            ' use _errorPrefix.
            AppState.HandleError(ConfirmationNo & "Error in printing deposit paid.", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same as the deposit print, but for other charges, with a different resource string in the
    ''' title.
    ''' </summary>
    Private Sub tsPrintOtherCharges_Click(sender As Object, e As EventArgs) Handles tsPrintOtherCharges.Click
        Try
            _dataAccess.PrintCurrentPageOtherCharges(_primaryRateId, _reservationId, _tertiaryRateId,
                                          FieldValues(4) & Resources2.StringTable.GetString2(217848) & FieldValues(6), True, False)
        Catch ex As Exception
            AppState.HandleError(ConfirmationNo & "Error in printing other charges.", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Clears the text colour of the selected remark tab. Color.Empty.ToArgb is 0, so the slot
    ''' becomes "0". ApplyRemarkColours then takes the Val = 0 branch and leaves the colour empty.
    ''' </summary>
    Private Sub OnResetColorClick(sender As Object, e As EventArgs) Handles cmsRemarkColorNoColor.Click
        Try
            If tbRemark.SelectedPage.Equals(tbpCheckIn) Then
                tbpCheckIn.StateNormal.Tab.Content.ShortText.Color1 = Color.Empty
                tbpCheckIn.StateSelected.Tab.Content.ShortText.Color1 = Color.Empty
                txtRemarkCheckIn.StateActive.Content.Color1 = Color.Empty
                FieldValues(205) = CStr(Color.Empty.ToArgb)
            ElseIf tbRemark.SelectedPage.Equals(tbpCheckOut) Then
                tbpCheckOut.StateNormal.Tab.Content.ShortText.Color1 = Color.Empty
                tbpCheckOut.StateSelected.Tab.Content.ShortText.Color1 = Color.Empty
                txtRemarkCheckOut.StateActive.Content.Color1 = Color.Empty
                FieldValues(206) = CStr(Color.Empty.ToArgb)
            ElseIf tbRemark.SelectedPage.Equals(tbpGuest) Then
                tbpGuest.StateNormal.Tab.Content.ShortText.Color1 = Color.Empty
                tbpGuest.StateSelected.Tab.Content.ShortText.Color1 = Color.Empty
                txtRemarkGuest.StateActive.Content.Color1 = Color.Empty
                FieldValues(203) = CStr(Color.Empty.ToArgb)
            ElseIf tbRemark.SelectedPage.Equals(tbpInHouse) Then
                tbpInHouse.StateNormal.Tab.Content.ShortText.Color1 = Color.Empty
                tbpInHouse.StateSelected.Tab.Content.ShortText.Color1 = Color.Empty
                txtRemarkInHouse.StateActive.Content.Color1 = Color.Empty
                FieldValues(204) = CStr(Color.Empty.ToArgb)
            ElseIf tbRemark.SelectedPage.Equals(tbpPayment) Then
                tbpPayment.StateNormal.Tab.Content.ShortText.Color1 = Color.Empty
                tbpPayment.StateSelected.Tab.Content.ShortText.Color1 = Color.Empty
                txtRemarkPayment.StateActive.Content.Color1 = Color.Empty
                FieldValues(207) = CStr(Color.Empty.ToArgb)
            ElseIf tbRemark.SelectedPage.Equals(tbpSpecialRequest) Then
                tbpSpecialRequest.StateNormal.Tab.Content.ShortText.Color1 = Color.Empty
                tbpSpecialRequest.StateSelected.Tab.Content.ShortText.Color1 = Color.Empty
                txtRemarkSpecialRequest.StateActive.Content.Color1 = Color.Empty
                FieldValues(208) = CStr(Color.Empty.ToArgb)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "Error in reseting color of tab page.", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes only the back colours, using the current text box contents rather than
    ''' FieldValues. It can therefore follow edits that have not yet been written back. Text colours
    ''' and colour styles are left unchanged.
    ''' </summary>
    Public Sub UpdateRemarkBackColours()
        Try
            ' IIf evaluates both branches and returns Object, which is converted back to Color
            ' when assigned. Any non-empty text, including a single space, gives khaki.
            tbpCheckIn.StateNormal.Tab.Back.Color1 =
                    IIf(txtRemarkCheckIn.Text <> "", Color.Khaki, Color.Empty)

            tbpCheckOut.StateNormal.Tab.Back.Color1 =
                    IIf(txtRemarkCheckOut.Text <> "", Color.Khaki, Color.Empty)

            tbpGuest.StateNormal.Tab.Back.Color1 =
                IIf(txtRemarkGuest.Text <> "", Color.Khaki, Color.Empty)

            tbpInHouse.StateNormal.Tab.Back.Color1 =
                    IIf(txtRemarkInHouse.Text <> "", Color.Khaki, Color.Empty)

            tbpPayment.StateNormal.Tab.Back.Color1 =
                IIf(txtRemarkPayment.Text <> "", Color.Khaki, Color.Empty)

            tbpSpecialRequest.StateNormal.Tab.Back.Color1 =
                IIf(txtRemarkSpecialRequest.Text <> "", Color.Khaki, Color.Empty)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "Error in changing color of tab page.", ex.Message, "")
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Occupancy codes from CalculateRoomCharge: 2 or 3 blocks the booking, 4 asks the user, and
    ''' any other value of zero or more allows it. If a step throws, the error is reported and the function returns
    ''' False, its default value.
    ''' </summary>
    Private Function ConfirmBooking() As Boolean
        ' sMsg collects the text returned for the room query. Both messages below are built from
        ' it.
        Dim sMsg As String = ""
        Dim sMessage As String = ""
        Dim resolution As Integer = 0
        Try
            ' ChargeCodeA is passed as the room number and ChargeCodeB as the room type.
            resolution = CalculateRoomCharge(ChargeCodeA, ChargeCodeB)
            sMsg &= DatabaseModule.QueryString("Room #  " & CStr(ChargeCodeA) & "")
            ' Codes 2 and 3 stop the booking, and the user only sees an error box.
            If resolution = 2 Or resolution = 3 Then
                'room is not available
                sMessage = "Can not checkin on this room as current room" & sMsg & ""
                ' Replaces every "Room #" in the message, matching case exactly (binary compare),
                ' starting at position 1 with no limit on the count.
                sMessage = Replace(sMessage, "Room #", AppState.AppName, 1, -1, CompareMethod.Binary)
                zaldetiaMsgBox.Show(sMessage, AppState.AppTitle, MessageBoxIcon.Error)
                ConfirmBooking = False
            ElseIf resolution = 4 Then
                If sMsg <> "" Then
                    sMessage = "Current Room" & sMsg
                    sMessage = sMessage & " " & AppState.ContactAddress
                    sMessage = sMessage & Resources2.StringTable.GetString2(217884)
                    sMessage = Replace(sMessage, "Room #", AppState.AppName, 1, -1, CompareMethod.Binary)
                    ' Button1 (Yes) is the default. Answering No returns False at once.
                    If zaldetiaMsgBox.Show(sMessage, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                        ConfirmBooking = False
                        Exit Function
                    End If
                End If
                ConfirmBooking = True
            ElseIf resolution >= 0 Then
                ConfirmBooking = True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "Error in checking room occupancy.", ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Runs one of two stored procedures and returns its scalar result as an occupancy code,
    ''' following the table below.
    ''' </summary>
    Public Function CalculateRoomCharge(ByVal roomNo As Integer, ByVal roomType As Integer) As Integer
        'return value:
        '0 : cannot change to another room, means that this room is available
        '1 : temporary
        '2: maintenance
        '3: room not own
        '4: happen on another reservation number
        Dim snSQL As String = ""
        Dim pArrPara As Dictionary(Of String, String)
        Dim nval As Integer = 0
        Try
            pArrPara = New Dictionary(Of String, String)
            ' The arrival date is formatted by DateFormatting before it is sent, and the procedure
            ' receives it as a string. All three parameters are passed as strings.
            pArrPara.Add("@ArivDate", DateFormatting.FormatDate(CStr(dtpInDate.Value.Date), False, True, True))
            pArrPara.Add("@fRoomNo", CStr(roomNo))
            pArrPara.Add("@fRoomType", CStr(roomType))
            ' A room type greater than 0 uses the room-specific procedure. A type of 0 or less
            ' uses the variant for a room that has not been selected. Both variants get the same
            ' three parameters.
            If roomType > 0 Then
                snSQL = "Home_CheckingRoomOccupancy"
            Else
                snSQL = "Home_CheckingRoomOccupancy4NonSelectRoom"
            End If
            ' Val reads the leading number in the result. A non-numeric or empty result becomes 0,
            ' which is the "available" code. For example, "3" becomes 3.
            nval = CInt(Val(DatabaseModule.QueryStringWithParameters(snSQL, pArrPara)))
            Return nval
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "Error in checking room occupancy.", ex.Message, "")
            ' A failure returns -1. ConfirmBooking does not allow the booking for this value.
            Return -1
        Finally
            ' Runs on both the normal and the error path, after the return value has already been
            ' fixed.
            pArrPara = Nothing
        End Try
    End Function

#Region "Jewish Calendar"
    ''' <summary>
    ''' Reloads cboJewishSects from one of two procedures, depending on how the arrival date
    ''' compares with AppState.ReferenceDate.
    ''' </summary>
    Private Sub PopulateSectList()
        Dim sDate As String
        Dim eDate As String
        Dim sMessage As String = ""
        Dim pArrPara As Dictionary(Of String, String) = Nothing
        Try
            sDate = DateFormatting.FormatDate(CStr(Me.dtpInDate.Value.Date), False, True, True)
            eDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            pArrPara = New Dictionary(Of String, String)
            ' Both dates are compared as numbers through Val, so the order follows the digits
            ' produced by the formatting.
            If Val(sDate) > Val(eDate) Then
                ' Arrival after the reference date uses Load_ActiveSects with no @RevDate.
                ' Otherwise @RevDate is set to the arrival date.
                sMessage = "Load_ActiveSects"
            Else
                sMessage = "Load_ActiveSectsWithRevDate"
                pArrPara.Add("@RevDate", sDate)
            End If
            ' @ArivDate always holds the formatted reference date, not the arrival date.
            pArrPara.Add("@ArivDate", eDate)

            ' The command text names only @ArivDate. The dictionary is passed alongside it as the
            ' parameter set.
            sMessage = "Call " & sMessage & " @ArivDate"
            DatabaseModule.BindLookupWithParameters(sMessage, cboJewishSects, pArrPara, True, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "Error in loading jewish sects.", ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Only users with AllowAddLookup can open the add dialog. Everyone else gets a permission
    ''' message and the list is left as it is.
    ''' </summary>
    Private Sub btnAddJewishSects_Click(sender As Object, e As EventArgs) Handles btnAddJewishSects.Click
        Try
            If AppState.AllowAddLookup Then
                ' Lets pending UI messages run before the modal dialog opens.
                Application.DoEvents()
                My.Forms.JewishCalendarAdd.ShowDialog()
                Application.DoEvents()
                ' Reloads the combo after the dialog closes, so any sects just added appear in it.
                PopulateSectList()
            Else
                zaldetiaMsgBox.Show("You don't have permission to add jewish sects. Please contact the administrator for further advice.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "Error in adding jewish sects.", ex.ToString, "")
        Finally
            ' Setting a My.Forms default instance to Nothing disposes it. The next access creates
            ' a fresh dialog.
            My.Forms.JewishCalendarAdd = Nothing
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' The amount is recalculated only for reservations that are not tax exempt. e.Cancel is never
    ''' set, so focus always leaves the box.
    ''' </summary>
    Private Sub txtTotalRentAmt_Validating(sender As Object, e As CancelEventArgs) Handles txtTotalRentAmt.Validating
        Try
            If Not _isTaxExempt Then RecalculateDiscount(True)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "Error in calculating amount.", ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the stay period in the secondary heading of the stay header. _reservationId is
    ''' assigned to HoverIndex before the label is fetched.
    ''' </summary>
    Private Sub UpdateStayHeading()
        Try
            _bookingService.HoverIndex = _reservationId
            ' FetchPeriodLabel receives the out date before the in date.
            hgStayInfo.ValuesSecondary.Heading = _bookingService.FetchPeriodLabel(ChargeCodeA,
                                                                               dtpOutDate.Value, dtpInDate.Value)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "Error in showing stay info.", ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the normal check-in handler with _isInitialized set to True for the whole call, then
    ''' sets it back to False.
    ''' </summary>
    Private Sub tsCheckInWithoutPrint_Click(sender As Object, e As EventArgs) Handles tsCheckInWithoutPrint.Click
        Try
            _isInitialized = True
            OnCheckInClicked(sender, e)
            _isInitialized = False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "Error in checkin without print.", ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the housekeeping dialog with the reservation's ids, dates, length of stay and
    ''' frequency.
    ''' </summary>
    Private Sub lnkHKFreq_LinkClicked(sender As Object, e As EventArgs) Handles lnkHKFreq.LinkClicked
        Try
            ' A mode of 0 with a frequency above zero is changed to 1 before the dialog receives
            ' it.
            If _housekeepingMode = 0 And nduHouseKeepingfrequency.Value > 0D Then _housekeepingMode = 1
            ' The last argument is True when btnHourlyRental is unchecked.
            My.Forms.HouseKeepingTaskDialog.ShowTaskDialog(_primaryRateId, _reservationId, _tertiaryRateId, CInt(nduNoOfDays.Value), CInt(nduHouseKeepingfrequency.Value), dtpInDate.Value, dtpOutDate.Value, _reservationNo, _messageText, _housekeepingMode, btnHourlyRental.Checked = ButtonCheckState.Unchecked)
            ' Disposes the default dialog instance, so each click opens a new one.
            My.Forms.HouseKeepingTaskDialog = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "Error in hk preference.", ex.Message, "")
        End Try
    End Sub
End Class
