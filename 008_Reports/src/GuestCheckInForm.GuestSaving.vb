' Event handlers and helpers for a guest check-in form keep the on-screen controls and the shared
' CheckInInfo collection in step, writing values into numbered slots of CheckInInfo as the user
' edits names, contact choices, guest counts and dates. The contact-primary handlers share the
' _isLoaded flag as a gate, so they do nothing until the form has finished loading, and the
' combined primary checkbox drives the three per-field checkboxes by calling their handlers
' directly. Date changes flow from the check-in date into the check-out date, both time pickers
' and the plan list, and each time picker value is built by joining a date part and a formatted
' time into text that CDate then parses. Each handler that catches an exception reports it through
' AppState.HandleError, prefixed with the form's _errorContext. SaveGuest copies the held guest
' fields back into the controls, builds one parameter dictionary, executes a single database
' command and reloads the document grid.
Option Explicit On
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GuestCheckInForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ' EVENTS
    ' PERSONAL DETAIL
    Private Sub OnFullNameValidating(ByVal e As System.Object, ByVal element As System.ComponentModel.CancelEventArgs) Handles txtFullName.Validating
        ' The CancelEventArgs here is named element and is never cancelled, so focus can always
        ' leave the name box, even after an error.
        Try
            ' Proper casing runs before the split, so the name parts stored in CheckInInfo match
            ' the cased text. StrConv with ProperCase capitalises the first letter of each word,
            ' for example "anna lee" becomes "Anna Lee".
            If AppState.AutoProperCase = True Then txtFullName.Text = StrConv(txtFullName.Text, VbStrConv.ProperCase)

            ' Load data into dictionary data
            GuestFormModule.SplitNameField(CheckInInfo, txtFullName)

            ' Recolouring runs after the split, so it reflects the newly stored name parts.
            UpdateFullNameColor()
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224720), ex.Message, "")
        End Try
    End Sub

    Public Sub OnHourlyRentalChanged(sender As System.Object, e As System.EventArgs) Handles dtpInTime.ValueChanged
        ' Runs on every change of the check-in time. When hourly rental is off, the check-out date
        ' and time are recomputed; in hourly mode this handler leaves them unchanged.
        If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then UpdateCheckOutDateTime()
    End Sub
    Private Sub OnSyncBookingRecord(ByVal e As System.Object, ByVal element As System.EventArgs) Handles lnkNoOfGuest.LinkClicked
        Try
            ' Current counts from CheckInInfo slots 102 to 106 are pushed into the occupants
            ' dialog. Val reads a leading number and gives 0 for text without one, so "3 pax"
            ' sends 3 and an empty slot sends 0.
            My.Forms.AccomodantList.GetNoOfOccupantsAllowed_EqualOrLessTotalPax(CInt(Val(CheckInInfo(102))))

            My.Forms.AccomodantList.Today_SetOutOfOrderCount(CInt(Val(CheckInInfo(104))))
            My.Forms.AccomodantList.Today_SetNoShowCount(CInt(Val(CheckInInfo(105))))
            My.Forms.AccomodantList.Today_SetOutstandingCount(CInt(Val(CheckInInfo(103))))
            My.Forms.AccomodantList.Today_SetCheckoutCount(CInt(Val(CheckInInfo(106))))

            ' Results are copied back only when the dialog reports that they were set; otherwise
            ' CheckInInfo and the guest spinner stay as they were.
            If My.Forms.AccomodantList.Today_Retrieve_IsSet = True Then
                CheckInInfo(102) = My.Forms.AccomodantList.RoomOccupantsMax_ReturnValue
                CheckInInfo(104) = My.Forms.AccomodantList.Today_ReturnOutOfOrderCount
                CheckInInfo(105) = My.Forms.AccomodantList.Today_ReturnNoShowCount
                CheckInInfo(103) = My.Forms.AccomodantList.Today_ReturnOutstandingCount
                CheckInInfo(106) = My.Forms.AccomodantList.Today_ReturnCheckoutCount

                ' Called after slots 102 to 106 are rewritten, so it works on the new values.
                ApplyGuestOverflowCounts()

                ' Example: occupants maximum 2 with counts 1, 0, 1 and 0 gives extraCount 2, which
                ' disables the spinner and sets it to 4. When all four counts are 0 the spinner
                ' stays editable and shows just the maximum.
                Dim extraCount As Integer = My.Forms.AccomodantList.Today_ReturnOutOfOrderCount + My.Forms.AccomodantList.Today_ReturnNoShowCount + My.Forms.AccomodantList.Today_ReturnOutstandingCount + My.Forms.AccomodantList.Today_ReturnCheckoutCount
                If extraCount > 0 Then
                    nduNoofGuest.Enabled = False
                Else
                    nduNoofGuest.Enabled = True
                End If
                ' If the control rejects this value, the exception is caught below and reported,
                ' after the slots have already been updated.
                nduNoofGuest.Value = My.Forms.AccomodantList.RoomOccupantsMax_ReturnValue + extraCount

            End If

        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224724), ex.Message, "")
        End Try

    End Sub
    Private Sub OnDocumentCellClick(ByVal e As System.Object, ByVal element As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDocumentType.CellContentClick

    End Sub
    ''' <summary>
    ''' Runs on each click of the grid. With at least one row, both the edit and delete buttons are
    ''' disabled; with zero rows nothing changes.
    ''' </summary>
    Private Sub OnDocumentGridDataBound(ByVal e As System.Object, ByVal element As System.EventArgs) Handles dgDocumentType.Click
        Try
            If dgDocumentType.RowCount > 0 Then
                btnDocumentEdit.Enabled = ButtonEnabled.False
                btnDocumentDelete.Enabled = ButtonEnabled.False

            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224728), ex.Message, "")
        End Try

    End Sub

    Private Sub OnCloseClicked(ByVal e As System.Object, ByVal element As System.EventArgs) Handles btnClose.Click
        ' ProcessBooking runs while the form is still open. Its exceptions are not caught here, so
        ' if it throws, Close is not reached.
        ProcessBooking(True)

        Me.Close()
    End Sub


    Private Sub OnPrimaryTypeChanged(ByVal e As Object, ByVal element As EventArgs) Handles cboPrimary.SelectedIndexChanged
        ' The gate stops this handler from running while the combo is being filled during load.
        If _isLoaded = False Then Exit Sub

        ' Maps the combo index to a type code in _planDays: 0 gives 1, 1 gives 2, and any other
        ' index, including -1 when nothing is selected, gives 3.
        If cboPrimary.SelectedIndex = 0 Then
            _planDays = 1
        ElseIf cboPrimary.SelectedIndex = 1 Then
            _planDays = 2
        Else
            _planDays = 3
        End If

        ' Index 0 fills phone, address and email from the business routines, index 1 from the home
        ' routines, and any other index from the other-contact routines.
        If cboPrimary.SelectedIndex = 0 Then
            HandlePhoneNo1Click(e, element)
            SetBusinessAddress(e, element)
            SetBusinessEmail(e, element)

        ElseIf cboPrimary.SelectedIndex = 1 Then
            HandleHomePhoneNo1Click(e, element)
            SetHomeAddress(e, element)
            SetHomeEmail(e, element)
        Else
            SetOtherPhone(e, element)
            SetOtherAddress(e, element)
            SetOtherEmail(e, element)

        End If

        ' The primary box is ticked only when the stored primary code equals the code of the shown
        ' type; for example, with _currentPrimaryIndex 2, choosing index 1 gives code 2 and ticks
        ' it.
        If _currentPrimaryIndex = _planDays Then
            chkPrimary.Checked = True
        Else
            chkPrimary.Checked = False
        End If

        ' With no primary type (0) the box is enabled so any type can be made primary; otherwise
        ' it is enabled only while the primary type is shown, so that type can be unticked but a
        ' second type cannot be chosen.
        If _currentPrimaryIndex = 0 Then
            chkPrimary.Enabled = True
        Else
            chkPrimary.Enabled = chkPrimary.Checked
        End If

        txtPhoneNumber.Focus()
    End Sub

    Private Sub OnPrimaryCheckChanged(ByVal e As Object, ByVal element As EventArgs) Handles chkPrimary.Click
        ' Same load gate as the other primary handlers, plus a guard so a disabled box changes
        ' nothing.
        If _isLoaded = False Or chkPrimary.Enabled = False Then Exit Sub

        ' The per-field handlers are bound to Click, which setting Checked from code is not, so
        ' each is called directly after its box is set.
        chkPrimaryPhoneNo.Checked = chkPrimary.Checked
        ' Each per-field handler exits when its own box is disabled, so such a box gets its
        ' Checked state changed without its CheckInInfo slot being updated.
        OnPrimaryPhoneChanged(e, element)

        chkPrimaryAddress.Checked = chkPrimary.Checked
        OnPrimaryAddressChanged(e, element)

        chkPrimaryEmail.Checked = chkPrimary.Checked
        OnPrimaryEmailChanged(e, element)

        ' _currentPrimaryIndex keeps the type code that is primary, or 0 for none, and
        ' OnPrimaryTypeChanged compares against it.
        If chkPrimary.Checked = True Then
            _currentPrimaryIndex = _planDays
        Else
            _currentPrimaryIndex = 0
        End If
    End Sub

    Private Sub OnPrimaryAddressChanged(ByVal e As System.Object, ByVal element As System.EventArgs) Handles chkPrimaryAddress.Click
        Try
            '""""""""""""""""""""""""""""""""""""""""""""""""""""""""""
            'Make sure this module runs from frmEditCP_Load to avoid trigerring everytime.
            If _isLoaded = False Or chkPrimaryAddress.Enabled = False Then Exit Sub

            ' Slot 69 receives _addressFieldIndex when ticked and 0 when unticked.
            If chkPrimaryAddress.Checked = True Then
                _addressPrimaryValue = _addressFieldIndex
            Else
                _addressPrimaryValue = 0
            End If

            CheckInInfo(69) = _addressPrimaryValue
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224732), ex.Message, "")
        End Try
    End Sub
    Private Sub OnPrimaryEmailChanged(ByVal e As System.Object, ByVal element As System.EventArgs) Handles chkPrimaryEmail.Click
        Try
            '""""""""""""""""""""""""""""""""""""""""""""""""""""""""""
            'Make sure this module runs from frmEditCP_Load to avoid trigerring everytime.
            If _isLoaded = False Or chkPrimaryEmail.Enabled = False Then Exit Sub

            ' Slot 74 receives _buildingId when ticked and 0 when unticked.
            If chkPrimaryEmail.Checked = True Then
                _emailPrimaryValue = _buildingId
            Else
                _emailPrimaryValue = 0
            End If

            CheckInInfo(74) = _emailPrimaryValue
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224736), ex.Message, "")
        End Try
    End Sub
    Private Sub OnPrimaryPhoneChanged(ByVal e As System.Object, ByVal element As System.EventArgs) Handles chkPrimaryPhoneNo.Click
        Try
            '""""""""""""""""""""""""""""""""""""""""""""""""""""""""""
            'Make sure this module runs from frmEditCP_Load to avoid trigerring everytime.
            If _isLoaded = False Or chkPrimaryPhoneNo.Enabled = False Then Exit Sub

            ' Slot 70 receives _hours when ticked and 0 when unticked, passing through _days.
            If chkPrimaryPhoneNo.Checked = True Then
                _days = _hours
            Else
                _days = 0
            End If

            CheckInInfo(70) = _days
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224740), ex.Message, "")
        End Try
    End Sub

    'EDIT UNIT
    Private Sub OnCheckInDateChanged(ByVal e As System.Object, ByVal element As System.EventArgs) Handles btnUnitProperties.Click
        Try
            ' Runs on the unit properties button click and opens the unit details for _bookingId2
            ' as of the chosen check-in date.
            My.Forms.UnitDetailsForm.ShowUnit(_bookingId2, dtpInDate.Value)
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224744), ex.Message, "")
        End Try
    End Sub

    'EDIT GUEST SWIPE-CARD
    Private Sub OnSwipeCardTextChanged(ByVal e As System.Object, ByVal element As System.EventArgs) Handles txtSwipeCard.TextChanged
        ' The timer starts only for non-empty text and only when it is not already running, so
        ' further keystrokes do not restart it; its interval comes from AppState.PollIntervalMs.
        If txtSwipeCard.Text <> "" And timerSwipeCard.Enabled = False Then
            With timerSwipeCard
                .Dispose()
                .Interval = AppState.PollIntervalMs
                .Enabled = True
            End With
        End If

    End Sub

    Private Sub OnCityStateLookup(ByVal e As System.Object, ByVal element As System.EventArgs) Handles txtZipCode.Validated
        Dim city As String = ""
        Dim state As String = ""
        Dim country As String = ""

        Try
            ' The lookup runs only when the database file is present.
            If AppState.IsDatabaseFileFound = True Then

                ' Fields are overwritten only while the city text equals AppState.DeviceModel or
                ' the state text equals AppState.DeviceSerial, compared without case through
                ' UCase, so other typed values are kept.
                If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Or UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then

                    txtCity.StateCommon.Content.Color1 = Color.Black
                    txtState.StateCommon.Content.Color1 = Color.Black
                    txtCountry.StateCommon.Content.Color1 = Color.Black

                    SalesHelpers.GetDatabaseInfo(txtZipCode.Text, city, state, country)
                    ' City and state are replaced only when both came back non-empty. The country
                    ' is written only when it differs from AppSettings.DefaultCountry, so a
                    ' default-country result keeps the existing country text.
                    If state <> "" And city <> "" Then
                        txtCity.Text = city
                        txtState.Text = state
                        If country <> AppSettings.DefaultCountry Then txtCountry.Text = country

                        txtCity.StateCommon.Content.Color1 = Color.Black
                        txtState.StateCommon.Content.Color1 = Color.Black
                        txtCountry.StateCommon.Content.Color1 = Color.Black
                    End If
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224748), ex.Message, "")
        End Try
    End Sub
    Private Sub OnZipCodeLeave(ByVal e As System.Object, ByVal element As System.EventArgs) Handles btnGetZipData.Click
        Dim city As String = ""
        Dim state As String = ""
        Dim country As String = ""

        ' An empty zip code, or one equal to the string-table entry, skips the lookup.
        If txtZipCode.Text = "" Or txtZipCode.Text = Resources2.StringTable.GetString2(224752) Then Exit Sub

        Try
            ' Unlike the Validated handler, this clears city and state first and then writes
            ' whatever the lookup returns, even empty text.
            txtCity.Text = ""
            txtState.Text = ""

            SalesHelpers.GetDatabaseInfo(txtZipCode.Text, city, state, country)
            txtCity.Text = city
            txtState.Text = state
            If country <> AppSettings.DefaultCountry Then txtCountry.Text = country

            txtCity.StateCommon.Content.Color1 = Color.Black
            txtState.StateCommon.Content.Color1 = Color.Black
            txtCountry.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224756), ex.Message, "")
        End Try
    End Sub

    Private Sub OnCheckInDateSelected(ByVal e As System.Object, ByVal element As System.EventArgs) Handles dtpInDate.TextChanged
        Try
            ' The check-out date is the check-in date with its time dropped plus nduNoOfDays days;
            ' for example, day 10 with 3 days gives day 13 at midnight.
            dtpOutDate.Value = dtpInDate.Value.Date.AddDays(Convert.ToDouble(nduNoOfDays.Value))
            AppState.CheckInDateText = DateFormatting.FormatDate(dtpInDate.Value.Date, False, True, True)

            ' Times are rebuilt after the dates, and plan types load last so they see the new
            ' date.
            UpdateCheckInTime()
            UpdateCheckOutTime()

            LoadPlanTypes()
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224760), ex.Message, "")
        End Try
    End Sub

    '############################################################################
    '   VALIDATION ROUTINES
    Private Sub OnPhoneNumberValidating(ByVal e As System.Object, ByVal element As System.ComponentModel.CancelEventArgs) Handles txtPhoneNumber.Validating

        Try
            ' The entry is parsed into CheckInInfo using _hours, then the phone menu checks are
            ' refreshed with 0.
            GuestFormModule.ParseGuestEntry(CheckInInfo, _hours, txtPhoneNumber)
            UpdatePhoneMenuChecks(0)
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224764), ex.Message, "")
        End Try

    End Sub

    '############################################################################
    '   OTHER FUNCTIONS

    Private Function ValidateCheckOutDate() As Boolean
        Try
            ' A check-out date later than AppState.LastBackupDate shows a message, moves focus to
            ' the check-in date and returns False. An exception also returns False, so True means
            ' the check passed.
            If dtpOutDate.Value.Date > AppState.LastBackupDate Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(224768), AppState.AppTitle, MessageBoxIcon.Information)
                dtpInDate.Focus()
                Return False
            End If

            Return True
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224772), ex.Message, "")
            Return False

        End Try
    End Function

    Private Sub UpdateCheckInTime()
        Dim timeText As String
        Dim currentTime As DateTime
        Dim dateTimeValue As DateTime

        Try
            With dtpInTime
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.ShortTimePattern

                ' The current-time branch is used when the check-in date is after
                ' AppState.ReferenceDate or the tape chart asks for the current time; otherwise
                ' the last business date supplies the date part.
                If dtpInDate.Value > AppState.ReferenceDate Or My.Forms.TapeChartForm.UseCurrentTime Then
                    If AppSettings.ShowParameters Then
                        currentTime = System.DateTime.Now
                        currentTime = AppState.ApplyTimeOffset(currentTime)
                        ' Remove keeps only the text before the first match of the string-table
                        ' separator. If the separator is absent, IndexOf returns -1, Remove
                        ' throws, and the catch below leaves the picker unchanged.
                        timeText = (currentTime.ToString).Remove((currentTime.ToString).IndexOf(Resources2.StringTable.GetString2(224776)))

                    Else
                        timeText = (System.DateTime.Now.ToString).Remove((System.DateTime.Now.ToString).IndexOf(Resources2.StringTable.GetString2(224780)))
                    End If

                    ' Substring keeps the last backup time's text from the first match of its
                    ' separator onward, and that text is appended after the date part.
                    timeText = (timeText + Resources2.StringTable.GetString2(224784) + (AppState.LastBackupTime.ToString).Substring(AppState.LastBackupTime.ToString.IndexOf(Resources2.StringTable.GetString2(224788))))
                Else
                    If AppSettings.ShowParameters = True Then
                        ' Joining the business date, a separator and the formatted current time
                        ' yields text that is converted implicitly to DateTime, so the offset can
                        ' be applied before the date and time are formatted again.
                        dateTimeValue = AppState.LastBusinessDate & Resources2.StringTable.GetString2(224792) & Format(Now, AppState.ShortTimePattern)
                        dateTimeValue = AppState.ApplyTimeOffset(dateTimeValue)
                        timeText = dateTimeValue.Date & Resources2.StringTable.GetString2(224796) & Format(dateTimeValue, AppState.TimeDisplayFormat)
                    Else
                        timeText = AppState.LastBusinessDate & Resources2.StringTable.GetString2(224800) & Format(System.DateTime.Now, AppState.ShortTimePattern)
                    End If
                End If

                ' CDate parses with the current culture; text it cannot read throws and is
                ' reported below.
                .Value = CDate(timeText)

            End With

        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224804), ex.Message, "")
        End Try
    End Sub
    Private Sub UpdateCheckOutTime()
        Dim out As String

        Dim currTime As Date
        Dim localTime As Date
        Try
            With dtpOutTime
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.ShortTimePattern

                ' Without hourly rental, the check-out time is the check-in time plus nduNoOfHours
                ' hours. Only the time part is kept, so 22:00 plus 4 hours gives 02:00 on today's
                ' date part.
                If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                    If AppSettings.ShowParameters = True Then
                        currTime = System.DateTime.Now
                        currTime = AppState.ApplyTimeOffset(currTime)
                        out = (currTime.ToString).Remove((currTime.ToString).IndexOf(Resources2.StringTable.GetString2(224808)))

                    Else
                        out = (System.DateTime.Now.ToString).Remove((System.DateTime.Now.ToString).IndexOf(Resources2.StringTable.GetString2(224812)))

                    End If

                    out = (out + Resources2.StringTable.GetString2(224816) + Format((dtpInTime.Value.AddHours(Convert.ToDouble(nduNoOfHours.Value))), AppState.ShortTimePattern))

                Else
                    If AppSettings.ShowParameters = True Then
                        localTime = System.DateTime.Now()
                        localTime = AppState.ApplyTimeOffset(localTime)
                        out = (localTime.ToString).Remove((localTime.ToString).IndexOf(Resources2.StringTable.GetString2(224820)))

                    Else
                        out = (System.DateTime.Now.ToString).Remove((System.DateTime.Now.ToString).IndexOf(Resources2.StringTable.GetString2(224824)))
                    End If

                    ' With hourly rental, the time part is always AppState.DefaultCheckOutTime.
                    out = (out + Resources2.StringTable.GetString2(224828) + Format(AppState.DefaultCheckOutTime, AppState.ShortTimePattern))
                End If

                .Value = CDate(out)

            End With

        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224832), ex.Message, "")
        End Try
    End Sub
    Private Function SaveGuest(Optional ByVal IsEdit As Boolean = False) As Boolean
        Dim sqlCommand As String = ""
        Dim keyDictionary As Dictionary(Of String, String)
        Try
            keyDictionary = New Dictionary(Of String, String)

            ' The full name is rebuilt from the first name, _building and the last name, joined by
            ' string-table separators.
            txtFullName.Text = (_firstName & Resources2.StringTable.GetString2(224836) & _building & Resources2.StringTable.GetString2(224840) & _lastName)
            ' Slot 79 holds a Date when the birth text parses and an empty string otherwise.
            If IsDate(_birthDateText) Then
                CheckInInfo(79) = CDate(_birthDateText)
            Else
                CheckInInfo(79) = ""
            End If

            ' CInt throws on empty or non-numeric text, which ends the save in the catch with
            ' False.
            CheckInInfo(78) = CInt(_documentCountText)
            ' The picture is assigned only when a file exists at the path built from
            ' AppState.LastMessage, _bookingId and a suffix.
            If System.IO.File.Exists(AppState.LastMessage + _bookingId + Resources2.StringTable.GetString2(224844)) Then
                picGuestPicture.ImageLocation = AppState.LastMessage + _bookingId + Resources2.StringTable.GetString2(224848)
            End If

            txtStreet.Text = _streetAddress
            txtCity.Text = _cityName
            txtState.Text = _email
            txtZipCode.Text = _phoneNumber
            txtCountry.Text = _countryName

            If txtCountry.Text = "" Then
                txtCountry.Text = AppSettings.DefaultCountry
            End If

            ' Colours are updated after all address texts are set, including the default country
            ' fallback.
            UpdateAddressColors()

            txtStreet.Focus()

            txtFullName.Focus()

            ' Name slots 4, 5 and 6 are written only in edit mode; a new guest leaves them
            ' untouched.
            If IsEdit = True Then
                CheckInInfo(4) = _firstName
                CheckInInfo(6) = _lastName
                CheckInInfo(5) = _building
            End If

            sqlCommand = Resources2.StringTable.GetString2(224852)

            With keyDictionary
                .Clear()
                ' Dictionary.Add throws on a duplicate key, so each parameter name must be
                ' distinct. The -1 entries are fixed values.
                .Add(Resources2.StringTable.GetString2(224856), CStr(-1))
                .Add(Resources2.StringTable.GetString2(224860), CStr(_childCount))
                .Add(Resources2.StringTable.GetString2(224864), CStr(-1))
                .Add(Resources2.StringTable.GetString2(224868), CStr(-1))
                ' This parameter is 2 when the company name equals the string-table entry and 3
                ' otherwise.
                .Add(Resources2.StringTable.GetString2(224872), CStr(IIf(_companyName = Resources2.StringTable.GetString2(224876), 2, 3)))
                .Add(Resources2.StringTable.GetString2(224880), _floor)
                .Add(Resources2.StringTable.GetString2(224884), _firstName & Resources2.StringTable.GetString2(224888) & _building & Resources2.StringTable.GetString2(224892) & _lastName)
                .Add(Resources2.StringTable.GetString2(224896), "")

                ' The date parameter is filled only when the text parses and its year is after
                ' 2000; for example, a year of 1900 sends an empty string.
                If IsDate(_checkOutDateText) Then
                    If CDate(_checkOutDateText).Year > 2000 Then
                        .Add(Resources2.StringTable.GetString2(224900), DateFormatting.FormatDate(CDate(_checkOutDateText), False, True, True))
                    Else
                        .Add(Resources2.StringTable.GetString2(224904), "")
                    End If
                Else
                    .Add(Resources2.StringTable.GetString2(224908), "")
                End If

                .Add(Resources2.StringTable.GetString2(224912), "")
                .Add(Resources2.StringTable.GetString2(224916), _cityName)
                .Add(Resources2.StringTable.GetString2(224920), _countryName)
                .Add(Resources2.StringTable.GetString2(224924), "")
                .Add(Resources2.StringTable.GetString2(224928), "")
                .Add(Resources2.StringTable.GetString2(224932), Resources2.StringTable.GetString2(224936))
                .Add(Resources2.StringTable.GetString2(224940), _bookingId)
                .Add(Resources2.StringTable.GetString2(224944), _contactInfo)
            End With

            ' The command is executed once with all parameters, then the document grid is
            ' reloaded; True is returned only when no step threw.
            DatabaseModule.ExecuteNonQueryWithParameters(sqlCommand, keyDictionary)
            LoadDocumentGrid(False)

            Return True


        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(224948), ex.Message, "")
            Return False

        End Try
    End Function

End Class
