' Builds the check-in record and the on-screen summary for the guest check-in form, and drives the
' cascade of building, floor, unit type, unit and micro-unit lists. CollectReservationData copies
' control values and AppState values into numbered CheckInInfo slots. FillSummaryGrid reads
' several of those slots (96, 98, 100, 163, 164) back, so collection has to run first. During
' load, _isLoaded stays False so the selection handlers ignore programmatic changes; once it is
' True, each handler reloads the next list and calls the next handler directly. The phone menu
' handlers store a selector in _hours and rebuild the phone text from CheckInInfo.
Imports PRITALOR
Imports ZALDETIA.Controls
Imports ELTETIX.Libraries.Factory
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries
Imports System.ComponentModel
Imports System.Data.Odbc
Imports System.Data.OleDb
Partial Public Class GuestCheckInForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm
    ''' <summary>
    ''' Fills CheckInInfo in place, slot by slot, with no return value. If any step throws, the
    ''' slots already written keep their new values and the remaining slots keep their old ones; the
    ''' error is only reported through HandleError.
    ''' </summary>
    Private Sub CollectReservationData()
        Try


            With CheckInInfo
                .Item(172) = _rate
                .Item(1) = _childCount
                .Item(90) = "-1"
                .Item(89) = "-1"
                .Item(91) = ""
                .Item(92) = AppState.ClientModuleId
                .Item(93) = AppState.ClientModuleId
                .Item(94) = "-1"

                ' Slots 96 and 98 first receive the bare picker dates. The lines below overwrite
                ' them with date plus separator plus time text, so slots 161 and 162 must be
                ' filled before that happens.
                .Item(96) = dtpInDate.Value
                .Item(161) = DateFormatting.FormatTime(dtpInTime.Value, False)
                .Item(98) = dtpOutDate.Value
                .Item(162) = DateFormatting.FormatTime(dtpOutTime.Value, False)
                .Item(96) = dtpInDate.Value & Resources2.StringTable.GetString2(223648) & .Item(161)
                .Item(98) = dtpOutDate.Value & Resources2.StringTable.GetString2(223652) & .Item(162)

                .Item(100) = nduNoOfDays.Value
                .Item(101) = _bookingId2
                .Item(211) = _bookingId2
                .Item(110) = "0"
                .Item(156) = AppState.PreviewText
                .Item(111) = "0"
                .Item(157) = "0"
                .Item(158) = ""
                ' Slot 163 is True exactly when btnHourlyRental is unchecked, and only in that
                ' case does slot 164 carry the hour count. FillSummaryGrid uses slot 163 to decide
                ' whether to show the hours row or the days row.
                .Item(163) = IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)
                If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                    .Item(164) = nduNoOfHours.Value
                Else
                    .Item(164) = "0"
                End If
                .Item(114) = "0"
                .Item(115) = "1"
                .Item(147) = .Item(147)
                .Item(116) = "0"
                .Item(117) = "0"
                .Item(118) = "0"
                .Item(120) = "1"

                ' Val turns slot 78 into a number, and any leading non-numeric text gives 0. For
                ' example, "12abc" becomes 12 and "" becomes 0.
                .Item(78) = CInt(Val(.Item(78)))
                .Item(80) = ""

                ' Comparison binds tighter than And, so this reads as (_childCount = -1) And 7.
                ' That is 7 (true) when _childCount is -1 and 0 (false) otherwise, so fresh unique
                ' codes are generated only for that case.
                If (_childCount = -1 And 7) Then
                    .Item(129) = AppState.GenerateUniqueCode()
                    .Item(88) = AppState.GenerateUniqueCode()

                End If


                If AppSettings.ShowParameters = True Then

                    ' The formatted date and time text is converted implicitly to Date, which
                    ' parses with the current culture. Text that does not parse throws and skips
                    ' the rest of the method. The parsed value then passes through ApplyTimeOffset
                    ' before it is stored.
                    Dim arrivalStamp As Date = Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(223656) & Format(Now, AppState.ShortTimePattern)
                    arrivalStamp = AppState.ApplyTimeOffset(arrivalStamp)
                    .Item(130) = arrivalStamp


                Else

                    .Item(130) = Date.Now

                End If
                .Item(131) = AppState.ReferenceDate
                .Item(134) = AppState.ClientModuleId
                .Item(135) = AppState.ClientModuleId

                ' Slot 136 is always text. With ShowParameters on, it is the offset-adjusted
                ' reference date followed by the current time in TimeDisplayFormat. Otherwise it
                ' is the reference date alone.
                If AppSettings.ShowParameters = True Then

                    Dim checkStamp As Date = DateFormatting.FormatDate(AppState.ReferenceTimeText, True, True, True) & Resources2.StringTable.GetString2(223660) & Format(Now, AppState.ShortTimePattern)
                    checkStamp = AppState.ApplyTimeOffset(checkStamp)
                    .Item(136) = DateFormatting.FormatDate(checkStamp, False, True, True) & Resources2.StringTable.GetString2(223664) & Format(checkStamp, AppState.TimeDisplayFormat)
                Else
                    .Item(136) = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)
                End If
                .Item(137) = False
                .Item(146) = ""
                .Item(145) = AppState.ClientModuleId
                If AppSettings.ShowParameters = True Then

                    ' This is the same build, parse and offset sequence as slot 136, but applied
                    ' to slot 148. The else branch instead joins ReferenceTimeText with the
                    ' current time formatted by a pattern from the string table, and applies no
                    ' offset.
                    Dim cancelStamp As Date = DateFormatting.FormatDate(AppState.ReferenceTimeText, True, True, True) & Resources2.StringTable.GetString2(223668) & Format(Now, AppState.ShortTimePattern)
                    cancelStamp = AppState.ApplyTimeOffset(cancelStamp)
                    .Item(148) = DateFormatting.FormatDate(cancelStamp, False, True, True) & Resources2.StringTable.GetString2(223672) & Format(cancelStamp, AppState.TimeDisplayFormat)
                Else

                    .Item(148) = AppState.ReferenceTimeText & Resources2.StringTable.GetString2(223676) & Format(Now, Resources2.StringTable.GetString2(223680))
                End If
                .Item(149) = False
                .Item(153) = _adultCount
                .Item(154) = cboBuilding.SelectedValue
                .Item(155) = cboFloor.SelectedValue

                .Item(84) = txtCompanyName.Text
                .Item(159) = _microUnitId
                ' Slot 160 is True only when ActiveRequestCount is 1, 2, 5 or 6.
                .Item(160) = IIf(AppState.ActiveRequestCount = 6 Or AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5, True, False)
                .Item(165) = ""
                ' Slots 166 to 169 hold the arrival and departure as combined date ranges, and the
                ' bare times in string-table patterns, alongside the text versions already held in
                ' slots 96 and 98.
                .Item(166) = DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)
                .Item(167) = DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)
                .Item(168) = Format(dtpInTime.Value, Resources2.StringTable.GetString2(223684))
                .Item(169) = Format(dtpOutTime.Value, Resources2.StringTable.GetString2(223688))
                .Item(2) = "-1"
                .Item(195) = "0"

                .Item(170) = "0"
                .Item(171) = txtPlanDays.Text
                .Item(174) = "0"

                .Item(175) = _bookingId
                .Item(177) = False
            End With

        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223692), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Replaces every occurrence (start 1, count -1) of a string-table token in each caption with
    ''' the matching AppState text. CompareMethod.Binary makes the match case-sensitive. The edit is
    ''' made in place, so the captions must still contain the tokens when this runs; HandleFormLoad
    ''' calls it before InitializeForm.
    ''' </summary>
    Private Sub ApplyUnitTerminology()
        Try
            hgGuestInfo.Text = Replace(hgGuestInfo.Text, Resources2.StringTable.GetString2(223696), AppState.MessageTokenOne, 1, -1, CompareMethod.Binary)
            lnkNoOfGuest.Text = Replace(lnkNoOfGuest.Text, Resources2.StringTable.GetString2(223700), AppState.MessageTokenOne, 1, -1, CompareMethod.Binary)
            lblUnitType.Text = Replace(lblUnitType.Text, Resources2.StringTable.GetString2(223704), AppState.AppName, 1, -1, CompareMethod.Binary)
            lblUnit.Text = Replace(lblUnit.Text, Resources2.StringTable.GetString2(223708), AppState.AppName, 1, -1, CompareMethod.Binary)
            hgUnitOperation.ValuesPrimary.Heading = Replace(hgUnitOperation.ValuesPrimary.Heading, Resources2.StringTable.GetString2(223712), AppState.AppName, 1, -1, CompareMethod.Binary)
            lblPlanType.Text = Replace(lblPlanType.Text, Resources2.StringTable.GetString2(223716), AppState.ContactEmail, 1, -1, CompareMethod.Binary)

        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223720), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds dgSummary as a two-column, read-only caption/value list. The captions array and the
    ''' values collection must stay the same length and in the same order, because row i pairs
    ''' caption i with value i.
    ''' </summary>
    Private Sub FillSummaryGrid()

        dgSummary.Columns.Clear() 'Clear the Grid before filling.
        dgSummary.Rows.Clear()

        Dim index As Integer
        ' captions(11) declares indexes 0 to 11, which gives 12 rows. Rows 3 and 4 hold hours and
        ' days, and row 10 holds the micro unit; those indexes are relied on for hiding rows
        ' below.
        Dim captions(11) As String
        ' A VB Collection is 1-based, which is why the fill loop reads values.Item(index + 1).
        Dim values As New Collection

        Try
            captions(0) = Localizer.GetText(315, Resources2.StringTable.GetString2(223724))
            captions(1) = Localizer.GetText(60, Resources2.StringTable.GetString2(223728))
            captions(2) = Localizer.GetText(61, Resources2.StringTable.GetString2(223732))
            captions(3) = Localizer.GetText(1128, Resources2.StringTable.GetString2(223736))
            captions(4) = Localizer.GetText(1129, Resources2.StringTable.GetString2(223740))
            captions(5) = AppState.ContactEmail
            captions(6) = Localizer.GetText(154, Resources2.StringTable.GetString2(223744))
            captions(7) = Localizer.GetText(155, Resources2.StringTable.GetString2(223748))
            captions(8) = Localizer.GetText(1963, Resources2.StringTable.GetString2(223752)).Replace(Resources2.StringTable.GetString2(223756), AppState.AppName)
            captions(9) = Localizer.GetText(3, Resources2.StringTable.GetString2(223760)).Replace(Resources2.StringTable.GetString2(223764), AppState.AppName)
            captions(10) = Localizer.GetText(1938, Resources2.StringTable.GetString2(223768)).Replace(Resources2.StringTable.GetString2(223772), AppState.PrinterQueue)
            captions(11) = Localizer.GetText(1162, Resources2.StringTable.GetString2(223776)).Replace(Resources2.StringTable.GetString2(223780), AppState.MessageTokenOne)

            ' The name shows as blank when it equals AppState.DeviceLocation.
            values.Add(IIf(txtFullName.Text = AppState.DeviceLocation, "", txtFullName.Text), Resources2.StringTable.GetString2(223784))
            values.Add(CheckInInfo.Item(96), Resources2.StringTable.GetString2(223788))
            values.Add(CheckInInfo.Item(98), Resources2.StringTable.GetString2(223792))
            values.Add(CheckInInfo.Item(164), Resources2.StringTable.GetString2(223796))
            values.Add(CheckInInfo.Item(100), Resources2.StringTable.GetString2(223800))
            values.Add(cboPlanType.Text, Resources2.StringTable.GetString2(223804))
            values.Add(cboBuilding.Text, Resources2.StringTable.GetString2(223808))
            values.Add(cboFloor.Text, Resources2.StringTable.GetString2(223812))
            values.Add(cboUnitType.Text, Resources2.StringTable.GetString2(223816))
            values.Add(cboUnit.Text, Resources2.StringTable.GetString2(223820))
            values.Add(cboMicroUnit.Text, Resources2.StringTable.GetString2(223824))
            values.Add(nduNoofGuest.Value, Resources2.StringTable.GetString2(223828))

            With dgSummary
                .Rows.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False ' Disable the last empty line
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .MultiSelect = False
                .SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
                .ReadOnly = True
            End With

            dgSummary.Columns.Add(Resources2.StringTable.GetString2(223832), Resources2.StringTable.GetString2(223836))
            dgSummary.Columns.Add(Resources2.StringTable.GetString2(223840), Resources2.StringTable.GetString2(223844))
            ' Adds one empty row per caption (12) in a single call, so the loop below can address
            ' cells by index.
            dgSummary.Rows.Add(captions.Length)

            Dim startIndex As Integer
            ' startIndex is never assigned and so is 0; the loop covers rows 0 to 11.
            For index = startIndex To captions.Length - 1
                dgSummary.Item(0, index).Value = captions(index).ToString
                dgSummary.Item(1, index).Value = values.Item(index + 1).ToString
            Next

            Dim extraRows As Integer = 0
            ' When slot 163 is True, row 4 (days, slot 100) is hidden; otherwise row 3 (hours,
            ' slot 164) is hidden. Exactly one of the two stays visible.
            If CBool(CheckInInfo.Item(163)) = True Then
                dgSummary.Rows.Item(4).Visible = False
            Else
                dgSummary.Rows.Item(3).Visible = False
            End If
            ' extraRows is 1 after the hours/days choice, and 2 if the micro-unit row is also
            ' hidden. It is added to UBound(captions) = 11, so the width helper receives 12 or 13.
            extraRows = 1
            If chkIsMicroUnitAvailable.Checked = True Then
                dgSummary.Rows.Item(10).Visible = True
            Else
                dgSummary.Rows.Item(10).Visible = False
                extraRows += 1
            End If

            dgSummary.Columns.Item(0).Width = 100
            dgSummary.Columns.Item(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgSummary, 1, UBound(captions) + extraRows)

        Catch ex As Exception
            AppState.HandleError(_errorContext & Resources2.StringTable.GetString2(223848), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when _title is set. It selects that plan in cboPlanType, derives a day count from
    ''' the plan amount and LastBusinessDate, multiplies _amountDue by it and writes an audit entry.
    ''' </summary>
    Private Sub ApplyPlanRate()

        Try

            If _title <> "" Then
                Dim auditGrid As GuestGrid = New GuestGrid

                Dim planRate As Double = 0
                If _title <> "" Then
                    cboPlanType.Text = _title
                End If

                planRate = _booking.ComputeRoundedAmount(cboPlanType.SelectedValue)
                Dim dayCount As Integer = SalesHelpers.ResolveDateRangeDays(AppState.LastBusinessDate, planRate)

                ' This multiplies the stored value in place, so each call compounds it. For
                ' example, 50 with dayCount 3 becomes 150, and a second call with the same count
                ' gives 450.
                _amountDue = _amountDue * dayCount

                auditGrid.WriteAuditLog(_amountDue, cboPlanType.SelectedValue, _bookingId)
                auditGrid = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223852), ex.Message, "")
        End Try

    End Sub

    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' Releases the loader. The handlers below dereference _booking, so they must not run after
        ' the form has closed.
        _booking = Nothing

    End Sub

    ''' <summary>
    ''' Sets up the form's appearance, creates the loader and fills the lists. _isLoaded is held
    ''' False for the whole setup, so SelectedIndexChanged and CheckedChanged events raised while
    ''' the lists are filled return early. It becomes True only after InitializeForm has finished.
    ''' </summary>
    Private Sub HandleFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Try
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome
            ' On displays above 96 DPI, the header paddings of the group headers are overridden to
            ' tighten them.
            If GetDPI(Me) > 96 Then
                With hgGuestInfo
                    .StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                    .StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
                End With
                With hgDocumentVehicle
                    .StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                End With
                With hgStay
                    .StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                End With
                With hgUnitOperation
                    .StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                End With
                With hgSummary
                    .StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                End With
            End If

            btnDocumentDelete.Visible = False
            btnVehicleDelete.Visible = False


            If AppState.IsDatabaseFileFound = False Then
                btnGetZipData.Enabled = ButtonEnabled.[False]
            End If
            _isLoaded = False

            ' The loader has to exist before InitializeForm and the cascade handlers, because they
            ' write StatusCode, SortOrder and GroupId on it.
            _booking = New CheckInInfoLoader

            SalesHelpers.LookupTable = New DataTable
            Call HookAddressFocusEvents()
            Call ShowMicroUnitOptions()

            Call ApplyUnitTerminology()
            Call InitializeForm()

            _isLoaded = True
            _isValid = False
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223856), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every activation, not just the first, so focus returns to the name box each time the
    ''' form regains focus.
    ''' </summary>
    Private Sub HandleFormActivated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        txtFullName.Focus()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Start of the location cascade. Each handler in the chain returns early during load, while
    ''' SuppressEvents is set, or when nothing is selected; otherwise it reloads the next list and
    ''' calls the next handler with the same sender. For example, a building change reloads the
    ''' floors, then the unit types, then the units, then the micro units.
    ''' </summary>
    Private Sub HandleBuildingChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged

        Try

            If _isLoaded = False Or AppState.SuppressEvents = True Or cboBuilding.SelectedIndex = -1 Then Return

            Call LoadFloorList()
            HandleFloorChanged(sender, e)

        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223860), ex.Message, "")
        End Try
    End Sub

    Private Sub HandleFloorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged

        Try

            If _isLoaded = False Or AppState.SuppressEvents = True Or cboFloor.SelectedIndex = -1 Then Return

            Call LoadUnitTypes()
            HandleUnitTypeChanged(sender, e)

        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223864), ex.Message, "")
        End Try
    End Sub

    Private Sub HandleUnitTypeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        Try

            If _isLoaded = False Or AppState.SuppressEvents = True Or cboUnitType.SelectedIndex = -1 Then Return

            ' The selected unit type value is kept in _adultCount and mirrored into
            ' _booking.StatusCode. CollectReservationData later writes _adultCount to slot 153.
            _adultCount = cboUnitType.SelectedValue
            _booking.StatusCode = _adultCount

            Call LoadUnits()
            HandleUnitChanged(sender, e)

        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223868), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the chosen unit in _bookingId2 and on the loader, reloads the micro units and resets
    ''' the micro-unit choice. The check box is enabled only when micro units exist, and
    ''' _microUnitId goes back to -1.
    ''' </summary>
    Private Sub HandleUnitChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged

        Try
            If _isLoaded = False Or AppState.SuppressEvents = True Or cboUnit.SelectedIndex = -1 Then Return
            _booking.SortOrder = _bookingId2

            _bookingId2 = cboUnit.SelectedValue
            _booking.SortOrder = _bookingId2

            Call LoadMicroUnits()

            _isDirty = IIf(cboMicroUnit.Items.Count > 0, True, False) : Me.chkIsMicroUnitAvailable.Enabled = _isDirty
            ' If the box was checked, this unchecking raises CheckedChanged while _isLoaded is
            ' True. That runs HandleMicroUnitToggled's unchecked path, including
            ' TryAssignUnit(False).
            chkIsMicroUnitAvailable.Checked = False
            cboMicroUnit.SelectedIndex = -1 : cboMicroUnit.Enabled = False
            _microUnitId = -1 : _booking.GroupId = _microUnitId

        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223872), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' When checked, selects the first micro unit and records its value as _microUnitId. When
    ''' unchecked, clears the selection and runs TryAssignUnit(False) for the unit type chosen in
    ''' cboUnitType.
    ''' </summary>
    Private Sub HandleMicroUnitToggled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsMicroUnitAvailable.CheckedChanged

        Try

            If _isLoaded = False Or AppState.SuppressEvents = True Then Return
            If chkIsMicroUnitAvailable.Checked = True Then
                _isDirty = True
                cboMicroUnit.SelectedIndex = 0
                _microUnitId = cboMicroUnit.SelectedValue
                _booking.GroupId = _microUnitId
                cboMicroUnit.Enabled = True

                Return
            End If

            _isDirty = False
            ' _isLoaded is dropped briefly so that clearing the selection is ignored by any
            ' handler that is guarded by _isLoaded.
            _isLoaded = False
            cboMicroUnit.SelectedIndex = -1
            _isLoaded = True
            cboMicroUnit.Enabled = False
            _microUnitId = -1
            _booking.GroupId = _microUnitId


            _adultCount = cboUnitType.SelectedValue
            TryAssignUnit(False)
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223876), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Each phone menu handler stores its own selector in _hours (1 to 7). BuildGuestPhone uses it
    ''' to pick a number from CheckInInfo; the button caption is the menu text plus a string-table
    ''' suffix. All of them then call UpdatePhoneMenuChecks(0) followed by UpdatePrimaryPhoneCheck.
    ''' </summary>
    Private Sub HandlePhoneNo1Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBusinessPhoneNo1.Click
        Try

            _hours = 1
            btnPhone.Text = tsmBusinessPhoneNo1.Text & Resources2.StringTable.GetString2(223880)
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(CheckInInfo, _hours)
            UpdatePhoneMenuChecks(0)
            Call UpdatePrimaryPhoneCheck()

        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223884), ex.Message, "")
        End Try
    End Sub

    Private Sub HandlePhoneNo2Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBusinessPhoneNo2.Click
        Try

            ' Selector 2 belongs to the second business phone entry.
            _hours = 2
            btnPhone.Text = tsmBusinessPhoneNo2.Text & Resources2.StringTable.GetString2(223888)
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(CheckInInfo, _hours)
            UpdatePhoneMenuChecks(0)
            Call UpdatePrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223892), ex.Message, "")
        End Try
    End Sub

    Private Sub HandleFaxNoClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBusinessFaxNo.Click
        Try

            ' Selector 3 belongs to the business fax entry.
            _hours = 3
            btnPhone.Text = tsmBusinessFaxNo.Text & Resources2.StringTable.GetString2(223896)
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(CheckInInfo, _hours)
            UpdatePhoneMenuChecks(0)
            Call UpdatePrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223900), ex.Message, "")
        End Try
    End Sub

    Private Sub HandleHomePhoneNo1Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHomePhoneNo1.Click
        Try

            ' Selector 4 belongs to the first home phone entry.
            _hours = 4
            btnPhone.Text = tsmHomePhoneNo1.Text & Resources2.StringTable.GetString2(223904)
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(CheckInInfo, _hours)
            UpdatePhoneMenuChecks(0)
            Call UpdatePrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223908), ex.Message, "")
        End Try
    End Sub

    Private Sub HandleHomePhoneNo2Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHomePhoneNo2.Click
        Try

            ' Selector 5 belongs to the second home phone entry.
            _hours = 5
            btnPhone.Text = tsmHomePhoneNo2.Text & Resources2.StringTable.GetString2(223912)
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(CheckInInfo, _hours)
            UpdatePhoneMenuChecks(0)
            Call UpdatePrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223916), ex.Message, "")
        End Try
    End Sub

    Private Sub HandleHomeFaxClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHomeFaxNo.Click
        Try

            ' Selector 6 belongs to the home fax entry.
            _hours = 6
            btnPhone.Text = tsmHomeFaxNo.Text & Resources2.StringTable.GetString2(223920)
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(CheckInInfo, _hours)
            UpdatePhoneMenuChecks(0)
            Call UpdatePrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223924), ex.Message, "")
        End Try
    End Sub

    Private Sub HandleMobileClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmMobileNo.Click
        Try

            ' Selector 7 belongs to the mobile entry, the last value of the range.
            _hours = 7
            btnPhone.Text = tsmMobileNo.Text & Resources2.StringTable.GetString2(223928)
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(CheckInInfo, _hours)
            UpdatePhoneMenuChecks(0)
            Call UpdatePrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + Resources2.StringTable.GetString2(223932), ex.Message, "")
        End Try
    End Sub

End Class
