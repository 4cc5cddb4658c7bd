' Prepares the guest folio form for a new booking or for the existing booking identified by a
' positive _bookingId. InitializeControls applies casing, folio-number editability, lookup lists
' and a four-entry tax filter from AppState settings. ResetFormForNewBooking clears the fields and
' the ContactData table, sets up the date pickers and scanner buttons, and for an existing booking
' fills the form through LoadBookingIntoForm before clicking one stage button. LoadPlanTypes is
' run after the stay dates are set because its query filters on them. AppState rights then decide
' which rate, discount and plan controls remain enabled.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GuestFolioForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Methods"

    ''' <summary>
    ''' Sets control properties that depend only on AppState settings, not on booking data; any
    ''' exception is passed to AppState.HandleError instead of being raised.
    ''' </summary>
    Private Sub InitializeControls()
        Try
            ' When proper case is on, the group and full name boxes keep their current casing;
            ' otherwise, like the address boxes below, they use Upper when gblnCapitalize is set
            ' and Normal when it is not.
            If AppState.gblnUseProperCase = True Then
            Else
                txtGroupName.CharacterCasing = IIf(AppState.gblnCapitalize, CharacterCasing.Upper, CharacterCasing.Normal)
            End If
            If AppState.gblnUseProperCase = True Then
            Else
                txtFullName.CharacterCasing = IIf(AppState.gblnCapitalize, CharacterCasing.Upper, CharacterCasing.Normal)
            End If
            ' The address fields ignore the proper-case flag and follow gblnCapitalize alone.
            txtStreet.CharacterCasing = IIf(AppState.gblnCapitalize, CharacterCasing.Upper, CharacterCasing.Normal)
            txtCity.CharacterCasing = IIf(AppState.gblnCapitalize, CharacterCasing.Upper, CharacterCasing.Normal)
            txtState.CharacterCasing = IIf(AppState.gblnCapitalize, CharacterCasing.Upper, CharacterCasing.Normal)
            txtZipCode.CharacterCasing = IIf(AppState.gblnCapitalize, CharacterCasing.Upper, CharacterCasing.Normal)
            txtCountry.CharacterCasing = IIf(AppState.gblnCapitalize, CharacterCasing.Upper, CharacterCasing.Normal)

            txtFolioNumber.TextAlign = HorizontalAlignment.Right
            ' For a new booking, the change right disables the box outright, the amend right makes
            ' it editable, and no right makes it read-only. For an existing booking, the box
            ' becomes read-only unless the amend right is 1 and the change right is not; in that
            ' case ReadOnly is left as it was.
            If _bookingId <= 0 Then
                If AppState.gintCanChangeFolioNumber = 1 Then
                    txtFolioNumber.Enabled = False
                ElseIf AppState.gintCanAmendFolioNumber = 1 Then
                    txtFolioNumber.ReadOnly = False
                Else
                    txtFolioNumber.ReadOnly = True
                End If
            Else
                If AppState.gintCanChangeFolioNumber = 1 Then
                    txtFolioNumber.ReadOnly = True
                ElseIf AppState.gintCanAmendFolioNumber <> 1 Then
                    txtFolioNumber.ReadOnly = True
                End If
            End If

            ' Keeps the label in step with its text box so a hidden folio number leaves no orphan
            ' caption.
            lblFolioNumber.Visible = txtFolioNumber.Visible
            LoadBusinessSourceCategories()

            lnkOtherCharges.Enabled = SalesHelpers.ValidateAccessDate()

            ' Takes one entry from each of the first four characters of ViewFilter. Val turns a
            ' digit into its number, and turns a non-digit or a position past the end (where Mid
            ' returns "") into 0. For example, "1020" gives 1, 0, 2, 0 and "12" gives 1, 2, 0, 0.
            TaxChargeIds(0) = Val(Mid(AppState.ViewFilter, 1, 1))
            TaxChargeIds(1) = Val(Mid(AppState.ViewFilter, 2, 1))
            TaxChargeIds(2) = Val(Mid(AppState.ViewFilter, 3, 1))
            TaxChargeIds(3) = Val(Mid(AppState.ViewFilter, 4, 1))

            txtFranchiseFolio.TextAlign = HorizontalAlignment.Right

            ' Item order fixes the indexes as Address 0, Email 1 and Phone 2, with Address
            ' selected by default.
            With cboPrimary
                .Items.Add(MessageCatalog.LanguageString(372, "Address"))
                .Items.Add(MessageCatalog.LanguageString(371, "Email"))
                .Items.Add(MessageCatalog.LanguageString(369, "Phone No."))
                .SelectedIndex = 0
            End With

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ": " & "SetControlProperties", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboPlanType with the plan types whose DefaultPlanType window covers both the first and
    ''' the last night of the stay, sorted by intSort. DISTINCT drops repeated rows.
    ''' </summary>
    Private Sub LoadPlanTypes()
        Dim strSQLQuery As String = ""
        Dim strSDate As String = ""
        Dim strEDate As String = ""
        Try
            strSQLQuery = "SELECT DISTINCT PlanType.lngPlanTypeID, PlanType.strPlanType, DefaultPlanType.intSort "
            strSDate = DateFormatting.FormatDate(dtpInDate.Value, False, True, True)
            ' The last night is the day before check-out. For a stay from the 10th to the 13th,
            ' both the 10th and the 12th must fall between dtDateStart and dtDateEnd.
            strEDate = DateFormatting.FormatDate(dtpOutDate.Value.Date.AddDays(-1), False, True, True)
            strSQLQuery = strSQLQuery & "FROM DefaultPlanType INNER JOIN PlanType ON DefaultPlanType.lngPlanTypeID = PlanType.lngPlanTypeID " & _
              "WHERE '" & strSDate & "' BETWEEN DefaultPlanType.dtDateStart AND DefaultPlanType.dtDateEnd " & _
              "AND '" & strEDate & "' BETWEEN DefaultPlanType.dtDateStart AND DefaultPlanType.dtDateEnd " & _
              "ORDER BY DefaultPlanType.intSort"
            DatabaseModule.BindLookupControl(strSQLQuery, cboPlanType, False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ": " & "LoadComboBoxLists", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets every field, the ContactData table and the pickers to their starting state. For an
    ''' existing booking it then reloads the stored values and selects the matching stage button.
    ''' Finally it applies user rights to the rate, discount and plan controls, so these rights
    ''' override whatever the loading steps enabled.
    ''' </summary>
    Private Sub ResetFormForNewBooking()
        Dim intIndex As Integer
        Try
            btnGuestSwipe.Enabled = ButtonEnabled.False
            btnGuestScanID.Enabled = ButtonEnabled.True
            btnGuestScanPassport.Enabled = ButtonEnabled.True
            picGuestPicture.SizeMode = PictureBoxSizeMode.StretchImage

            ' Scanner type 0 disables both scan buttons, while 1, 3 and 5 allow ID scans only.
            ' Types -1, 2 and 4, or any unlisted value, leave both buttons enabled as set just
            ' above. Swipe always starts disabled.
            Select Case AppState.CloudScannerType
                Case -1
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.True
                Case 0
                    btnGuestScanID.Enabled = ButtonEnabled.False
                    btnGuestScanPassport.Enabled = ButtonEnabled.False
                Case 1
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.False
                Case 5
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.False
                Case 2
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.True
                Case 3
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.False
                Case 4
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.True
            End Select

            If _bookingId > 0 Then
                UpdateWindowTitle()
            End If

            ' Refills ContactData with keys 0 to 217, each holding an empty string, so later reads
            ' by key find an entry. Clearing first keeps these Add calls from meeting keys already
            ' present.
            ContactData.Clear()
            For intIndex = 0 To 217
                ContactData.Add(intIndex, "")
            Next

            ' When FolioNumber equals resource string 145388, the category combo selects index
            ' _roomCount; any other folio number syncs pay ids for GuestId instead.
            If FolioNumber = ResourceStrings.StringTable.GetString2(145388) Then
                cboBusinessSourceCategory.SelectedIndex = _roomCount
            Else
                _planCalculator.SyncPayIds(GuestId, 0, Nothing, Nothing)
            End If

            'folio
            If AppState.ViewIndex = 0 Or AppState.ViewIndex = 3 Then
                ' The franchise folio label and box show only for ViewIndex 0 or 3; every other
                ' view hides both.
                lblFranchiseFolio.Visible = True
                txtFranchiseFolio.Visible = True
            Else
                lblFranchiseFolio.Visible = False
                txtFranchiseFolio.Visible = False
            End If


            'Date
            With dtpInDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                If _bookingId < 0 Then .MinDate = AppState.LastBusinessDate 'When adding then allow me to change the dates and the earliest date should be todays date
                .Value = AppState.LastBusinessDate
                .Enabled = True
                ' Check-in can be chosen up to the day before LastBackupDate.
                .MaxDate = AppState.LastBackupDate.AddDays(-1)
            End With

            Call SetCheckInTime()


            With dtpOutDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
            End With

            Call SetCheckOutTime()

            ' The expiry picker starts unchecked on the last business date. It is hidden together
            ' with its label unless the property is BB.
            With dtpExpiryDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.LastBusinessDate
                .Checked = False
                If AppState.gblnIsHotelPropertyBB = False Then
                    .Visible = False
                    lblExpiryDate.Visible = .Visible
                End If
            End With

            LoadPlanTypes()

            CheckUpdateDepth = 0

            ' Places the select-all box over the grid header. For a grid at Y 100 with a 30-pixel
            ' header, the top is 100 + 15 - 7 = 108, and the left edge sits 3 pixels inside the
            ' grid.
            chkAll.Top = dgGroupMembers.Location.Y + dgGroupMembers.ColumnHeadersHeight / 2 - 7
            chkAll.Left = dgGroupMembers.Location.X + 3

            ToolTip1.SetToolTip(chkOccupancyTaxCount, MessageCatalog.LanguageString(496, "To include occupancy amount and discount amount in the taxable amount"))

            chkPrimary.Checked = False
            btnEmail.Text = MessageCatalog.LanguageString(497, "Email")
            txtFullName.Text = ""
            chkPrimaryEmail.Checked = False
            _primaryEmailFlag = 0
            txtEmail.Text = ""
            _emailType = 1
            _authCode = ""
            _transactionId = ""
            _currencyName = ""
            txtStreet.Text = ""
            txtCity.Text = ""
            txtState.Text = ""
            txtZipCode.Text = ""
            txtCountry.Text = ""
            chkPrimaryAddress.Checked = False
            _pageSize = 0
            AddressFieldKey = 1
            _receiptNo = ""
            _confirmationNo = ""
            _bookingNo = ""
            _operatorName = ""
            _cashierName = ""
            _paymentMethod = ""
            _cardNumber = ""
            _cardHolder = ""
            _expiryText = ""

            chkPrimaryPhoneNo.Checked = False
            _cardExpiryYear = 0
            PhoneFieldKey = 1
            txtRemark.Text = ""

            txtGroupName.Text = ""
            ' Each total box starts from a resource string shown through AmountFormat.
            txtRatePeriod.Text = Format(ResourceStrings.StringTable.GetString2(145400), AppState.AmountFormat)
            txtTotalOccupancyChargeAmt.Text = Format(ResourceStrings.StringTable.GetString2(145404), AppState.AmountFormat)
            txtTotalOccupancyTaxAmt.Text = Format(ResourceStrings.StringTable.GetString2(145408), AppState.AmountFormat)
            txtTotalRentAmt.Text = Format(ResourceStrings.StringTable.GetString2(145412), AppState.AmountFormat)
            txtTotalOtherChargesAmt.Text = Format(ResourceStrings.StringTable.GetString2(145416), AppState.AmountFormat)
            txtDiscountAmount.Text = Format(ResourceStrings.StringTable.GetString2(145420), AppState.AmountFormat)
            txtDiscountAmount.ReadOnly = AppState.gbln0DiscountAmtEdit
            txtTotalAmt.Text = Format(ResourceStrings.StringTable.GetString2(145424), AppState.AmountFormat)
            txtTotalAmtPaid.Text = Format(ResourceStrings.StringTable.GetString2(145428), AppState.AmountFormat)
            txtBalanceAmt.Text = Format(ResourceStrings.StringTable.GetString2(145432), AppState.AmountFormat)
            txtTotalAmtPaid_Authorized.Text = Format(ResourceStrings.StringTable.GetString2(145436), AppState.AmountFormat)


            nduNoOfHours.Minimum = 1 'Change min nduNoOfHours to 1 when registration is loaded
            nduNoOfHours.Maximum = 24
            nduNoOfHours.Visible = False
            nduNoOfDays.Visible = True
            lblNoofDays.Text = MessageCatalog.LanguageString(93, "Number of days")

            nduNoOfDays.Minimum = 1

            ' Because the minimum number of days is 1, check-out starts at least one day after
            ' check-in; for example, check-in on the 5th with 1 day gives the 6th.
            dtpOutDate.Value = dtpInDate.Value.AddDays(nduNoOfDays.Value)

            'Save in the hashtable the initial values
            ContactData(102) = 0
            ' Keys 102 to 106 start at 0 rather than the empty string the loop stored.
            ContactData(104) = 0
            ContactData(105) = 0
            ContactData(103) = 0
            ContactData(106) = 0

            chkOccupancyTaxCount.Enabled = True
            chkOccupancyTaxCount.Checked = True

            txtDiscountAmount.ReadOnly = True

            If AppState.gblnIsHotelPropertyBB = False Then
                btnReservation.Text = MessageCatalog.LanguageString(486, "Re&servation")
            End If

            ' Records the starting dates and day count. _selectedGroupIndex is the number of days
            ' from the original check-in to the check-out picker's minimum date.
            _originalInDate = dtpInDate.Value.Date
            _expiryDate = dtpOutDate.Value.Date
            _referenceDate = dtpOutDate.MinDate

            _originalNoOfDays = nduNoOfDays.Value

            _selectedGroupIndex = DateDiff(DateInterval.Day, _originalInDate, _referenceDate)

            ' Existing booking: group info is loaded into ContactData before the form is filled
            ' from it, and DeleteRecord2 runs only after the form holds the values.
            If _bookingId > 0 Then
                Call _planCalculator.LoadGroupInfo(ContactData)
                Call LoadBookingIntoForm()
                Call _planCalculator.DeleteRecord2(GuestId)

                ' A positive value under key 201 turns off saving for this booking.
                If Val(ContactData(201)) > 0 Then

                    Call DisableSaveWhenBooked()

                End If

                ' Date.MinValue from LastDate means no expiry, so the picker stays unchecked; any
                ' other value is shown and checked.
                If System.DateTime.Compare(_planCalculator.LastDate, Date.MinValue) <> 0 Then
                    dtpExpiryDate.Checked = True
                    dtpExpiryDate.Value = _planCalculator.LastDate
                Else
                    dtpExpiryDate.Checked = False
                End If

                ' If the stored check-in (key 96) is on or after ReferenceDate, ReferenceDate is
                ' the earliest allowed date. Otherwise the stored check-in itself becomes the
                ' minimum, so an older loaded date stays within the picker's range.
                If DateFormatting.FormatDate(ContactData(96), False, True, True) >= DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                    dtpInDate.MinDate = AppState.ReferenceDate
                Else
                    dtpInDate.MinDate = DateFormatting.FormatDate(DateFormatting.FormatDate(ContactData(96), False, True, True), True, True, True)
                End If

                ' Tries the stage queries in order (booking when BB, reservation when IAP, then
                ' check-in, then check-out) and clicks the button for the first query that returns
                ' rows. If none match, it clicks Booking on a BB property and Reservation
                ' elsewhere.
                If AppState.gblnIsHotelPropertyBB = True And DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(145448) & _bookingId & ResourceStrings.StringTable.GetString2(145452)) = True Then
                    btnBooking.PerformClick()
                Else
                    If AppState.gblnIAP = True And DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(145456) & _bookingId & ResourceStrings.StringTable.GetString2(145460)) = True Then
                        btnReservation.PerformClick()
                    Else
                        If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(145464) & _bookingId & ResourceStrings.StringTable.GetString2(145468)) = True Then
                            btnCheckIn.PerformClick()
                        Else
                            If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(145472) & _bookingId & ResourceStrings.StringTable.GetString2(145476)) = True Then
                                btnCheckOut.PerformClick()
                            Else
                                If AppState.gblnIsHotelPropertyBB = True Then
                                    btnBooking.PerformClick()
                                Else
                                    btnReservation.PerformClick()
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' A new booking cannot start before the last business date.
                dtpInDate.MinDate = AppState.LastBusinessDate

                If AppState.gblnIsHotelPropertyBB = True Then
                    btnBooking.PerformClick()
                Else
                    btnReservation.Text = MessageCatalog.LanguageString(486, "Re&servation")
                    btnReservation.PerformClick()
                End If
            End If

            RefreshDocumentGrid(False)

            ' Edit and delete are offered only when the refreshed document grid has at least one
            ' row.
            If dgDocumentType.Rows.Count > 0 Then
                btnDocumentEdit.Enabled = ButtonEnabled.True
                btnDocumentDelete.Enabled = ButtonEnabled.True
            Else
                btnDocumentEdit.Enabled = ButtonEnabled.False
                btnDocumentDelete.Enabled = ButtonEnabled.False
            End If

            LoadGuestDetails()

            btnReservation.Visible = AppState.gblnIAP
            btnBooking.Visible = AppState.gblnIsHotelPropertyBB

            SaveInputTags()

            ' Rights are applied after loading and stage selection, so they override whatever
            ' those steps enabled.
            If AppState.ExemptOccupancyTaxRight = 1 Then
                chkOccupancyTaxCount.Enabled = True
            Else
                chkOccupancyTaxCount.Enabled = False
            End If

            If AppState.EditRateRight = 1 Then
                lnkRatePeriod.Enabled = True
                txtRatePeriod.Enabled = True
                txtTotalRentAmt.Enabled = True
            Else
                lnkRatePeriod.Enabled = False
                txtRatePeriod.Enabled = False
                txtTotalRentAmt.Enabled = False
            End If


            ' Without the past-rate right, rate editing is locked when the last night falls before
            ' ReferenceDate. The second check locks only the total rent box when check-in is
            ' before ReferenceDate. With ReferenceDate on the 10th and a stay from the 8th to the
            ' 12th, the last night (the 11th) is not past, but check-in is, so only the total rent
            ' box is disabled. Both checks apply only while the rate box is still enabled.
            If AppState.EditPastRateRight = 0 And _
                    dtpOutDate.Value.AddDays(-1).Date < AppState.ReferenceDate And txtRatePeriod.Enabled = True Then
                lnkRatePeriod.Enabled = False
                txtRatePeriod.Enabled = False
                txtTotalRentAmt.Enabled = False
            End If

            If AppState.EditPastRateRight = 0 And _
                   dtpInDate.Value.Date < AppState.ReferenceDate And txtRatePeriod.Enabled = True Then
                txtTotalRentAmt.Enabled = False
            End If

            If AppState.ChangePlanTypeRight = 0 Then
                cboPlanType.Enabled = False
            End If

            If AppState.EditDiscountRight = 1 Then
                lnkDiscount.Enabled = True
            Else
                lnkDiscount.Enabled = False
            End If

            tsSepFolio1.Visible = True
            tsEmailFolio.Visible = True

            ' Stay information opens only when logging is on and the Booking button is checked.
            If AppState.IsLogEnabled = True And btnBooking.Checked = ButtonCheckState.Checked Then
                btnStayInformation.Enabled = ButtonEnabled.True
            Else
                btnStayInformation.Enabled = ButtonEnabled.False
            End If

            ' Captured last so it reflects the plan type after every selection change above.
            _previousPlanType = cboPlanType.SelectedValue

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ": " & "ProcessNewMemberShip()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies one booking's ContactData values into the controls. _isLoaded is false while the
    ''' controls change and gets its earlier value back in Finally, even after an error.
    ''' </summary>
    Private Sub LoadBookingIntoForm()
        Dim blnSaveCurrentValueStatus As Boolean
        Dim PlanTypeIDBefore As Integer = 0

        blnSaveCurrentValueStatus = _isLoaded

        Try
            _isLoaded = False

            txtGroupName.Text = ContactData(188)
            txtFolioNumber.Text = ContactData(95)

            ' Check-in keeps only the date part of key 96, while check-out keeps key 98 with its
            ' time. The plan list is reloaded after this so it matches the stored stay.
            dtpInDate.Value = CDate(ContactData(96)).Date
            dtpOutDate.Value = CDate(ContactData(98))
            nduNoOfDays.Value = ContactData(100)

            LoadPlanTypes()

            ' Category key 116 is used only when positive; otherwise the combo is set to 0. Key
            ' 117 is kept only when it is positive.
            If Val(ContactData(116)) > 0 Then
                cboBusinessSourceCategory.SelectedValue = Val(ContactData(116))
            Else
                cboBusinessSourceCategory.SelectedValue = 0
            End If

            If Val(ContactData(117)) > 0 Then
                _businessSourceBefore = ContactData(117)
            End If

            ' Rates are loaded only when key 180 marks payment as due.
            If ContactData(180) = False Then
                IsPaymentDue = False
            Else
                IsPaymentDue = True
                LoadRates()
            End If

            ' While swiping with a positive _memberCount, that value selects the plan type instead
            ' of key 170. The Tag keeps the trimmed plan text.
            If _isSwiping And _memberCount > 0 Then
                cboPlanType.SelectedValue = _memberCount
            Else
                cboPlanType.SelectedValue = CInt(ContactData(170))
            End If
            cboPlanType.Tag = Trim(cboPlanType.Text)

            If ContactData(209) = False Then
                IsPrimaryChecked = False
            Else
                IsPrimaryChecked = True
            End If
            ' The time pickers read the same keys 96 and 98 as the date pickers.
            dtpInTime.Value = ContactData(96)
            dtpOutTime.Value = ContactData(98)
            ApplyStayDateLimits()
            _originalInDate = dtpInDate.Value.Date
            _expiryDate = dtpOutDate.Value.Date
            ' ApplyStayDateLimits has just set the check-out minimum to the day after check-in, so
            ' _referenceDate is that day and _selectedGroupIndex comes out as 1.
            _referenceDate = dtpOutDate.MinDate
            _originalNoOfDays = nduNoOfDays.Value

            _selectedGroupIndex = DateDiff(DateInterval.Day, _originalInDate, _referenceDate)

            ' With no plan type selected, plan type 1 is selected and its default id is used.
            If IsNothing(cboPlanType.SelectedValue) Then
                PlanTypeIDBefore = _planCalculator.GetDefaultPlanTypeID(1)
                cboPlanType.SelectedValue = 1
            Else
                PlanTypeIDBefore = _planCalculator.GetDefaultPlanTypeID(cboPlanType.SelectedValue)
            End If

            ' The increment and the minimum both come from ResolveDateRangeDays for the date one
            ' year after check-in, using the default plan id.
            nduNoOfDays.Increment = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.AddYears(1), PlanTypeIDBefore)

            nduNoOfDays.Minimum = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.AddYears(1), PlanTypeIDBefore)

            ' The day count is recomputed from the picker dates; for example, the 5th to the 8th
            ' gives 3.
            nduNoOfDays.Value = DateDiff(DateInterval.Day, dtpInDate.Value.Date, dtpOutDate.Value.Date)

            btnSave.Text = MessageCatalog.LanguageString(428, ResourceStrings.StringTable.GetString2(145488))

            _guestCount = CInt(nduNoOfDays.Value)

            txtFranchiseFolio.Text = ContactData(146)

            ' These counters are reset to 0 on every load.
            _infantCount = 0
            _pageIndex = 0
            _firstTypeCount = 0

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ": " & "ProcessMemberShip()", ex.Message, "")

        Finally
            _isLoaded = blnSaveCurrentValueStatus
        End Try
    End Sub

    ''' <summary>
    ''' Sets the check-out picker's lower bound and the reference dates that depend on it.
    ''' </summary>
    Private Sub ApplyStayDateLimits()
        Dim dtmClientLocalDateNow As DateTime
        Dim dtmClientLocalDateNowAcctgDateRange As DateTime

        ' The dates used below come from the locals handed to GetDatesForRegistration.
        Call _planCalculator.GetDatesForRegistration(_bookingId, dtmClientLocalDateNowAcctgDateRange, dtmClientLocalDateNow)

        ' This minimum is immediately replaced by the day after check-in, so at least one night is
        ' always required.
        dtpOutDate.MinDate = dtmClientLocalDateNow

        'set always the 'minimum' nights to 1
        dtpOutDate.MinDate = dtpInDate.Value.Date.AddDays(1)

        'set the minimum date for maxdate of calendar popup
        _checkInDate = dtmClientLocalDateNow
        ' _checkInDate keeps the full date and time, while _referenceDate keeps only the date
        ' part. LoadBookingIntoForm overwrites _referenceDate right after calling this method.
        _referenceDate = dtmClientLocalDateNow.Date
    End Sub

#End Region

End Class
