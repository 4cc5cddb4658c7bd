' Handles the reservation form's total-rent box plus several guest-contact and remark controls. A
' keystroke the numeric filter accepts sets _isPreview. That lets the TextChanged handler spread
' the entered total across the active rate rows, deactivate the matching rate records and clear
' temporary tax rows. It then has _bookingService rebuild and total the occupancy figures and
' refreshes the discount, total and balance boxes, after which it clears _isPreview so later text
' changes made by code return early. The primary-contact combo and chkPrimary share _maxDaysCount
' and _maxGuestCount to decide whether chkPrimary is checked and enabled. ApplyLocalizedCaptions
' puts application values into captions, and remark tab changes move focus to the matching text
' box.
Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private Sub OnTotalRentAmtKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTotalRentAmt.KeyPress
        Try
            ' Setting e.Handled to True drops the keystroke, so _isPreview becomes True only when
            ' the key reaches the box; that flag is what lets RecalculateCharges run for typed
            ' input.
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtTotalRentAmt, True, False)
            ' If the resulting text is not numeric, RecalculateCharges exits before clearing this
            ' flag, so it stays set until a later recompute completes or the next keystroke resets
            ' it.
            _isPreview = Not e.Handled
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "RatePeriod", ex.Message, "")
        End Try
    End Sub

    Private Sub OnTotalRentAmtLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalRentAmt.LostFocus
        Try
            ' Val reads only the leading numeric part, so "12.5x" becomes 12.5 and empty text
            ' becomes 0 before formatting; this assignment raises TextChanged, which recomputes
            ' only if _isPreview is still set.
            txtTotalRentAmt.Text = Format(Val(txtTotalRentAmt.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "txtRatePeriod", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Splits the typed total rent across the rate rows read from the database, writes per-row
    ''' deactivation updates, then rebuilds occupancy statistics and refreshes every dependent total
    ''' on the form.
    ''' </summary>
    Private Sub RecalculateCharges(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalRentAmt.TextChanged
        Dim q As String = ""
        Dim dtRateType As Dictionary(Of String, String)
        Dim AHourlyRental As Double = 0
        Dim dtRatePeriod As DataTable = Nothing
        Dim sdaRatePeriod As SqlClient.SqlDataAdapter = Nothing
        Dim dblRatePeriod As Double = 0
        Dim dblDisPer As String = ""
        Dim dblDisAmt As String = ""
        Dim strDTCurrentDate As String = ""
        Dim intLoop, intItemLoop As Integer
        Try
            ' Skips the recompute during form load and whenever the text was set by code rather
            ' than by an accepted keystroke.
            If _isLoaded = False Or Not _isPreview Then
                Exit Sub
            End If

            If IsNumeric(txtTotalRentAmt.Text) = False Then
                Exit Sub
            End If
            ' Picks the date that selects the current rate row: the reference date when the out
            ' date is on or after it, otherwise the day before the out date for hourly stays, or
            ' the out date itself for daily stays.
            If dtpOutDate.Value.Date >= AppState.ReferenceDate.Date Then
                strDTCurrentDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            ElseIf btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                strDTCurrentDate = DateFormatting.FormatDate(CStr(dtpOutDate.Value.Date.AddDays(-1)), False, True, True)
            ElseIf btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                strDTCurrentDate = DateFormatting.FormatDate(CStr(dtpOutDate.Value.Date), False, True, True)
            End If

            dtRateType = New Dictionary(Of String, String)
            dtRatePeriod = New DataTable
            Dim dblTotalRentAmt, dblRentAmt, dblRentTaxAmt, dblRentServiceTaxAmt As Double
            Dim dblTotalRentServiceTaxAmt, dblTotalRentExtraTaxRate, dblTotalRentExtraTaxAmt As Double

            dtRatePeriod.Rows.Clear()
            ' Hourly rental reads the active rate periods in INT_Hours order; the non-hourly
            ' branch below reads rate types the same way.
            If btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                q = "Select   CHR_RatePeriod_Name, * from View_Room_RatePeriod Where CHR_Active = 1 Order by INT_Hours"
                sdaRatePeriod = New SqlClient.SqlDataAdapter
                sdaRatePeriod.SelectCommand = New SqlClient.SqlCommand
                With sdaRatePeriod.SelectCommand
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandText = q
                    .CommandType = CommandType.Text
                    .Parameters.AddWithValue("@vin_Room_ID", _reservationNo)
                End With
                sdaRatePeriod.Fill(dtRatePeriod)
                ' Each row first gets an equal share, for example 300 over 3 rows gives 100 each,
                ' rounded through AppState.AmountFormat.
                dblTotalRentAmt = Format(Val(txtTotalRentAmt.Text) / dtRatePeriod.Rows.Count, AppState.AmountFormat)
                For intLoop = 0 To dtRatePeriod.Rows.Count - 1
                    dblRentAmt = dblTotalRentAmt
                    dblDisPer = CStr(dtRatePeriod.Rows(intLoop)("dtFromDate"))
                    dblDisAmt = CStr(dtRatePeriod.Rows(intLoop)("dtToDate"))
                    If dtRatePeriod.Rows.Count - 1 = intLoop Then
                        ' The last row takes whatever remains after the amounts already allocated,
                        ' so rounding leftovers land there. With 100 over 3 rows at two decimals,
                        ' the first two get 33.33 each and the last gets 100 - 66.66 = 33.34.
                        dblRentAmt = Format(Val(txtTotalRentAmt.Text) - Val(AHourlyRental + dblTotalRentServiceTaxAmt + dblTotalRentExtraTaxRate + dblTotalRentExtraTaxAmt), AppState.AmountFormat)
                    End If
                    ' Fixed and additional charges come out of the share before tax is split off,
                    ' so only the remainder is treated as tax-inclusive rent.
                    dblRentAmt = dblRentAmt - Val(dtRatePeriod.Rows(intLoop)("dblCharges")) - Val(dtRatePeriod.Rows(intLoop)("dblAdditionalCharges"))
                    ' A share used up by charges yields zero rent and zero tax rather than
                    ' negative values; the accumulators below then add nothing for this row.
                    If dblRentAmt <= 0 Then
                        dblRentTaxAmt = 0
                        dblRentServiceTaxAmt = 0
                    Else
                        ' Backs the tax out of a tax-inclusive amount: 110 at 10 percent gives
                        ' 110*100/110 = 100 net and 10 tax.
                        dblRentTaxAmt = dblRentAmt * 100 / (100 + Val(dtRatePeriod.Rows(intLoop)("decTaxPercentage")))
                        dblRentServiceTaxAmt = dblRentAmt - dblRentTaxAmt
                    End If
                    ' A row whose from/to range covers the chosen date supplies the displayed
                    ' rate; the dates are compared as strings produced by FormatDate.
                    If dblDisPer <= strDTCurrentDate And dblDisAmt >= strDTCurrentDate Then
                        dblRatePeriod = dblRentTaxAmt
                    End If
                    ' Row 0 always sets the rate, so the result is the last later row whose range
                    ' matches, or the first row's net amount when none does.
                    If intLoop = 0 Then
                        dblRatePeriod = Format(dblRentTaxAmt, AppState.AmountFormat)
                    End If
                    q = "Update Tra_Room_RateType_Rates Set CHR_RateType_Active = 0 Where INT_Room_ID = @vin_Room_ID and INT_RatePeriod_ID = @vin_RatePeriod_ID  "
                    ' The parameter dictionary is cleared and refilled for every row because
                    ' DatabaseModule receives it whole with each query.
                    dtRateType.Clear()

                    dtRateType.Add("@vin_Room_ID", _reservationNo)
                    dtRateType.Add("@vin_RatePeriod_ID", CStr(dtRatePeriod.Rows(intLoop)("Int_RatePeriod_ID")))
                    dtRateType.Add("@vin_Rate", CStr(dblRentServiceTaxAmt))
                    dtRateType.Add("@vin_RatePeriod_Type_ID", CStr(dtRatePeriod.Rows(intLoop)("Int_RatePeriod_ID")))
                    DatabaseModule.ExecuteNonQueryWithParameters(q, dtRateType)
                    ' These running totals feed the last-row remainder calculation above.
                    AHourlyRental = AHourlyRental + dblRentTaxAmt
                    dblTotalRentServiceTaxAmt = dblTotalRentServiceTaxAmt + dblRentServiceTaxAmt
                    dblTotalRentExtraTaxRate = dblTotalRentExtraTaxRate + Val(dtRatePeriod.Rows(intLoop)("dblCharges"))
                    dblTotalRentExtraTaxAmt = dblTotalRentExtraTaxAmt + Val(dtRatePeriod.Rows(intLoop)("dblAdditionalCharges"))

                Next

            Else
                ' Non-hourly stays divide the total by nduNoOfHours instead of by the row count,
                ' for example 240 over 4 gives 60 per row.
                dblTotalRentAmt = Format(Val(txtTotalRentAmt.Text) / Convert.ToDouble((nduNoOfHours.Value)), AppState.AmountFormat)
                dblTotalRentServiceTaxAmt = 0
                AHourlyRental = 0
                q = "Select   CHR_RateType_Name, * from View_Room_RateType Where CHR_Active = 1 Order by INT_Hours"
                sdaRatePeriod = New SqlClient.SqlDataAdapter
                sdaRatePeriod.SelectCommand = New SqlClient.SqlCommand
                With sdaRatePeriod.SelectCommand
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandText = q
                    .CommandType = CommandType.Text
                    .Parameters.AddWithValue("@vin_Room_ID", _reservationNo)
                End With
                dtRatePeriod.Rows.Clear()
                sdaRatePeriod.Fill(dtRatePeriod)
                For intItemLoop = 0 To dtRatePeriod.Rows.Count - 1
                    ' Each row restarts from the rounded equal share; the last row is again
                    ' replaced by the remainder on the next step.
                    dblRentAmt = Format(dblTotalRentAmt, AppState.AmountFormat)
                    If dtRatePeriod.Rows.Count - 1 = intItemLoop Then
                        dblRentAmt = Format(Val(txtTotalRentAmt.Text), AppState.AmountFormat) - (AHourlyRental + dblTotalRentServiceTaxAmt + dblTotalRentExtraTaxRate + dblTotalRentExtraTaxAmt)
                    End If
                    dblRentAmt = dblRentAmt - Val(dtRatePeriod.Rows(intItemLoop)("dblCharges")) - Val(dtRatePeriod.Rows(intItemLoop)("dblAdditionalCharges"))
                    If dblRentAmt <= 0 Then
                        dblRentTaxAmt = 0
                        dblRentServiceTaxAmt = 0
                    Else
                        ' Net and tax are rounded here through format strings taken from the
                        ' string table, unlike the hourly branch, which rounds only the first
                        ' row's displayed rate.
                        dblRentTaxAmt = Format(dblRentAmt * 100 / (100 + Val(dtRatePeriod.Rows(intItemLoop)("decTaxPercentage"))), Resources2.StringTable.GetString2(216824))
                        dblRentServiceTaxAmt = Format(dblRentAmt - dblRentTaxAmt, Resources2.StringTable.GetString2(216828))
                    End If
                    If intItemLoop = 0 Then
                        dblRatePeriod = Format(dblRentTaxAmt, AppState.AmountFormat)
                    End If
                    q = "Update Tra_Room_RateType_Rates Set CHR_RateType_Active = 0 Where INT_Room_ID = @vin_Room_ID and INT_RatePeriod_ID = @vin_RatePeriod_ID  "
                    dtRateType.Clear()

                    dtRateType.Add("@vin_Room_ID", _reservationNo)
                    dtRateType.Add("@vin_RatePeriod_ID", CStr(dtRatePeriod.Rows(intItemLoop)("Int_RatePeriod_ID")))
                    dtRateType.Add("@vin_Rate", CStr(dblRentServiceTaxAmt))
                    dtRateType.Add("@vin_RatePeriod_Type_ID", CStr(dtRatePeriod.Rows(intItemLoop)("Int_RatePeriod_ID")))
                    DatabaseModule.ExecuteNonQueryWithParameters(q, dtRateType)
                    AHourlyRental = AHourlyRental + dblRentTaxAmt
                    dblTotalRentServiceTaxAmt = dblTotalRentServiceTaxAmt + dblRentServiceTaxAmt
                    dblTotalRentExtraTaxRate = dblTotalRentExtraTaxRate + Val(dtRatePeriod.Rows(intItemLoop)("dblCharges"))
                    dblTotalRentExtraTaxAmt = dblTotalRentExtraTaxAmt + Val(dtRatePeriod.Rows(intItemLoop)("dblAdditionalCharges"))
                Next

                ' After the per-row updates, a room-wide update runs with a dictionary carrying
                ' the accumulated totals.
                q = "Update Tra_Room_RateType_Rates Set CHR_RateType_Active = 0 Where INT_Room_ID = @vin_Room_ID "
                dtRateType.Clear()

                dtRateType.Add("@vin_Room_ID", CStr(AHourlyRental))
                dtRateType.Add("@vin_RatePeriod_ID", CStr(AHourlyRental))
                dtRateType.Add("@vin_Rate", CStr(dblTotalRentServiceTaxAmt))
                dtRateType.Add("@vin_RatePeriod_Type_ID", CStr(dblTotalRentExtraTaxRate))
                dtRateType.Add(Resources2.StringTable.GetString2(216884), CStr(dblTotalRentExtraTaxAmt))
                ' The first entry is overwritten with _reservationNo just before execution, so the
                ' WHERE clause receives the reservation number rather than the rent total it was
                ' first loaded with.
                dtRateType("@vin_Room_ID") = _reservationNo
                DatabaseModule.ExecuteNonQueryWithParameters(q, dtRateType)
            End If
            ' Temporary tax rows keyed by the reservation number are always cleared before
            ' statistics are rebuilt; TraTax rows are cleared only for non-hourly stays.
            q = "Delete from temp_TraTax1 where STR_Ssid = @vin_Ssid"
            dtRateType.Clear()
            dtRateType.Add("@vin_Ssid", _reservationNo)
            DatabaseModule.ExecuteNonQueryWithParameters(q, dtRateType)
            If btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                q = "Delete from TraTax where STR_Ssid = @vin_Ssid"
                dtRateType.Clear()
                dtRateType.Add("@vin_Ssid", _reservationNo)
                DatabaseModule.ExecuteNonQueryWithParameters(q, dtRateType)
            End If
            ' _isSplitFolio stays True only while the statistics, export and totals run; if any of
            ' them throws, the catch leaves it True.
            _isSplitFolio = True
            txtRatePeriod.Text = Format(dblRatePeriod, AppState.AmountFormat)
            ' The IIf argument is True for non-hourly stays; BuildStatistics must run before
            ' ExportReport and the GetTotal calls so they read the freshly built figures.
            _bookingService.BuildStatistics(GetText12(), dblRatePeriod, dtpInDate.Value.Date, dtpInTime.Value, dtpOutDate.Value.Date, dtpOutTime.Value, chkOccupancyTaxCount.Checked, IIf(btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, True, False), False, "", -1, False, Date.MinValue)
            _bookingService.ExportReport(GetText12(), chkOccupancyTaxCount.Checked, IIf(btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, True, False), "", -1, False, Date.MinValue)
            txtTotalOccupancyChargeAmt.Text = Format(_bookingService.GetTotal(_reservationNo, IIf(btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, True, False)), AppState.AmountFormat)
            txtTotalOccupancyTaxAmt.Text = Format(_bookingService.GetTotalForPeriod(_reservationNo, IIf(btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, True, False), "", -1), AppState.AmountFormat)
            ' The discount is recalculated first because the grand total below subtracts
            ' txtDiscountAmount.
            RecalculateDiscount(False)
            ' Example: rent 500 plus other charges 50 minus discount 25 gives 525; with 200 paid,
            ' the balance becomes 325.
            txtTotalAmt.Text = Format(Val(txtTotalRentAmt.Text) + Val(txtTotalOtherChargesAmt.Text) - Val(txtDiscountAmount.Text), AppState.AmountFormat)
            txtBalanceAmt.Text = Format(Val(txtTotalAmt.Text) - Val(txtTotalAmtPaid.Text), AppState.AmountFormat)
            ' The balance is stored unformatted, as the plain Val result in text form.
            FieldValues(128) = CStr(Val(txtBalanceAmt.Text))

            _isSplitFolio = False
            ' Clearing the flag makes the TextChanged events raised by later code, including the
            ' LostFocus reformat, return early.
            _isPreview = False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "txtTotalRentAmt", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each call replaces only the first occurrence of a string-table token in a caption, using a
    ''' count of 1, with the message token, application name or contact email.
    ''' </summary>
    Private Sub ApplyLocalizedCaptions()
        Try
            tbGuestInfo.Pages(0).Text = Replace(tbGuestInfo.Pages(0).Text, Resources2.StringTable.GetString2(216912), AppState.MessageTokenOne, 1)
            tbRemark.Pages(0).Text = Replace(tbRemark.Pages(0).Text, Resources2.StringTable.GetString2(216916), AppState.MessageTokenOne, 1)
            tsGuestInfo.Text = Replace(tsGuestInfo.Text, Resources2.StringTable.GetString2(216920), AppState.MessageTokenOne, 1)
            tsPreviewGuestInfo.Text = Replace(tsPreviewGuestInfo.Text, Resources2.StringTable.GetString2(216924), AppState.MessageTokenOne, 1)
            tsPrintGuestInfo.Text = Replace(tsPrintGuestInfo.Text, Resources2.StringTable.GetString2(216928), AppState.MessageTokenOne, 1)
            hgGuestInfo.ValuesPrimary.Heading = Replace(hgGuestInfo.ValuesPrimary.Heading, Resources2.StringTable.GetString2(216932), AppState.MessageTokenOne, 1)
            hgStayHistory.ValuesPrimary.Heading = Replace(hgStayHistory.ValuesPrimary.Heading, Resources2.StringTable.GetString2(216936), AppState.MessageTokenOne, 1)
            hgSharedGuests.ValuesPrimary.Heading = Replace(hgSharedGuests.ValuesPrimary.Heading, Resources2.StringTable.GetString2(216940), AppState.MessageTokenOne, 1)
            lnkNoOfGuest.Text = Replace(lnkNoOfGuest.Text, Resources2.StringTable.GetString2(216944), AppState.MessageTokenOne, 1)
            hgUnitPlanInfo.ValuesPrimary.Heading = Replace(hgUnitPlanInfo.ValuesPrimary.Heading, Resources2.StringTable.GetString2(216948), AppState.AppName, 1)
            hgStayInfo.ValuesPrimary.Heading = Replace(hgStayInfo.ValuesPrimary.Heading, Resources2.StringTable.GetString2(216952), AppState.AppName, 1)
            lblUnitType.Text = Replace(lblUnitType.Text, Resources2.StringTable.GetString2(216956), AppState.AppName, 1)
            lnkUnit.Text = Replace(lnkUnit.Text, Resources2.StringTable.GetString2(216960), AppState.AppName, 1)
            lblUnit.Text = Replace(lblUnit.Text, Resources2.StringTable.GetString2(216964), AppState.AppName, 1)
            chkUnitCheckIn.Text = Replace(chkUnitCheckIn.Text, Resources2.StringTable.GetString2(216968), AppState.AppName, 1)
            btnChangeUnit.Text = Replace(btnChangeUnit.Text, Resources2.StringTable.GetString2(216972), AppState.AppName, 1)
            tsmChangeUnit.Text = Replace(tsmChangeUnit.Text, Resources2.StringTable.GetString2(216976), AppState.AppName, 1)
            tsmChangeUnitHistory.Text = Replace(tsmChangeUnitHistory.Text, Resources2.StringTable.GetString2(216980), AppState.AppName, 1)
            lblPlanType.Text = Replace(lblPlanType.Text, Resources2.StringTable.GetString2(216984), AppState.ContactEmail, 1)
            ' The folio label is changed only when the token is not blank, so the label keeps its
            ' designed text otherwise.
            If Trim(AppState.ApiToken) <> "" Then
                lblFolioNumber.Text = Replace(lblFolioNumber.Text, Resources2.StringTable.GetString2(216988), AppState.ApiToken, 1)
            End If
            hgTurnDown.Text = Replace(hgTurnDown.Text, Resources2.StringTable.GetString2(216992), AppState.AppName, 1)
            ' The franchise folio captions are assigned outright instead of by token replacement.
            lblFranchiesFolinNo.Text = AppState.FranchiseFolioCaption
            lnkFranchiseFolioNo.Text = AppState.FranchiseFolioCaption
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "ChangeTitleCouse", ex.Message, "")
        End Try
    End Sub

    Private Sub dgDocumentType_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDocumentType.ColumnHeaderMouseClick
        ' Lets pending window messages run before the grid handles the header click.
        Application.DoEvents()
    End Sub

    Private Sub dgDocumentType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDocumentType.Click
        ' Same message pump for ordinary clicks on the document-type grid.
        Application.DoEvents()
    End Sub

    Private Sub OnPrimaryGuestIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPrimary.SelectedIndexChanged
        ' Ignored during load so the initial selection does not trigger contact selection or
        ' checkbox changes.
        If _isLoaded = False Then
            Exit Sub
        End If
        ' Maps the combo position to a contact-type code: 0 gives 1 (business), 1 gives 2 (home),
        ' and any other index, including -1 for no selection, gives 3 (other).
        If cboPrimary.SelectedIndex = 0 Then
            _maxDaysCount = 1
        ElseIf cboPrimary.SelectedIndex = 1 Then
            _maxDaysCount = 2
        Else
            _maxDaysCount = 3
        End If
        ' Invokes the phone, address and email handlers for the chosen type so all three contact
        ' fields switch together.
        If cboPrimary.SelectedIndex = 0 Then
            BusinessPhone1Selected(sender, e)
            OnBusinessAddressClick(sender, e)
            tsmBusinessEmail_Click(sender, e)
        ElseIf cboPrimary.SelectedIndex = 1 Then
            HomePhone1Selected(sender, e)
            OnHomeAddressClick(sender, e)
            OnHomeEmailClick(sender, e)
        Else
            OnOtherPhoneClick(sender, e)
            OnOtherAddressClick(sender, e)
            OnOtherEmailClick(sender, e)
        End If

        ' chkPrimary shows checked only when the type recorded as primary matches the type just
        ' selected.
        If _maxGuestCount = _maxDaysCount Then
            chkPrimary.Checked = True
        Else
            chkPrimary.Checked = False
        End If
        ' With no primary recorded the box can always be ticked; once one is recorded, it is
        ' enabled only on that same type. Example: with Home primary (2), choosing Business (1)
        ' unchecks and disables it.
        If _maxGuestCount = 0 Then
            chkPrimary.Enabled = True
        Else
            chkPrimary.Enabled = chkPrimary.Checked
        End If
        txtPhoneNumber.Focus()
    End Sub

    Private Sub SyncPrimaryCheckBoxes(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPrimary.Click
        ' A disabled chkPrimary, meaning another contact type is already primary, leaves the
        ' individual checkboxes untouched.
        If _isLoaded = False Or chkPrimary.Enabled = False Then
            Exit Sub
        End If
        ' Each individual checkbox is set before its update handler runs, since the handler acts
        ' on that box's new state.
        chkPrimaryPhoneNo.Checked = chkPrimary.Checked

        UpdatePrimaryPhone(sender, e)
        chkPrimaryAddress.Checked = chkPrimary.Checked
        UpdatePrimaryAddress(sender, e)
        chkPrimaryEmail.Checked = chkPrimary.Checked
        UpdatePrimaryEmail(sender, e)
        ' Recording the current type code here is what lets OnPrimaryGuestIndexChanged re-derive
        ' chkPrimary's checked and enabled states later.
        If chkPrimary.Checked = True Then
            _maxGuestCount = _maxDaysCount
        Else
            _maxGuestCount = 0
        End If
    End Sub

    Private Sub OnRemarkTabChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbRemark.SelectedPageChanged
        ' Each remark page follows the same pattern: a non-empty remark takes the tab's short-text
        ' colour before focus moves to it, and the background colours are refreshed afterwards.
        If tbRemark.SelectedPage.Equals(tbpCheckIn) Then
            If txtRemarkCheckIn.Text = "" Then
                txtRemarkCheckIn.Focus()
            Else
                txtRemarkCheckIn.StateActive.Content.Color1 = tbRemark.SelectedPage.StateNormal.Tab.Content.ShortText.Color1
                txtRemarkCheckIn.Focus()
            End If
            ' Runs after focus moves, so the background refresh sees the newly focused remark box.
            UpdateRemarkBackColours()
        ElseIf tbRemark.SelectedPage.Equals(tbpCheckOut) Then
            If txtRemarkCheckOut.Text = "" Then
                txtRemarkCheckOut.Focus()
            Else
                txtRemarkCheckOut.StateActive.Content.Color1 = tbRemark.SelectedPage.StateNormal.Tab.Content.ShortText.Color1
                txtRemarkCheckOut.Focus()
            End If
            UpdateRemarkBackColours()
        ElseIf tbRemark.SelectedPage.Equals(tbpGuest) Then
            If txtRemarkGuest.Text = "" Then
                txtRemarkGuest.Focus()
            Else
                txtRemarkGuest.StateActive.Content.Color1 = tbRemark.SelectedPage.StateNormal.Tab.Content.ShortText.Color1
                txtRemarkGuest.Focus()
            End If
            UpdateRemarkBackColours()
        ElseIf tbRemark.SelectedPage.Equals(tbpInHouse) Then
            If txtRemarkInHouse.Text = "" Then
                txtRemarkInHouse.Focus()
            Else
                txtRemarkInHouse.StateActive.Content.Color1 = tbRemark.SelectedPage.StateNormal.Tab.Content.ShortText.Color1
                txtRemarkInHouse.Focus()
            End If

            UpdateRemarkBackColours()
        ElseIf tbRemark.SelectedPage.Equals(tbpPayment) Then
            If txtRemarkPayment.Text = "" Then
                txtRemarkPayment.Focus()
            Else
                txtRemarkPayment.StateActive.Content.Color1 = tbRemark.SelectedPage.StateNormal.Tab.Content.ShortText.Color1
                txtRemarkPayment.Focus()
            End If
            UpdateRemarkBackColours()
        ElseIf tbRemark.SelectedPage.Equals(tbpSpecialRequest) Then
            If txtRemarkSpecialRequest.Text = "" Then
                txtRemarkSpecialRequest.Focus()
            Else
                txtRemarkSpecialRequest.StateActive.Content.Color1 = tbRemark.SelectedPage.StateNormal.Tab.Content.ShortText.Color1
                txtRemarkSpecialRequest.Focus()
            End If
            UpdateRemarkBackColours()
        End If
    End Sub

End Class
