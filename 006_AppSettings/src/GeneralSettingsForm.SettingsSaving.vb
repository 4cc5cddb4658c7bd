' Writes every control of the general settings screen into _settingsData through its Setting
' indexer, in one long top-to-bottom pass inside a Try, and copies many of the same values into
' GlobalState. TrimTextInputs and fno run first. Then each group of keys is written in turn, with
' a Yes/No/Cancel prompt for each numbering scheme whose last number is blank or zero. Midway
' through, SaveWeekdayChecks and GlobalState.LoadSettings are called, and the e-mail report list
' is rewritten with a delete followed by an insert through DataAccess. Some steps act outside the
' store: a payment-category statement, rate schedule generation, creating the export folder and
' showing or hiding buttons on FloorPlanForm.
Imports System.IO
Imports ELTETIX.Libraries
Imports App.Core

Partial Public Class GeneralSettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Support Functions"
    ''' <summary>
    ''' Saves every field of the screen to the profile store and refreshes shared state. Returns
    ''' True only when the end is reached. Validation failure, Yes or Cancel on a blank-number prompt, an
    ''' invalid report e-mail and any exception all return False. A Boolean function left by Exit
    ''' Function returns False. Values written before such an exit are not undone.
    ''' </summary>
    Private Function SaveSettings() As Boolean
        ' vAnswer holds the reply of each blank-number prompt. vStrPrintingFile must start as an
        ' empty string, because its length later decides whether any report was selected.
        ' aNewDayReportCol is only cleared in Finally.
        Dim vAnswer As MsgBoxResult
        Dim vStrPrintingFile As String = ""
        Dim aNewDayReportCol As Dictionary(Of String, String)
        ' Runs before the Try, so any exception thrown here is not caught or logged by this
        ' function and goes straight to the caller.
        TrimTextInputs()
        Try
            ' When fno reports failure, nothing has been written yet, so the store keeps its
            ' previous state.
            If fno() = False Then Return False

            ' Every write inside this block goes to _settingsData. Lines that spell out
            ' _settingsData.Setting reach the same object as the bare .Setting form.
            With _settingsData
                .Setting(GB.abi) = IIf(chkShowGuestSearchHistory.Checked, 1, 0)
                .Setting(GB.abA) = cboRateApplyOption.SelectedIndex
                .Setting(GB.abC) = IIf(chkAskPaymentOnCheckIn.Checked, 1, 0)
                .Setting(GB.abD) = txtOccupancyTaxText.Text
                .Setting(GB.abE) = txtsalesTaxText.Text
                Call UpdateSeasonEnd()
                ' Builds a four-digit string from the month index and the day, each padded to two
                ' digits. For example, month index 3 and day text "7" give "03" and "07", which
                ' are stored as "0307". CInt fails on a blank or non-numeric day, and the Catch
                ' then returns False.
                .Setting(GB.abN) = Trim(Format(cboFromMonth.SelectedIndex, "00")) & Trim(Format(CInt(cboFromDay.Text), "00"))
                .Setting(GB.aaZ) = Trim(txtNumberFormat.Text)
                .Setting(GB.abh) = txtFranchiseFolioTitle.Text.Trim

                Call ApplyUnitTitles()

                .Setting(GB.abj) = txtGuestTitle.Text
                .Setting(GB.abk) = txtUnitTitle.Text
                .Setting(GB.abl) = txtPlanTypeTitle.Text

                ' GlobalState receives the same three title texts that were just stored, so
                ' in-memory values match the store without waiting for a reload.
                GlobalState.GuestDataText = txtGuestTitle.Text
                GlobalState.PropertyUnitText = txtUnitTitle.Text
                GlobalState.UnitTypeText = txtPlanTypeTitle.Text

                Dim vTimeDifference As TimeSpan
                Dim vTotalMinutes As Integer
                ' The time offset is written only when AppSettings.IsReadOnly is True and the sign
                ' or the offset text differs from the value held in that control's Tag. In every
                ' other case the stored offset is left unchanged.
                If AppSettings.IsReadOnly Then
                    If ((cboSign.Tag <> cboSign.SelectedIndex) Or (cboTimeDifference.Tag <> cboTimeDifference.Text)) Then
                        vTimeDifference = TimeSpan.Parse(cboTimeDifference.Text)
                        ' TotalMinutes is a Double, and assigning it to an Integer rounds it. A
                        ' sign index of 1 makes the minutes negative: "05:30" gives 330, which is
                        ' stored as -330. A zero offset stays 0 whatever the sign.
                        vTotalMinutes = vTimeDifference.TotalMinutes
                        If cboSign.SelectedIndex = 1 And vTotalMinutes > 0 Then vTotalMinutes *= -1
                        .Setting(GB.abr) = vTotalMinutes
                    End If
                End If
                .Setting(GB.abv) = cboMeasurementUnit.SelectedIndex
                Dim vPeriod As Char()
                ' ReDim with an upper bound of 3 gives four elements, indexes 0 through 3, and
                ' each one starts as "0".
                ReDim vPeriod(3)
                vPeriod(0) = "0"
                vPeriod(1) = "0"
                vPeriod(2) = "0"
                vPeriod(3) = "0"

                ' Each of the four checkboxes sets one position to "1", in the order rent, other
                ' charges, occupancy tax, sales tax. With only rent and sales tax checked, the
                ' array reads "1","0","0","1".
                For cnt As Integer = 0 To 3
                    Select Case cnt
                        Case 0
                            If chkRent.Checked Then vPeriod(cnt) = "1"
                        Case 1
                            If chkOtherCharges.Checked Then vPeriod(cnt) = "1"
                        Case 2
                            If chkOccupancyTax.Checked Then vPeriod(cnt) = "1"
                        Case 3
                            If chkSalesTax.Checked Then vPeriod(cnt) = "1"
                    End Select
                Next

                .Setting(GB.abz) = vPeriod
                ' IIf evaluates both of its branches before choosing one. Here they are plain
                ' values, so nothing extra runs.
                .Setting(GB.abB) = IIf(rdBtnpercentage.Checked, GB.abQ, GB.abR)

                .Setting(GB.abH) = cboTypeofFolioNo.SelectedIndex
                ' Index 0 means user entry: the incremental key is forced to 1 and the last-number
                ' textbox is ignored.
                If cboTypeofFolioNo.SelectedIndex = 0 Then
                    .Setting(GB.abI) = 1 'User Entry
                Else
                    If Val(txtLastFolioNo.Text) = 0 Then
                        ' Yes and Cancel leave with False and keep the keys written above, so the
                        ' number can be edited. No closes the form but does not stop the save, so
                        ' execution goes on and stores Val of the blank text, which is 0.
                        vAnswer = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(737, "LastFolioNumber_Found_Blank_") & Chr(13) & Chr(10) & ResourceHelper.GetLocalizedString(729, "Do_You_Want_To_Modify_It"), GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                        If vAnswer = Microsoft.VisualBasic.MsgBoxResult.No Then
                            Me.Close()
                        ElseIf vAnswer = Microsoft.VisualBasic.MsgBoxResult.Cancel Or vAnswer = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                            Exit Function
                        End If
                    End If
                    ' Val reads leading digits only, so "00125" is stored as 125 and "12abc" as
                    ' 12. On the No path of the prompt, blank text stores 0.
                    .Setting(GB.abI) = Val(txtLastFolioNo.Text) 'Incremental
                End If
                .Setting(GB.abJ) = txtFolioPrefix.Text

                .Setting(GB.abK) = cboTypeofCompliFolioNo.SelectedIndex
                If cboTypeofCompliFolioNo.SelectedIndex = 0 Then
                    .Setting(gs_gstrELTETIX_CompliFolioNoIncremental) = 1 'User Entry
                Else
                    ' This uses the same prompt and the same three outcomes as the folio-number
                    ' block above. Because Val returns 0 for text such as "abc", non-numeric input
                    ' triggers the prompt just as blank input does.
                    If Val(txtCompliFolioNo.Text) = 0 Then
                        vAnswer = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(738, "LastCompliFolioNumber_Found_Blank_") & Chr(13) & Chr(10) & ResourceHelper.GetLocalizedString(729, "Do_You_Want_To_Modify_It"), GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                        If vAnswer = Microsoft.VisualBasic.MsgBoxResult.No Then
                            Me.Close()
                        ElseIf vAnswer = Microsoft.VisualBasic.MsgBoxResult.Cancel Or vAnswer = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                            Exit Function
                        End If
                    End If
                    .Setting(gs_gstrELTETIX_CompliFolioNoIncremental) = Val(txtCompliFolioNo.Text) 'Incremental
                End If
                .Setting(gs_gstrELTETIX_CompliFolioPrefix) = txtCompliFolioPrefix.Text

                .Setting(gs_gstrELTETIX_TypeofFolioNoResIncre) = cboTypeofFolioNoRes.SelectedIndex
                If cboTypeofFolioNoRes.SelectedIndex = 0 Then
                    .Setting(gs_gstrELTETIX_FolioNoResIncremental) = 1 'User Entry
                Else
                    If Val(txtLastFolioNoRes.Text) = 0 Then
                        vAnswer = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(739, "LastFolioNumberRes_Found_Blank_") & Chr(13) & Chr(10) & ResourceHelper.GetLocalizedString(729, "Do_You_Want_To_Modify_It"), GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                        If vAnswer = Microsoft.VisualBasic.MsgBoxResult.No Then
                            Me.Close()
                        ElseIf vAnswer = Microsoft.VisualBasic.MsgBoxResult.Cancel Or vAnswer = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                            Exit Function
                        End If
                    End If
                    .Setting(gs_gstrELTETIX_FolioNoResIncremental) = Val(txtLastFolioNoRes.Text) 'Incremental
                End If
                .Setting(gs_gstrELTETIX_FolioPrefixRes) = txtFolioPrefixRes.Text

                .Setting(gs_gstrELTETIX_TypeOfCompliFolioNoRes) = cboTypeofCompliFolioNoRes.SelectedIndex
                If cboTypeofCompliFolioNoRes.SelectedIndex = 0 Then
                    .Setting(gs_gstrELTETIX_CompliFolioNoResIncremental) = 1 'User Entry
                Else
                    If Val(txtCompliFolioNoRes.Text) = 0 Then
                        vAnswer = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(740, "LastCompliFolioNumberRes_Found_Blank_") & Chr(13) & Chr(10) & ResourceHelper.GetLocalizedString(729, "Do_You_Want_To_Modify_It"), GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                        If vAnswer = Microsoft.VisualBasic.MsgBoxResult.No Then
                            Me.Close()
                        ElseIf vAnswer = Microsoft.VisualBasic.MsgBoxResult.Cancel Or vAnswer = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                            Exit Function
                        End If
                    End If
                    .Setting(gs_gstrELTETIX_CompliFolioNoResIncremental) = Val(txtCompliFolioNoRes.Text) 'Incremental
                End If
                .Setting(gs_gstrELTETIX_CompliFolioPrefixRes) = txtCompliFolioPrefixRes.Text

                .Setting(gs_gstrELTETIX_TypeofFolioNoBkInc) = cboTypeofFolioNoBooking.SelectedIndex
                If cboTypeofFolioNoBooking.SelectedIndex = 0 Then
                    .Setting(gs_gstrELTETIX_FolioNoBkIncremental) = 1 'User Entry
                Else
                    If Val(txtLastFolioNoBooking.Text) = 0 Then
                        vAnswer = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(741, "LastFolioNumberBk_Found_Blank_") & Chr(13) & Chr(10) & ResourceHelper.GetLocalizedString(729, "Do_You_Want_To_Modify_It"), GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                        If vAnswer = Microsoft.VisualBasic.MsgBoxResult.No Then
                            Me.Close()
                        ElseIf vAnswer = Microsoft.VisualBasic.MsgBoxResult.Cancel Or vAnswer = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                            Exit Function
                        End If
                    End If
                    .Setting(gs_gstrELTETIX_FolioNoBkIncremental) = Val(txtLastFolioNoBooking.Text) 'Incremental
                End If
                .Setting(gs_gstrELTETIX_FolioPrefixBk) = txtFolioPrefixBooking.Text

                .Setting(gs_gstrELTETIX_TypeofCompliFolioBkInc) = cboTypeofCompliFolioNoBooking.SelectedIndex
                If cboTypeofCompliFolioNoBooking.SelectedIndex = 0 Then
                    .Setting(gs_gstrELTETIX_CompliFolioNoBkIncremental) = 1 'User Entry
                Else
                    If Val(txtCompliFolioNoBooking.Text) = 0 Then
                        vAnswer = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(742, "LastCompliFolioNumberBk_Found_Blank_") & Chr(13) & Chr(10) & ResourceHelper.GetLocalizedString(729, "Do_You_Want_To_Modify_It"), GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                        If vAnswer = Microsoft.VisualBasic.MsgBoxResult.No Then
                            Me.Close()
                        ElseIf vAnswer = Microsoft.VisualBasic.MsgBoxResult.Cancel Or vAnswer = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                            Exit Function
                        End If
                    End If
                    .Setting(gs_gstrELTETIX_CompliFolioNoBkIncremental) = Val(txtCompliFolioNoBooking.Text) 'Incremental
                End If
                .Setting(gs_gstrELTETIX_CompliFolioPrefixBk) = txtCompliFolioPrefixBooking.Text
                .Setting(gs_gstrELTETIX_TypeOfReceiptNo) = cboReceiptType.SelectedIndex
                ' The receipt incremental text is stored, without checking it as a number, only
                ' when receipt type index 1 is chosen. Every other index stores an empty string.
                If cboReceiptType.SelectedIndex = 1 Then
                    .Setting(gs_gstrELTETIX_ReceiptNoIncremental) = txtReceiptIncremental.Text
                Else
                    .Setting(gs_gstrELTETIX_ReceiptNoIncremental) = ""
                End If
                '----------------------------GROUP FOLIO NO-------------------------------------------
                .Setting(gs_gstrELTETIX_TypeofGroupFolioNo) = cboTypeofFolioNoGroup.SelectedIndex
                If cboTypeofFolioNoGroup.SelectedIndex = 0 Then
                    .Setting(gs_gstrELTETIX_GroupFolioNoIncremental) = 1 'User Entry
                Else
                    If Val(txtLastFolioNoGroup.Text) = 0 Then
                        vAnswer = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(743, "LastGroupFolioNumber_Found_Blank_") & Chr(13) & Chr(10) & ResourceHelper.GetLocalizedString(729, "Do_You_Want_To_Modify_It"), GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                        If vAnswer = Microsoft.VisualBasic.MsgBoxResult.No Then
                            Me.Close()
                        ElseIf vAnswer = Microsoft.VisualBasic.MsgBoxResult.Cancel Or vAnswer = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                            Exit Function
                        End If
                    End If
                    .Setting(gs_gstrELTETIX_GroupFolioNoIncremental) = Val(txtLastFolioNoGroup.Text) 'Incremental
                End If
                .Setting(gs_gstrELTETIX_GroupFolioNoPrefix) = txtFolioPrefixGroup.Text

                '======================BUSINESS SOURCE ============================
                If cboBusinessSourceInvoiceNumber.SelectedIndex <> 0 Then
                    If Val(txtLastBusinessSourceInvoiceNumber.Text) = 0 Then
                        vAnswer = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(744, "LastBusinessSourceInvoiceNumber_Found_Blank_") & Chr(13) & Chr(10) & ResourceHelper.GetLocalizedString(729, "Do_You_Want_To_Modify_It"), GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                        If vAnswer = Microsoft.VisualBasic.MsgBoxResult.No Then
                            Me.Close()
                        ElseIf vAnswer = Microsoft.VisualBasic.MsgBoxResult.Cancel Or vAnswer = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                            Exit Function
                        End If
                    End If
                    .Setting(gs_gstrELTETIX_BSIncremental) = Val(txtLastBusinessSourceInvoiceNumber.Text)
                    .Setting(gs_gstrELTETIX_BSInvoiceNumberPrefix) = txtPrefixBusinessSourceInvoice.Text
                End If
                .Setting(gs_gstrELTETIX_BSInvoiceNumberOption) = cboBusinessSourceInvoiceNumber.SelectedIndex
                '-----------------------------------------------------------------------------------------------------------------------
                .Setting(GB.abT) = chkAutomaticDeposit.CheckState
                .Setting(GB.abU) = chkAutomaticRent.CheckState
                .Setting(GB.acw) = IIf(rdbtnSale.Checked, GB.abW, GB.abX)
                .Setting(GB.acx) = IIf(rdbtnAuthorization.Checked, GB.abY, GB.abZ)
                ' The payment-category value is read back from the store. Because VB And does not
                ' short-circuit, both operands are evaluated even when _isInitialized is False.
                If _isInitialized And _settingsData.Setting(GB.ablPaymentMethodCategoryC) = 0 Then
                    If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1467, "You_Have_Chosen_An_Option_To_Setup"), GlobalState.MessageTitle,
                                      MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        ' This runs only after the user answers Yes. It executes the statement
                        ' built from PayI with 3 appended, directly against the database, outside
                        ' the settings store.
                        DataAccess.ExecuteNonQuery(PayI & 3 & "")
                    End If
                End If

                ' An Unchecked toggle state stores 1 and a Checked state stores 0. The micro-unit,
                ' e-mail and call logging toggles use the same mapping, and the wake-up and
                ' new-day report toggles test Unchecked in the same way.
                _settingsData.Setting(GB.aca) = IIf(btnOnlineCreditCardOn.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, 1, 0)
                _settingsData.Setting(GB.acb) = cboCreditCardService.SelectedIndex
                _settingsData.Setting(GB.acc) = txtXChargeTimeOutPeriod.Text
                _settingsData.Setting(GB.acd) = txtXChargeTransactionFilePath.Text
                _settingsData.Setting(GB.ace) = txtSlimCDServerName.Text
                _settingsData.Setting(GB.acf) = txtSlimCDClientID.Text
                _settingsData.Setting(GB.acg) = txtSlimCDSiteID.Text
                _settingsData.Setting(GB.ach) = txtSlimCDPriceID.Text
                _settingsData.Setting(GB.aci) = txtSlimCDPassword.Text
                _settingsData.Setting(GB.acj) = txtSlimCDKey.Text
                '================================================================
                _settingsData.Setting(GB.ack) = chkCapitalizeGuestInfo.CheckState
                _settingsData.Setting(GB.acl) = chkGuestNameProperCase.CheckState
                _settingsData.Setting(GB.acm) = chkExpressCheckin.CheckState
                _settingsData.Setting(GB.acn) = chkExpressCheckOut.CheckState
                _settingsData.Setting(GB.aco) = chkShowStayOver.CheckState
                _settingsData.Setting(GB.acp) = chkID_DriverLicense.CheckState
                _settingsData.Setting(GB.acv) = chkCreditCard.CheckState
                _settingsData.Setting(GB.acs) = chkWriteLog.CheckState
                ' These three texts are stored exactly as typed, without conversion to numbers.
                _settingsData.Setting(GB.act) = txtMinRentalAge.Text
                _settingsData.Setting(GB.acu) = txtFlashStayOverDays.Text
                _settingsData.Setting(GB.aar) = txtFlashDelinquentBal.Text
                '----------------------------------------------------------------
                If chkLockDaysAfter.Checked = True Then
                    _settingsData.Setting(gc_gstrELTETIX_LockDaysAfter) = txtLockDaysAfter.Text
                Else
                    _settingsData.Setting(gc_gstrELTETIX_LockDaysAfter) = 0
                End If
                _settingsData.Setting(GB.acA) = chkRememberRate.CheckState
                _settingsData.Setting(GB.acB) = chkRememberUnitNo.CheckState
                _settingsData.Setting(GB.acC) = chkPermitZeroBalChk_Out.CheckState

                '------------- For Combine ReportSelection ----------**
                _settingsData.Setting(GB.acI) = chkGroup.CheckState
                ' GlobalState.GroupCheckIn receives the CheckState value itself, so indeterminate
                ' and checked both give a non-zero value.
                GlobalState.GroupCheckIn = (chkGroup.CheckState)

                _settingsData.Setting(GB.acJ) = chkDetailedTax.CheckState
                _settingsData.Setting(GB.acK) = chkSelectAvailableUnit.CheckState
                _settingsData.Setting(GB.acL) = chkAutoAtNew.CheckState
                .Setting(GB.acM) = IIf(btnWakeUpCall.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, GB.acN, GB.acO)
                If rdbtnSysDate.Checked Then
                    .Setting(GB.ada) = GB.acQ
                Else
                    .Setting(GB.ada) = GB.acR
                End If
                .Setting(GB.acS) = IIf(chkVirtualUnit.Checked, GB.acT, GB.acU)
                .Setting(GB.acV) = IIf(chkFillAvailableUnit.Checked, GB.acW, GB.acX)
                .Setting(GB.acY) = IIf(chkAutoSelect.Checked, GB.acZ, GB.ada)
                .Setting(GB.adb) = cboExpressPayment.SelectedValue
                .Setting(GB.AddressOn) = IIf(btnMicroUnitOn.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, 1, 0)
                .Setting(GB.adf) = Trim(txtMicroUnitText.Text)
                .Setting(GB.adg) = cboDefaultPlanType.SelectedValue
                ' The default days value from the textbox is stored only when _retryCount is above
                ' 0. Otherwise -1 is stored.
                If _retryCount > 0 Then
                    .Setting(GB.adh) = Val(txtDefaultDays.Text)
                Else
                    .Setting(GB.adh) = -1
                End If
                .Setting(GB.adi) = IIf(chkBookingAvailable.Checked, GB.adj, GB.adk)
                ' When booking is unavailable, this key is forced to 1. When booking is available,
                ' the key is left as it was.
                If chkBookingAvailable.Checked = False Then  ''If Booking Is Not Available then Only Following Option Can be use
                    .Setting(GB.adl) = 1
                End If
                '----------------------------------------------
                If chkCreditCardValidation.Checked = False Then
                    .Setting(GB.adm) = 0 ''Only Gives Warning If Invalid
                Else
                    .Setting(GB.adm) = 1 'Not Allow User To Save Transaction if Invalid
                End If
                .Setting(GB.adu) = IIf(chkAutoCompleteUserName.Checked, GB.adv, GB.adz)
                .Setting(GB.adA) = Trim(txtSoundFileName.Text)
                .Setting(GB.adB) = chkTaxInclusive.CheckState
                ' The font size is sent only while the combo is enabled. Blank or non-numeric text
                ' gives Val 0 and falls back to 10, so "" sends 10 and "12" sends 12.
                If cboUnitFontSize.Enabled Then
                    If Val(cboUnitFontSize.Text) = 0 Then
                        .SendReport(10)
                    Else
                        .SendReport(CInt(Val(cboUnitFontSize.Text)))
                    End If
                End If

                .Setting(GB.adC) = cboReportFontSize.Text
                ' When the zip code option is off, the file path is cleared to an empty string
                ' rather than kept.
                If chkZipCode.Checked = True Then
                    .Setting(GB.adE) = txtZipCodeFile.Text
                Else
                    .Setting(GB.adE) = ""
                End If
                .Setting(GB.adF) = chkGuestCheckIn.CheckState
                .Setting(GB.adG) = chkGuestCheckOut.CheckState
                .Setting(GB.adH) = chkUnitInfoUpdate.CheckState
                .Setting(GB.adI) = chkGuestPayment.CheckState
                .Setting(GB.arm) = txtPath.Text
                .Setting(GB.acr) = chkBusinessSource.CheckState
                .Setting(GB.acs) = chkUnitTransfer.CheckState
                .Setting(GB.acS) = chkMultipleCurrency.CheckState
                GlobalState.MultipleCurrency = chkMultipleCurrency.Checked
                .Setting(GB.acT) = chkReservation.CheckState
                ' Reading My.Forms.FloorPlanForm creates that form's default instance if none
                ' exists. The two buttons are shown when the CheckState is non-zero, so
                ' indeterminate also shows them.
                My.Forms.FloorPlanForm.btnBusinessSource.Visible = IIf(chkBusinessSource.CheckState, True, False)
                My.Forms.FloorPlanForm.btnBusinessSourceCategory.Visible = IIf(chkBusinessSource.CheckState, True, False)
                GlobalState.ReservationCheck = chkReservation.Checked
                .Setting(GB.TempReservationUse) = chkDispalySmokingImage.CheckState
                .Setting(GB.acV) = chkDispalyNoSmokingImage.CheckState
                .Setting(GB.acW) = Trim(txtMsgCheckIn.Text)
                .Setting(GB.acX) = Trim(txtMsgCheckInUpdate.Text)
                .Setting(GB.acY) = Trim(txtMsgReservation.Text)
                .Setting(GB.acZ) = Trim(txtMsgReservationUpdate.Text)
                .Setting(GB.ada) = Trim(txtMsgCheckOut.Text)
                '--------------New Day Checking-------', Prompt for New Day Creation
                .Setting(GB.agZ) = IIf(chkPromptForNewDayCreation.CheckState = CheckState.Checked, 1, 0)
                ' The prompt time is written only while prompting is on. Turning prompting off
                ' leaves the last stored time in place.
                If chkPromptForNewDayCreation.CheckState = CheckState.Checked Then
                    .Setting("PromptNewDayTime") = RegionalFormats.FormatDisplayTime(CStr(dtpPromptNewDay.Value), False)
                End If
                .Setting("NewDayCreationAfter") = RegionalFormats.FormatDisplayTime(CStr(dtpNewDayAfter.Value), False)
                .Setting("PropertyCheckinTime") = RegionalFormats.FormatDisplayTime(CStr(dtpPropertyCheckInTime.Value), False)
                .Setting("PropertyCheckOutTime") = RegionalFormats.FormatDisplayTime(CStr(dtpPropertyCheckOutTime.Value), False)
                ' Convert.ToInt32 on a Decimal rounds half to even, so 2.5 becomes 2 and 3.5
                ' becomes 4.
                .Setting("NoOfHour") = Convert.ToInt32(numHour.Value)
                .Setting("BackGroundColor") = cboBackGroundColor.SelectedIndex
                .Setting("TextColor") = cboTextColor.SelectedIndex
                .Setting("Shift") = IIf(chkShift.CheckState = CheckState.Checked, 1, 0)
                '---------------------------------------------------------------------------------
                .Setting(GB.agq) = cboGuestInvoiceOption.SelectedIndex
                .Setting(GB.agy) = IIf(chkAllowExpCredicardPayment.Checked, 1, 0)
                ' Stores the authorization amount and the charge type joined by a comma. For
                ' example, "12.50" becomes 12.5 and is followed by "," and the combo text.
                ' Non-numeric amount text gives 0.
                .Setting(GB.agx) = CDbl(Val(txtAuthorizePer.Text)).ToString + "," + cboAuthCheckInChargeType.Text
                ' The server, port, user, password, domain and SSL keys are written only when
                ' e-mail is on. Turning it off writes 0 to the on/off key alone and keeps the
                ' other stored values.
                If btnEmailOn.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                    .Setting(GB.aha) = 1
                    .Setting(GB.ahb) = Trim(txtMailServerName.Text)
                    .Setting(GB.ahc) = Trim(txtMailPortNumber.Text)
                    .Setting(GB.ahd) = Trim(txtMailUserName.Text)
                    .Setting(GB.ahe) = Trim(txtMailPassword.Text)
                    .Setting(GB.ahf) = Trim(txtMailDomain.Text)
                    .Setting(GB.ahg) = IIf(chkMailSSL.Checked, 1, 0)
                Else
                    .Setting(GB.aha) = 0
                End If
                ' These calls run after the writes above and before the e-mail report list, call
                ' logging and all later keys are written.
                Call SaveWeekdayChecks()
                Call GlobalState.LoadSettings()

                Dim vSql As String = ""
                '------------------Email Auto Delivery------------
                Call SaveCountry()
                ' The delete always runs first, so the stored report list is replaced on each
                ' save. When no row is ticked, the list is left empty.
                vSql = GB.gHoldEmailAutoDeliveryReportDeleteProcess
                DataAccess.ExecuteNonQuery(vSql)
                For row As Int16 = 0 To dgReportList.RowCount - 1
                    ' EditedFormattedValue also reflects a checkbox edit not yet committed to the
                    ' grid. Single quotes in each report name are doubled so the name can sit
                    ' inside a quoted SQL literal.
                    If dgReportList.Item(0, row).EditedFormattedValue Then
                        vStrPrintingFile = vStrPrintingFile & dgReportList.Item(1, row).Value.ToString.Replace("'", "''") & GB.pgComma
                    End If
                Next row
                If Len(vStrPrintingFile) > 0 Then
                    ' Mid keeps every character except the last one of the built list, and the
                    ' result is then wrapped between GB.RBracket and GB.LBracket. With reports A
                    ' and B, "A", separator, "B", separator loses its final character before
                    ' wrapping.
                    vStrPrintingFile = GB.RBracket & Mid(vStrPrintingFile, 1, Len(vStrPrintingFile) - 1) & GB.LBracket
                    vSql = GB.gHoldEmailAutoDeliveryReportInsertProcess & vStrPrintingFile & GB.CommaSingleQuotaion
                    DataAccess.ExecuteNonQuery(vSql)
                    ' The new-day print and e-mail flags follow their toggles only when at least
                    ' one report was selected. With no selection, both are forced to their NO and
                    ' not-assigned values.
                    If btnNewDayReportPrint.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                        .Setting(GB.aia) = GB.gaEmailScheduleNewDayYES
                    Else
                        .Setting(GB.aia) = GB.gaEmailScheduleNewDayNO
                    End If
                    If btnNewDayReportEmail.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                        .Setting(GB.aib) = GB.gdvAssign
                    Else
                        .Setting(GB.aib) = GB.gdvNotAssign
                    End If
                    ' The format index goes into GlobalState.DisplayColumns first and is then
                    ' stored from there, so both hold the same value.
                    GlobalState.DisplayColumns = cboReportEmailFormat.SelectedIndex
                    .Setting(GB.aid) = GlobalState.DisplayColumns
                Else
                    .Setting(GB.aia) = GB.gaEmailScheduleNewDayNO
                    .Setting(GB.aib) = GB.gdvNotAssign
                End If
                'Call Logging
                If btnCallLoggingOn.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                    .Setting(GB.aie) = "1"
                    .Setting(GB.aif) = cboCallLogging.SelectedIndex
                    GlobalState.IsCallLogging = True
                    GlobalState.CallLoggingOption = cboCallLogging.SelectedIndex

                Else
                    .Setting(GB.aie) = "0"
                    .Setting(GB.aif) = "0"
                    GlobalState.IsCallLogging = False
                    GlobalState.CallLoggingOption = 0
                End If
                .Setting(GB.aih) = IIf(chkDisplayHandicappedImage.CheckState = CheckState.Checked, 1, 0)
                .Setting(GB.aig) = IIf(chkDisplayPetImage.CheckState = CheckState.Checked, 1, 0)
                ' ShowDiscounts follows the handicapped-image checkbox and ShowDeposits follows
                ' the pet-image checkbox.
                GlobalState.ShowDiscounts = IIf(chkDisplayHandicappedImage.CheckState = CheckState.Checked, True, False)
                GlobalState.ShowDeposits = IIf(chkDisplayPetImage.CheckState = CheckState.Checked, True, False)
                ' The two backup paths are written only for service types 128 and 64. The second
                ' path is stored only when it differs from the first after trimming, and is
                ' emptied otherwise.
                If GlobalState.DatabaseServiceType = 128 Or GlobalState.DatabaseServiceType = 64 Then
                    .Setting(GB.InvoiceFolder9C) = txtBackupPath.Text.Trim
                    If Not (txtBackupPath.Text.Trim = txtBackupPath2.Text.Trim) Then
                        .Setting(GB.InvoiceFolder9C_Others) = txtBackupPath2.Text.Trim
                    Else
                        .Setting(GB.InvoiceFolder9C_Others) = ""
                    End If
                End If
                .Setting(GB.agB) = txtFlatTaxPerDayText.Text.Trim
                .Setting(GB.agC) = txtFlatTaxPerStayText.Text.Trim
                .Setting(GB.ahD) = IIf(chkDisplayDirtyUnitForReservationAndCheckIn.CheckState = CheckState.Checked, 1, 0)
                .Setting(gc_gstrELTETIX_DepositRefundOnCheckOut) = IIf(chkDepositRefundOnCheckOut.Checked = True, 1, 0)
                ' The year count is compared with the value held in the combo's Tag. It is stored,
                ' and DisplayMode updated, only when it changed and GenerateRateSchedule returns
                ' True. On failure both keep their old values.
                If cboNoOfYear.Tag <> cboNoOfYear.SelectedItem Then
                    If GenerateRateSchedule() = True Then
                        .Setting(gcstrELTETIX_RecordPurgeNoOfYear) = cboNoOfYear.SelectedItem
                        GlobalState.DisplayMode = cboNoOfYear.SelectedItem
                    End If
                End If

                ' CreateDirectory also makes any missing parent folders. An invalid path throws,
                ' and the Catch below logs it and returns False.
                If Directory.Exists(txtReportExportPath.Text.Trim & "\ReportExportFile") = False Then
                    Directory.CreateDirectory(txtReportExportPath.Text.Trim & "\ReportExportFile")
                End If
                .Setting("ReportExportPath") = txtReportExportPath.Text.Trim

                Dim oEmail As New ELTETIX.Libraries.Email()
                ' This check runs after the report list SQL and most keys have already been
                ' written. An invalid address shows the message and leaves with False, and
                ' ReportExportEmail keeps its old value.
                If Not oEmail.isEmailAddressValid(txtReportEmailAddress.Text.ToString.Trim) Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(225, "PleaseInputValidEmailFormat"), GlobalState.MessageTitle, MessageBoxIcon.Exclamation)
                    Exit Function
                Else
                    .Setting("ReportExportEmail") = Trim(txtReportEmailAddress.Text)
                End If
                oEmail = Nothing

                ' A fixed caption string is stored, chosen by the checkbox, rather than any user
                ' text.
                If chkGuestNameHouseKeeping.Checked Then
                    .Setting("UnitNumberCaption") = "HouseKeeping"
                Else
                    .Setting("UnitNumberCaption") = "Unit Number"
                End If

                .Setting("ResBookingHoldStatus") = cboResBookingStatus.SelectedIndex
                .Setting("From") = Val(txtFromBalance.Text)
                .Setting("To") = Val(txtToBalance.Text)
                .Setting("EmailErrorsToZALDETIASupport") = IIf(chkEmailErrorsToZALDETIASupport.CheckState = CheckState.Checked, 1, 0)
                .Setting("MultipleUnitStay") = IIf(chkMultipleUnitStay.CheckState = CheckState.Checked, 1, 0)

                ' When neither radio button is checked, CheckInTime is not written and keeps its
                ' stored value.
                If rdbtnSystemTime.Checked = True Then
                    .Setting("CheckInTime") = ELTETIX.Libraries.Enumerations.gEnumASIFDBWCheckInTime.SystemTime
                ElseIf rdbtnDefaultCheckInTime.Checked = True Then
                    .Setting("CheckInTime") = ELTETIX.Libraries.Enumerations.gEnumASIFDBWCheckInTime.DefaultCheckInTime
                End If

                If chkVacantDirtyAsAvailableUnit.Checked Then
                    .Setting("VacantDirtyAsAvailable") = RegMode.V_Setting
                Else
                    .Setting("VacantDirtyAsAvailable") = RegMode.V_NoSetting
                End If

                If chkVacantCleanAsAvailableUnit.Checked Then
                    .Setting("VacantCleanAsAvailable") = RegMode.V_Setting
                Else
                    .Setting("VacantCleanAsAvailable") = RegMode.V_NoSetting
                End If

                .Setting("DownloadBookingOption") = cboDownloadBookingOption.SelectedIndex

                ' Index 2 writes only the e-mail and index 3 only the path, so the other key keeps
                ' its old value. Every other index clears both keys.
                If cboDownloadBookingOption.SelectedIndex = 2 Then
                    .Setting("ZipCodeFileEmail") = txtDownloadBookingEmail.Text
                ElseIf cboDownloadBookingOption.SelectedIndex = 3 Then
                    .Setting("ZipCodeFilePath") = txtDownloadBookingPath.Text
                Else
                    .Setting("ZipCodeFileEmail") = ""
                    .Setting("ZipCodeFilePath") = ""
                End If
                If chkAmountReceiveDenomination.Checked Then
                    .Setting("AmountReceiveDenomination") = RegMode.V_DefaultZero
                Else
                    .Setting("AmountReceiveDenomination") = RegMode.V_Ignore
                End If
                .Setting("AllowCheckOutWithAuthorizedPayment") = IIf(chkAllowCheckOutWithAuthorizedPayment.CheckState = CheckState.Checked, 1, 0)
                .Setting("MastercardAccepted") = BuildRateString()
                ' Joins the three font fields with "/". For example, "Tahoma", 8 and "Regular" are
                ' stored as "Tahoma/8/Regular". GlobalState then receives the same three parts
                ' separately.
                .Setting("ZALDETIA5") = _fontFamily & "/" & _fontSize & "/" & _fontStyle
                GlobalState.ThemeName = _fontFamily
                GlobalState.ThemeMajorVersion = _fontSize
                GlobalState.ThemeMinorVersion = _fontStyle
                ' Joins _password, _counter and _limit with "/" in that order, and copies each
                ' part into the matching GlobalState skin field.
                .Setting("VisaAccepted") = _password & "/" & _counter & "/" & _limit
                GlobalState.SkinName = _password
                GlobalState.SkinMajorVersion = _counter
                GlobalState.SkinMinorVersion = _limit
                If chkShowUnitTypeForeColor.Checked = True Then
                    .Setting("Show_Unit_Type_Color") = RegMode.V_Setting
                Else
                    .Setting("Show_Unit_Type_Color") = RegMode.V_NoSetting
                End If

                ' Besides storing its own key, this checkbox also sets GlobalState.IsTaxIncluded
                ' to True or False.
                If chkCRSAutoBookingToReservation.Checked Then
                    .Setting("CRS_AutoBooking_Reservation") = RegMode.V_Setting
                    GlobalState.IsTaxIncluded = True
                Else
                    .Setting("CRS_AutoBooking_Reservation") = RegMode.V_NoSetting
                    GlobalState.IsTaxIncluded = False
                End If

                If chkShowGuestDataVerification.Checked = True Then
                    .Setting(gc_gstrELTETIX_Show_Guest_Data_Verification) = RegMode.V_Setting
                Else
                    .Setting(gc_gstrELTETIX_Show_Guest_Data_Verification) = RegMode.V_NoSetting
                End If

                ' Reached only when no prompt, validation or exception has left the function
                ' earlier.
                Return True
            End With
        Catch ex As Exception
            ' Any exception from a write, a conversion, a database call or folder creation is
            ' logged with its source and message. The function then returns False, and keys
            ' written before the exception stay written.
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            aNewDayReportCol = Nothing
        End Try
    End Function

#End Region

End Class
