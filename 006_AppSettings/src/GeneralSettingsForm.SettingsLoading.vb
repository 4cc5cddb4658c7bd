' Copies every stored program setting from the _settingsData lookup into the controls of the
' general settings form. For most settings it reads the text by its gEnumSettingCode and parses it
' into a Text, a Checked, a CheckState or a SelectedIndex. It then enables, disables or hides
' dependent controls according to the values just loaded. Several controls keep their loaded value
' in Tag. The helpers UpdateSeasonEnd, OnEmailToggled, LoadWeekdayChecks and ShowFontSettings are
' called partway through, so they see controls that are already filled. Loading also writes one
' value back: the resolved report export path is stored under ELTETIXReportPath.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.WebRequestMethods
Imports System.Text.RegularExpressions
Imports ZALDETIA.LanguageConstant
Imports ELTETIX.LanguageConstant
Imports ZALDETIA.LanguageModule
Imports ELTETIX.LanguageModule
Imports ZALDETIA.DatabaseModule
Imports ELTETIX.DatabaseModule
Imports System.IO.StringReader
Imports System.EventArgs
Imports System.Math
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries
Imports ELTETIX.Libraries.Enumerations
Imports ELTETIX.Constants
Imports zaldetiaMessageBox
Imports ZALDETIA.GlobalModule
Imports ZALDETIA.Libraries.Enumerations

Partial Public Class GeneralSettingsForm
    Inherits KryptonForm
