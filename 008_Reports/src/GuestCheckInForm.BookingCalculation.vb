' Partial form logic for guest check-in. It reads the unit, plan and date controls into the shared
' _booking object and runs its calculation and save calls in a fixed order, then writes the
' resulting totals back into the CheckInInfo array. It also fills the document and vehicle grids
' for the current _bookingId and _childCount, and sets up focus, keypress and e-mail menu
' behaviour. Most branches depend on the hourly-rental toggle. Every routine catches its own
' exceptions and reports them through AppState.HandleError with _errorContext prefixed, so a
' failure stops the rest of that routine but never reaches the caller.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GuestCheckInForm
	Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Declaration "

    ''' <summary>
    ''' Declared WithEvents so that handlers in other parts of this partial class can attach to its
    ''' click through a Handles clause.
    ''' </summary>
    Friend WithEvents btnGetZipData As ComponentFactory.Krypton.Toolkit.ButtonSpecAny

#End Region

#Region " Reservation "

    ''' <summary>
    ''' Recomputes the whole booking from the current control values. The order matters: the unit,
    ''' unit type and micro unit must be copied into _booking before LoadCapacityLimits and
    ''' CalculateTotal read them. CollectReservationData runs before the save, check-in and total
    ''' calls that follow it.
    ''' </summary>
    Private Sub RecalculateBooking()
        Try
            ProcessBooking(False)

            _bookingId2 = CInt(cboUnit.SelectedValue)
            _booking.SortOrder = _bookingId2

            _adultCount = CInt(cboUnitType.SelectedValue)
            _booking.StatusCode = _adultCount

            _microUnitId = CInt(cboMicroUnit.SelectedValue)
            ' Any micro unit value of zero or below becomes -1. TryAssignUnit then sees "no micro
            ' unit" as a value that fails its greater-than-zero test.
            If _microUnitId <= 0 Then
                _microUnitId = -1
            End If
            _booking.GroupId = _microUnitId

            LoadCapacityLimits()

            _booking.CalculateTotal(CStr(cboPlanType.SelectedValue), AppState.DayTypes, dtpInDate.Value)

            _rate = _booking.Discount

            Dim intNoOfDays As Integer = _booking.CountryCode
            ' The day count comes back from the calculation in CountryCode and is turned into a
            ' plan-day figure from the check-in date.
            txtPlanDays.Text = CStr(SalesHelpers.ResolveDateRangeDays(dtpInDate.Value, intNoOfDays))

            CollectReservationData()

            Dim dtmOutDateTime As DateTime
            _booking.LoadPaymentMaps(dtpInDate.Value, dtpOutDate.Value)

            ' Out date handed to ProcessCheckIns. When the hourly toggle is not checked it is the
            ' check-in date plus one day, whatever dtpOutDate shows. When it is checked, the out
            ' date picker is used.
            If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                dtmOutDateTime = dtpInDate.Value.AddDays(1)
            Else
                dtmOutDateTime = dtpOutDate.Value
            End If

            Call _booking.SaveRoomRecord(_childCount,
                                         _bookingId,
                                         CStr(0),
                                         False,
                                         dtpInDate.Value.Date,
                                         dtpOutDate.Value.Date,
                                         False,
                                         dtpInTime.Value,
                                         dtpOutTime.Value,
                                         True)

            _booking.ProcessCheckIns(_bookingId,
                                     CheckInInfo,
                                     _childCount,
                                     CInt(nduNoOfDays.Value),
                                     dtpInDate.Value,
                                     dtpInTime.Value,
                                     dtmOutDateTime,
                                     dtpOutTime.Value,
                                     True,
                                     0,
                                     False,
                                     CInt(cboPlanType.SelectedValue),
                                     False,
                                     False,
                                     False)

            _booking.SendStatusRequest(_bookingId,
                                       False)

            ' ProcessBookings runs only when the hourly toggle is unchecked, so the IIf argument
            ' inside this branch always evaluates to True.
            If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                Call _booking.ProcessBookings(_bookingId,
                                              CInt(nduNoOfHours.Value),
                                              dtpInDate.Value,
                                              dtpInTime.Value,
                                              dtpOutDate.Value,
                                              dtpOutTime.Value,
                                              True,
                                              Val(CheckInInfo(172)),
                                              0,
                                              IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False),
                                              CInt(cboPlanType.SelectedValue),
                                              False,
                                              False,
                                              False)
            End If

            CheckInInfo(107) = Format(_booking.GetTotal(_bookingId,
                                                        IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)),
                                                        AppState.AmountFormat)

            CheckInInfo(108) = Format(_booking.GetTotalForPeriod(_bookingId,
                                                                 IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False),
                                                                 "",
                                                                 -1),
                                                                 AppState.AmountFormat)

            ' Net figure is element 107 plus element 108 minus element 112, parsed with Val. For
            ' example, "100.00", "20.00" and "5" give CStr(115), which is "115". The result is not
            ' passed through AmountFormat like the two totals above it.
            CheckInInfo(128) = CStr(Val(CheckInInfo(107)) + Val(CheckInInfo(108)) - Val(CheckInInfo(112)))

        Catch objException As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223180), objException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies rates, rental dates, statistics and the report export for _bookingId in that order.
    ''' ApplyRentalDates is called with True, so its update flag is set.
    ''' </summary>
    Private Sub ApplyBookingChanges()
        Try
            _booking.ProcessRates(_bookingId,
                                  0,
                                  IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False))

            ' ======================================================================================================
            Call ApplyRentalDates(True)
            ' ======================================================================================================

            ' ======================================================================================================
            _rate = CDbl(Format(_booking.Discount, AppState.AmountFormat))
            _booking.BuildStatistics(_bookingId,
                                     _rate,
                                     dtpInDate.Value.Date,
                                     dtpInTime.Value,
                                     dtpOutDate.Value.Date,
                                     dtpOutTime.Value,
                                     True,
                                     IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False),
                                     True,
                                     "",
                                     -1,
                                     False,
                                     DateTime.MinValue)
            ' ======================================================================================================

            _booking.ExportReport(_bookingId,
                                  True,
                                  IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False),
                                  "",
                                  -1,
                                  False,
                                  DateTime.MinValue)

        Catch objException As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223184), objException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Setting Handled to True swallows the keystroke. Any character IsDelimiterChar accepts for
    ''' this box never reaches the phone number text.
    ''' </summary>
    Private Sub OnPhoneNumberKeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPhoneNumber.KeyPress
        e.Handled = GuestFormModule.IsDelimiterChar(e.KeyChar, txtPhoneNumber)
    End Sub

    ''' <summary>
    ''' Passes the rental dates to LoadDailyStats. For daily rentals, each date picker is combined
    ''' with its time picker through FormatDateRange and parsed back with CDate. For hourly rentals,
    ''' the out date is passed as is and Nothing is passed for the check-in value. An empty element
    ''' 114 is sent as False; otherwise the stored string is sent unchanged.
    ''' </summary>
    Private Sub ApplyRentalDates(ByVal blnUpdate As Boolean)
        Try
            If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                _booking.LoadDailyStats(_bookingId,
                                        _childCount,
                                        CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)),
                                        0,
                                        IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False),
                                        CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)),
                                        IIf(CheckInInfo(114) = "", False, CheckInInfo(114)),
                                        blnUpdate,
                                        False,
                                        0)
            Else
                _booking.LoadDailyStats(_bookingId,
                                        _childCount,
                                        dtpOutDate.Value,
                                        0,
                                        IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False),
                                        Nothing,
                                        IIf(CheckInInfo(114) = "", False, CheckInInfo(114)),
                                        blnUpdate,
                                        False,
                                        0)
            End If

        Catch objException As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223188), objException.Message, "")
        End Try
    End Sub

