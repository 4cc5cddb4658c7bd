' Sets up the guest check-in form when it opens and provides the helpers behind its five-step
' wizard. InitializeForm resets the wizard state and fills CheckInInfo with blank entries for keys
' 0 to 217. It then picks business or home defaults for phone, address and email, depending on
' whether AppState.ViewIndex is 2. After that it sets up the date and time pickers and loads
' buildings before floors, then unit types and plan types. ShowStepPanel and
' UpdateNavigationButtons both take the current step from _vehicleCount. LoadCapacityLimits reads
' five limit fields from the database and hands them to ApplyGuestOverflowCounts, which writes
' into AppState.ColumnWidths how far CheckInInfo keys 102 to 106 exceed those limits.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GuestCheckInForm
    Inherits KryptonForm

    ''' <summary>
    ''' Runs all first-time setup inside one Try block, so any exception is reported through
    ''' AppState.HandleError and every later step is skipped. The order matters because later steps
    ''' read values that earlier steps set, such as CheckInInfo keys and the selected building.
    ''' </summary>
    Private Sub InitializeForm()

        Dim _MasterTarifId As Integer
        Dim _CheckInDateAndTime As Date
        Dim _toDayCheckIn As Date
        Dim dicRentalMode As Dictionary(Of String, String)
        Dim _Days As Integer

        Try
            dicRentalMode = New Dictionary(Of String, String)

            ' Settles the z-order of the five step panels; ShowStepPanel below then hides all but
            ' one and docks it to fill the form.
            hgGuestInfo.BringToFront()
            hgSummary.BringToFront()
            hgStay.BringToFront()
            hgUnitOperation.BringToFront()
            hgDocumentVehicle.BringToFront()

            '''' Checkin checkout
            _bookingId = Guid.NewGuid.ToString

            ' _vehicleCount holds the current wizard step, read by ShowStepPanel and
            ' UpdateNavigationButtons; 1 starts on the guest info panel.
            _vehicleCount = 1
            _rate = 0

            AppState.LastBusinessDate = AppState.ReferenceDate
            AppState.ReferenceTimeText = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)

            ' The three entries go in a fixed order because the ViewIndex branch below chooses
            ' among them by index, 0 or 1.
            With cboPrimary
                .Items.Add(MessageCatalog.GetMessage(372, ResourceStrings.StringTable.GetString2(223288)))
                .Items.Add(MessageCatalog.GetMessage(371, ResourceStrings.StringTable.GetString2(223292)))
                .Items.Add(MessageCatalog.GetMessage(369, ResourceStrings.StringTable.GetString2(223296)))
                .SelectedIndex = 0
            End With

            '''' Don't change the order. It's value are been used at multiple place
            CheckInInfo = New Dictionary(Of Integer, String)
            CheckInInfo.Clear()

            ' Creates every key from 0 to 217 with an empty string, so a later read of any slot in
            ' that range returns an empty string instead of throwing KeyNotFoundException. Numbers
            ' stored later are converted to strings by the indexer.
            For _Counter As Integer = 0 To 217
                CheckInInfo.Add(_Counter, "")
            Next

            ' ViewIndex 2 selects the first primary entry with a plan-day value of 1; any other
            ' view selects the second entry with 2, and _currentPrimaryIndex copies that value.
            If AppState.ViewIndex = 2 Then
                cboPrimary.SelectedIndex = 0
                _planDays = 1
            Else
                cboPrimary.SelectedIndex = 1
                _planDays = 2
            End If

            _currentPrimaryIndex = _planDays
            chkPrimary.Checked = True

            '''' Variable used initialized
            _businessPhoneNo1Value = ""
            _businessPhoneNo2Value = ""
            _businessFaxNoValue = ""
            _homePhoneNo1Value = ""
            _homePhoneNo2Value = ""
            _homeFaxNoValue = ""
            _documentNo = ""
            _documentIssuer = ""
            _documentExpiry = ""

            ' _days and _hours start at 0 and 1; the phone branch below may raise _hours to 4, and
            ' _days then takes the hour value.
            _days = 0
            _hours = 1

            _addressPrimaryValue = 0
            _addressFieldIndex = 1

            btnEmail.Text = MessageCatalog.GetMessage(497, ResourceStrings.StringTable.GetString2(223300))
            _emailPrimaryValue = 0
            txtEmail.Text = ""

            _buildingId = 1

            ' Business phone for ViewIndex 2, home phone otherwise; in both cases the text box
            ' shows a phone variable that was just cleared, so it starts empty.
            If AppState.ViewIndex = 2 Then
                _hours = 1
                btnPhone.Text = tsmBusinessPhoneNo1.Text & ResourceStrings.StringTable.GetString2(223304)
                txtPhoneNumber.Text = _businessPhoneNo1Value
            Else
                _hours = 4
                btnPhone.Text = tsmHomePhoneNo1.Text & ResourceStrings.StringTable.GetString2(223308)
                txtPhoneNumber.Text = _homePhoneNo1Value
            End If
            chkPrimaryPhoneNo.Checked = True

            ' Worked case: in ViewIndex 2 _hours is 1, so key 70 receives 1; in any other view it
            ' receives 4.
            _days = _hours
            CheckInInfo(70) = _days

            '''' Address initialized
            txtCountry.Text = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(223312))

            ' Key 13 receives the country when the business address is primary (ViewIndex 2), key
            ' 33 when the home address is; the other key keeps its empty string.
            If AppState.ViewIndex = 2 Then

                _addressFieldIndex = 1
                btnAddress.Text = tsmBusinessAdd.Text & ResourceStrings.StringTable.GetString2(223316)
                CheckInInfo(13) = txtCountry.Text

            Else

                _addressFieldIndex = 2
                btnAddress.Text = tsmHomeAdd.Text & ResourceStrings.StringTable.GetString2(223320)
                CheckInInfo(33) = txtCountry.Text

            End If

            chkPrimaryAddress.Checked = True
            ' Key 69 records which address is primary: 1 for business, 2 for home.
            _addressPrimaryValue = _addressFieldIndex
            CheckInInfo(69) = _addressPrimaryValue

            '''' Email initialized
            If AppState.ViewIndex = 2 Then

                _buildingId = 1
                btnEmail.Text = tsmBusinessEmail.Text & ResourceStrings.StringTable.GetString2(223324)
                txtEmail.Text = _addressLine

            Else

                _buildingId = 2
                btnEmail.Text = tsmHomeEmail.Text & ResourceStrings.StringTable.GetString2(223328)
                txtEmail.Text = _homeEmail

            End If

            chkPrimaryEmail.Checked = True

            ' Key 74 records the primary email choice: 1 in ViewIndex 2, where the box shows
            ' _addressLine, otherwise 2 with _homeEmail. This mirrors keys 69 and 70.
            _emailPrimaryValue = _buildingId
            CheckInInfo(74) = _emailPrimaryValue

            FillEmptyAddressFields()
            UpdateAddressColors()

            ' Shows the guest info panel and disables Back, because _vehicleCount is still 1 at
            ' this point.
            ShowStepPanel(_vehicleCount)
            UpdateNavigationButtons()

            '''' Initialized the button 
            btnNext.Text = MessageCatalog.GetMessage(631, ResourceStrings.StringTable.GetString2(223332))


            ''''set date in
            With dtpInDate
                ' MinDate is set before Value so the reference date is inside the allowed range
                ' when it is assigned; MaxDate ends the range one day before
                ' AppState.LastBackupDate.
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
                .MinDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
                .Enabled = True
                .MaxDate = AppState.LastBackupDate.AddDays(-1)
            End With

            '''' Set time in
            With dtpInTime
                .Format = DateTimePickerFormat.Custom
                ' With ShowParameters, the time is rebuilt from text for the current date and
                ' short time, which drops anything finer than the pattern shows, and is then
                ' shifted by ApplyTimeOffset; otherwise the raw current time is used.
                If AppSettings.ShowParameters Then
                    _CheckInDateAndTime = CDate(Format(Now, AppState.DateFormat) & " " & Format(Now, AppState.ShortTimePattern))
                    _CheckInDateAndTime = AppState.ApplyTimeOffset(_CheckInDateAndTime)
                    .CustomFormat = AppState.TimeDisplayFormat
                    .Value = _CheckInDateAndTime
                Else
                    .CustomFormat = AppState.ShortTimePattern
                    .Value = System.DateTime.Now
                End If

            End With

            '''' Set date out
            With dtpOutDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
            End With

            '''' Set time out
            With dtpOutTime
                .Format = DateTimePickerFormat.Custom

                ' Check-out time joins today's date, offset-adjusted when ShowParameters is set,
                ' with the time part of AppState.DefaultCheckOutTime. Both paths round-trip
                ' through date and time strings and CDate.
                If AppSettings.ShowParameters Then
                    _toDayCheckIn = CDate(Format(Now, AppState.DateFormat) & " " & Format(Now, AppState.ShortTimePattern))

                    _toDayCheckIn = AppState.ApplyTimeOffset(_toDayCheckIn)

                    .CustomFormat = AppState.TimeDisplayFormat
                    .Value = CDate(_toDayCheckIn.ToShortDateString & " " & AppState.DefaultCheckOutTime.ToShortTimeString)

                Else
                    .CustomFormat = AppState.ShortTimePattern
                    .Value = CDate(System.DateTime.Now.Date.ToShortDateString & " " & AppState.DefaultCheckOutTime.ToShortTimeString)

                End If
            End With

            nduNoOfDays.Minimum = 1
            nduNoofGuest.Minimum = 1
            nduNoofGuest.Value = 1

            ' Out date is the in date plus the day count; for example, a count of 1 on a reference
            ' date of the 10th gives the 11th.
            dtpOutDate.Value = dtpInDate.Value.AddDays(nduNoOfDays.Value)
            ' Places each select-all check box over its grid's header row, near the vertical
            ' middle; the block further down recomputes both with offsets -7 and +3, and those
            ' later positions are the ones that remain.
            chkAllVehicle.Top = dgVehicleDetail.Location.Y + dgDocumentType.ColumnHeadersHeight / 2 - 5
            chkAllVehicle.Left = dgVehicleDetail.Location.X + 5

            chkAll.Top = dgDocumentType.Location.Y + dgDocumentType.ColumnHeadersHeight / 2 - 5
            chkAll.Left = dgDocumentType.Location.X + 5

            ''''Clear all the guest informations
            txtFullName.Text = ""
            FillFullName()
            UpdateFullNameColor()
            txtCompanyName.Text = ""

            ' -1 marks no child count and no micro unit; ApplyGuestOverflowCounts computes values
            ' only while _microUnitId is not positive.
            _childCount = -1
            _microUnitId = -1
            '''' Setting the value of no of guest
            CheckInInfo(102) = nduNoofGuest.Value
            ' Key 102 holds the guest count (1) and keys 103 to 106 start at 0, so the CDbl reads
            ' in ApplyGuestOverflowCounts see numbers rather than empty strings.
            CheckInInfo(104) = 0
            CheckInInfo(105) = 0
            CheckInInfo(103) = 0
            CheckInInfo(106) = 0
            CheckInInfo(209) = 0
            CheckInInfo(216) = 0
            CheckInInfo(189) = 0
            CheckInInfo(191) = 0
            CheckInInfo(190) = 0

            ' Buildings must load before floors because LoadFloorList builds its query from
            ' cboBuilding.SelectedValue.
            LoadBuildingList()
            LoadFloorList()
            LoadUnitTypes()

            '''' Set the picture box
            picGuestPicture.SizeMode = PictureBoxSizeMode.StretchImage
            picGuestPicture.ImageLocation = ""

            LoadPlanTypes()

            ' A ChangePlanTypeRight of 0 locks the plan type to the one loaded by default.
            If AppState.ChangePlanTypeRight = 0 Then
                cboPlanType.Enabled = False
            End If

            ' The plan type chosen by LoadPlanTypes drives three values: _remark takes its text,
            ' ComputeRoundedAmount takes its SelectedValue, and ResolveDateRangeDays turns that
            ' result and the reference date into the day count shown in txtPlanDays.
            _remark = cboPlanType.Text
            _MasterTarifId = _booking.ComputeRoundedAmount(cboPlanType.SelectedValue)

            _Days = SalesHelpers.ResolveDateRangeDays(AppState.ReferenceDate, _MasterTarifId)
            txtPlanDays.Text = _Days

            nduNoOfDays.Value = AppState.DefaultNoOfDays
            ' The hours and days up-downs share one position; hours (1 to 24) starts hidden and
            ' days shown, so only one is visible at a time.
            nduNoOfHours.Top = nduNoOfDays.Top
            nduNoOfHours.Left = nduNoOfDays.Left

            nduNoOfHours.Minimum = 1
            nduNoOfHours.Maximum = 24
            btnHourlyRental.Checked = ButtonCheckState.Checked
            nduNoOfHours.Visible = False
            nduNoOfDays.Visible = True

            lblNoOfDays.Text = MessageCatalog.GetMessage(1127, ResourceStrings.StringTable.GetString2(223352)) ''''"No of days"

            nduNoOfDays.Minimum = 1

            chkAll.Top = dgDocumentType.Location.Y + dgDocumentType.ColumnHeadersHeight / 2 - 7
            chkAll.Left = dgDocumentType.Location.X + 3

            chkAllVehicle.Top = dgVehicleDetail.Location.Y + dgVehicleDetail.ColumnHeadersHeight / 2 - 7
            chkAllVehicle.Left = dgVehicleDetail.Location.X + 3

            chkIsMicroUnitAvailable.Checked = False
            chkIsMicroUnitAvailable.Enabled = False
            cboMicroUnit.Enabled = False

            If AppState.IsHighlightEnabled Then
                btnGuestSwipe.Enabled = ButtonEnabled.[True]
            Else
                btnGuestSwipe.Enabled = ButtonEnabled.[False]
            End If

            ' Scanner types -1, 2 and 4 enable both ID and passport scanning, 1, 3 and 5 enable
            ' only ID, and 0 enables neither; any other value leaves both buttons as they were.
            Select Case AppState.CloudScannerType
                Case -1
                    btnGuestScanID.Enabled = ButtonEnabled.[True]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[True]
                Case 0
                    btnGuestScanID.Enabled = ButtonEnabled.[False]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[False]
                Case 1
                    btnGuestScanID.Enabled = ButtonEnabled.[True]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[False]
                Case 5
                    btnGuestScanID.Enabled = ButtonEnabled.[True]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[False]
                Case 2
                    btnGuestScanID.Enabled = ButtonEnabled.[True]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[True]
                Case 3
                    btnGuestScanID.Enabled = ButtonEnabled.[True]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[False]
                Case 4
                    btnGuestScanID.Enabled = ButtonEnabled.[True]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[True]
            End Select



            ' The full-name box changes casing only when PreserveNameCase is off. The company box
            ' always follows UseUpperCase, and the street, city, state, zip and country boxes copy
            ' the company box's casing.
            If AppState.PreserveNameCase Then

            Else
                txtFullName.CharacterCasing = IIf(AppState.UseUpperCase = True, CharacterCasing.Upper, CharacterCasing.Normal)
            End If

            txtCompanyName.CharacterCasing = IIf(AppState.UseUpperCase = True, CharacterCasing.Upper, CharacterCasing.Normal)
            txtStreet.CharacterCasing = txtCompanyName.CharacterCasing
            txtCity.CharacterCasing = txtCompanyName.CharacterCasing
            txtState.CharacterCasing = txtCompanyName.CharacterCasing

            txtZipCode.CharacterCasing = txtCompanyName.CharacterCasing
            txtCountry.CharacterCasing = txtCompanyName.CharacterCasing

            If AppState.IsHighlightEnabled Then
                btnGuestSwipe.Enabled = ButtonEnabled.[True] '''' Enable the Swipe button
            End If

            LoadDocumentGrid(False)
            LoadVehicleGrid(False)


            '''' Load the bitmap for the Subsystem for which the software is being used
            If AppState.CurrentMode = "Timber" Then
                Select Case AppState.ContactPriority
                    Case 1
                        _guestPhoto = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("ZALDETIA.images.Timber.Atlanta.gif"))
                        picLeft.Image = _guestPhoto
                    Case 2
                        _guestPhoto = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("ZALDETIA.images.Timber.Islamabad.gif"))
                        picLeft.Image = _guestPhoto
                    Case 3
                        _guestPhoto = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("ZALDETIA.images.Timber.Dubai.gif"))
                        picLeft.Image = _guestPhoto
                    Case 4
                        _guestPhoto = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("ZALDETIA.images.Timber.Istanbul.gif"))
                        picLeft.Image = _guestPhoto
                    Case 5
                        _guestPhoto = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("ZALDETIA.images.Timber.Oman.gif"))
                        picLeft.Image = _guestPhoto
                    Case 6
                        _guestPhoto = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("ZALDETIA.images.Timber.Paris.gif"))
                        picLeft.Image = _guestPhoto
                    Case 7
                        _guestPhoto = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("ZALDETIA.images.Timber.Delhi.gif"))
                        picLeft.Image = _guestPhoto
                    Case 8
                        _guestPhoto = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("ZALDETIA.images.Timber.Pondi.JPG"))
                        picLeft.Image = _guestPhoto
                    Case 9, 10, 11
                        _guestPhoto = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("ZALDETIA.images.Timber.Mahe.gif"))
                        picLeft.Image = _guestPhoto
                End Select
            ElseIf AppState.CurrentMode = "TIC" Or AppState.CurrentMode = "Amsterdam" Or AppState.CurrentMode = "Auckland" Then
                _guestPhoto = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("ZALDETIA.images.BMP." & AppState.CurrentMode & ".gif"))
                picLeft.Image = _guestPhoto
            End If

            ' DeleteDocumentRight 0 hides the document delete button and 1 shows it; any other
            ' value leaves it as designed.
            If AppState.DeleteDocumentRight = 0 Then
                btnDocumentDelete.Visible = False
            ElseIf AppState.DeleteDocumentRight = 1 Then
                btnDocumentDelete.Visible = True
            End If

            If AppState.DeleteVehicleRight = 0 Then
                btnVehicleDelete.Visible = False
            Else
                If AppState.DeleteDocumentRight = 1 Then
                    btnVehicleDelete.Visible = True
                End If
            End If

        Catch ex As Exception
            ' Reports the failure with this method's context text; the form keeps whatever setup
            ' finished before the exception.
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223416), ex.Message, "")
        Finally
            dicRentalMode = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Fills the first five slots of AppState.ColumnWidths with how far each count exceeds its
    ''' limit. Key 102 pairs with _selectedRow, 103 with _selectedVehicleRow, 104 with
    ''' _selectedDocumentRow, 105 with _selectedGuestRow and 106 with _cardReaderPort.
    ''' </summary>
    Private Sub ApplyGuestOverflowCounts()

        Dim _inicounter As Integer

        Try

            '''' Set the default zero value to all index
            For _inicounter = LBound(AppState.ColumnWidths) To UBound(AppState.ColumnWidths)
                AppState.ColumnWidths(_inicounter) = 0
            Next

            ' While a micro unit is set (_microUnitId above 0), every slot stays 0.
            If _microUnitId > 0 Then
                Exit Sub
            Else
                ' Worked case: key 102 holding 5 with _selectedRow 3 stores 2 in slot 0, while key
                ' 102 holding 3 leaves slot 0 at 0. An empty or non-numeric key makes CDbl throw,
                ' and the Catch reports it with the remaining slots still 0.
                If CDbl(CheckInInfo(102)) > _selectedRow Then
                    AppState.ColumnWidths(0) = Val(CheckInInfo(102)) - _selectedRow
                End If

                If CDbl(CheckInInfo(103)) > _selectedVehicleRow Then
                    AppState.ColumnWidths(1) = Val(CheckInInfo(103)) - _selectedVehicleRow
                End If

                If CDbl(CheckInInfo(104)) > _selectedDocumentRow Then
                    AppState.ColumnWidths(2) = Val(CheckInInfo(104)) - _selectedDocumentRow
                End If

                If CDbl(CheckInInfo(105)) > _selectedGuestRow Then
                    AppState.ColumnWidths(3) = Val(CheckInInfo(105)) - _selectedGuestRow
                End If

                If CDbl(CheckInInfo(106)) > _cardReaderPort Then
                    AppState.ColumnWidths(4) = Val(CheckInInfo(106)) - _cardReaderPort
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223420), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Reads the five limit fields and then recomputes the overflow slots. The query text comes
    ''' from the string table, with _bookingId2 concatenated in when it is above 0 and _adultCount
    ''' otherwise.
    ''' </summary>
    Private Sub LoadCapacityLimits()

        Dim _sSQL As String = ""
        Dim _Command As SqlCommand = Nothing
        Dim _dr As SqlClient.SqlDataReader = Nothing

        Try

            If _bookingId2 > 0 Then
                _sSQL = ResourceStrings.StringTable.GetString2(223424) & _bookingId2 & ResourceStrings.StringTable.GetString2(223428)
            Else
                _sSQL = ResourceStrings.StringTable.GetString2(223432) & _adultCount & ResourceStrings.StringTable.GetString2(223436)
            End If

            ' The command runs on the shared AppState.DbConnection, which must already be open;
            ' ExecuteReader on a closed connection throws, and the Catch reports it.
            _Command = New SqlCommand
            With _Command
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = _sSQL
                .Connection = AppState.DbConnection

                _dr = .ExecuteReader()

            End With

            ' Each row overwrites all five fields, so with several rows the last one wins. With no
            ' rows the fields keep their previous values, and ApplyGuestOverflowCounts still runs
            ' on them.
            If _dr.HasRows Then
                Do While _dr.Read()

                    _selectedRow = _dr(ResourceStrings.StringTable.GetString2(223440))
                    _selectedDocumentRow = _dr(ResourceStrings.StringTable.GetString2(223444))
                    _selectedGuestRow = _dr(ResourceStrings.StringTable.GetString2(223448))
                    _selectedVehicleRow = _dr(ResourceStrings.StringTable.GetString2(223452))
                    _cardReaderPort = _dr(ResourceStrings.StringTable.GetString2(223456))

                Loop
            End If

            ApplyGuestOverflowCounts()

        Catch ex As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223460), ex.Message, "")
        Finally
            ' Closes the reader whether or not reading failed, so the shared connection is not
            ' left with an open reader.
            If Not _dr Is Nothing Then
                If Not _dr.IsClosed Then _dr.Close()
            End If

            If Not _Command Is Nothing Then
                _Command.Parameters.Clear()
                _Command = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Labels the micro-unit check box with AppState.PrinterQueue in every case, but shows it and
    ''' its list only when AppState.IsPrinterReady is True. It also hides the guest-count controls
    ''' in ViewIndex 2.
    ''' </summary>
    Private Sub ShowMicroUnitOptions()
        '''' Load the micro unit name
        '''' Load Micro unit display name

        Try

            chkIsMicroUnitAvailable.Text = AppState.PrinterQueue
            If AppState.IsPrinterReady = True Then
                cboMicroUnit.Visible = True
                chkIsMicroUnitAvailable.Visible = True

                chkIsMicroUnitAvailable.Text = AppState.PrinterQueue

                txtUnitComment.Height = 22
            End If

            '''' Remove no of guest
            If AppState.ViewIndex = 2 Then
                nduNoofGuest.Visible = False
                lnkNoOfGuest.Visible = False
            End If

        Catch ex As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223464), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Hides all step panels, then shows and fill-docks the one for panelIndex: 1 guest info, 2
    ''' document and vehicle, 3 stay, 4 unit operation, 5 summary. Any other index leaves every
    ''' panel hidden.
    ''' </summary>
    Private Sub ShowStepPanel(ByVal panelIndex As Integer)

        Try

            hgGuestInfo.Visible = False
            hgUnitOperation.Visible = False
            hgSummary.Visible = False
            hgDocumentVehicle.Visible = False
            hgStay.Visible = False
            hgSummary.Visible = False

            If panelIndex = 3 Then '''' Stay info
                hgStay.Visible = True
                hgStay.Dock = DockStyle.Fill

                ' Entering the stay step ties the day up-down to the plan: the resolved day span
                ' becomes both its step and its minimum. With a span of 7, the count moves 7, 14,
                ' 21 and cannot go below 7.
                Dim _sDoubleTime As Integer = SalesHelpers.ResolveDateRangeDays(AppState.ReferenceDate, _booking.ComputeRoundedAmount(cboPlanType.SelectedValue))

                nduNoOfDays.Increment = _sDoubleTime
                nduNoOfDays.Minimum = _sDoubleTime

            ElseIf panelIndex = 1 Then '''' Guest Info
                hgGuestInfo.Visible = True
                hgGuestInfo.Dock = DockStyle.Fill
            ElseIf panelIndex = 4 Then '''' Unit Operation
                hgUnitOperation.Visible = True
                hgUnitOperation.Dock = DockStyle.Fill
            ElseIf panelIndex = 2 Then '''' Document Vehicle
                hgDocumentVehicle.Visible = True
                hgDocumentVehicle.Dock = DockStyle.Fill
            ElseIf panelIndex = 5 Then '''' Summary info
                hgSummary.Visible = True
                hgSummary.Dock = DockStyle.Fill
            End If

        Catch ex As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223468), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Step 1 disables Back. Step 5 labels Next with message 632, and every other step enables Next
    ''' and labels it with message 631. Step 3 also shows the hourly-rental button only when
    ''' AppState.IsBorderless is True.
    ''' </summary>
    Private Sub UpdateNavigationButtons()

        Try

            If _vehicleCount = 1 Then
                btnNext.Text = MessageCatalog.GetMessage(631, ResourceStrings.StringTable.GetString2(223472))
                btnBack.Enabled = False
                btnNext.Enabled = True
            Else
                btnBack.Enabled = True
            End If

            If _vehicleCount = 3 Then
                btnHourlyRental.Visible = AppState.IsBorderless
            End If


            If _vehicleCount = 5 Then
                btnNext.Text = MessageCatalog.GetMessage(632, ResourceStrings.StringTable.GetString2(223476))
                btnBack.Enabled = True
            Else
                btnNext.Enabled = True
                btnNext.Text = MessageCatalog.GetMessage(631, ResourceStrings.StringTable.GetString2(223480))
            End If

        Catch ex As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223484), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Binds cboBuilding to the rows of a fixed string-table query through BindLookupControl.
    ''' </summary>
    Private Sub LoadBuildingList()

        '''' Query for the information
        Dim _sSQL As String

        Try

            _sSQL = ResourceStrings.StringTable.GetString2(223488)

            DatabaseModule.BindLookupControl(_sSQL, cboBuilding, False, False)

        Catch ex As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223492), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Must run after LoadBuildingList, since the query embeds cboBuilding.SelectedValue. When both
    ''' the print-preview flag and the QueryInt lookup hold, more string-table text with
    ''' AppState.AppName is appended.
    ''' </summary>
    Private Sub LoadFloorList()

        '''' Query for the information
        Dim _sSQL As String = ""

        Try

            _sSQL = ResourceStrings.StringTable.GetString2(223496) & cboBuilding.SelectedValue & ResourceStrings.StringTable.GetString2(223500)

            If AppState.IsPrintPreview And DatabaseModule.QueryInt(ResourceStrings.StringTable.GetString2(223504), ResourceStrings.StringTable.GetString2(223508)) Then
                _sSQL = _sSQL & ResourceStrings.StringTable.GetString2(223512) & AppState.AppName & ResourceStrings.StringTable.GetString2(223516)
            End If

            DatabaseModule.BindLookupControl(_sSQL, cboFloor, False, False)

            ' Selects the first floor only when the list has items, since setting SelectedIndex to
            ' 0 on an empty list throws.
            If cboFloor.Items.Count > 0 Then
                cboFloor.SelectedIndex = 0
            End If

        Catch ex As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223520), ex.Message, "")
        End Try
    End Sub

End Class