#Region "Original Code (As is)"

    ''' <summary>
    ''' Runs top to bottom inside one outer Try. Any exception jumps straight to the final Catch and
    ''' is logged, so every control after the failing line keeps whatever state it had before. Only
    ''' the date-picker block has its own Try, which lets loading continue after it fails.
    ''' </summary>
    Private Sub LoadSettingsControls()
        'THIS FUMCTION IS USED TO DISPLAY THE PROGRAM SETTINGS OF ENTITY
        'BASED ON SETTING CODES WHICH IS STORED IN HOTEL CONFIG TABLE.
        Dim i As Integer = 0
        Try
            'Get the Values 
            txtOccupancyTaxText.Text = _settingsData.Setting(gEnumSettingCode.OccupancyTaxCode)
            ' Each value comes back from Setting as text, so these lines copy it as is. Other
            ' lines below either compare the text with an enum value or run it through Val before
            ' using it as a number or state.
            txtsalesTaxText.Text = _settingsData.Setting(gEnumSettingCode.SalesTaxCode)
            cboCountry.Text = _settingsData.Setting(gEnumSettingCode.CountryCode)
            txtCountryAlias.Text = _settingsData.Setting(gEnumSettingCode.CountryAliasCode)
            txtState.Text = _settingsData.Setting(gEnumSettingCode.StateCode)
            ZipTextBox.Text = _settingsData.Setting(gEnumSettingCode.ZipCode)
            txtCurrency.Text = _settingsData.Setting(gEnumSettingCode.CurrencyCode)
            txtOccupancyTaxText.Text = _settingsData.Setting(gEnumSettingCode.OccupancyTaxCode)
            txtsalesTaxText.Text = _settingsData.Setting(gEnumSettingCode.SalesTaxCode)
            txtFranchiseFolioTitle.Text = _settingsData.Setting(gEnumSettingCode.FranchiseFolioTitle)
            ' The checkbox is ticked only when the stored text equals the true member of
            ' enumTrueFalseValues. Any other value, including an empty one, leaves it unticked.
            chkShowGuestSearchHistory.Checked = IIf(_settingsData.Setting(gEnumSettingCode.ShowGuestSearchHistory) = ZALDETIA.LanguageConstant.enumTrueFalseValues.True, True, False)
            chkShowGuestDataVerification.Checked = IIf(_settingsData.Setting(gEnumSettingCode.ShowGuestDataVerification) = ZALDETIA.LanguageConstant.enumTrueFalseValues.True, True, False)
            ' Val turns an empty or non-numeric value into 0, so a missing setting selects the
            ' first option instead of throwing.
            cboRateApplyOption.SelectedIndex = Val(_settingsData.Setting(gEnumSettingCode.RateApplyOption))
            chkRememberRate.Text = CStr(gEnumELTETIXSettingCode.RememberRateText) & GlobalState.GuestDataText
            'Set Tags
            If Not IsNothing(cboCountry.SelectedValue) Then
                cboCountry.Tag = cboCountry.SelectedValue
            Else
                cboCountry.Tag = 0
            End If
            If Not IsNothing(cboCountry.SelectedValue) Then
                cboCountry.Tag = cboCountry.SelectedValue
            Else
                cboCountry.Tag = 0
            End If
            'Financial Year
            i = Val(Mid(_settingsData.Setting(gEnumSettingCode.FinancialYearFrom), 1, 2))
            ' An empty or non-numeric month gives 0 from Val and is raised to 1, so the month
            ' combo never gets index 0 from this code.
            If i = 0 Then i = 1
            cboFromMonth.SelectedIndex = i
            i = Val(Mid(_settingsData.Setting(gEnumSettingCode.FinancialYearFrom), 3))
            ' The day gets the same guard: an empty value shows day 1.
            If i = 0 Then i = 1
            cboFromDay.Text = i
            ' Called after the month and day are set, so it works from the financial-year start
            ' just loaded.
            UpdateSeasonEnd()
            txtNumberFormat.Text = _settingsData.Setting(gEnumSettingCode.NumberFormat)
            txtGuestTitle.Text = _settingsData.Setting(gEnumSettingCode.GuestTitle)
            txtUnitTitle.Text = _settingsData.Setting(gEnumSettingCode.UnitTitle)
            txtPlanTypeTitle.Text = _settingsData.Setting(gEnumSettingCode.PlanTypeTitle)
            ' An empty value selects index 0. Otherwise the stored text, such as "2", is converted
            ' implicitly to the index 2. IIf evaluates both branches, and both are plain reads of
            ' the setting.
            cboMeasurementUnit.SelectedIndex = IIf(_settingsData.Setting(gEnumSettingCode.MeasurementUnit) = "", 0, _settingsData.Setting(gEnumSettingCode.MeasurementUnit))
            ' Holds one character per guest-list column, in the order Rent, OtherCharges,
            ' OccupancyTax, SalesTax. Each position is compared with its own enum value.
            Dim strUserSelectedGuestListInfoType As String = _settingsData.Setting(gEnumSettingCode.UserSelectedGuestListInfoType)

            ' Reads positions 0 to 3 of the string. A string shorter than four characters throws
            ' when indexed, which ends the whole load in the outer Catch.
            For i = 0 To 3
                Select Case i
                    Case 0 'Rent
                        ' The character at the position is compared with the enum value of that
                        ' column. Only an exact match ticks the box, so the stored string must put
                        ' each column's code in its own position.
                        If CStr(strUserSelectedGuestListInfoType(i)) = gEnumGuestListInfoType.Rent Then
                            chkRent.Checked = True
                        Else
                            chkRent.Checked = False
                        End If
                    Case 1 'OtherCharges
                        If CStr(strUserSelectedGuestListInfoType(i)) = gEnumGuestListInfoType.OtherCharges Then
                            chkOtherCharges.Checked = True
                        Else
                            chkOtherCharges.Checked = False
                        End If
                    Case 2 'OccupancyTax
                        If CStr(strUserSelectedGuestListInfoType(i)) = gEnumGuestListInfoType.OccupancyTax Then
                            chkOccupancyTax.Checked = True
                        Else
                            chkOccupancyTax.Checked = False
                        End If


                    Case 3 'SalesTax
                        If CStr(strUserSelectedGuestListInfoType(i)) = gEnumGuestListInfoType.SalesTax Then
                            chkSalesTax.Checked = True
                        Else
                            chkSalesTax.Checked = False
                        End If
                End Select
            Next
            ' The percentage radio is set only when the stored text matches the enum member of
            ' that name. The next line makes the amount radio its complement, so exactly one of
            ' the two ends up checked.
            rdBtnpercentage.Checked = IIf(_settingsData.Setting(gEnumSettingCode.DiscountPercentage) = CStr(gEnumStandardFalseValues.rdBtnpercentage), True, False)
            rdBtnAmount.Checked = Not (rdBtnpercentage.Checked)
            'Folio
            cboTypeofFolioNo.SelectedIndex = IIf(_settingsData.Setting(gEnumSettingCode.FolioNoOption) = "", 0, _settingsData.Setting(gEnumSettingCode.FolioNoOption))
            txtLastFolioNo.Text = _settingsData.Setting(gEnumSettingCode.FolioNumber)
            txtFolioPrefix.Text = _settingsData.Setting(gEnumSettingCode.FolioPrefix)
            cboTypeofCompliFolioNo.SelectedIndex = IIf(_settingsData.Setting(gEnumSettingCode.CompliFolioNoOption) = "", 0, _settingsData.Setting(gEnumSettingCode.CompliFolioNoOption))
            txtCompliFolioPrefix.Text = _settingsData.Setting(gEnumSettingCode.CompliFolioPrefix)
            txtCompliFolioNo.Text = _settingsData.Setting(gEnumSettingCode.CompliFolioNumber)
            'Folio Residential
            txtFolioPrefixRes.Text = _settingsData.Setting(gEnumSettingCode.FolioPrefixRes)
            cboTypeofCompliFolioNoRes.SelectedIndex = IIf(_settingsData.Setting(gEnumSettingCode.CompliFolioNoOptionRes) = "", 0, _settingsData.Setting(gEnumSettingCode.CompliFolioNoOptionRes))
            txtCompliFolioPrefixRes.Text = _settingsData.Setting(gEnumSettingCode.CompliFolioPrefixRes)
            txtCompliFolioNoRes.Text = _settingsData.Setting(gEnumSettingCode.CompliFolioNumberRes)
            cboTypeofFolioNoRes.SelectedIndex = IIf(_settingsData.Setting(gEnumSettingCode.FolioNoOptionRes) = "", 0, _settingsData.Setting(gEnumSettingCode.FolioNoOptionRes))
            txtLastFolioNoRes.Text = _settingsData.Setting(gEnumSettingCode.FolioNumberRes)
            'Folio Booking
            txtFolioPrefixBooking.Text = _settingsData.Setting(gEnumSettingCode.FolioPrefixBooking)
            cboTypeofCompliFolioNoBooking.SelectedIndex = IIf(_settingsData.Setting(gEnumSettingCode.CompliFolioNoOptionBooking) = "", 0, _settingsData.Setting(gEnumSettingCode.CompliFolioNoOptionBooking))
            txtCompliFolioPrefixBooking.Text = _settingsData.Setting(gEnumSettingCode.CompliFolioPrefixBooking)
            txtCompliFolioNoBooking.Text = _settingsData.Setting(gEnumSettingCode.CompliFolioNumberBooking)
            cboTypeofFolioNoBooking.SelectedIndex = IIf(_settingsData.Setting(gEnumSettingCode.FolioNoOptionBooking) = "", 0, _settingsData.Setting(gEnumSettingCode.FolioNoOptionBooking))
            txtLastFolioNoBooking.Text = _settingsData.Setting(gEnumSettingCode.FolioNumberBooking)
            'Folio Group
            cboTypeofFolioNoGroup.SelectedIndex = IIf(_settingsData.Setting(gEnumSettingCode.FolioNoOptionGroup) = "", 0, _settingsData.Setting(gEnumSettingCode.FolioNoOptionGroup))
            txtFolioPrefixGroup.Text = _settingsData.Setting(gEnumSettingCode.FolioPrefixGroup)
            txtLastFolioNoGroup.Text = _settingsData.Setting(gEnumSettingCode.FolioNumberGroup)
            cboReceiptType.SelectedIndex = IIf(_settingsData.Setting(gEnumSettingCode.ReceiptType) = "", 0, _settingsData.Setting(gEnumSettingCode.ReceiptType))
            txtReceiptIncremental.Text = _settingsData.Setting(gEnumSettingCode.ReceiptNumber)

            'Automatically call night auditor at the end of each day, set by user or take system date as parameter
            chkAutomaticDeposit.CheckState = _settingsData.Setting(gEnumSettingCode.AutomaticDepositOpening)
            chkAutomaticRent.CheckState = _settingsData.Setting(gEnumSettingCode.AutomaticRentCharging)
            'Business Source Invoice No
            cboBusinessSourceInvoiceNumber.SelectedIndex = IIf(_settingsData.Setting(gEnumSettingCode.BusinessSourceInvoiceOption) = "", 0, _settingsData.Setting(gEnumSettingCode.BusinessSourceInvoiceOption))
            txtPrefixBusinessSourceInvoice.Text = _settingsData.Setting(gEnumSettingCode.BusinessSourceInvoicePrefix)
            txtLastBusinessSourceInvoiceNumber.Text = _settingsData.Setting(gEnumSettingCode.BusinessSourceInvoiceNumber)
            'Online Credit Card Authorization
            rdbtnSale.Checked = IIf(_settingsData.Setting(gEnumSettingCode.OnlineCreditCardType) = CStr(gEnumCreditCardType.SALE), True, False)

            rdbtnAuthorization.Checked = IIf(_settingsData.Setting(gEnumSettingCode.OnlineCreditCardType) = CStr(gEnumCreditCardType.AUTHORIZATION), True, False)


            ' The online credit-card toggle is on only for a stored 1. Its state then decides
            ' whether the service combo, the expired-card box, the authorize amount and the charge
            ' type can be edited.
            btnOnlineCreditCardOn.Checked = IIf(_settingsData.Setting(gEnumSettingCode.CreditCardOnline) = 1, ButtonCheckState.Checked, ButtonCheckState.Unchecked)
            If btnOnlineCreditCardOn.Checked = ButtonCheckState.Checked Then
                cboCreditCardService.Enabled = True
                ' The service index is read only when online processing is on. When it is off, the
                ' combo keeps its current selection but is disabled.
                cboCreditCardService.SelectedIndex = Val(_settingsData.Setting(gEnumSettingCode.CreditCardService))
                chkAllowExpCredicardPayment.Enabled = True
                txtAuthorizePer.Enabled = True
                cboAuthCheckInChargeType.Enabled = True
            Else
                cboCreditCardService.Enabled = False
                chkAllowExpCredicardPayment.Enabled = False
                txtAuthorizePer.Enabled = False
                cboAuthCheckInChargeType.Enabled = False
            End If
            ' _isInitialized simply mirrors whether online credit-card processing was loaded as
            ' on.
            _isInitialized = IIf(btnOnlineCreditCardOn.Checked = ButtonCheckState.Checked, True, False)
            txtXChargeTimeOutPeriod.Text = _settingsData.Setting(gEnumSettingCode.XChargeTimeOutPeriod)
            txtXChargeTransactionFilePath.Text = _settingsData.Setting(gEnumSettingCode.XChargeTransactionFilePath)
            txtSlimCDServerName.Text = _settingsData.Setting(gEnumSettingCode.SlimCDServerName)
            txtSlimCDClientID.Text = _settingsData.Setting(gEnumSettingCode.SlimCDClientID)
            txtSlimCDSiteID.Text = _settingsData.Setting(gEnumSettingCode.SlimCDSiteID)
            txtSlimCDPriceID.Text = _settingsData.Setting(gEnumSettingCode.SlimCDPriceID)
            txtSlimCDPassword.Text = _settingsData.Setting(gEnumSettingCode.SlimCDPassword)
            txtSlimCDKey.Text = _settingsData.Setting(gEnumSettingCode.SlimCDKey)

            ' Val accepts padded or decimal text. Only a numeric value of exactly 1 ticks
            ' validation; everything else clears it.
            If Val(_settingsData.Setting(gEnumSettingCode.CreditCardValidation)) = 1 Then
                chkCreditCardValidation.CheckState = CheckState.Checked
            Else
                chkCreditCardValidation.CheckState = CheckState.Unchecked
            End If
            'Payment Prompt On Check In
            chkAskPaymentOnCheckIn.Checked = IIf(_settingsData.Setting(gEnumSettingCode.AskPaymentOnCheckIn) = 1, True, False)

            ' Val of the stored text is converted to the CheckState enum. For example, "1" gives
            ' Checked and an empty value gives 0, which is Unchecked.
            chkCapitalizeGuestInfo.CheckState = Val(_settingsData.Setting(gEnumSettingCode.CapitalizeGuestInfo))
            chkGuestNameProperCase.CheckState = Val(_settingsData.Setting(gEnumSettingCode.GuestNameProperCase))
            chkExpressCheckin.Checked = True
            chkExpressCheckin.CheckState = Val(_settingsData.Setting(gEnumSettingCode.ExpressCheckin))

            chkExpressCheckOut.CheckState = Val(_settingsData.Setting(gEnumSettingCode.ExpressCheckOut))
            chkShowStayOver.CheckState = Val(_settingsData.Setting(gEnumSettingCode.ShowStayover))
            ' These three flags are zero or non-zero tests, so any non-zero number ticks the box.
            ' Each Tag then records the loaded Boolean.
            chkID_DriverLicense.Checked = IIf(Val(_settingsData.Setting(gEnumSettingCode.IdDriverLicenceCheck)) = 0, False, True)
            chkCreditCard.Checked = IIf(Val(_settingsData.Setting(gEnumSettingCode.CreditCardCheck)) = 0, False, True)
            chkWriteLog.Checked = IIf(Val(_settingsData.Setting(gEnumSettingCode.WriteLog)) = 0, False, True)
            chkID_DriverLicense.Tag = chkID_DriverLicense.Checked
            chkCreditCard.Tag = chkCreditCard.Checked
            chkWriteLog.Tag = chkWriteLog.Checked

            ' The swipe toggle is derived rather than stored. It is on when any of the three flags
            ' is set. When all three are clear, the toggle is off and the three boxes are
            ' disabled.
            If chkID_DriverLicense.Checked = True Or chkCreditCard.Checked = True Or chkWriteLog.Checked = True Then
                btnSwipeOn.Checked = ButtonCheckState.Checked
            Else
                btnSwipeOn.Checked = ButtonCheckState.Unchecked
                chkID_DriverLicense.Enabled = False
                chkCreditCard.Enabled = False
                chkWriteLog.Enabled = False
            End If
            ' WriteLog is applied a second time, this time as a CheckState from Val. A value of 2
            ' therefore shows Indeterminate, where the Boolean read above only gave Checked.
            chkWriteLog.CheckState = Val(_settingsData.Setting(gEnumSettingCode.WriteLog))
            txtMinRentalAge.Text = _settingsData.Setting(gEnumSettingCode.MinimumRentalAge)
            txtFlashStayOverDays.Text = _settingsData.Setting(gEnumSettingCode.FlashStayOver)
            txtFlashDelinquentBal.Text = _settingsData.Setting(gEnumSettingCode.FlashDelinquentBalance)
            ' Only the exact text "0" switches day locking off and clears the day count. Any other
            ' text, including an empty one, ticks the box and shows that text as the number of
            ' days.
            If _settingsData.Setting(gEnumSettingCode.LockDaysAfter) = "0" Then
                chkLockDaysAfter.Checked = False
                txtLockDaysAfter.Enabled = False
                txtLockDaysAfter.Text = ""
            Else
                chkLockDaysAfter.Checked = True
                txtLockDaysAfter.Text = _settingsData.Setting(gEnumSettingCode.LockDaysAfter)
            End If

            chkRememberRate.CheckState = _settingsData.Setting(gEnumSettingCode.RememberRate)
            chkRememberUnitNo.CheckState = _settingsData.Setting(gEnumSettingCode.RememberUnitNumber)
            chkPermitZeroBalChk_Out.CheckState = _settingsData.Setting(gEnumSettingCode.PermitCheckOut)
            chkGroup.CheckState = _settingsData.Setting(gEnumSettingCode.GroupCheckIn)
            chkDetailedTax.CheckState = _settingsData.Setting(gEnumSettingCode.DetailedTaxReceipt)
            ' The ZipCode enum value is converted to a string and handed to DataAccess.HasRows.
            ' When rows are reported, the detailed-tax box is locked.
            Dim strZipCode As String = gEnumSettingCode.ZipCode
            If DataAccess.HasRows(strZipCode) Then
                chkDetailedTax.Enabled = False
            Else
                chkDetailedTax.Enabled = True
            End If
            chkSelectAvailableUnit.CheckState = _settingsData.Setting(gEnumSettingCode.SelectAvailableUnit)
            chkAutoAtNew.CheckState = _settingsData.Setting(gEnumSettingCode.AutoAtNew)
            ' The two wake-up-call date radios can be edited only when the wake-up-call toggle
            ' loads as "1".
            If _settingsData.Setting(gEnumSettingCode.IsWakeupCall) = "1" Then
                btnWakeUpCall.Checked = ButtonCheckState.Checked
                rdbtnSysDate.Enabled = True
                rdbtnELTETIXDate.Enabled = True
            Else
                btnWakeUpCall.Checked = ButtonCheckState.Unchecked
                rdbtnSysDate.Enabled = False
                rdbtnELTETIXDate.Enabled = False
            End If
            ' A stored 1 selects the system-date radio and a stored 0 selects the other radio. Any
            ' other value leaves both unchecked.
            rdbtnSysDate.Checked = IIf(_settingsData.Setting(gEnumSettingCode.IsSysDateWakeupCall) = 1, True, False)
            rdbtnELTETIXDate.Checked = IIf(_settingsData.Setting(gEnumSettingCode.IsSysDateWakeupCall) = 0, True, False)
            chkVirtualUnit.CheckState = _settingsData.Setting(gEnumSettingCode.VirtualUnit)
            chkFillAvailableUnit.Checked = IIf(_settingsData.Setting(gEnumSettingCode.UseAvailableUnit) = enumELTETIXTrueFalse.mdTrue, True, False)
            chkAutoSelect.Checked = IIf(_settingsData.Setting(gEnumSettingCode.UseAvailableUnitAutoSelect) = enumELTETIXTrueFalse.mdTrue, True, False)
            ' Auto-select depends on fill-available-unit, so it is enabled only when the fill box
            ' was loaded as ticked.
            If chkFillAvailableUnit.Checked = True Then
                chkAutoSelect.Enabled = True
            Else
                chkAutoSelect.Enabled = False
            End If

            'Default Express Payment
            cboExpressPayment.SelectedValue = CInt(IIf(_settingsData.Setting(gEnumSettingCode.ExpressPayment) = "", 1, (_settingsData.Setting(gEnumSettingCode.ExpressPayment))))

            'MicroUnit
            txtMicroUnitText.Enabled = GlobalState.IsMicroUnitEnabled
            ' The micro-unit toggle first takes the stored value. The AllowImport check below can
            ' still override it.
            If Val(_settingsData.Setting(gEnumSettingCode.MicroUnit)) = 1 Then
                btnMicroUnitOn.Checked = ButtonCheckState.Checked
            Else
                btnMicroUnitOn.Checked = ButtonCheckState.Unchecked
            End If
            ' When import is not allowed, the micro-unit toggle is forced off and disabled
            ' whatever was stored. This must run after the stored value has been applied.
            If Not AppSettings.AllowImport Then
                btnMicroUnitOn.Checked = ButtonCheckState.Unchecked
                btnMicroUnitOn.Enabled = ButtonEnabled.False
            End If
            ' The time difference is loaded only in read-only mode. Tag starts as an empty string,
            ' so a zero offset leaves both the text and the Tag empty.
            If AppSettings.IsReadOnly Then
                cboTimeDifference.Tag = ""

                ' The offset is stored as signed minutes. A negative value selects sign index 1,
                ' and the absolute value is shown as a short time. For example, -330 becomes
                ' TimeSpan 05:30:00, which is shown as "05:30".
                Dim intTimeDiff As Integer = Val(_settingsData.Setting(gEnumSettingCode.TimeDifference))
                If intTimeDiff <> 0 Then
                    If intTimeDiff < 0 Then
                        cboSign.SelectedIndex = 1
                    End If
                    cboTimeDifference.Text = FormatDateTime(CDate(TimeSpan.FromMinutes(Math.Abs(intTimeDiff)).ToString), Microsoft.VisualBasic.DateFormat.ShortTime).ToString
                    cboTimeDifference.Tag = cboTimeDifference.Text
                End If
                ' The sign Tag records whatever index the sign combo holds after loading. For an
                ' offset of zero or more, that is its existing selection.
                cboSign.Tag = cboSign.SelectedIndex
            End If
            txtMicroUnitText.Text = _settingsData.Setting(gEnumSettingCode.MicroUnitText)
            'Default Plan Type
            cboDefaultPlanType.SelectedValue = _settingsData.Setting(gEnumSettingCode.DefaultPlanType)
            'Default Days
            If Val(_settingsData.Setting(gEnumSettingCode.DefaultDays)) > 0 Then
                txtDefaultDays.Text = Val(_settingsData.Setting(gEnumSettingCode.DefaultDays))
            Else
                txtDefaultDays.Text = "1"
            End If

            chkBookingAvailable.Checked = _settingsData.Setting(gEnumSettingCode.BookingAvailable)

            'AutoCompleteUsername
            chkAutoCompleteUserName.Checked = IIf(_settingsData.Setting(gEnumSettingCode.AutoCompleteUserName) = ZALDETIA.LanguageConstant.enumTrueFalseValues.True, True, False)
            txtSoundFileName.Text = _settingsData.Setting(gEnumSettingCode.SoundFilename)
            chkTaxInclusive.Checked = IIf(_settingsData.Setting(gEnumSettingCode.TaxInclusive) = ZALDETIA.LanguageConstant.enumTrueFalseValues.True, True, False)
            ' The zip-code-file option has no flag of its own. It counts as on whenever a file
            ' path is stored, and the path box is editable only in that case.
            chkZipCode.Checked = IIf(_settingsData.Setting(gEnumSettingCode.UseZipCodeFile) <> "", True, False)
            If chkZipCode.Checked Then
                txtZipCodeFile.Enabled = True
            Else
                txtZipCodeFile.Enabled = False
            End If
            txtZipCodeFile.Text = _settingsData.Setting(gEnumSettingCode.UseZipCodeFile)

            chkGuestCheckIn.CheckState = _settingsData.Setting(gEnumSettingCode.GuestCheckInCheck)
            chkGuestCheckOut.CheckState = _settingsData.Setting(gEnumSettingCode.GuestCheckOutCheck)
            chkUnitInfoUpdate.CheckState = _settingsData.Setting(gEnumSettingCode.UnitCheck)
            chkGuestPayment.CheckState = _settingsData.Setting(gEnumSettingCode.GuestPaymentCheck)
            txtPath.Text = _settingsData.Setting(gEnumSettingCode.Path)
            chkBusinessSource.CheckState = _settingsData.Setting(gEnumSettingCode.BusinessSourceCheck)
            chkUnitTransfer.CheckState = _settingsData.Setting(gEnumSettingCode.UnitTransferCheck)
            chkReservation.CheckState = _settingsData.Setting(gEnumSettingCode.ReservationCheck)
            chkMultipleCurrency.Checked = _settingsData.Setting(gEnumSettingCode.MultipleCurrency)

            'Hall Image code 
            chkDispalySmokingImage.CheckState = _settingsData.Setting(gEnumSettingCode.DisplaySmokingCheck)
            chkDispalyNoSmokingImage.CheckState = _settingsData.Setting(gEnumSettingCode.DisplayNonSmokingCheck)

            'Msgbox related to check IN/UPDATE/CHECKOUT , Reservation And Reservation Update.. 
            txtMsgCheckIn.Text = _settingsData.Setting(gEnumSettingCode.MsgCheckIn)
            txtMsgCheckInUpdate.Text = _settingsData.Setting(gEnumSettingCode.MsgCheckInUpdate)
            txtMsgReservation.Text = _settingsData.Setting(gEnumSettingCode.MsgReservation)
            txtMsgReservationUpdate.Text = _settingsData.Setting(gEnumSettingCode.MsgReservationUpdate)
            txtMsgCheckOut.Text = _settingsData.Setting(gEnumSettingCode.MsgCheckOut)

            ' Automatic new-day prompting is on for a stored 1, and the prompt-time picker can be
            ' edited only then.
            If _settingsData.Setting(gEnumSettingCode.IsAutoNewDayDate) = 1 Then
                chkPromptForNewDayCreation.CheckState = CheckState.Checked
                dtpPromptNewDay.Enabled = True
            Else
                chkPromptForNewDayCreation.CheckState = CheckState.Unchecked
                dtpPromptNewDay.Enabled = False
            End If

            ' The time pickers are built from today's date plus the stored time text. A stored
            ' time that cannot be parsed is logged here, and loading then carries on with the
            ' settings after this block.
            Try
                If _settingsData.Setting(gEnumSettingCode.PromptNewDayDate) <> "" Then
                    dtpPromptNewDay.CustomFormat = "dd-MMM-yyyy HH:mm"
                    If AppSettings.IsReadOnly Then
                        ' In read-only mode, "today" is built by formatting Now with GlobalState's
                        ' date and time formats, parsing it back and passing it through
                        ' ApplyTimeOffset. Only the date part of the result is used.
                        Dim tDateNow As DateTime = CDate(Format(Now, GlobalState.DateFormat) & " " & Format(Now, GlobalState.TimeFormat))
                        tDateNow = GlobalState.ApplyTimeOffset(tDateNow)
                        ' The date text and the stored time, for example "14:30", are concatenated
                        ' and converted implicitly into the picker's DateTime. The picker then
                        ' shows today's date with that time.
                        dtpPromptNewDay.Value = tDateNow.Date.Date & " " & _settingsData.Setting(gEnumSettingCode.PromptNewDayDate)
                    Else
                        dtpPromptNewDay.Value = Now.Date.Date & " " & _settingsData.Setting(gEnumSettingCode.PromptNewDayDate)
                    End If

                Else
                    ' An empty prompt time ticks the prompt box but leaves the picker disabled,
                    ' overriding the state set just above.
                    chkPromptForNewDayCreation.Checked = True
                    dtpPromptNewDay.Enabled = False
                End If
                ' The new-day, check-in and check-out pickers use the same date-plus-stored-time
                ' construction, with the same read-only branch, but have no empty-value check.
                dtpNewDayAfter.CustomFormat = "dd-MMM-yyyy HH:mm"
                If AppSettings.IsReadOnly Then
                    Dim tDateNow As DateTime = CDate(Format(Now, GlobalState.DateFormat) & " " & Format(Now, GlobalState.TimeFormat))
                    tDateNow = GlobalState.ApplyTimeOffset(tDateNow)
                    dtpNewDayAfter.Value = tDateNow.Date.Date & " " & _settingsData.Setting(gEnumSettingCode.NewDayAfter)
                Else
                    dtpNewDayAfter.Value = Now.Date.Date & " " & _settingsData.Setting(gEnumSettingCode.NewDayAfter)
                End If
                dtpPropertyCheckInTime.CustomFormat = "dd-MMM-yyyy HH:mm"

                If AppSettings.IsReadOnly Then
                    Dim tDateNow As DateTime = CDate(Format(Now, GlobalState.DateFormat) & " " & Format(Now, GlobalState.TimeFormat))
                    tDateNow = GlobalState.ApplyTimeOffset(tDateNow)
                    dtpPropertyCheckInTime.Value = tDateNow.Date.Date & " " & _settingsData.Setting(gEnumSettingCode.PropertyCheckInTime)
                Else
                    dtpPropertyCheckInTime.Value = Now.Date.Date & " " & _settingsData.Setting(gEnumSettingCode.PropertyCheckInTime)
                End If
                dtpPropertyCheckOutTime.CustomFormat = "dd-MMM-yyyy HH:mm"
                If AppSettings.IsReadOnly Then
                    Dim tDateNow As DateTime = CDate(Format(Now, GlobalState.DateFormat) & " " & Format(Now, GlobalState.TimeFormat))
                    tDateNow = GlobalState.ApplyTimeOffset(tDateNow)
                    dtpPropertyCheckOutTime.Value = tDateNow.Date.Date & " " & _settingsData.Setting(gEnumSettingCode.PropertyCheckOutTime)
                Else
                    dtpPropertyCheckOutTime.Value = Now.Date.Date & " " & _settingsData.Setting(gEnumSettingCode.PropertyCheckOutTime)
                End If
            Catch ex As Exception
                ' Only the source and message of the exception are logged, and execution continues
                ' with the blinking-time setting below.
                GlobalState.LogError(ex.Source, ex.Message, "")
            End Try

            'Showing hour  into Numeric UpDown from Database 
            numHour.Value = _settingsData.Setting(gEnumSettingCode.BlinkingTime)

            'Showing the background Colour and Text Colour in form
            cboBackGroundColor.SelectedIndex = _settingsData.Setting(gEnumSettingCode.BackgroundColour)
            cboTextColor.SelectedIndex = _settingsData.Setting(gEnumSettingCode.TextColour)
            chkShift.CheckState = _settingsData.Setting(gEnumSettingCode.ShiftXAmount)
            cboGuestInvoiceOption.SelectedIndex = Val(_settingsData.Setting(gEnumSettingCode.GuestInvoiceOption))
            chkAllowExpCredicardPayment.CheckState = _settingsData.Setting(gEnumSettingCode.AllowExpCredicardPayment)
            ' AuthorizePer may hold a second part after SQLComma. With two or more parts, the
            ' first part's numeric value becomes the amount and the second part is shown as the
            ' charge type text.
            If Split(_settingsData.Setting(gEnumSettingCode.AuthorizePer), ZALDETIA.DatabaseConstant.SQLComma).Length > 1 Then

                txtAuthorizePer.Text = Val(Split(_settingsData.Setting(gEnumSettingCode.AuthorizePer), ZALDETIA.DatabaseConstant.SQLComma)(0))
                cboAuthCheckInChargeType.Text = Split(_settingsData.Setting(gEnumSettingCode.AuthorizePer), ZALDETIA.DatabaseConstant.SQLComma)(1)
            Else
                ' With a single part, the whole value is read as the amount and the charge type
                ' falls back to the first entry.
                txtAuthorizePer.Text = Val(_settingsData.Setting(gEnumSettingCode.AuthorizePer))
                cboAuthCheckInChargeType.SelectedIndex = 0
            End If
            ' _rate is taken back from the text box, so it holds the numeric amount just parsed,
            ' or 0 for non-numeric text.
            _rate = Val((txtAuthorizePer.Text))
            btnEmailOn.Checked = IIf(_settingsData.Setting(gEnumSettingCode.EmailOn) = 1, ButtonCheckState.Checked, ButtonCheckState.Unchecked)
            ' The email toggle handler is called directly with a placeholder sender and empty
            ' arguments. This makes it act on the btnEmailOn state loaded on the line above.
            OnEmailToggled(New Object(), New System.EventArgs)
            txtMailDomain.Text = _settingsData.Setting(gEnumSettingCode.MailDomain)
            txtMailPassword.Text = _settingsData.Setting(gEnumSettingCode.MailPassword)
            txtMailPortNumber.Text = _settingsData.Setting(gEnumSettingCode.MailPortNo)
            txtMailServerName.Text = _settingsData.Setting(gEnumSettingCode.MailServerName)
            txtMailUserName.Text = _settingsData.Setting(gEnumSettingCode.MailUserName)
            chkMailSSL.Checked = IIf(_settingsData.Setting(gEnumSettingCode.MailSSL) = 1, CheckState.Checked, CheckState.Unchecked)

            ' Mail Related settings to global variable
            txtMailServerName.Tag = txtMailServerName.Text
            txtMailPortNumber.Tag = txtMailPortNumber.Text
            txtMailUserName.Tag = txtMailUserName.Text
            txtMailPassword.Tag = txtMailPassword.Text
            txtMailDomain.Tag = txtMailDomain.Text
            ' The SSL Tag is stored as 1 or 0, not as a Boolean, unlike the text-box Tags above
            ' it, which hold the loaded strings.
            chkMailSSL.Tag = IIf(chkMailSSL.Checked, 1, 0)
            LoadWeekdayChecks()
            'Call log writing setting
            If GlobalState.IsCallLogging Then
                btnCallLoggingOn.Checked = ButtonCheckState.Checked
                cboCallLogging.Enabled = True
                cboCallLogging.SelectedIndex = GlobalState.CallLoggingOption
            Else
                btnCallLoggingOn.Checked = ButtonCheckState.Unchecked
                cboCallLogging.Enabled = False
            End If

            'Display Handicapped Image
            chkDisplayHandicappedImage.Checked = _settingsData.Setting(gEnumSettingCode.DisplayHandicappedImage)
            'Display Pet Image
            chkDisplayPetImage.Checked = _settingsData.Setting(gEnumSettingCode.DisplayPetImage)
            ' The backup paths are loaded only for service types 128 and 64. For any other type,
            ' both labels and both text boxes are hidden and left empty.
            If GlobalState.DatabaseServiceType = 128 Or GlobalState.DatabaseServiceType = 64 Then
                txtBackupPath.Text = _settingsData.Setting(gEnumSettingCode.BackupPath)
                txtBackupPath2.Text = _settingsData.Setting(gEnumSettingCode.BackupPath2)
            Else
                lblBackupPath.Visible = False
                txtBackupPath.Visible = False
                lblBackupPath2.Visible = False
                txtBackupPath2.Visible = False
            End If
            txtFlatTaxPerDayText.Text = _settingsData.Setting(gEnumSettingCode.FlatRateTaxPerDay)
            txtFlatTaxPerStayText.Text = _settingsData.Setting(gEnumSettingCode.FlatRateTaxPerStay)

            'To Display dirty unit for Reseravation & Check In
            chkDisplayDirtyUnitForReservationAndCheckIn.Checked = _settingsData.Setting(gEnumSettingCode.DisplayDirtyUnitForReservationAndCheckIn)
            'Refund Deposit On CheckOut Checkbox
            chkDepositRefundOnCheckOut.Checked = IIf(Val(_settingsData.Setting(gEnumSettingCode.RefundDipositOnCheckOut)) = 1, True, False)

            'No Of Year Code
            cboNoOfYear.SelectedItem = _settingsData.Setting(gEnumSettingCode.NoOfYear)
            cboNoOfYear.Tag = cboNoOfYear.SelectedItem

            cboReportFontSize.Text = _settingsData.Setting(gEnumSettingCode.ReportFontSize)
            cboReportFontSize.Tag = cboReportFontSize.SelectedItem
            'Report Export Path
            txtReportExportPath.Text = _settingsData.Setting(gEnumSettingCode.ReportExportPath)

            ' An empty export path falls back to GlobalState.DataFolderPath. The folder is then
            ' created if it does not exist. A failure to create it throws and ends the load.
            If txtReportExportPath.Text = "" Then txtReportExportPath.Text = GlobalState.DataFolderPath

            If Not Directory.Exists(txtReportExportPath.Text.Trim & "\") Then
                Directory.CreateDirectory(txtReportExportPath.Text.Trim & "\")
            End If

            ' Loading the form writes the resolved export path back to ELTETIXReportPath. Simply
            ' opening the screen saves this setting, including the DataFolderPath fallback, even
            ' if nothing else is changed.
            _settingsData.Setting(gEnumSettingCode.ELTETIXReportPath) = txtReportExportPath.Text.Trim

            'Report Email Address
            txtReportEmailAddress.Text = _settingsData.Setting(gEnumSettingCode.ReportEmailAddress)

            'Newday Report : Print & Email setting
            If Val(_settingsData.Setting(gEnumSettingCode.PrintNewdayReportOnClosingNewDay)) = 1 Then
                btnNewDayReportPrint.Checked = ButtonCheckState.Checked
            Else
                btnNewDayReportPrint.Checked = ButtonCheckState.Unchecked
            End If

            If Val(_settingsData.Setting(gEnumSettingCode.EmailNewdayReportOnClosingNewDay)) = 1 Then
                btnNewDayReportEmail.Checked = ButtonCheckState.Checked
            Else
                btnNewDayReportEmail.Checked = ButtonCheckState.Unchecked
            End If

            ' The report list can be edited when either the print toggle or the email toggle for
            ' the new-day report is on.
            If btnNewDayReportEmail.Checked = ButtonCheckState.Checked Or btnNewDayReportPrint.Checked = ButtonCheckState.Checked Then
                dgReportList.Enabled = True
            Else
                dgReportList.Enabled = False
            End If

            'Added for Quote Change
            cboResBookingStatus.SelectedIndex = _settingsData.Setting(gEnumSettingCode.QuoteChange)
            ' The Yes/No settings below all follow one rule: the box is ticked only when the
            ' stored text equals the Yes member of its own enum.
            If _settingsData.Setting(gEnumSettingCode.GuestNameHouseKeeping) = gEnumGuestNameHouseKeeping.Yes Then
                chkGuestNameHouseKeeping.Checked = True
            Else
                chkGuestNameHouseKeeping.Checked = False
            End If

            ' An empty balance is shown as 0.
            txtFromBalance.Text = IIf(_settingsData.Setting(gEnumSettingCode.FromBalance) = "", 0, _settingsData.Setting(gEnumSettingCode.FromBalance))
            txtToBalance.Text = IIf(_settingsData.Setting(gEnumSettingCode.ToBalance) = "", 0, _settingsData.Setting(gEnumSettingCode.ToBalance))


            'Setting to control PermitChk_Out Message box
            If chkPermitZeroBalChk_Out.CheckState = CheckState.Checked Then
                txtFromBalance.Enabled = True
                txtToBalance.Enabled = True
            Else
                txtFromBalance.Enabled = False
                txtToBalance.Enabled = False
            End If

            If _settingsData.Setting(gEnumSettingCode.EmailErrorsToZALDETIASupport) = gEnumEmailErrorsToZALDETIASupport.Yes Then
                chkEmailErrorsToZALDETIASupport.Checked = True
            Else
                chkEmailErrorsToZALDETIASupport.Checked = False
            End If

            If _settingsData.Setting(gEnumSettingCode.NeedMultipleUnitStay) = gEnumNeedMultipleUnitStay.Yes Then
                chkMultipleUnitStay.Checked = True
            Else
                chkMultipleUnitStay.Checked = False
            End If

            ' Only the two known values select a radio. Any other stored value leaves both radios
            ' as they were.
            If _settingsData.Setting(gEnumSettingCode.BWCheckInTime) = gEnumASIFDBWCheckInTime.DefaultCheckInTime Then
                rdbtnDefaultCheckInTime.Checked = True
            ElseIf _settingsData.Setting(gEnumSettingCode.BWCheckInTime) = gEnumASIFDBWCheckInTime.SystemTime Then
                rdbtnSystemTime.Checked = True
            End If

            'Added the settings to display vacant clean unit as available unit
            If _settingsData.Setting(gEnumSettingCode.VacantCleanAsAvailableUnit) = gEnumVacantCleanAsAvailableUnit.Yes Then
                chkVacantCleanAsAvailableUnit.Checked = True
            Else
                chkVacantCleanAsAvailableUnit.Checked = False
            End If

            'Added the settings to display vacant dirty unit as available unit
            If _settingsData.Setting(gEnumSettingCode.VacantDirtyAsAvailableUnit) = gEnumVacantDirtyAsAvailableUnit.Yes Then
                chkVacantDirtyAsAvailableUnit.Checked = True
            Else
                chkVacantDirtyAsAvailableUnit.Checked = False
            End If

            'Download booking option
            cboDownloadBookingOption.SelectedIndex = _settingsData.Setting(gEnumSettingCode.DownloadBooking)

            ' Each of the two branches hides only the unused field and does not set Visible on the
            ' one it fills.
            If cboDownloadBookingOption.SelectedIndex = 2 Then
                txtDownloadBookingPath.Visible = False
                lblDownloadBookingText.Text = "Email"
                txtDownloadBookingEmail.Text = _settingsData.Setting(gEnumSettingCode.DownloadBookingEmail)
            ElseIf cboDownloadBookingOption.SelectedIndex = 3 Then
                txtDownloadBookingEmail.Visible = False
                lblDownloadBookingText.Text = "Path"
                txtDownloadBookingPath.Text = _settingsData.Setting(gEnumSettingCode.DownloadBookingPath)
            Else
                lblDownloadBookingText.Visible = False
                txtDownloadBookingPath.Visible = False
                txtDownloadBookingEmail.Visible = False
            End If

            If _settingsData.Setting(gEnumSettingCode.IsAmountReceivedDenomination) = gEnumIsAmountReceivedDenomination.Yes Then
                chkAmountReceiveDenomination.Checked = True
            Else
                chkAmountReceiveDenomination.Checked = False
            End If
            If _settingsData.Setting(gEnumSettingCode.AllowCheckOutWithAuthorizedPayment) = gEnumAllowCheckOutWithAuthorizedPayment.Yes Then
                chkAllowCheckOutWithAuthorizedPayment.Checked = True
            Else
                chkAllowCheckOutWithAuthorizedPayment.Checked = False
            End If
            'Added the settings to display different rate types
            Dim strRateType As String = _settingsData.Setting(gEnumSettingCode.SettingRateType)
            ' An empty rate type defaults to five No flags. The positions 0 to 4 stand for adult,
            ' teen, child, infant and pet. A non-empty value shorter than five characters makes
            ' Substring throw, which ends the load.
            If strRateType = "" Then strRateType = gEnumRateTypeYesNo.No & gEnumRateTypeYesNo.No & gEnumRateTypeYesNo.No & gEnumRateTypeYesNo.No & gEnumRateTypeYesNo.No
            chkAdultRate.Checked = IIf(strRateType.Substring(0, 1).ToString = gEnumRateTypeYesNo.Yes, True, False)
            chkTeenRate.Checked = IIf(strRateType.Substring(1, 1).ToString = gEnumRateTypeYesNo.Yes, True, False)
            chkChildRate.Checked = IIf(strRateType.Substring(2, 1).ToString = gEnumRateTypeYesNo.Yes, True, False)
            chkInfantRate.Checked = IIf(strRateType.Substring(3, 1).ToString = gEnumRateTypeYesNo.Yes, True, False)
            chkPetRate.Checked = IIf(strRateType.Substring(4, 1).ToString = gEnumRateTypeYesNo.Yes, True, False)
            ' Called after all stored values are applied and before the final two Yes/No settings.
            ShowFontSettings()

            'Added for show unit type name with forecolor or with Time
            If _settingsData.Setting(gEnumSettingCode.ShowUnitTypeForeColor) = gEnumShowUnitTypeForeColor.Yes Then
                chkShowUnitTypeForeColor.Checked = True
            Else
                chkShowUnitTypeForeColor.Checked = False
            End If
            If _settingsData.Setting(gEnumSettingCode.CRSAutoBookingToReservation) = gEnumCRSAutoBookingToReservation.Yes Then
                chkCRSAutoBookingToReservation.Checked = True
            Else
                chkCRSAutoBookingToReservation.Checked = False
            End If
        Catch ex As Exception
            ' Catches anything not handled above. It logs the exception and leaves the form partly
            ' loaded, without telling the user.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
  #End Region

End Class