#End Region

#Region " Set GotFocus "

    ''' <summary>
    ''' Each address and contact box selects its whole text when it gains focus. AddHandler does not
    ''' check for an existing subscription, so every call to this routine adds one more handler per
    ''' box.
    ''' </summary>
    Private Sub HookAddressFocusEvents()
        Try
            AddHandler txtStreet.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtCity.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtState.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtZipCode.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtCountry.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtPhoneNumber.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtEmail.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtFullName.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtUnitComment.GotFocus, AddressOf SalesHelpers.SelectAllText

        Catch objException As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223192), objException.Message, "")
        End Try
    End Sub

#End Region

#Region " Set & Calculate Ending Time "

    ''' <summary>
    ''' Derives the checkout time and date from the check-in time plus the number of hours.
    ''' </summary>
    Private Sub UpdateCheckOutDateTime()
        Try
            dtpOutTime.Value = dtpInTime.Value.AddHours(nduNoOfHours.Value)
            ' Joins the check-in date, a separator string and the formatted check-in time, and
            ' converts the result implicitly to a DateTime. The hours are then added to this
            ' combined value, not to the time picker alone.
            Dim dtmEndDateTime As DateTime = dtpInDate.Value.Date & ResourceStrings.StringTable.GetString2(223196) & Format(dtpInTime.Value, ResourceStrings.StringTable.GetString2(223200))
            dtmEndDateTime = dtmEndDateTime.AddHours(nduNoOfHours.Value)
            ' Only the calendar day is compared. For example, check-in at 22:00 plus 5 hours ends
            ' at 03:00 the next day, so the out date becomes the check-in date plus one day. Any
            ' span that crosses midnight moves the out date by exactly one day.
            If dtmEndDateTime.Date > dtpInDate.Value.Date Then
                dtpOutDate.Value = dtpInDate.Value.AddDays(1)
            Else
                dtpOutDate.Value = dtpInDate.Value
            End If
        Catch objException As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223204), objException.Message, "")
        End Try
    End Sub

#End Region

#Region " Clear Unit & Plan "

    ''' <summary>
    ''' Looks up a unit id with a scalar query and records the change. In hourly mode this needs
    ''' _microUnitId above zero, and the result of LogRecordChange is returned. In daily mode it
    ''' needs _bookingId2 above zero and returns True after LogStatusChange. When the needed id is
    ''' not positive, the function ends without a Return and yields False, the same result as an
    ''' exception.
    ''' </summary>
    Private Function TryAssignUnit(ByVal blnHourlyRental As Boolean) As Boolean

        Dim dctParameter As New Dictionary(Of String, String)

        Try
            If blnHourlyRental Then
                If _microUnitId > 0 Then
                    dctParameter.Add(ResourceStrings.StringTable.GetString2(223208), AppState.FacilityName)
                    dctParameter.Add(ResourceStrings.StringTable.GetString2(223212), CStr(_microUnitId))
                    Dim intNewUnitID As Integer = CInt(DatabaseModule.ExecuteScalarString(ResourceStrings.StringTable.GetString2(223216), dctParameter))

                    ' Passes the previous unit id, the newly looked-up id, the booking and
                    ' _childCount to LogRecordChange, with -1 in the last two arguments.
                    Return AppState.LogRecordChange(_bookingId2, intNewUnitID, _bookingId, _childCount, -1, -1)
                End If
            Else
                If _bookingId2 > 0 Then
                    dctParameter.Add(ResourceStrings.StringTable.GetString2(223220), AppState.FacilityName)
                    dctParameter.Add(ResourceStrings.StringTable.GetString2(223224), CStr(_bookingId2))
                    Call AppState.LogStatusChange(CInt(DatabaseModule.ExecuteScalarString(ResourceStrings.StringTable.GetString2(223228), dctParameter)), _bookingId)

                    Return True
                End If
            End If

        Catch objException As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223232), objException.Message, "")
            Return False
        End Try

    End Function

#End Region

#Region " Display Document "

    ''' <summary>
    ''' Rebinds the document grid for the current booking. When blnRefreshDocList is True, only the
    ''' data is rebound; column layout, card-number display and button states are left as they were.
    ''' </summary>
    Public Sub LoadDocumentGrid(Optional ByVal blnRefreshDocList As Boolean = False)
        Try
            ' declare
            Dim objPaymentGateway As ZALDETIAPaymentGateway.ASIPG
            Dim objPaymentResponse As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
            Dim intPaymentStatus As Integer?

            ' The gateway object is built from the connection settings in AppState on every call,
            ' even when only the data is being refreshed.
            objPaymentGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayProvider,
                                                             AppState.ServerName,
                                                             AppState.InstanceName,
                                                             AppState.DatabaseNameAsipg,
                                                             AppState.DatabaseUser,
                                                             AppState.DatabasePassword,
                                                             AppSettings.ShowParameters,
                                                             AppState.InitStep)

            Dim strQuery As String = ""
            ' The query text is built by joining resource strings with _bookingId and _childCount.
            strQuery = ResourceStrings.StringTable.GetString2(223236) & _bookingId & ResourceStrings.StringTable.GetString2(223240) & CStr(_childCount) & ResourceStrings.StringTable.GetString2(223244)

            chkAll.Checked = False

            If strQuery <> "" Then
                ' The last argument is True in both grid-loading routines of this class.
                DatabaseModule.BindGridFromQuery(strQuery, dgDocumentType, True)

                If blnRefreshDocList = False Then

                    ' format screen
                    dgDocumentType.Columns(5).Visible = False
                    ' Columns 4 and 5 are hidden. Column 5 holds the id that is looked up through
                    ' the gateway below.
                    dgDocumentType.Columns(4).Visible = False
                    dgDocumentType.Columns(2).Width = 125
                    dgDocumentType.Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(dgDocumentType, 3, 2)

                    ' enable check all check box
                    chkAll.Enabled = If(dgDocumentType.RowCount = 0, False, True)

                    ' For rows whose type text in column 2 matches catalog entry 766, a positive
                    ' id in hidden column 5 is looked up through the gateway. The card number
                    ' returned is shown in column 3, grouped in fours. Rows with a non-positive or
                    ' non-numeric id keep their bound text.
                    For intCount As Integer = 0 To dgDocumentType.RowCount - 1
                        If dgDocumentType(2, intCount).Value = MessageCatalog.GetText(766, ResourceStrings.StringTable.GetString2(223248)) Then
                            If Val(dgDocumentType(5, intCount).Value) > 0 Then
                                objPaymentResponse = objPaymentGateway.GetPaymentID(CInt(dgDocumentType(5, intCount).Value), intPaymentStatus)
                                dgDocumentType(3, intCount).Value = SalesHelpers.FormatInGroupsOfFour(objPaymentResponse.CardNumber)
                            End If
                        End If
                    Next

                    ' Edit and delete are enabled only when the grid has at least one row, the
                    ' same rule used for the check-all box.
                    If dgDocumentType.RowCount > 0 Then
                        btnDocumentEdit.Enabled = ButtonEnabled.[True]
                        btnDocumentDelete.Enabled = ButtonEnabled.[True]
                    Else
                        btnDocumentEdit.Enabled = ButtonEnabled.[False]
                        btnDocumentDelete.Enabled = ButtonEnabled.[False]
                    End If
                End If
            End If

        Catch objException As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223252), objException.Message, "")
        End Try
    End Sub

#End Region

#Region " Display Vehicle "

    ''' <summary>
    ''' Rebinds the vehicle grid for the same booking and _childCount as the document grid. When
    ''' blnRefreshVehicleList is True, the headers, widths and button states are left unchanged.
    ''' </summary>
    Public Sub LoadVehicleGrid(Optional ByVal blnRefreshVehicleList As Boolean = False)
        Try
            ' declare
            Dim strQuery As String = ""

            strQuery = ResourceStrings.StringTable.GetString2(223256) & _bookingId & ResourceStrings.StringTable.GetString2(223260) & CStr(_childCount) & ResourceStrings.StringTable.GetString2(223264)

            chkAllVehicle.Checked = False

            If strQuery <> "" Then
                DatabaseModule.BindGridFromQuery(strQuery, dgVehicleDetail, True)

                If blnRefreshVehicleList = False Then

                    ' format screen
                    dgVehicleDetail.Columns.Item(5).Visible = False
                    ' Headers for columns 2 to 4 come from catalog entries 634 to 636, each given
                    ' a resource string as its second argument.
                    dgVehicleDetail.Columns.Item(2).HeaderText = MessageCatalog.GetText(634, ResourceStrings.StringTable.GetString2(223268))
                    dgVehicleDetail.Columns.Item(3).HeaderText = MessageCatalog.GetText(635, ResourceStrings.StringTable.GetString2(223272))
                    dgVehicleDetail.Columns.Item(4).HeaderText = MessageCatalog.GetText(636, ResourceStrings.StringTable.GetString2(223276))
                    dgVehicleDetail.Columns(2).Width = 90
                    dgVehicleDetail.Columns(3).Width = 90
                    ' Columns 2 and 3 are fixed at 90, and column 4 takes the width left over as
                    ' computed by CalculateGridRemainingWidth.
                    dgVehicleDetail.Columns(4).Width = SalesHelpers.CalculateGridRemainingWidth(dgVehicleDetail, 4, 2)

                    ' enable check all check box
                    chkAllVehicle.Enabled = If(dgVehicleDetail.RowCount = 0, False, True)

                    ' Edit and delete are enabled only when at least one vehicle row was loaded.
                    If dgVehicleDetail.RowCount > 0 Then
                        btnVehicleEdit.Enabled = ButtonEnabled.[True]
                        btnVehicleDelete.Enabled = ButtonEnabled.[True]
                    Else
                        btnVehicleEdit.Enabled = ButtonEnabled.[False]
                        btnVehicleDelete.Enabled = ButtonEnabled.[False]
                    End If
                End If
            End If

        Catch objException As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223280), objException.Message, "")
        End Try
    End Sub

#End Region

#Region " Set Default Email "

    ''' <summary>
    ''' Loads one e-mail value from CheckInInfo and ticks its menu item when the value is not empty.
    ''' An index of 0 falls back to _buildingId; values other than 1, 2 or 3 change nothing.
    ''' </summary>
    Private Sub ShowEmailAddress(Optional ByVal intDefaultEmailIndex As Integer = 0)
        Try
            If intDefaultEmailIndex = 0 Then
                intDefaultEmailIndex = _buildingId
            End If

            Select Case intDefaultEmailIndex
                Case 1
                    ' Index 1 stores its value in _addressLine and drives the business menu item.
                    ' Indexes 2 and 3 store theirs in _homeEmail and _faxNo.
                    _addressLine = GuestFormModule.LoadDocumentNumber(CheckInInfo, 1)
                    tsmBusinessEmail.Checked = IIf(_addressLine <> "", True, False)
                Case 2
                    _homeEmail = GuestFormModule.LoadDocumentNumber(CheckInInfo, 2)
                    tsmHomeEmail.Checked = IIf(_homeEmail <> "", True, False)
                Case 3
                    _faxNo = GuestFormModule.LoadDocumentNumber(CheckInInfo, 3)
                    tsmOtherEmail.Checked = IIf(_faxNo <> "", True, False)
            End Select

        Catch objException As Exception
            AppState.HandleError(_errorContext & ResourceStrings.StringTable.GetString2(223284), objException.Message, "")
        End Try
    End Sub

#End Region

End Class
